''' <summary>The main window, the start-up and the database settings dialogs.</summary>
Public Class MainWindowTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own main form, which
    ''' Dispose disposes.
    ''' </summary>
    Private frm As New frmMain

    Public Sub New()
        ' StartStandIn empties the Transactions table and clears the recorded dialogs and queued
        ' answers, so each test starts from no rows.
        StartStandIn()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ShowsTheCountsRefreshedAfterADialogAndOpensBothListsAndTheSettingsQuestion()
        AddRow("U1", "BOOK1", #12/16/2026 9:00:00 AM#, TransactionType.Issue)
        ' This return is unsent but flagged as an error, and it is still counted both as an unsent
        ' return and as an error.
        AddRow("U2", "BOOK2", #12/16/2026 9:00:00 AM#, TransactionType.Return, False, True)
        frm.Show()
        Assert.Equal("Unsent issues: 1", frm.lblIssues.Text)
        Assert.Equal("Unsent returns: 1", frm.lblReturns.Text)
        Assert.Equal("Errors: 1", frm.lblErrors.Text)
        ' The three answers go to the next three modal dialogs in order: the error list adds a row
        ' while open and then closes itself, the sent list gets Close, and the settings question
        ' gets No.
        Answer(Sub(dlg)
                   AddRow("U1", "BOOK3", #12/16/2026 9:00:00 AM#, TransactionType.Issue)
                   dlg.Close()
               End Sub, Press("Close"), Press("No"))
        frm.btnErrorList.PerformClick()
        ' The count now reads 2, so the main window recounts after the error list dialog closes.
        Assert.Equal("Unsent issues: 2", frm.lblIssues.Text)
        frm.btnSentList.PerformClick()
        frm.btnDatabaseSettings.PerformClick()
        Assert.Equal({"View Transaction Error List: ", "Sent Transaction List: ", "Connecting To Database: "}, Dialogs)
        ' Answering No to the settings question leaves the main window open.
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub DatabaseSettingsRefuseAWrongPasswordAndAnEmptyOrDeadStringThenSaveAWorkingOne()
        ' The program's own config file sits beside its assembly, with ".config" appended to the
        ' assembly path.
        Dim strConfig As String = GetType(frmMain).Assembly.Location & ".config"
        ' The global is filled from the decrypted DBSetUpPass setting before the dialog opens; the
        ' expected messages show that "wrong" fails the check and "EvteNoSetup" passes it.
        gStringDBSetupPass = mdlEncryption.DESDecryptString(Setting(strConfig, "DBSetUpPass").Value)
        Dim strWorking As String = gConnectionString
        frm.Show()
        ' Yes opens the settings form, whose answer makes four saves. Each save opens a message
        ' box that the queue answers with OK, and the restart prompt that follows is closed. This
        ' works because the answer runs on the dialog's own loop, so message boxes it opens are
        ' answered too.
        Answer(Press("Yes"), Sub(f)
                                 Dim dlg As frmDatabaseConnection = f
                                 dlg.txtPassword.Text = "wrong"
                                 dlg.btnSave.PerformClick()
                                 dlg.txtPassword.Text = "EvteNoSetup"
                                 ' A connection string of only a space is treated as empty.
                                 dlg.txtConnectionString.Text = " "
                                 dlg.btnSave.PerformClick()
                                 ' Nothing listens on loopback port 1, so this string fails, and
                                 ' Connect Timeout=2 keeps the attempt short.
                                 dlg.txtConnectionString.Text = "Data Source=127.0.0.1,1;User ID=a;Password=b;Connect Timeout=2"
                                 dlg.btnSave.PerformClick()
                                 dlg.txtConnectionString.Text = strWorking
                                 dlg.btnSave.PerformClick()
                             End Sub, Press("OK"), Press("OK"), Press("OK"), Press("OK"), Sub(f) f.Close())
        frm.btnDatabaseSettings.PerformClick()
        Assert.Equal({"Connecting To Database: ", "Database Settings: ", "Database Settings: The database setup password is wrong.",
                      "Database Settings: Please enter the connection string.",
                      "Database Settings: System can not connect to the Database Server with this connection string.",
                      "Database Settings: Database Settings has been changed. You must restart program to apply", "Restart EvteNo: "}, Dialogs)
        ' The last save wrote the working string into the config's appSettings.
        Assert.Equal(strWorking, Setting(strConfig, "ConnectionString").Value)
    End Sub
End Class
