''' <summary>clsDatabaseFunctions against the SQL Server stand-in.</summary>
Public Class DatabaseFunctionsTests
    Private Const Day As Date = #12/16/2026#
    Private mIssue, mIssueError, mReturn, mSentOld, mSentNew As Long

    Public Sub New()
        StartStandIn()
        mIssue = AddRow("O'Neil", "ITEM1", #12/16/2026 2:05:09 PM#, TransactionType.Issue)
        mIssueError = AddRow("O'Neil", "ITEM2", Day, TransactionType.Issue, False, True)
        mReturn = AddRow("A1", "ITEM3", Day, TransactionType.Return, False, True)
        mSentOld = AddRow("U2", "ITEM4", #12/14/2026 9:00:00 AM#, TransactionType.Return, True)
        mSentNew = AddRow("U3", "ITEM4", #12/15/2026 9:00:00 AM#, TransactionType.Issue, True)
    End Sub

    Private Function Items(ByVal ds As DataSet, Optional ByVal strColumn As String = "ItemCode") As String
        Return String.Join(",", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(strColumn).ToString))
    End Function

    <Fact>
    Public Sub InsertKeepsQuotesAndAfternoonTimeAndReadsBackTyped()
        Assert.True(clsDatabaseFunctions.InsertTransactions("D'Arcy", "IT'9", #12/17/2026 2:05:00 PM#, 1, True, False, "Ret'urn"))
        Dim row As DataRow = Rows("ItemCode = 'IT''9'")(0)
        Assert.Equal("D'Arcy", row("UserCode"))
        Assert.Equal("Ret'urn", row("TransactionTypeName"))
        Assert.Equal(#12/17/2026 2:05:00 PM#, row("DateTimeStamp"))
        Assert.Equal(1, row("TransactionType"))
        Assert.True(row("IsSent"))
        Assert.False(row("IsError"))
        Dim tbl As DataTable = clsDatabaseFunctions.GetItemDataset().Tables(0)
        Assert.Equal(6, tbl.Rows.Count)
        Assert.Equal(GetType(Boolean), tbl.Columns("IsSent").DataType)
        Assert.Equal(GetType(DateTime), tbl.Columns("DateTimeStamp").DataType)
        Assert.Equal(#12/16/2026 2:05:09 PM#, tbl.Select("TransactionID = " & mIssue)(0)("DateTimeStamp"))

        ' th-TH has no AM/PM designators and counts years in the Buddhist era.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("th-TH")
        Try
            Assert.True(clsDatabaseFunctions.InsertTransactions("U5", "ITEM5", #12/17/2026 3:04:05 PM#, 0, True, False, "Issue"))
            Assert.Equal(#12/17/2026 3:04:05 PM#, Rows("ItemCode = 'ITEM5'")(0)("DateTimeStamp"))
            Assert.Equal("ITEM5", Items(clsDatabaseFunctions.GetSentItemDataset("U5", "", #12/17/2026#, #12/17/2026#, -1)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CountsAndPerUserPerTypeQueries()
        Assert.Equal(2, clsDatabaseFunctions.GetUnsentIssues())
        Assert.Equal(1, clsDatabaseFunctions.GetUnsentReturns())
        Assert.Equal(2, clsDatabaseFunctions.GetErrors())
        AddRow("O'Neil", "ITEM5", Day, TransactionType.Issue)
        Assert.Equal("O'Neil,O'Neil", Items(clsDatabaseFunctions.GetUserForIssuesDataset(), "UserCode"))
        Assert.Equal("ITEM1,ITEM5", Items(clsDatabaseFunctions.GetUsentItemByUserByTypeDataset("O'Neil", 0)))
        Assert.Equal("", Items(clsDatabaseFunctions.GetUsentItemByUserByTypeDataset("O'Neil", 1)))
    End Sub

    <Fact>
    Public Sub ErrorAndSentFiltersAndLastTransaction()
        Assert.Equal("ITEM3,ITEM2", Items(clsDatabaseFunctions.GetErrorsDataset("", "", -1)))
        Assert.Equal("ITEM3,ITEM2", Items(clsDatabaseFunctions.GetErrorsDataset("", "", -2)))
        Assert.Equal("ITEM3", Items(clsDatabaseFunctions.GetErrorsDataset("", "", 1)))
        Assert.Equal("ITEM2", Items(clsDatabaseFunctions.GetErrorsDataset("'Ne", "", -1)))
        Assert.Equal("ITEM4,ITEM4", Items(clsDatabaseFunctions.GetSentItemDataset("", "", #12/14/2026#, #12/15/2026#, -1)))
        Assert.Equal("U3", Items(clsDatabaseFunctions.GetSentItemDataset("", "", #12/15/2026#, #12/15/2026#, -1), "UserCode"))
        Assert.Equal("", Items(clsDatabaseFunctions.GetSentItemDataset("", "", Day, Day, -1)))
        Assert.Equal("", Items(clsDatabaseFunctions.GetSentItemDataset("", "", #12/14/2026#, Day, -2)))
        Assert.Equal("U2", Items(clsDatabaseFunctions.GetSentItemDataset("", "IT", #12/14/2026#, Day, 1), "UserCode"))
        Assert.Equal("U3,U2", Items(clsDatabaseFunctions.GetItemLastTransactionDataset("ITEM4", 0, Day), "UserCode"))
        Assert.Equal("U2", Items(clsDatabaseFunctions.GetItemLastTransactionDataset("ITEM4", mSentNew, Day), "UserCode"))
    End Sub

    <Fact>
    Public Sub UpdatesAndDeleteTellWhetherARowWasThere()
        Assert.True(clsDatabaseFunctions.UpdateTransactionStatus(mIssue, True))
        Assert.True(clsDatabaseFunctions.UpdateErrorStatus(mIssueError, False))
        Assert.True(Rows("TransactionID = " & mIssue)(0)("IsSent"))
        Assert.False(Rows("TransactionID = " & mIssueError)(0)("IsError"))
        Assert.True(clsDatabaseFunctions.DeleteTransaction(mReturn))
        Assert.Equal(0, Rows("TransactionID = " & mReturn).Count)
        Assert.False(clsDatabaseFunctions.DeleteTransaction(mReturn))
        Assert.False(clsDatabaseFunctions.UpdateTransactionStatus(mReturn, True))
        Assert.False(clsDatabaseFunctions.UpdateErrorStatus(mReturn, True))
        Assert.Empty(Dialogs)
    End Sub

    <Fact>
    Public Sub StatementOnAMissingTableIsLoggedWithTheServerMessage()
        Dim intStart As Integer = LogText().Length
        clsDatabaseFunctions.ExecuteNonQuery(gConnectionString, CommandType.Text, "ALTER TABLE Transactions RENAME TO T2")
        Try
            Assert.False(clsDatabaseFunctions.InsertTransactions("U9", "ITEM9", Day, 0, False, False, "Issue"))
            Assert.Throws(Of Exception)(Sub() clsDatabaseFunctions.GetErrors())
        Finally
            clsDatabaseFunctions.ExecuteNonQuery(gConnectionString, CommandType.Text, "ALTER TABLE T2 RENAME TO Transactions")
        End Try
        Dim strNew As String = LogText().Substring(intStart)
        Assert.Contains("InsertTransactions, SQL Exception no such table: Transactions", strNew)
        Assert.Contains("'ITEM9'", strNew)
        Assert.Contains("GetErrors, no such table: Transactions", strNew)
    End Sub

    <Fact>
    Public Sub ConnectToDatabaseOnlyWhenAServerListens()
        Assert.True(clsDatabaseFunctions.ConnectToDatabase(gConnectionString))
        Assert.False(clsDatabaseFunctions.ConnectToDatabase("Data Source=127.0.0.1,1;Initial Catalog=EvteNo;User ID=evteno;Password=evteno;Connect Timeout=5"))
    End Sub
End Class
