Imports System.Reflection

''' <summary>
''' Runs the SQL Server stand-in once for the whole test run, points the program's settings at it
''' and at a test device folder, and answers the dialogs that the code under test opens.
''' </summary>
Public Module TestSupport
    Public ReadOnly StandInPort As Integer = 20000 + Process.GetCurrentProcess.Id Mod 10000
    Public ReadOnly DeviceFolder As String = Path.Combine(Path.GetTempPath(), "EvteNoTestDevice" & StandInPort)
    Private mStandIn As Process

    Public Sub StartStandIn()
        If mStandIn Is Nothing Then
            Environment.SetEnvironmentVariable("EVTENO_DEVICE_DIR", DeviceFolder)
            Dim strRoot As String = Assembly.GetExecutingAssembly.Location
            Do Until Directory.Exists(Path.Combine(strRoot, "stubs"))
                strRoot = Path.GetDirectoryName(strRoot.TrimEnd("/"c))
            Loop
            Dim strDatabase As String = Path.Combine(Path.GetTempPath(), "EvteNoTests" & StandInPort & ".db3")
            File.Delete(strDatabase)
            Dim info As New ProcessStartInfo("mono", """" & Path.Combine(strRoot, "stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe") & """ " & StandInPort & " """ & strDatabase & """")
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            mStandIn = Process.Start(info)
            mStandIn.StandardOutput.ReadLine()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() mStandIn.Kill()
            gConnectionString = "Data Source=127.0.0.1," & StandInPort & ";Initial Catalog=EvteNo;User ID=evteno;Password=evteno;Connect Timeout=5"
            gSQLCEConnectionString = "Data Source=\My Documents\EvteNo.sdf"
            ' A second after a prompt closes, as staff would take to focus the library screen, so
            ' the first keys reach the window that has focus then.
            intDelayBeforeSend = 1
            intDelayBetweenTrans = 0
        End If
        ' Forms that earlier tests left to the finalizer go now, while the display is there.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        clsDatabaseFunctions.ExecuteNonQuery(gConnectionString, CommandType.Text, "DELETE FROM Transactions")
        Dialogs.Clear()
        mAnswers.Clear()
    End Sub

    ''' <summary>Adds a row through the program's own insert; the new TransactionID is returned.</summary>
    Public Function AddRow(ByVal strUser As String, ByVal strItem As String, ByVal dt As DateTime, ByVal intType As TransactionType, _
                           Optional ByVal blnSent As Boolean = False, Optional ByVal blnError As Boolean = False) As Long
        Assert.True(clsDatabaseFunctions.InsertTransactions(strUser, strItem, dt, intType, blnSent, blnError, intType.ToString))
        Return clsDatabaseFunctions.ReturnDataset(gConnectionString, "SELECT MAX(TransactionID) FROM Transactions").Tables(0).Rows(0)(0)
    End Function

    Public Function Rows(ByVal strWhere As String) As DataRowCollection
        Return clsDatabaseFunctions.ReturnDataset(gConnectionString, "SELECT * FROM Transactions WHERE " & strWhere & " ORDER BY TransactionID").Tables(0).Rows
    End Function

    ''' <summary>The value attribute of an appSettings key in a config file.</summary>
    Public Function Setting(ByVal strConfig As String, ByVal strKey As String) As Xml.XmlAttribute
        Dim doc As New Xml.XmlDocument
        doc.Load(strConfig)
        Return doc.SelectSingleNode("configuration/appSettings/add[@key='" & strKey & "']/@value")
    End Function

    ''' <summary>The day's log, named as clsUtility.WriteToLogFile names it ("" before it exists).</summary>
    Public Function LogText() As String
        Dim strLog As String = Application.StartupPath & "\" & "Log_" & Format(Today, "dd-MM-yy") & ".txt"
        Return If(File.Exists(strLog), File.ReadAllText(strLog), "")
    End Function

    ' "Caption: text" of every modal dialog seen, in order.
    Public Dialogs As New List(Of String)
    Private mAnswers As New Queue(Of Action(Of Form))
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private mAnswered As New List(Of Form)

    ''' <summary>Answers the next modal dialogs in order; a dialog with no answer left is closed.</summary>
    Public Sub Answer(ByVal ParamArray answers() As Action(Of Form))
        For Each a In answers
            mAnswers.Enqueue(a)
        Next
        mTimer.Stop()
        mTimer.Start()
    End Sub

    Public Function Press(ByVal strButton As String) As Action(Of Form)
        Return Sub(frm) FindButton(frm, strButton).PerformClick()
    End Function

    Public Function FindButton(ByVal ctl As Control, ByVal strText As String) As Button
        For Each child As Control In ctl.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = strText Then Return child
            Dim found As Button = FindButton(child, strText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not frm.Modal OrElse mAnswered.Contains(frm) Then Continue For
            mAnswered.Add(frm)
            Dim field As FieldInfo = frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dialogs.Add(frm.Text & ": " & If(field Is Nothing, "", field.GetValue(frm)))
            ' Answered from the dialog's own message loop, so a dialog that the answer opens is
            ' answered too.
            Dim answer As Action(Of Form) = If(mAnswers.Count > 0, mAnswers.Dequeue(), Sub(f) f.Close())
            frm.BeginInvoke(answer, frm)
        Next
    End Sub

    ''' <summary>
    ''' Collects what is typed into the program's windows, whichever has focus: characters as they
    ''' are, Enter as "|". afterKey sees the text after each key.
    ''' </summary>
    Public Function Typed(Optional ByVal afterKey As Action(Of String) = Nothing) As System.Text.StringBuilder
        Dim filter As New KeyFilter With {.AfterKey = afterKey}
        Application.AddMessageFilter(filter)
        Return filter.Text
    End Function

    Private Class KeyFilter
        Implements IMessageFilter
        Public Text As New System.Text.StringBuilder
        Public AfterKey As Action(Of String)

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = &H102 Then
                Text.Append(If(m.WParam.ToInt32 = 13, "|"c, ChrW(m.WParam.ToInt32)))
                If AfterKey IsNot Nothing Then AfterKey(Text.ToString)
            End If
            Return False
        End Function
    End Class
End Module
