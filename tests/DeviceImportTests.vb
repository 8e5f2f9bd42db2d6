' Drives the main form's device detection and transaction import by creating and deleting a folder
' that the program treats as the connected handheld. A SQLite file under that folder's My
' Documents serves as the device database. The constructor deletes the folder and resets the link
' globals to disconnected. Plug then creates the folder, optionally seeded with three
' transactions, and WaitFor pumps the message loop until the form reacts. Log assertions only see
' text written after the constructor recorded the log length, and Dispose removes the folder so
' the next test plugs in afresh.
Imports Mono.Data.Sqlite
Imports Primeworks.DesktopSqlCe
Imports P = EvteNo.mdlPrimeworksInterface

''' <summary>The handheld device link (device folder stand-in) and the import of its transactions.</summary>
Public Class DeviceImportTests
    Implements IDisposable
    ''' <summary>
    ''' Dev reads the file that gSQLCEConnectionString names relative to the device, so assertions
    ''' check device contents without going through the program.
    ''' </summary>
    Private ReadOnly mDocs As String = Path.Combine(DeviceFolder, "My Documents")
    ''' <summary>
    ''' NewLog skips everything before this length, so log lines from earlier tests can't satisfy a
    ''' Contains.
    ''' </summary>
    Private mLogStart As Integer
    Private frm As frmMain

    Public Sub New()
        StartStandIn()
        ' A folder left over would make the device look present before Plug runs.
        If Directory.Exists(DeviceFolder) Then Directory.Delete(DeviceFolder, True)
        ' Resetting the link globals matters because an earlier test may have left them connected
        ' or synced.
        m_activesync = m_rapi.ActiveSync
        synchronised = connStatus.Disconnected
        blnIsDeviceConnected = False
        blnIsNeededToSync = True
        mLogStart = LogText().Length
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleared so a licensed test doesn't leave the next test licensed; the unlicensed test
        ' depends on the refusal.
        License.GrantedForTests = False
        If frm IsNot Nothing Then frm.Dispose()
        ' Gone for longer than one ActiveSync poll, so the next test's device counts as new.
        If Directory.Exists(DeviceFolder) Then Directory.Delete(DeviceFolder, True) : Threading.Thread.Sleep(1000)
    End Sub

    Private Function NewLog() As String
        Return LogText().Substring(mLogStart)
    End Function

    ' Runs SQL on the device database directly; the first column of the first row as text.
    Private Function Dev(ByVal strSql As String) As String
        ' Opening creates the SQLite file when it is absent, which is how Plug(True) gets its
        ' database.
        Using c As New SqliteConnection("Data Source=" & Path.Combine(mDocs, "EvteNo.sdf"))
            c.Open()
            Return Convert.ToString(New SqliteCommand(strSql, c).ExecuteScalar())
        End Using
    End Function

    Private Sub Plug(ByVal blnWithDatabase As Boolean)
        ' Creating My Documents also creates the device folder, which the program's polling takes
        ' as a plug-in; with False there is no database file.
        Directory.CreateDirectory(mDocs)
        ' Two rows for U1 and one for U2, with types 0 and 1, which the import later names Issue
        ' and Return.
        If blnWithDatabase Then Dev("CREATE TABLE Transactions(UserCode TEXT, ItemCode TEXT, DateTimeStamp DATETIME, TransactionType INTEGER);" & _
            "INSERT INTO Transactions VALUES('U1','ITEM1','2026-12-16 14:05:09',0),('U1','ITEM2','2026-12-16 15:00:00',1),('U2','ITEM3','2026-12-17 08:30:00',1)")
    End Sub

    Private Function WaitFor(ByVal f As Func(Of Boolean)) As Boolean
        Dim dtEnd As DateTime = Now.AddSeconds(5)
        ' Pumps messages on this thread so the form's timers and events run; the wait gives up
        ' after five seconds.
        Do Until f() OrElse Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Checked once more, so a timeout yields False and the caller's Assert fails instead of
        ' hanging.
        Return f()
    End Function

    Private Sub ShowMain()
        frm = New frmMain
        frm.Show()
        ' Waits for the first poll to report no device, so the later "Device connected" is caused
        ' by Plug.
        Assert.True(WaitFor(Function() frm.lblDevice.Text = "No device connected"))
    End Sub

    <Fact>
    Public Sub UnlicensedDeviceShowsConnectedLogsTheRefusalImportsNothingAndUnplugShowsNoDevice()
        ShowMain()
        Plug(True)
        Assert.True(WaitFor(Function() frm.lblDevice.Text = "Device connected" AndAlso synchronised = connStatus.Connected))
        ' Without a licence the device still counts as connected, but opening its database is
        ' refused and logged.
        Assert.Contains("openSqlCeConnection, SQL CE licence refused", NewLog())
        Assert.Empty(Rows("1=1"))
        ' Nothing reached the server and the device keeps all 3 rows.
        Assert.Equal("3", Dev("SELECT COUNT(*) FROM Transactions"))

        ' Deleting the folder is the unplug; the flags must go back to disconnected and needing a
        ' sync.
        Directory.Delete(DeviceFolder, True)
        Assert.True(WaitFor(Function() frm.lblDevice.Text = "No device connected"))
        Assert.False(blnIsDeviceConnected)
        Assert.True(blnIsNeededToSync)
    End Sub

    <Fact>
    Public Sub LicensedImportSkipsADeviceWithoutDatabaseElseCopiesEveryRowUnsentAndEmptiesTheDevice()
        License.GrantedForTests = True
        ShowMain()
        Plug(False)
        ' A device with no database file still connects but imports nothing.
        Assert.True(WaitFor(Function() frm.lblDevice.Text = "Device connected" AndAlso synchronised = connStatus.Connected))
        Assert.Empty(Rows("1=1"))
        ' Unplugging here makes the Plug(True) below count as a new device rather than the same
        ' one.
        Directory.Delete(DeviceFolder, True)
        Assert.True(WaitFor(Function() frm.lblDevice.Text = "No device connected"))

        Plug(True)
        Assert.True(WaitFor(Function() synchronised = connStatus.Connected))
        ' Rows come back in TransactionID order, so the device order is kept. Type 0 is named
        ' Issue and 1 Return, and every row arrives with IsSent and IsError both False.
        Assert.Equal("U1 ITEM1 2026-12-16 14:05:09 0 Issue False False|U1 ITEM2 2026-12-16 15:00:00 1 Return False False|U2 ITEM3 2026-12-17 08:30:00 1 Return False False",
                     String.Join("|", Rows("1=1").Cast(Of DataRow).Select(Function(r) String.Join(" ", r("UserCode"), r("ItemCode"), Format(r("DateTimeStamp"), "yyyy-MM-dd HH:mm:ss"),
                                                                                                 r("TransactionType"), r("TransactionTypeName"), r("IsSent"), r("IsError")))))
        ' After the copy the device table is emptied.
        Assert.Equal("0", Dev("SELECT COUNT(*) FROM Transactions"))
    End Sub

    <Fact>
    Public Sub DeviceDatabaseCallsWorkOnTheDeviceAndFailuresAreLogged()
        License.GrantedForTests = True
        ' With no answers queued, any message box a failure opens is closed and recorded; the
        ' final Assert.Empty(Dialogs) shows no call opened one.
        Answer() ' a failure's message box is closed and listed in Dialogs
        Plug(False)
        Assert.False(P.checkDatabaseExists(gSQLCEConnectionString))
        Assert.False(clsDatabaseFunctions.TestConnection(gSQLCEConnectionString))
        Plug(True)
        Assert.True(P.checkDatabaseExists(gSQLCEConnectionString))
        Assert.True(clsDatabaseFunctions.TestConnection(gSQLCEConnectionString))

        ' One connection serves all the calls below until closeSqlCeConnection.
        Dim conn = P.openSqlCeConnection(gSQLCEConnectionString)
        Assert.True(P.executeNonQuery(conn, "INSERT INTO Transactions VALUES('U3','ITEM4','2026-12-18 09:00:00',0)"))
        ' 3 seeded rows plus the one inserted gives 4.
        Assert.Equal(4, CInt(P.executeScalar(conn, "SELECT COUNT(*) FROM Transactions")))
        Assert.Equal(4, P.readTable(conn, "Transactions").Tables("Transactions").Rows.Count)
        ' returnDataset names its result table "Table", while readTable uses the table's own name.
        Assert.Equal("ITEM4", P.returnDataset(conn, "SELECT ItemCode FROM Transactions WHERE UserCode = 'U3'").Tables("Table").Rows(0)(0))
        P.clearTable(conn, "Transactions")
        Assert.Equal(0, CInt(P.executeScalar(conn, "SELECT COUNT(*) FROM Transactions")))
        ' A failing statement returns False and logs the function name with the error text.
        Assert.False(P.executeNonQuery(conn, "DELETE FROM Nowhere"))
        Assert.Contains("executeNonQuery, ", NewLog())
        Assert.Contains("Nowhere", NewLog())
        P.closeSqlCeConnection(conn)

        ' These calls open their own connection from the string; clearTable emptied the table, so
        ' only ITEM5 and ITEM6 remain.
        P.SQLCEExecuteNonQuery(gSQLCEConnectionString, "INSERT INTO Transactions VALUES('U5','ITEM5','2026-12-18 09:00:00',0)")
        Assert.True(clsDatabaseFunctions.SQLCEExecuteNonQuery(gSQLCEConnectionString, "INSERT INTO Transactions VALUES('U6','ITEM6','2026-12-18 09:00:00',1)"))
        Assert.Equal("ITEM5,ITEM6", Dev("SELECT group_concat(ItemCode) FROM Transactions"))
        Assert.False(clsDatabaseFunctions.SQLCEExecuteNonQuery(gSQLCEConnectionString, "UPDATE Nowhere SET X = 1"))
        Assert.Contains("SQLCEExecuteNonQuery, ", NewLog())
        ' The failure log line ends with " => " and the SQL that failed.
        Assert.Contains(" => UPDATE Nowhere SET X = 1", NewLog())

        AddRow("U9", "ITEM9", #12/18/2026 10:30:00 AM#, TransactionType.Return)
        P.FillDeviceDatabase(gConnectionString, gSQLCEConnectionString, "Transactions", "SELECT UserCode, ItemCode, DateTimeStamp, TransactionType FROM Transactions")
        ' The device table ends up holding only the server row, with Return stored as 1.
        Assert.Equal("U9 ITEM9 1", Dev("SELECT group_concat(UserCode || ' ' || ItemCode || ' ' || TransactionType) FROM Transactions"))
        Assert.Empty(Dialogs)
    End Sub
End Class
