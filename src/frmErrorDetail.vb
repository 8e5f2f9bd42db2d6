Imports System.Threading

Public Class frmErrorDetail

    Dim m_Invoker As ControlInvoker        ' The invoker object

    Private Sub frmErrorDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialise the invoker, passing the form this code is running on.
        m_Invoker = New ControlInvoker(Me)

        'no filter on first load
        PopulateDG(txtUserCode.Text, txtItemCode.Text, cboType.SelectedIndex)


    End Sub

    ''' <summary>
    ''' Any load error is ignored and the grid keeps its previous data.
    ''' </summary>
    Private Sub PopulateDG(ByVal strUser As String, ByVal strItem As String, ByVal intType As Integer)
        Dim newdataset As New DataSet
        Try
            newdataset = clsDatabaseFunctions.GetErrorsDataset(strUser, strItem, intType)
            dg.DataSource = newdataset

        Catch ex As Exception


        End Try
    End Sub

#Region "Select methods"
    Private Sub SelectGrid()
        Dim row1 As Infragistics.Win.UltraWinGrid.UltraGridRow
        If dg.Rows.Count < 1 Then Exit Sub
        For Each row1 In dg.Rows
            row1.Selected = True
        Next row1
    End Sub

    Private Sub UnSelectGrid()
        Dim row1 As Infragistics.Win.UltraWinGrid.UltraGridRow
        If dg.Rows.Count < 1 Then Exit Sub
        For Each row1 In dg.Rows
            row1.Selected = False
        Next row1
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Print("")

        If chkAll.Checked Then
            SelectGrid()
        Else
            UnSelectGrid()
        End If
    End Sub

    ''' <summary>
    ''' Unticking Select All here raises CheckedChanged, which deselects every row.
    ''' </summary>
    Private Sub dg_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg.AfterCellActivate
        Print("")
        If chkAll.Checked Then
            chkAll.Checked = False
        End If
    End Sub
#End Region


#Region "Controls"

    ''' <summary>
    ''' These column names must match the columns returned by GetErrorsDataset. InitializeLayout
    ''' runs when DataSource is assigned.
    ''' </summary>
    Private Sub dg_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dg.InitializeLayout

        dg.DisplayLayout.Bands(0).Columns("TransactionID").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("IsSent").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("IsError").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("TransactionType").Hidden = True

        dg.DisplayLayout.Bands(0).Columns("UserCode").Header.Caption = "User"
        dg.DisplayLayout.Bands(0).Columns("UserCode").Width = 100
        dg.DisplayLayout.Bands(0).Columns("ItemCode").Header.Caption = "Item"
        dg.DisplayLayout.Bands(0).Columns("ItemCode").Width = 150
        dg.DisplayLayout.Bands(0).Columns("TransactionTypeName").Header.Caption = "Transaction Type"
        dg.DisplayLayout.Bands(0).Columns("TransactionTypeName").Width = 150
        dg.DisplayLayout.Bands(0).Columns("DateTimeStamp").Header.Caption = "Date Time Stamp"
        dg.DisplayLayout.Bands(0).Columns("DateTimeStamp").Width = 150
        ' hh is 12-hour with tt as AM/PM. For example, 14:05:09 displays as 02:05:09 PM.
        dg.DisplayLayout.Bands(0).Columns("DateTimeStamp").Format = "dd-MM-yyyy hh:mm:ss tt"

    End Sub
#End Region


#Region "Button Clicks"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Print("")

        MsgBox("1. To select/unselect whole grid, tick/untick 'Select All' CheckBox." + vbCrLf _
            + "2. To select a row, click on Row's Button." + vbCrLf _
            + "3. To select multiple rows, press & hold CTRL key and select Rows' Buttons." + vbCrLf _
            + "Note: For Resend, you should only select records with same type at a time.", MsgBoxStyle.Information, "Help")
    End Sub

    Private Sub btnDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnDiscard.Click
        'discard selected errordata
        Print("")
        Dim intCounter As Integer = 0
        Dim strErrMsg As String = ""
        Dim blnSuccess As Boolean = True

        Try
            If dg.Rows.Count < 1 Then Exit Sub

            'no records selected
            If dg.Selected.Rows.Count < 1 Then
                Print("Please select data first.")
                Exit Sub
            End If

            ' Only Yes proceeds; No and Cancel both skip deletion.
            If MsgBox("Are you sure to discard selected data?", MsgBoxStyle.YesNoCancel, "Discard Data") = MsgBoxResult.Yes Then
                Dim row1 As Infragistics.Win.UltraWinGrid.UltraGridRow

                ' Deletion stops at the first failure. Rows deleted before it stay deleted, and
                ' the grid is not refreshed in that case.
                For Each row1 In dg.Selected.Rows
                    blnSuccess = clsDatabaseFunctions.DeleteTransaction(row1.Cells("TransactionID").Value)
                    If Not blnSuccess Then Exit For
                    intCounter += 1

                Next

            Else
                Exit Sub
            End If

            'if success repopulate grid
            If blnSuccess = True Then
                PopulateDG(txtUserCode.Text, txtItemCode.Text, cboType.SelectedIndex)
                Print("Discarded " & intCounter & " record(s)")

                'reset the delay counters
                intSendIssue = 0
                intSendReturn = 0
                ' The counters are reset in memory and in the stored settings so the reset
                ' persists.
                clsAppconfigSettings.WriteSetting("SendReturn", "0")
                clsAppconfigSettings.WriteSetting("SendIssue", "0")
            Else
                Print("Error")
            End If

        Catch ex As Exception
            clsUtility.WriteToLogFile("Discard Error", ex.Message)
        End Try
    End Sub

    Private Sub btnSendDummyTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendDummyTrans.Click
        'Insert dummy records and send
        SendDummyTrans()
    End Sub

    Private Function SendDummyTrans()
        Dim blnSuccess As Boolean = False
        If dg.Rows.Count < 1 Then Return False

        If dg.Selected.Rows.Count < 1 Then
            Print("Please select data first.")
            Return False
        End If


        Dim row1 As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim row2 As Infragistics.Win.UltraWinGrid.UltraGridRow

        'only concurrently resend a type per time (Issue / Return)
        For Each row1 In dg.Selected.Rows
            For Each row2 In dg.Selected.Rows
                If row1.Cells("TransactionType").Value <> row2.Cells("TransactionType").Value Then
                    Print("Please select ONLY data with same transaction type (Return or Issue) per Re-Send.")
                    Return False
                End If
            Next
        Next

        Try
            ' All selected rows share one type at this point, so the first row decides which
            ' screen the staff member is sent to. TransactionType.Issue goes to the ISSUE screen,
            ' and every other value is treated as Return.
            If dg.Selected.Rows(0).Cells("TransactionType").Value = TransactionType.Issue Then

                MsgBox("Please Go to Talratix ISSUE Screen to accept data !" + vbCrLf + "Click Ok button when you are ready !", MsgBoxStyle.Information, "EvteNo")

            Else

                MsgBox("Please Go to Talratix RETURN Screen to accept data !" + vbCrLf + "Click Ok button when you are ready !", MsgBoxStyle.Information, "EvteNo")

            End If
            ' DoEvents lets the closed message box repaint away before the thread sleeps. The
            ' sleep is in seconds, so a delay of 3 blocks the UI for 3000 ms while staff focus the
            ' library screen.
            Application.DoEvents()
            Thread.Sleep(intDelayBeforeSend * 1000)

            For Each row1 In dg.Selected.Rows

                If row1.Cells("TransactionType").Value = TransactionType.Issue Then

                    blnSuccess = clsDatabaseFunctions.InsertTransactions(row1.Cells("UserCode").Value, _
                                                        row1.Cells("ItemCode").Value, _
                                                        row1.Cells("DateTimeStamp").Value, _
                                                        TransactionType.Issue, False, False, "Issue")
                Else

                    blnSuccess = clsDatabaseFunctions.InsertTransactions(row1.Cells("UserCode").Value, _
                         row1.Cells("ItemCode").Value, _
                         row1.Cells("DateTimeStamp").Value, _
                         TransactionType.Return, False, False, "Return")
                End If


                ' Keystrokes go to whichever window has focus. The user code is typed first, then
                ' a pause, then the item code, so the library screen must stay in front for the
                ' whole loop.
                MySendKeys(row1.Cells("UserCode").Value)
                Thread.Sleep(intDelayBetweenTrans * 1000)
                MySendKeys(row1.Cells("ItemCode").Value)
                ' The original entry is marked sent and no longer in error, whatever the insert
                ' above returned.
                clsDatabaseFunctions.UpdateTransactionStatus(row1.Cells("TransactionID").Value, True)
                clsDatabaseFunctions.UpdateErrorStatus(row1.Cells("TransactionID").Value, False)

            Next

            ' The grid is reloaded without filters, ignoring the filter boxes.
            PopulateDG("", "", -1)
            Application.DoEvents()

            MsgBox("Insert and Send Dummy Transactions Complete !", MsgBoxStyle.Information, "EvteNo")

        Catch ex As Exception
            clsUtility.WriteToLogFile("Send Dummy Trans", ex.Message)
        End Try

        ' This value holds only the last row's insert result.
        Return blnSuccess

    End Function

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Print("")
        'find records
        PopulateDG(txtUserCode.Text, txtItemCode.Text, cboType.SelectedIndex)
    End Sub


#End Region


#Region "Invokes"
    ''' <summary>
    ''' Print goes through m_Invoker, which is created in Load, so it updates lblResult on the GUI
    ''' thread. Print("") clears the label.
    ''' </summary>
    Private Sub Print(ByVal text As String)
        ' Invoke the InvokePrint routine, providing both parameters
        m_Invoker.Invoke(AddressOf InvokePrint, New Object() {text, Me.lblResult})
    End Sub

    ' This is the routine performed on the GUI thread when the Invoke method is
    ' called above.
    Private Sub InvokePrint(ByVal args() As Object)
        Try
            ' Cast the text being passed and update the result label
            Dim value As String = CType(args(0), String)
            lblResult.Text = value
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Selection changes are marshalled to the GUI thread the same way.
    ''' </summary>
    Private Sub SelectUnselectRow(ByVal blnIsSelect As Boolean, ByVal ctrl As Infragistics.Win.UltraWinGrid.UltraGridRow)
        ' Invoke the InvokeSelectUnselectRow routine, providing both parameters
        m_Invoker.Invoke(AddressOf InvokeSelectUnselectRow, New Object() {blnIsSelect, ctrl})
    End Sub

    ' This is the routine performed on the GUI thread when the Invoke method is
    ' called above.  
    Private Sub InvokeSelectUnselectRow(ByVal args() As Object)
        Try
            Dim blnIsSelect As Boolean = CType(args(0), Boolean)
            Dim ctrl As Infragistics.Win.UltraWinGrid.UltraGridRow = CType(args(1), Infragistics.Win.UltraWinGrid.UltraGridRow)
            ctrl.Selected = blnIsSelect
        Catch ex As Exception

        End Try
    End Sub




    ''' <summary>
    ''' The hotkey is system-wide, so staff can trigger a resend while the library screen has focus.
    ''' It follows the same path as the button.
    ''' </summary>
    Private Sub SystemWideHotkeyComponent1_HotkeyPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemWideHotkeyComponent1.HotkeyPressed
        SendDummyTrans()
    End Sub
#End Region

End Class
