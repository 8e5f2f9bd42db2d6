Public Class frmRestartScreen

    ''' <summary>
    ''' Ends the program, also when this screen is a dialog over the main window, so the next
    ''' start reads the new settings.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Environment.Exit(0)
    End Sub

End Class
