' Handles SQL Server and desktop SQL CE access for a Transactions table, opening a new connection
' on every call and closing it in a Finally block. The query methods build SQL text by joining
' strings, doubling single quotes in string arguments. They pass the text with the shared
' gConnectionString to ExecuteNonQuery or ReturnDataset. Read methods log the failing query
' through clsUtility.WriteToLogFile and rethrow a new exception that carries only the message.
' InsertTransactions and the SQL CE helpers log and return False, while the update and delete
' methods show a message box and return False.
Imports System.data
Imports System.data.sql
Imports System.data.sqlclient


Public Class clsDatabaseFunctions


    ''' <summary>
    ''' Returns True only when the connection opens; any exception gives False. Finally closes the
    ''' connection on both paths, so the check leaves nothing open. An empty string fails at Open,
    ''' so it yields False.
    ''' </summary>
    Public Shared Function ConnectToDatabase(ByVal strConnectionString As String) As Boolean
        Dim myConnection As SqlConnection = Nothing
        Try
            myConnection = New SqlConnection(strConnectionString)
            myConnection.Open()
        Catch ex As Exception
            Return False
        Finally
            If Not (myConnection Is Nothing) Then
                myConnection.Close()
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs cmdText on a connection opened here and closed in Finally, and returns the affected row
    ''' count. A SqlException is rethrown as a plain Exception whose message is prefixed with "SQL
    ''' Exception " and which keeps no inner exception. Any other failure is wrapped with the
    ''' original as its inner exception.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(ByVal connString As String, ByVal cmdType As CommandType, _
    ByVal cmdText As String) As Integer
        Dim myCommand As SqlCommand
        Dim myConnection As New SqlConnection
        Try
            myConnection = New SqlConnection(connString)
            myCommand = New SqlCommand(cmdText, myConnection)
            myCommand.Connection.Open()
            ExecuteNonQuery = myCommand.ExecuteNonQuery
        Catch ex As SqlException
            Throw New Exception("SQL Exception " & ex.Message)
        Catch ex As Exception
            Throw New Exception("ExecuteNonQuery Function", ex)
        Finally
            If Not (myConnection Is Nothing) Then
                myConnection.Close()
            End If
            myCommand = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a new DataSet from strQuery; the adapter opens and closes the still-closed connection
    ''' itself during Fill. Only SqlException is caught and rethrown with its message alone, so
    ''' other failures, such as a malformed connection string, reach the caller unchanged. The
    ''' Return inside Try still runs the Finally cleanup.
    ''' </summary>
    Public Shared Function ReturnDataset(ByVal strConnectionString As String, ByVal strQuery As String) As DataSet
        Dim myAdapter As Common.DataAdapter
        Dim oDs As DataSet = Nothing
        Dim oConn As SqlConnection = Nothing
        myAdapter = Nothing
        Try
            oConn = New SqlConnection(strConnectionString)
            oDs = New DataSet
            myAdapter = New SqlDataAdapter(strQuery, oConn)
            myAdapter.Fill(oDs)
            Return oDs
        Catch ex As SqlException
            Throw New Exception(ex.Message)
        Finally
            If Not myAdapter Is Nothing Then
                myAdapter.Dispose()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs one statement against a SQL CE database, with a License object set on the connection
    ''' before it opens. Returns True unless an exception occurs. Failures are logged with the
    ''' statement appended after " =&gt; " and are never rethrown, so the result must be checked.
    ''' </summary>
    Public Shared Function SQLCEExecuteNonQuery(ByVal strConnectionString As String, ByVal strQuery As String) As Boolean
        Dim SQLCommand As Primeworks.DesktopSqlCe.SqlCeCommand
        Dim SQLConn As Primeworks.DesktopSqlCe.SqlCeConnection = Nothing
        SQLCommand = Nothing
        SQLCEExecuteNonQuery = True
        Try
            Dim myLicense As New Primeworks.DesktopSqlCe.License("Sample Licensee", "LICENSE-KEY-PLACEHOLDER")
            SQLConn = New Primeworks.DesktopSqlCe.SqlCeConnection(strConnectionString)
            SQLConn.License = myLicense
            SQLConn.Open()
            SQLCommand = New Primeworks.DesktopSqlCe.SqlCeCommand(strQuery, SQLConn)
            SQLCommand.ExecuteNonQuery()
        Catch SQLCEEx As Primeworks.DesktopSqlCe.SqlCeException
            SQLCEExecuteNonQuery = False
            clsUtility.WriteToLogFile("SQLCEExecuteNonQuery", SQLCEEx.Message & " => " & strQuery)
        Catch ex As Exception
            SQLCEExecuteNonQuery = False
            clsUtility.WriteToLogFile("SQLCEExecuteNonQuery", ex.Message & " => " & strQuery)
        Finally
            If Not (SQLCommand Is Nothing) Then
                SQLCommand.Dispose()
            End If
            If Not (SQLConn Is Nothing) Then
                SQLConn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' The result is set to True only after Open succeeds, so any exception leaves it False. The
    ''' error is logged, not thrown, and the connection is closed in Finally either way.
    ''' </summary>
    Public Shared Function TestConnection(ByVal strConnectionString As String) As Boolean
        TestConnection = False
        Dim SQLCommand As Primeworks.DesktopSqlCe.SqlCeCommand
        Dim SQLConn As Primeworks.DesktopSqlCe.SqlCeConnection = Nothing
        SQLCommand = Nothing
        Try
            Dim myLicense As New Primeworks.DesktopSqlCe.License("Sample Licensee", "LICENSE-KEY-PLACEHOLDER")
            SQLConn = New Primeworks.DesktopSqlCe.SqlCeConnection(strConnectionString)
            SQLConn.License = myLicense
            SQLConn.Open()
            TestConnection = True

        Catch SQLCEEx As Primeworks.DesktopSqlCe.SqlCeException
            clsUtility.WriteToLogFile("TestConnection", SQLCEEx.Message)
            TestConnection = False
        Catch ex As Exception
            clsUtility.WriteToLogFile("TestConnection", ex.Message)
            TestConnection = False
        Finally
            If Not (SQLCommand Is Nothing) Then
                SQLCommand.Dispose()
            End If
            If Not (SQLConn Is Nothing) Then
                SQLConn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Adds one row and returns False, after logging the statement, if building or running it
    ''' fails; no exception reaches the caller. Strings have single quotes doubled, so O'Neil is
    ''' sent as 'O''Neil'. The date is formatted with the invariant culture as yyyy-MM-dd HH:mm:ss,
    ''' so the text does not depend on the machine's culture. Booleans go in as the quoted text True
    ''' or False, which SQL Server converts to bit.
    ''' </summary>
    Public Shared Function InsertTransactions(ByVal strUserCode As String, ByVal strItemCode As String, ByVal dtDateTime As DateTime, ByVal intType As Integer, _
                                              ByVal blnIsSent As Boolean, ByVal blnIsError As Boolean, ByVal strType As String) As Boolean
        Dim strQuery As String = ""
        InsertTransactions = True
        Try
            strQuery = "INSERT INTO Transactions(" & _
                "UserCode" & _
                ",ItemCode" & _
               ",DateTimeStamp" & _
               ",TransactionType" & _
               ",IsSent,IsError,TransactionTypeName)" & _
               "VALUES('" & _
               strUserCode.Replace("'", "''") & "','" & _
               strItemCode.Replace("'", "''") & "',CONVERT(DATETIME, '" & _
               dtDateTime.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "', 102)," & intType & _
               ",'" & blnIsSent.ToString & "','" & blnIsError.ToString & "','" & strType.Replace("'", "''") & "') "

            ' The returned row count is ignored; only an exception marks the insert as failed.
            ExecuteNonQuery(gConnectionString, CommandType.Text, strQuery)

        Catch ex As Exception
            clsUtility.WriteToLogFile("InsertTransactions", ex.Message & vbNewLine & strQuery)
            InsertTransactions = False
        End Try
    End Function

    ''' <summary>
    ''' Returns one UserCode row per unsent, error-free type 1 transaction. No DISTINCT is applied,
    ''' so a user with three such rows appears three times.
    ''' </summary>
    Public Shared Function GetUserForReturnsDataset() As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            strQuery = "SELECT     UserCode FROM dbo.Transactions WHERE     TransactionType = 1 AND IsSent = 0 AND IsError = 0"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetUserForReturnsDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function

    ''' <summary>
    ''' Same as GetUserForReturnsDataset but for TransactionType 0, repeats included.
    ''' </summary>
    Public Shared Function GetUserForIssuesDataset() As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            strQuery = "SELECT     UserCode FROM dbo.Transactions WHERE     TransactionType = 0 AND IsSent = 0 AND IsError = 0"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetUserForIssuesDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function

    ''' <summary>
    ''' Lists one user's unsent, error-free transactions of one type. The user code must match
    ''' exactly, unlike the LIKE filters in the search methods.
    ''' </summary>
    Public Shared Function GetUsentItemByUserByTypeDataset(ByVal strUserCode As String, ByVal intType As Integer) As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            strQuery = "SELECT     TransactionID,ItemCode, DateTimeStamp, TransactionType, IsSent, UserCode " & _
            "FROM Transactions WHERE     UserCode ='" & strUserCode.Replace("'", "''") & "' AND TransactionType = " & intType.ToString & " AND IsSent = 0 AND IsError = 0"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetUsentItemByUserByTypeDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function

    ''' <summary>
    ''' Finds rows flagged IsError = 1 whose user and item codes contain the given text; an empty
    ''' string matches every row. Any intType of -1 or lower drops the type filter. Sorting by
    ''' TransactionType DESC puts each user's type 1 rows before type 0.
    ''' </summary>
    Public Shared Function GetErrorsDataset(ByVal strUser As String, ByVal strItem As String, ByVal intType As Integer) As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            If intType > -1 Then
                strQuery = "SELECT TransactionID, UserCode, ItemCode, DateTimeStamp, TransactionType, IsSent, IsError, " & _
                "TransactionTypeName FROM Transactions " & _
                "WHERE IsError = 1 AND UserCode LIKE '%" & strUser.Replace("'", "''") & "%' AND ItemCode LIKE '%" & strItem.Replace("'", "''") & "%' AND TransactionType =" & intType & " ORDER BY UserCode, TransactionType DESC"
            Else
                strQuery = "SELECT TransactionID, UserCode, ItemCode, DateTimeStamp, TransactionType, IsSent, IsError, " & _
                "TransactionTypeName FROM Transactions " & _
                "WHERE IsError = 1 AND UserCode LIKE '%" & strUser.Replace("'", "''") & "%' AND ItemCode LIKE '%" & strItem.Replace("'", "''") & "%' ORDER BY UserCode, TransactionType DESC"
            End If

            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetErrorsDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function
    ''' <summary>
    ''' Returns every Transactions row unfiltered. Failures are logged under the label
    ''' GetItemByUserDataset.
    ''' </summary>
    Public Shared Function GetItemDataset() As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            strQuery = "SELECT     TransactionID,ItemCode, DateTimeStamp, TransactionType, IsSent, UserCode " & _
            "FROM Transactions "
            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetItemByUserDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function
    ''' <summary>
    ''' Searches sent rows by substring of item and user code, from 00:00:00 on dtStart's day to
    ''' 23:59:59 on dtEnd's day. The time parts of the arguments are ignored, so passing the same
    ''' day twice covers that whole day. Only -1 removes the type filter here; other negative values
    ''' stay in the WHERE clause.
    ''' </summary>
    Public Shared Function GetSentItemDataset(ByVal strUser As String, ByVal strItem As String, ByVal dtStart As Date, ByVal dtEnd As Date, ByVal intType As Integer) As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            If intType = -1 Then

                strQuery = "SELECT     TransactionID, UserCode, ItemCode, DateTimeStamp, TransactionTypeName, IsSent, IsError, TransactionType " & _
                "FROM dbo.Transactions " & _
                "WHERE     IsSent = 1 AND ItemCode LIKE '%" & strItem.Replace("'", "''") & "%' AND UserCode LIKE '%" & strUser.Replace("'", "''") & "%' AND DateTimeStamp BETWEEN CONVERT(DATETIME, '" & _
                dtStart.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 00:00:00', 102) AND CONVERT(DATETIME, '" & dtEnd.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 23:59:59', 102) "
            Else

                strQuery = "SELECT     TransactionID, UserCode, ItemCode, DateTimeStamp, TransactionTypeName, IsSent, IsError, TransactionType " & _
                "FROM dbo.Transactions " & _
                "WHERE     IsSent = 1 AND TransactionType =" & intType & " AND ItemCode LIKE '%" & strItem.Replace("'", "''") & "%' AND UserCode LIKE '%" & strUser.Replace("'", "''") & "%' AND DateTimeStamp BETWEEN CONVERT(DATETIME, '" & _
                dtStart.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 00:00:00', 102) AND CONVERT(DATETIME, '" & dtEnd.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 23:59:59', 102) "

            End If

            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetSentItemDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function
    ''' <summary>
    ''' Returns the item's other sent transactions, leaving out lngCurrentTranID, newest first. Row
    ''' 0 of the first table is therefore the latest such transaction, if one exists.
    ''' </summary>
    Public Shared Function GetItemLastTransactionDataset(ByVal strItemCode As String, ByVal lngCurrentTranID As Long, ByVal dtCurrentDateTime As Date) As DataSet
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        Try
            strQuery = "SELECT TransactionID, UserCode, ItemCode, DateTimeStamp, TransactionType, IsSent FROM dbo.Transactions " & _
            "WHERE     ItemCode ='" & strItemCode.Replace("'", "''") & "' AND TransactionID <> " & lngCurrentTranID.ToString & " AND IsSent = 1 ORDER BY DateTimeStamp DESC "
            RecDataset = ReturnDataset(gConnectionString, strQuery)
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetItemLastTransactionDataset", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
        Return RecDataset
    End Function
    ''' <summary>
    ''' Joining the Boolean into the text gives 'True' or 'False'. The affected row count is
    ''' converted to Boolean: an ID matching no row gives 0 and so False, and one matching row gives
    ''' True. Errors go to a message box, not the log.
    ''' </summary>
    Public Shared Function UpdateTransactionStatus(ByVal lngID As Long, ByVal blnIsSent As Boolean) As Boolean
        UpdateTransactionStatus = True
        Try
            Dim strUpdate As String = "UPDATE Transactions SET IsSent = '" & blnIsSent & "' WHERE TransactionID = " & lngID
            UpdateTransactionStatus = ExecuteNonQuery(gConnectionString, CommandType.Text, strUpdate)
        Catch ex As Exception
            MessageBox.Show("Error UpdateTransactionStatus :" & ex.Message)
            UpdateTransactionStatus = False
        End Try
    End Function
    ''' <summary>
    ''' Same pattern for IsError: False when no row has lngID or the update throws.
    ''' </summary>
    Public Shared Function UpdateErrorStatus(ByVal lngID As Long, ByVal blnIsError As Boolean) As Boolean
        UpdateErrorStatus = True
        Try
            Dim strUpdate As String = "UPDATE Transactions SET IsError = '" & blnIsError & "' WHERE TransactionID = " & lngID
            UpdateErrorStatus = ExecuteNonQuery(gConnectionString, CommandType.Text, strUpdate)
        Catch ex As Exception
            MessageBox.Show("Error UpdateErrorStatus :" & ex.Message)
            UpdateErrorStatus = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when no row was deleted or an error was shown.
    ''' </summary>
    Public Shared Function DeleteTransaction(ByVal lngID As Long) As Boolean
        DeleteTransaction = True
        Try
            Dim strUpdate As String = "DELETE FROM Transactions WHERE TransactionID = " & lngID
            DeleteTransaction = ExecuteNonQuery(gConnectionString, CommandType.Text, strUpdate)
        Catch ex As Exception
            MessageBox.Show("Error DeleteTransaction :" & ex.Message)
            DeleteTransaction = False
        End Try
    End Function
    ''' <summary>
    ''' Counts unsent type 1 rows by fetching their IDs and reading the first table's row count.
    ''' Unlike GetUserForReturnsDataset, rows flagged IsError are counted too. Failures are logged
    ''' and rethrown, so 0 means an empty result.
    ''' </summary>
    Public Shared Function GetUnsentReturns() As Integer
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        GetUnsentReturns = 0
        Try
            strQuery = "SELECT     TransactionID  FROM Transactions WHERE TransactionType = 1 AND IsSent = 0"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
            If Not RecDataset Is Nothing Then
                If Not RecDataset.Tables(0) Is Nothing Then
                    GetUnsentReturns = RecDataset.Tables(0).Rows.Count
                End If
            End If
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetUnsentReturns", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Counts unsent type 0 rows the same way, error rows included.
    ''' </summary>
    Public Shared Function GetUnsentIssues() As Integer
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        GetUnsentIssues = 0
        Try
            strQuery = "SELECT     TransactionID  FROM Transactions WHERE TransactionType = 0 AND IsSent = 0"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
            If Not RecDataset Is Nothing Then
                If Not RecDataset.Tables(0) Is Nothing Then
                    GetUnsentIssues = RecDataset.Tables(0).Rows.Count
                End If
            End If
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetUnsentIssues", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Counts every IsError = 1 row, whatever its type or sent state.
    ''' </summary>
    Public Shared Function GetErrors() As Integer
        Dim strQuery As String = ""
        Dim RecDataset As New DataSet
        GetErrors = 0
        Try
            strQuery = "SELECT     *  FROM Transactions WHERE IsError = 1"
            RecDataset = ReturnDataset(gConnectionString, strQuery)
            If Not RecDataset Is Nothing Then
                If Not RecDataset.Tables(0) Is Nothing Then
                    GetErrors = RecDataset.Tables(0).Rows.Count
                End If
            End If
        Catch ex As Exception
            clsUtility.WriteToLogFile("GetErrors", ex.Message & vbNewLine & strQuery)
            Throw New Exception(ex.Message)
        End Try
    End Function


End Class
