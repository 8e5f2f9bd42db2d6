''' <summary>
''' The TransactionType column of Transactions: the given SQL and both cboType lists use 0 for an
''' issue and 1 for a return.
''' </summary>
Public Enum TransactionType
    Issue = 0
    [Return] = 1
End Enum
