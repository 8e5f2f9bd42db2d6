Module mdlSendKeys

    ''' <summary>
    ''' Types the text as it is into the window that has focus, then Enter. SendKeys' special
    ''' characters are put in braces so they are typed, not read as commands. DoEvents first takes
    ''' in a focus change that came while the program waited (under Mono, SendKeys types into the
    ''' window it last saw get focus).
    ''' </summary>
    Public Sub MySendKeys(ByVal strText As String)
        Application.DoEvents()
        SendKeys.SendWait(System.Text.RegularExpressions.Regex.Replace(strText, "[+^%~(){}\[\]]", "{$0}") & "{ENTER}")
    End Sub

End Module
