''' <summary>The Sent List (frmSentList) against the SQL Server stand-in.</summary>
Public Class SentListTests
    Implements IDisposable
    ''' <summary>
    ''' These hold the TransactionIDs of the two sent rows.
    ''' </summary>
    Private mSentIssue, mSentReturn As Long
    Private frm As New frmSentList

    Public Sub New()
        StartStandIn()
        mSentIssue = AddRow("U1", "ITEM1", #12/16/2026 2:05:09 PM#, TransactionType.Issue, True)
        mSentReturn = AddRow("U2", "ITEM2", #12/15/2026 8:00:00 AM#, TransactionType.Return, True)
        ' ITEM3 is unsent, so no Find ever lists it.
        AddRow("U1", "ITEM3", #12/16/2026 9:00:00 AM#, TransactionType.Issue)
        frm.Show()
        frm.dtpkStartDate.Value = #12/15/2026#
        ' The date range 15–16 December covers both sent rows.
        frm.dtpkEndDate.Value = #12/16/2026#
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Find returns the grid's ItemCodes in display order, joined by commas, or "" when the grid is
    ''' empty.
    ''' </summary>
    Private Function Find() As String
        frm.btnFind.PerformClick()
        Return String.Join(",", frm.dg.Rows.Select(Function(r) r.Cells("ItemCode").Value.ToString))
    End Function

    <Fact>
    Public Sub FindListsSentRowsByDateUserItemAndType()
        Assert.Equal("ITEM1,ITEM2", Find())
        ' The stamp shows as dd-MM-yyyy hh:mm:ss tt, so 2:05:09 PM becomes "02:05:09 PM".
        Assert.Equal("16-12-2026 02:05:09 PM", CType(frm.dg, DataGridView).Rows(0).Cells("DateTimeStamp").FormattedValue)
        frm.dtpkStartDate.Value = #12/16/2026#
        ' With both dates on 16 December, ITEM1 at 2:05 PM still shows, so the end date covers
        ' that whole day; ITEM2 from the 15th drops out.
        Assert.Equal("ITEM1", Find())
        frm.dtpkStartDate.Value = #12/15/2026#
        frm.txtUserCode.Text = "U2"
        Assert.Equal("ITEM2", Find())
        frm.txtUserCode.Text = ""
        frm.txtItemCode.Text = "ITEM1"
        Assert.Equal("ITEM1", Find())
        frm.txtItemCode.Text = ""
        ' The combo index is set from the enum value, so its items follow the TransactionType
        ' order.
        frm.cboType.SelectedIndex = TransactionType.Return
        Assert.Equal("ITEM2", Find())
    End Sub

    <Fact>
    Public Sub MarkAsUnsentNeedsASelectionThenSetsTheSelectedRowsUnsentAfterYes()
        Find()
        ' With no selected rows, nothing is changed and only the label message appears.
        frm.btnMarkAsSent.PerformClick()
        Assert.Equal("Please select data first.", frm.lblResult.Text)
        frm.chkAll.Checked = True
        ' Checking chkAll selects every grid row, here both sent rows.
        Assert.Equal(2, frm.dg.Selected.Rows.Count)
        Answer(Press("Yes"))
        frm.btnMarkAsSent.PerformClick()
        Assert.Equal("Saved", frm.lblResult.Text)
        ' After Yes, both rows are unsent, so a new Find lists nothing.
        Assert.Equal(0, Rows("IsSent = 1").Count)
        Assert.Equal("", Find())
    End Sub

    <Fact>
    Public Sub HelpExplainsSelectionAndCloseCloses()
        ' Help opens a message box whose text is recorded before OK closes it.
        Answer(Press("OK"))
        frm.btnHelp.PerformClick()
        Assert.StartsWith("Help: 1. To select/unselect whole grid", Dialogs(0))
        frm.btnClose.PerformClick()
        Assert.False(frm.Visible)
    End Sub
End Class
