Imports OpenNETCF.Desktop.Communication
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms


Module mdlStartUp

    ''' <summary>
    ''' Connection lifecycle flag: starts at ProgramStart, becomes Connected when Main finds a
    ''' device present, NewConnection when ActiveSync reports Active, and JustDisconnected on a
    ''' later disconnect.
    ''' </summary>
    Public synchronised As connStatus = connStatus.ProgramStart
    Public Enum connStatus
        ProgramStart
        JustDisconnected
        Disconnected
        NewConnection
        Connected
    End Enum

#Region "Connection String to the Database"
    ''' <summary>
    ''' These settings are read once, when the module is first initialised, so a changed config file
    ''' takes effect only after a restart.
    ''' </summary>
    Public gConnectionString As String = System.Configuration.ConfigurationManager.AppSettings("ConnectionString")
    Public gSQLCEConnectionString As String = System.Configuration.ConfigurationManager.AppSettings("SQLCEConnectionString")
    Public gApplicationFolderName As String = "EvteNo"
#End Region
    ''' <summary>
    ''' The setup password is kept encrypted in the config and decrypted here through mdlEncryption.
    ''' </summary>
    Public gStringDBSetupPass As String = mdlEncryption.DESDecryptString(System.Configuration.ConfigurationManager.AppSettings("DBSetUpPass"))

    Public WithEvents m_activesync As ActiveSync
    ''' <summary>
    ''' m_rapi is created with the module; m_activesync is taken from it in Main, and WithEvents
    ''' lets the Handles clauses below receive its events.
    ''' </summary>
    Public WithEvents m_rapi As New RAPI
    Public blnIsWorking As Boolean = False
    Public blnIsDeviceConnected As Boolean = False
    Public blnIsNeededToSync As Boolean = True
    Public blnIsStopSending As Boolean = False
    Public intSendReturn As Integer = System.Configuration.ConfigurationManager.AppSettings("SendReturn")
    Public intSendIssue As Integer = System.Configuration.ConfigurationManager.AppSettings("SendIssue")
    Public intDelayBeforeSend As Integer = System.Configuration.ConfigurationManager.AppSettings("DelayBeforeSendInSec")
    Public intDelayBetweenTrans As Integer = System.Configuration.ConfigurationManager.AppSettings("DelayBetweenTransInSec")

    ''' <summary>
    ''' If Connect fails the error is shown and synchronised keeps its old value.
    ''' </summary>
    Private Sub m_activesync_Active() Handles m_activesync.Active
        Try
            m_rapi.Connect()
            synchronised = connStatus.NewConnection
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub m_activesync_Disconnect() Handles m_activesync.Disconnect
        ' A disconnect seen before any connection state has been set is ignored, so ProgramStart
        ' is not turned into JustDisconnected.
        If synchronised = connStatus.ProgramStart Then Exit Sub
        synchronised = connStatus.JustDisconnected
    End Sub

    Public Sub Main()
        Try
            Dim fsTest As FileStream = Nothing
            Dim sw As StreamWriter = Nothing

            Try
                m_activesync = m_rapi.ActiveSync
                If m_rapi.DevicePresent Then
                    blnIsDeviceConnected = True
                    synchronised = connStatus.Connected
                End If

                ' The text file is deleted and recreated on each start so it holds just one line:
                ' the folder the running executable was loaded from.
                If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & "Order Picking Manager.txt") Then System.IO.File.Delete(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & "Order Picking Manager.txt")
                fsTest = New FileStream(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & "Order Picking Manager.txt", FileMode.Create)
                sw = New StreamWriter(fsTest)
                sw.WriteLine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location))
                sw.Close()
                fsTest.Close()

            Catch ex As Exception
                ' A failure writing the file is not reported; the handles are closed and startup
                ' carries on.
                If Not fsTest Is Nothing Then fsTest.Close()
                If Not sw Is Nothing Then sw.Close()
            End Try

            Try
                ' A working database connection backs up the config and runs the main form; a
                ' failed one first tries to restore a backed-up config, and only if nothing is
                ' restored does it ask the user for new settings.
                If clsDatabaseFunctions.ConnectToDatabase(gConnectionString) Then
                    'function to back-up config file
                    clsUtility.BackUpConfig(gApplicationFolderName)
                    Application.Run(New frmMain)
                Else
                    'function to check whether the config has been replaced and restore
                    '       if returns true then program has been called and restored config file
                    '           inform user that settings has been changed and app will close
                    '           reopen app -> will open with original settings
                    If clsUtility.RestoreConfig(gApplicationFolderName) Then
                        MessageBox.Show("Settings Changes Detected. Settings Restored. You must restart program to apply", "Settings Restored", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Application.Run(New frmRestartScreen)
                        Exit Sub
                    End If

                    'allow user to enter connection string
                    mdlStartUpCheckFirstTimeRun.CheckFirstTimeRun()
                End If
            Catch ex As Exception
                ' Any error in this stage is shown as a generic message and logged with its stack
                ' trace.
                MsgBox("Unexpected error has occured. Please contact support", MsgBoxStyle.Critical, "Error")
                clsUtility.WriteToLogFile("MDLStartUp", ex.Message & ControlChars.NewLine & ex.StackTrace)
            End Try
        Catch ex As Exception

        End Try

    End Sub

End Module
