Public Class frmDatabaseConnectionLost

    ''' <summary>
    ''' Shows strText with Yes and No; the buttons return DialogResult.Yes and No.
    ''' </summary>
    Public Sub New(ByVal strText As String)
        InitializeComponent()
        lblMessage.Text = strText
    End Sub

End Class
