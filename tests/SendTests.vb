''' <summary>Send and Stop on the main window against the SQL Server stand-in.</summary>
Public Class SendTests
    Implements IDisposable
    Private frm As New frmMain
    ''' <summary>
    ''' This holds the characters the program types, with Enter recorded as "|", and it is replaced
    ''' each time ShowMain runs.
    ''' </summary>
    Private sbTyped As System.Text.StringBuilder

    Public Sub New()
        StartStandIn()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The form is shown before the key filter is added. afterKey receives the whole typed text
    ''' after every key.
    ''' </summary>
    Private Sub ShowMain(Optional ByVal afterKey As Action(Of String) = Nothing)
        frm.Show()
        sbTyped = Typed(afterKey)
    End Sub

    <Fact>
    Public Sub SendTypesEachUserOnceThenItsItemsAndFlagsAnItemIssuedTwice()
        ' This is an earlier, already sent issue of BOOK2 to U9. Its IsSent is 1, so it is kept
        ' out of the assertion below by its user code.
        AddRow("U9", "BOOK2", #12/1/2026#, TransactionType.Issue, True)
        Dim lngIssue1 As Long = AddRow("U1", "BOOK1", #12/16/2026 9:00:00 AM#, TransactionType.Issue)
        Dim lngIssue2 As Long = AddRow("U1", "BOOK2", #12/16/2026 9:01:00 AM#, TransactionType.Issue)
        Dim lngIssue3 As Long = AddRow("U2", "BOOK3", #12/16/2026 9:02:00 AM#, TransactionType.Issue)
        ' Traced, the expected typing is: issues U1|BOOK1| (U1's BOOK2 is skipped and flagged),
        ' then U2|BOOK3|, then the return screen U1|BOOK1|.
        Dim lngReturn As Long = AddRow("U1", "BOOK1", #12/16/2026 10:00:00 AM#, TransactionType.Return)
        ShowMain()
        ' There are two prompts, one before the issue screen and one before the return screen,
        ' each answered with OK.
        Answer(Press("OK"), Press("OK"))
        frm.btnSend.PerformClick()

        Assert.Equal("U1|BOOK1|U2|BOOK3|U1|BOOK1|", sbTyped.ToString)
        Assert.Contains("ISSUE Screen", Dialogs(0))
        Assert.Contains("RETURN Screen", Dialogs(1))
        ' Rows orders by TransactionID, so the IDs compare in insert order.
        Assert.Equal({lngIssue1, lngIssue3, lngReturn}, Rows("IsSent = 1 AND UserCode <> 'U9'").Cast(Of DataRow).Select(Function(r) CLng(r("TransactionID"))))
        Assert.Equal({lngIssue2}, Rows("IsError = 1").Cast(Of DataRow).Select(Function(r) CLng(r("TransactionID"))))
        ' The flagged BOOK2 issue still counts as an unsent issue.
        Assert.Equal("Unsent issues: 1", frm.lblIssues.Text)
        Assert.Equal("Unsent returns: 0", frm.lblReturns.Text)
        Assert.Equal("Errors: 1", frm.lblErrors.Text)
    End Sub

    <Fact>
    Public Sub StopDuringASendLeavesTheRestUnsentAndASecondSendIsIgnored()
        AddRow("U1", "BOOK1", #12/16/2026 9:00:00 AM#, TransactionType.Issue)
        AddRow("U1", "BOOK2", #12/16/2026 9:01:00 AM#, TransactionType.Issue)
        AddRow("U2", "BOOK3", #12/16/2026 9:02:00 AM#, TransactionType.Return)
        ' Once the first user and first item are typed, Send is clicked again and then Stop, from
        ' inside the running send.
        ShowMain(Sub(strTyped)
                     If strTyped = "U1|BOOK1|" Then
                         frm.btnSend.PerformClick()
                         frm.btnStop.PerformClick()
                     End If
                 End Sub)
        ' Only one answer is queued. Assert.Single below shows that the second Send opened no
        ' prompt and that no return prompt followed.
        Answer(Press("OK"))
        frm.btnSend.PerformClick()

        Assert.Equal("U1|BOOK1|", sbTyped.ToString)
        Assert.Single(Dialogs)
        Assert.Equal("BOOK1", Rows("IsSent = 1")(0)("ItemCode"))
        ' The BOOK2 issue and the return stay unsent and are not flagged as errors.
        Assert.Equal(2, Rows("IsSent = 0 AND IsError = 0").Count)
    End Sub

    <Fact>
    Public Sub SendWithNothingPendingShowsNoPrompt()
        ' With only a sent row and an errored row present, Send finds nothing to type and opens no
        ' prompt.
        AddRow("U1", "BOOK1", #12/16/2026 9:00:00 AM#, TransactionType.Issue, True)
        AddRow("U1", "BOOK2", #12/16/2026 9:00:00 AM#, TransactionType.Return, False, True)
        ShowMain()
        frm.btnSend.PerformClick()
        Assert.Empty(Dialogs)
        Assert.Equal("", sbTyped.ToString)
    End Sub
End Class
