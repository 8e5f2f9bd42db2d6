''' <summary>
''' Starts the built program as a new user would: its own copy of the program folder and its own
''' home, on the test X display, answered with keys.
''' </summary>
Public Class StartUpTests
    Implements IDisposable
    ''' <summary>
    ''' The home folder name carries the port, which comes from the process ID, so runs in separate
    ''' processes keep apart.
    ''' </summary>
    Private ReadOnly strHome As String = Path.Combine(Path.GetTempPath(), "EvteNoHome" & StandInPort)
    Private ReadOnly strProgram As String = Path.Combine(strHome, "program")
    Private ReadOnly strConfig As String = Path.Combine(strProgram, "EvteNo.exe.config")
    ''' <summary>
    ''' This is the per-user copy of the config under the home's .local/share folder.
    ''' </summary>
    Private ReadOnly strSaved As String = Path.Combine(strHome, ".local/share/EvteNo/EvteNo.exe.config")
    Private mProgram As Process

    Public Sub New()
        StartStandIn()
        Directory.CreateDirectory(strProgram)
        For Each strFile As String In Directory.GetFiles(Path.GetDirectoryName(GetType(frmMain).Assembly.Location))
            File.Copy(strFile, Path.Combine(strProgram, Path.GetFileName(strFile)))
        Next
        SetConnectionString(strConfig, gConnectionString)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mProgram.HasExited Then mProgram.Kill()
        ' Deleting the home also removes the program copy and any saved config, so the next test
        ' copies into an empty folder.
        Directory.Delete(strHome, True)
    End Sub

    Private Sub SetConnectionString(ByVal strFile As String, ByVal strValue As String)
        Dim value As Xml.XmlAttribute = Setting(strFile, "ConnectionString")
        value.Value = strValue
        ' The edited attribute is saved through its owning document back to the same file.
        value.OwnerDocument.Save(strFile)
    End Sub

    Private Sub Start()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(strProgram, "EvteNo.exe") & """")
        info.UseShellExecute = False
        ' With HOME redirected and XDG_DATA_HOME removed, the per-user data folder resolves to
        ' HOME/.local/share, where strSaved points.
        info.EnvironmentVariables("HOME") = strHome
        info.EnvironmentVariables.Remove("XDG_DATA_HOME")
        mProgram = Process.Start(info)
    End Sub

    Private Sub WaitForWindowThenPress(ByVal strTitle As String, ByVal strKey As String)
        ' "search --sync" blocks until a window exists whose name matches; the ^ and $ anchors
        ' require the exact title.
        Dim info As New ProcessStartInfo("xdotool", "search --sync --name ""^" & strTitle & "$""")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Dim xdotool As Process = Process.Start(info)
        Assert.True(xdotool.WaitForExit(30000), strTitle & " did not show")
        ' This gives the window time before the key goes in. An empty key only waits.
        Threading.Thread.Sleep(2500)
        If strKey <> "" Then Process.Start("xdotool", "key " & strKey).WaitForExit()
    End Sub

    <Fact>
    Public Sub WithTheDatabaseUpItNotesItsFolderSavesTheConfigAndOpensTheMainWindow()
        Start()
        WaitForWindowThenPress("EvteNo", "")
        ' The program writes its own folder as the first line of this file in the home folder.
        Assert.Equal(strProgram, File.ReadAllLines(Path.Combine(strHome, "Order Picking Manager.txt"))(0))
        ' On a successful start, the saved copy matches the program's config text.
        Assert.Equal(File.ReadAllText(strConfig), File.ReadAllText(strSaved))
    End Sub

    <Fact>
    Public Sub WithTheDatabaseDownAndNoSavedConfigNoEndsTheProgram()
        SetConnectionString(strConfig, "Data Source=127.0.0.1,1;User ID=a;Password=b;Connect Timeout=2")
        Start()
        ' The first window of this title gets Escape and the second gets Return, after which the
        ' program must exit within 10 seconds.
        WaitForWindowThenPress("Connecting To Database", "Escape")
        WaitForWindowThenPress("Connecting To Database", "Return")
        Assert.True(mProgram.WaitForExit(10000))
    End Sub

    <Fact>
    Public Sub WithABrokenConfigAndAWorkingSavedOneItRestoresItAndAsksForARestart()
        Directory.CreateDirectory(Path.GetDirectoryName(strSaved))
        ' The saved copy is taken while the config still works, and only then is the program's
        ' config broken.
        File.Copy(strConfig, strSaved)
        SetConnectionString(strConfig, "Data Source=127.0.0.1,1;User ID=a;Password=b;Connect Timeout=2")
        Start()
        WaitForWindowThenPress("Settings Restored", "Return")
        WaitForWindowThenPress("Restart EvteNo", "Return")
        Assert.True(mProgram.WaitForExit(10000))
        ' On exit, the program's config again holds the saved copy's text.
        Assert.Equal(File.ReadAllText(strSaved), File.ReadAllText(strConfig))
    End Sub
End Class
