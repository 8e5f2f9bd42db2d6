' Shared helpers for parsing, logging, reading a spreadsheet and keeping the application's config
' file. WriteToLogFile writes to a daily log and swallows its own exceptions, so other Catch
' blocks can call it. BackUpConfig copies the executable's .config into a folder under local
' application data. RestoreConfig copies it back, reads its ConnectionString setting through
' GetNodeValueFromXML and tests it with ConnectToDatabase. Only after that test passes does it
' store the string in gConnectionString.
Imports System.data
Imports System.xml
Imports System.xml.XPath
Imports System.IO

Public Class clsUtility
    ''' <summary>
    ''' Returns -1 for text that is not a valid Integer, including Nothing, empty text and
    ''' overflowing values such as 3000000000. A real input of -1 therefore cannot be told apart
    ''' from a failure.
    ''' </summary>
    Public Shared Function ConvertToInteger(ByVal str As String) As Integer
        ConvertToInteger = 0
        Try
            ConvertToInteger = Integer.Parse(str)
        Catch ex As Exception
            ConvertToInteger = -1
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote, so O'Neil becomes O''Neil; Nothing throws.
    ''' </summary>
    Public Shared Function ValidateTextForDatabase(ByVal strText As String) As String
        ValidateTextForDatabase = ""
        ValidateTextForDatabase = strText.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Reads all of Sheet1 through the Jet OLE DB provider and only logs errors. A failure before
    ''' the DataSet is created returns Nothing, while a failed Fill returns the empty DataSet.
    ''' </summary>
    Public Shared Function ReadFromExcel(ByVal strTextFileName As String) As DataSet
        ReadFromExcel = Nothing
        Try
            Dim excelConnection As New System.Data.OleDb.OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strTextFileName & ";Extended Properties='Excel 8.0';")
            Dim MyAdapter As New System.Data.OleDb.OleDbDataAdapter("select *  from [Sheet1$]", excelConnection)

            MyAdapter.TableMappings.Add("Table", "Table")
            ReadFromExcel = New DataSet()
            MyAdapter.Fill(ReadFromExcel)
            excelConnection.Close()
        Catch ex As Exception
            WriteToLogFile("ReadFromExcel", ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Appends an entry to Log_dd-MM-yy.txt in the startup folder, so each day has its own file.
    ''' The entry is a blank line, the timestamp, a dashed line, location and message, and another
    ''' dashed line. Every exception is dropped, so a failed write loses the entry silently.
    ''' </summary>
    Public Shared Sub WriteToLogFile(ByVal location As String, ByVal err As String)
        Dim fs As System.IO.FileStream = Nothing
        Dim fs1 As System.IO.FileStream = Nothing
        Dim strFileName As String
        Dim w As System.IO.StreamWriter = Nothing
        Dim w1 As System.IO.StreamWriter = Nothing
        Try
            strFileName = Application.StartupPath & "\" & "Log_" & Format(Today, "dd-MM-yy") & ".txt"
            fs = New System.IO.FileStream(strFileName, _
                                          System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
            w = New System.IO.StreamWriter(fs)
            w.Close()
            fs.Close()
            fs1 = New System.IO.FileStream(strFileName, _
                                           System.IO.FileMode.Append, System.IO.FileAccess.Write)
            w1 = New System.IO.StreamWriter(fs1)
            w1.WriteLine("")
            w1.WriteLine(Now)
            w1.WriteLine("--------------------------------------------")
            w1.WriteLine(location & ", " & err)
            w1.WriteLine("--------------------------------------------")
            w1.Close()
            fs1.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as the two-argument overload, with the stack trace on its own line.
    ''' </summary>
    Public Shared Sub WriteToLogFile(ByVal location As String, ByVal err As String, ByVal stacktrace As String)
        Dim fs As System.IO.FileStream = Nothing
        Dim fs1 As System.IO.FileStream = Nothing
        Dim strFileName As String
        Dim w As System.IO.StreamWriter = Nothing
        Dim w1 As System.IO.StreamWriter = Nothing
        Try
            strFileName = Application.StartupPath & "\" & "Log_" & Format(Today, "dd-MM-yy") & ".txt"
            fs = New System.IO.FileStream(strFileName, _
                                          System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
            w = New System.IO.StreamWriter(fs)
            w.Close()
            fs.Close()
            fs1 = New System.IO.FileStream(strFileName, _
                                           System.IO.FileMode.Append, System.IO.FileAccess.Write)
            w1 = New System.IO.StreamWriter(fs1)
            w1.WriteLine("")
            w1.WriteLine(Now)
            w1.WriteLine("--------------------------------------------")
            w1.WriteLine(location & ", " & err)
            w1.WriteLine(stacktrace)
            w1.WriteLine("--------------------------------------------")
            w1.Close()
            fs1.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Formats the primary screen size as width X height, e.g. 1024 X 768.
    ''' </summary>
    Public Shared Function ScreenResolution() As String
        Dim intWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim intHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Return CStr(intWidth) & " X " & CStr(intHeight)
    End Function
    ''' <summary>
    ''' Returns True only when a backed-up config exists and is copied over the startup folder's
    ''' config, and its connection string is non-empty and opens. Without a backup the string stays
    ''' empty, the result is False and gConnectionString is unchanged.
    ''' </summary>
    Public Shared Function RestoreConfig(ByVal strApplicationFolderName As String) As Boolean
        RestoreConfig = True
        Dim strOriginalConfigFilename As String = ""
        Dim strCurrentConnectionString As String = ""
        Try
            ''If there is config file in Data & Setting folder the use it. 
            strOriginalConfigFilename = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & strApplicationFolderName & "\" & Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location & ".config")
            If System.IO.File.Exists(strOriginalConfigFilename) Then
                System.IO.File.Copy(strOriginalConfigFilename, Application.StartupPath & "\" & IO.Path.GetFileName(strOriginalConfigFilename), True)
                strCurrentConnectionString = GetNodeValueFromXML("configuration/appSettings", strOriginalConfigFilename)
            End If
            ' Or evaluates both sides, so ConnectToDatabase runs even for an empty string.
            If clsDatabaseFunctions.ConnectToDatabase(strCurrentConnectionString) = False Or strCurrentConnectionString.Length = 0 Then
                RestoreConfig = False
            Else
                gConnectionString = strCurrentConnectionString
            End If

        Catch ex As Exception
            RestoreConfig = False
            WriteToLogFile("RestoreConfig", ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Creates the destination folder if needed and overwrites any older copy; failures are only
    ''' logged.
    ''' </summary>
    Public Shared Sub BackUpConfig(ByVal strFolderName As String)
        Dim strSourceConfigFile As String = System.Reflection.Assembly.GetExecutingAssembly().Location & ".config"
        Dim strDestinationDirectory As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & strFolderName
        Try
            If System.IO.Directory.Exists(strDestinationDirectory) = False Then
                System.IO.Directory.CreateDirectory(strDestinationDirectory)
            End If
            If System.IO.File.Exists(strSourceConfigFile) Then
                System.IO.File.Copy(strSourceConfigFile, strDestinationDirectory & "\" & IO.Path.GetFileName(strSourceConfigFile), True)
            End If
        Catch ex As Exception
            WriteToLogFile("BackUpConfig", ex.Message)
        End Try
    End Sub

#Region "XML Related Functions"

    ''' <summary>
    ''' Scans the descendant elements of each node at strNode for a key attribute of
    ''' ConnectionString and returns its value attribute, or empty text if none is found. Exit While
    ''' leaves only the inner loop, so when several selected nodes match, the last match wins. A
    ''' missing or malformed file throws.
    ''' </summary>
    Public Shared Function GetNodeValueFromXML(ByVal strNode As String, ByVal strXMLPath As String)
        Dim strConnectionString As String = ""
        Dim thisDoc As XPathDocument = New XPathDocument(strXMLPath)
        Dim thisNavigator As XPathNavigator = thisDoc.CreateNavigator()
        Dim thisIterator As XPathNodeIterator = thisNavigator.Select(strNode)

        ' Iterate through the list of values.
        While (thisIterator.MoveNext() = True)
            Dim thisItem As XPathNodeIterator
            Dim thisNav As XPathNavigator = thisIterator.Current
            thisItem = thisNav.SelectDescendants(XPathNodeType.Element, False)

            While thisItem.MoveNext()
                If thisItem.Current.GetAttribute("key", "").Equals("ConnectionString") Then
                    strConnectionString = thisItem.Current.GetAttribute("value", "")
                    Exit While
                End If

            End While
        End While
        Return strConnectionString
    End Function
#End Region

End Class
