' A Windows Forms screen that searches sent transactions by user code, item code, date range and
' transaction type, and shows them in an Infragistics grid. Find passes the filters to the
' database layer and binds the returned dataset, whose layout the grid handler then shapes. The
' Select All checkbox drives whole-grid selection, and activating a cell unticks it. The mark
' button writes a False status for every selected row's TransactionID after the user confirms.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid

Public Class frmSentList

    Private Sub frmSentList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        MsgBox("1. To select/unselect whole grid, tick/untick 'Select All' CheckBox." & _
                vbNewLine & _
                "2. To select a row, click on Row's Button." & _
                vbNewLine & _
                "3. To select multiple rows, press & hold CTRL key and select Rows' Buttons.", MsgBoxStyle.Information, "Help")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Any change to the box clears the old result message. Unticking deselects all rows, so code
    ''' elsewhere that sets Checked to False also clears the selection.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        lblResult.Text = ""
        If chkAll.Checked Then
            SelectGrid()
        Else
            UnSelectGrid()
        End If
    End Sub

    Private Sub SelectGrid()
        If dg.Rows.Count < 1 Then
            Exit Sub
        End If

        For Each rowThis As UltraGridRow In dg.Rows
            rowThis.Selected = True
        Next

    End Sub

    Private Sub UnSelectGrid()
        If dg.Rows.Count < 1 Then
            Exit Sub
        End If

        For Each rowThis As UltraGridRow In dg.Rows
            rowThis.Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Refers to columns by name, so the bound dataset must contain all of these columns. Hidden
    ''' columns still keep their values, and TransactionID is read later when rows are marked.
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
        ' The hh and tt parts give a 12-hour clock, so 15:04 shows as 03:04 with a PM suffix.
        dg.DisplayLayout.Bands(0).Columns("DateTimeStamp").Format = "dd-MM-yyyy hh:mm:ss tt"

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        lblResult.Text = ""
        ' Unticking here fires the CheckedChanged handler, which clears any selection left from
        ' the previous result.
        chkAll.Checked = False

        Dim intType As Integer = 1

        ' SelectedIndex is -1 when no type is chosen, and that value is passed on unchanged.
        intType = cboType.SelectedIndex

        PopulateDG(txtUserCode.Text, txtItemCode.Text, dtpkStartDate.Value, dtpkEndDate.Value, intType)
    End Sub

    Private Sub PopulateDG(ByVal strUser As String, ByVal strItem As String, ByVal dtStartDate As Date, _
                            ByVal dtEndDate As Date, ByVal intType As Integer)

        Dim ds As New DataSet
        chkAll.Checked = False
        Try
            ' The grid is cleared before the query, so if the query throws it stays empty and the
            ' error is only written to the log file.
            dg.DataSource = Nothing
            ds = clsDatabaseFunctions.GetSentItemDataset(strUser, strItem, dtStartDate, dtEndDate, intType)
            dg.DataSource = ds

        Catch ex As Exception
            clsUtility.WriteToLogFile("Populate Sent List", ex.Message)
        End Try

    End Sub

    Private Sub btnMarkAsSent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAsSent.Click
        ' An empty grid exits without any message, while rows with none selected show a prompt.
        If dg.Rows.Count < 1 Then
            Exit Sub
        End If

        If dg.Selected.Rows.Count < 1 Then
            lblResult.Text = "Please select data first."
            Exit Sub
        End If

        Try
            ' Only Yes goes ahead; both No and Cancel leave the data untouched.
            If MsgBox("Are you sure to Mark these data as Unsent?", MsgBoxStyle.YesNoCancel, "Mark As Unsent") = vbYes Then
                For Each rowThis As UltraGridRow In dg.Selected.Rows
                    ' Rows are updated one by one. The first False return stops the loop, and rows
                    ' already updated keep their new status.
                    If Not clsDatabaseFunctions.UpdateTransactionStatus(CLng(rowThis.Cells("TransactionID").Value), False) Then
                        lblResult.Text = "Error"
                        Exit Sub
                    End If
                Next
                lblResult.Text = "Saved"
            End If


        Catch ex As Exception
            clsUtility.WriteToLogFile("MarkAsUnsentSent", ex.Message)
            lblResult.Text = "Error"
        End Try

    End Sub

    Private Sub dg_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg.AfterCellActivate
        ' After a cell click the selection no longer matches the box. Unticking it fires
        ' CheckedChanged, which deselects all rows.
        If chkAll.Checked Then
            chkAll.Checked = False
        End If
    End Sub

End Class
