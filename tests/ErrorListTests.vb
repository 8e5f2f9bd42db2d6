''' <summary>The Error List (frmErrorDetail) against the SQL Server stand-in.</summary>
Public Class ErrorListTests
    Implements IDisposable
    ''' <summary>
    ''' Kept so the rows can be found again after a discard or a send.
    ''' </summary>
    Private mIssueError, mReturnError As Long
    Private frm As frmErrorDetail

    Public Sub New()
        StartStandIn()
        ' Two rows are flagged as errors (the first also as sent) and one is not, so the list
        ' should show only ITEM1 and ITEM2.
        mIssueError = AddRow("U1", "ITEM1", #12/16/2026 2:05:09 PM#, TransactionType.Issue, True, True)
        mReturnError = AddRow("U2", "ITEM2", #12/16/2026 9:00:00 AM#, TransactionType.Return, False, True)
        AddRow("U1", "ITEM3", #12/16/2026 9:00:00 AM#, TransactionType.Return)
        frm = New frmErrorDetail
        frm.Show()
        ' Lets the form finish loading and fill the grid before a test reads it.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private Function ListedItems() As String
        ' Joins the ItemCode cells in grid order, e.g. "ITEM1,ITEM2".
        Return String.Join(",", frm.dg.Rows.Select(Function(r) r.Cells("ItemCode").Value.ToString))
    End Function

    <Fact>
    Public Sub OpensWithEveryErrorAndFindFiltersByUserItemAndType()
        Assert.Equal("ITEM1,ITEM2", ListedItems())
        Assert.False(CType(frm.dg, DataGridView).Columns("TransactionID").Visible)
        ' The first 11 characters hold the date and a space, and the rest shows the time in
        ' 12-hour form.
        Assert.Equal("02:05:09 PM", CType(frm.dg, DataGridView).Rows(0).Cells("DateTimeStamp").FormattedValue.ToString.Substring(11))
        frm.txtUserCode.Text = "U2"
        frm.btnFind.PerformClick()
        Assert.Equal("ITEM2", ListedItems())
        frm.txtUserCode.Text = ""
        frm.txtItemCode.Text = "ITEM1"
        frm.btnFind.PerformClick()
        Assert.Equal("ITEM1", ListedItems())
        frm.txtItemCode.Text = ""
        ' The index comes from the enum value, so the combo's item order must follow the
        ' TransactionType numbering.
        frm.cboType.SelectedIndex = TransactionType.Return
        frm.btnFind.PerformClick()
        Assert.Equal("ITEM2", ListedItems())
    End Sub

    <Fact>
    Public Sub SelectAllTicksAndUnticksEveryRow()
        ' Ticking selects both listed rows and unticking clears the selection.
        frm.chkAll.Checked = True
        Assert.Equal(2, frm.dg.Selected.Rows.Count)
        frm.chkAll.Checked = False
        Assert.Equal(0, frm.dg.Selected.Rows.Count)
    End Sub

    <Fact>
    Public Sub DiscardNeedsASelectionThenDeletesAfterYesAndResetsTheSendCounters()
        frm.btnDiscard.PerformClick()
        ' With nothing selected, discard only sets this message.
        Assert.Equal("Please select data first.", frm.lblResult.Text)

        Dim strConfig As String = GetType(frmErrorDetail).Assembly.Location & ".config"
        ' Set to 5 so that the reset to 0 after a discard can be seen.
        clsAppconfigSettings.WriteSetting("SendReturn", "5")
        frm.dg.Rows(1).Selected = True
        ' Queues Yes for the discard confirmation.
        Answer(Press("Yes"))
        frm.btnDiscard.PerformClick()
        Assert.Equal("Discarded 1 record(s)", frm.lblResult.Text)
        Assert.Equal("ITEM1", ListedItems())
        Assert.Equal(0, Rows("TransactionID = " & mReturnError).Count)
        Assert.Equal("0", Setting(strConfig, "SendReturn").Value)
        Assert.Equal("0", Setting(strConfig, "SendIssue").Value)
    End Sub

    <Fact>
    Public Sub SendDummyRefusesMixedTypesElseTypesEachRowAndMarksItSent()
        ' The two listed rows are one Issue and one Return, so the send is refused with a label
        ' message and no dialog.
        frm.chkAll.Checked = True
        frm.btnSendDummyTrans.PerformClick()
        Assert.StartsWith("Please select ONLY data with same transaction type", frm.lblResult.Text)
        Assert.Empty(Dialogs)

        frm.chkAll.Checked = False
        frm.dg.Rows(1).Selected = True
        ' Keystrokes are collected with Enter as "|", so "U2|ITEM2|" means user code, Enter, item
        ' code, Enter.
        Dim sbTyped = Typed()
        ' Two OKs are queued: one for the prompt naming the RETURN screen and one for the
        ' completion box.
        Answer(Press("OK"), Press("OK"))
        frm.btnSendDummyTrans.PerformClick()
        Assert.Equal("U2|ITEM2|", sbTyped.ToString)
        Assert.Contains("RETURN Screen", Dialogs(0))
        Assert.Contains("Insert and Send Dummy Transactions Complete !", Dialogs(1))
        Dim rowOriginal As DataRow = Rows("TransactionID = " & mReturnError)(0)
        ' The original row is marked sent and no longer an error, and a new unsent Return row is
        ' added, so ITEM2 leaves the list.
        Assert.True(rowOriginal("IsSent"))
        Assert.False(rowOriginal("IsError"))
        Dim colNew = Rows("ItemCode = 'ITEM2' AND TransactionID <> " & mReturnError)
        Assert.Equal(1, colNew.Count)
        Assert.Equal(CInt(TransactionType.Return), colNew(0)("TransactionType"))
        Assert.Equal("Return", colNew(0)("TransactionTypeName"))
        Assert.False(colNew(0)("IsSent"))
        Assert.Equal("ITEM1", ListedItems())
    End Sub

    <Fact>
    Public Sub HotkeyCtrlWinDSendsLikeTheButton()
        frm.Activate()
        Application.DoEvents()
        ' xdotool sends a real key press, so the hotkey path runs; with nothing selected it must
        ' show the same message as the button.
        Process.Start("xdotool", "key ctrl+super+d").WaitForExit()
        Dim dtEnd As DateTime = Now.AddSeconds(5)
        Do Until frm.lblResult.Text = "Please select data first." OrElse Now > dtEnd
            Application.DoEvents()
        Loop
        Assert.Equal("Please select data first.", frm.lblResult.Text)
    End Sub

    <Fact>
    Public Sub InvokerDropsACallThatCouldNotRunSoTheNextCallRunsItsOwn()
        Dim colRan As New List(Of Object)
        Dim ctl As New Control
        Dim invoker As New ControlInvoker(ctl)
        ' No handle exists yet, so this call can't run and is dropped rather than queued.
        invoker.Invoke(Sub(args) colRan.Add(args(0)), "before the handle")
        ' Reading Handle creates it, so the next Invoke runs.
        Dim hWnd As IntPtr = ctl.Handle
        invoker.Invoke(Sub(args) colRan.Add(args(0)), "after")
        Assert.Equal(New Object() {"after"}, colRan)
        ctl.Dispose()
    End Sub

    <Fact>
    Public Sub HelpExplainsSelectionAndCloseCloses()
        ' OK closes the help box; Close must then hide the form.
        Answer(Press("OK"))
        frm.btnHelp.PerformClick()
        Assert.StartsWith("Help: 1. To select/unselect whole grid", Dialogs(0))
        frm.btnClose.PerformClick()
        Assert.False(frm.Visible)
    End Sub
End Class
