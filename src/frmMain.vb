Imports System.Threading

Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowDeviceStatus()
        RefreshCounts()
    End Sub

    Private Sub RefreshCounts()
        Try
            lblIssues.Text = "Unsent issues: " & clsDatabaseFunctions.GetUnsentIssues()
            lblReturns.Text = "Unsent returns: " & clsDatabaseFunctions.GetUnsentReturns()
            lblErrors.Text = "Errors: " & clsDatabaseFunctions.GetErrors()
        Catch ex As Exception
            clsUtility.WriteToLogFile("frmMain RefreshCounts", ex.Message)
        End Try
    End Sub

    Private Sub ShowDeviceStatus()
        If blnIsDeviceConnected Then
            lblDevice.Text = "Device connected"
        Else
            lblDevice.Text = "No device connected"
        End If
    End Sub

#Region "Device"
    ''' <summary>
    ''' Follows what the ActiveSync handlers in mdlStartUp set: a device that went away is marked
    ''' disconnected and needs a sync when it comes back; a new device, or a connected one that
    ''' still needs a sync, has its transactions imported once.
    ''' </summary>
    Private Sub tmrDevice_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDevice.Tick
        If synchronised = connStatus.JustDisconnected Then
            synchronised = connStatus.Disconnected
            blnIsDeviceConnected = False
            blnIsNeededToSync = True
        ElseIf (synchronised = connStatus.NewConnection Or (synchronised = connStatus.Connected And blnIsNeededToSync)) And Not blnIsWorking Then
            blnIsDeviceConnected = True
            ' ImportDeviceTransactions logs its own failures and does not rethrow, so the state
            ' becomes Connected and blnIsNeededToSync is cleared even when the import failed;
            ' another import then waits for the next reconnection.
            ImportDeviceTransactions()
            synchronised = connStatus.Connected
            blnIsNeededToSync = False
            RefreshCounts()
        End If
        ShowDeviceStatus()
    End Sub

    ''' <summary>
    ''' Copies the device's Transactions rows into the Transactions table as not sent and not in
    ''' error; the device table is emptied only when every row was inserted.
    ''' </summary>
    Private Sub ImportDeviceTransactions()
        ' The same flag guards btnSend_Click and the timer tick; the Finally clears it whether the
        ' import succeeds or fails.
        blnIsWorking = True
        Try
            If checkDatabaseExists(gSQLCEConnectionString) Then
                Dim sqlCeConn As Primeworks.DesktopSqlCe.SqlCeConnection = openSqlCeConnection(gSQLCEConnectionString)
                Dim ds As DataSet = readTable(sqlCeConn, "Transactions")
                If ds.Tables.Count > 0 Then
                    Dim blnAllInserted As Boolean = True
                    For Each row As DataRow In ds.Tables(0).Rows
                        Dim strType As String = "Return"
                        ' Only a value equal to Issue (0) gives "Issue"; every other value,
                        ' including one outside the enum, is labelled "Return" while its numeric
                        ' type is passed on unchanged.
                        If row("TransactionType") = TransactionType.Issue Then strType = "Issue"
                        If Not clsDatabaseFunctions.InsertTransactions(row("UserCode"), row("ItemCode"), row("DateTimeStamp"), row("TransactionType"), False, False, strType) Then
                            blnAllInserted = False
                        End If
                    Next
                    ' If one insert fails, the whole device table is kept, so the next import
                    ' reads the rows that were already copied again too.
                    If blnAllInserted Then clearTable(sqlCeConn, "Transactions")
                End If
                closeSqlCeConnection(sqlCeConn)
            End If
        Catch ex As Exception
            clsUtility.WriteToLogFile("ImportDeviceTransactions", ex.Message)
        Finally
            blnIsWorking = False
        End Try
    End Sub
#End Region

#Region "Send"
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        ' The send loops call Application.DoEvents, so a second click on Send can arrive mid-send;
        ' this flag makes that click do nothing.
        If blnIsWorking Then Exit Sub
        blnIsWorking = True
        ' Cleared so that a Stop pressed during an earlier send does not end this one at once.
        blnIsStopSending = False
        Try
            ' Issues always go before returns. A Stop during the issues also skips the returns,
            ' because SendPending checks blnIsStopSending before it prompts.
            SendPending(TransactionType.Issue)
            SendPending(TransactionType.Return)
        Catch ex As Exception
            clsUtility.WriteToLogFile("Send", ex.Message)
        Finally
            blnIsWorking = False
        End Try
        RefreshCounts()
    End Sub

    ''' <summary>
    ''' Types each user code once, then that user's unsent items of the type. An item whose latest
    ''' sent transaction has the same type (issued or returned twice) is flagged as an error and
    ''' not typed.
    ''' </summary>
    Private Sub SendPending(ByVal intType As TransactionType)
        Dim dsUsers As DataSet
        If intType = TransactionType.Issue Then
            dsUsers = clsDatabaseFunctions.GetUserForIssuesDataset()
        Else
            dsUsers = clsDatabaseFunctions.GetUserForReturnsDataset()
        End If
        ' With nothing pending, the routine returns before the prompt, so the user is asked to
        ' open a screen only when there is data for it.
        If blnIsStopSending Or dsUsers.Tables(0).Rows.Count = 0 Then Exit Sub

        If intType = TransactionType.Issue Then
            MsgBox("Please Go to Talratix ISSUE Screen to accept data !" + vbCrLf + "Click Ok button when you are ready !", MsgBoxStyle.Information, "EvteNo")
        Else
            MsgBox("Please Go to Talratix RETURN Screen to accept data !" + vbCrLf + "Click Ok button when you are ready !", MsgBoxStyle.Information, "EvteNo")
        End If
        Application.DoEvents()
        ' The pause is in whole seconds; for example, intDelayBeforeSend = 3 waits 3000 ms after
        ' the message box closes.
        Thread.Sleep(intDelayBeforeSend * 1000)

        Dim colSentUsers As New List(Of String)
        For Each rowUser As DataRow In dsUsers.Tables(0).Rows
            Dim strUser As String = rowUser("UserCode")
            ' If the user dataset lists a code more than once, only its first row types the code
            ' and sends that user's items; later rows are skipped.
            If colSentUsers.Contains(strUser) Then Continue For
            colSentUsers.Add(strUser)
            MySendKeys(strUser)
            For Each rowItem As DataRow In clsDatabaseFunctions.GetUsentItemByUserByTypeDataset(strUser, intType).Tables(0).Rows
                Application.DoEvents()
                ' Stop is seen here only because DoEvents lets the click run. Exit Sub leaves both
                ' loops: items already typed stay marked sent, and the rest stay unsent.
                If blnIsStopSending Then Exit Sub
                Dim dsLast As DataSet = clsDatabaseFunctions.GetItemLastTransactionDataset(rowItem("ItemCode"), rowItem("TransactionID"), rowItem("DateTimeStamp"))
                If dsLast.Tables(0).Rows.Count > 0 AndAlso dsLast.Tables(0).Rows(0)("TransactionType") = intType Then
                    clsDatabaseFunctions.UpdateErrorStatus(rowItem("TransactionID"), True)
                Else
                    ' The pause comes before every typed item, the first one after the user code
                    ' included; items flagged as errors skip it.
                    Thread.Sleep(intDelayBetweenTrans * 1000)
                    MySendKeys(rowItem("ItemCode"))
                    ' The row is marked sent as soon as the keystrokes have been sent, without
                    ' checking what the target window did with them.
                    clsDatabaseFunctions.UpdateTransactionStatus(rowItem("TransactionID"), True)
                End If
            Next
        Next
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Only sets the flag; the send loop reads it at its next per-item check.
        blnIsStopSending = True
    End Sub
#End Region

#Region "Buttons"
    Private Sub btnErrorList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorList.Click
        Using frm As New frmErrorDetail
            frm.ShowDialog(Me)
        End Using
        ' The counts are read again after the dialog closes, so any status changes made in it show
        ' up.
        RefreshCounts()
    End Sub

    Private Sub btnSentList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSentList.Click
        Using frm As New frmSentList
            frm.ShowDialog(Me)
        End Using
        RefreshCounts()
    End Sub

    Private Sub btnDatabaseSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatabaseSettings.Click
        mdlStartUpCheckFirstTimeRun.CheckFirstTimeRun(True)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

End Class
