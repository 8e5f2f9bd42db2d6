Imports System.Xml

Public Class clsAppconfigSettings

    ''' <summary>
    ''' Writes an appSettings value into the program's config file (EvteNo.exe.config), so it
    ''' outlives the program, and reloads the section for this run.
    ''' </summary>
    Public Shared Sub WriteSetting(ByVal strKey As String, ByVal strValue As String)
        Dim strConfigFile As String = System.Reflection.Assembly.GetExecutingAssembly().Location & ".config"
        Dim doc As New XmlDocument
        doc.Load(strConfigFile)
        Dim node As XmlElement = doc.SelectSingleNode("configuration/appSettings/add[@key='" & strKey & "']")
        node.SetAttribute("value", strValue)
        doc.Save(strConfigFile)
        System.Configuration.ConfigurationManager.RefreshSection("appSettings")
    End Sub

End Class
