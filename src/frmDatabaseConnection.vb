Public Class frmDatabaseConnection

    Private Sub frmDatabaseConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtConnectionString.Text = gConnectionString
    End Sub

    ''' <summary>
    ''' Saves the connection string into EvteNo.exe.config only with the database setup password
    ''' and a string that connects; then the dialog returns Yes. Cancel returns No.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtPassword.Text <> gStringDBSetupPass Then
            MessageBox.Show("The database setup password is wrong.", "Database Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If txtConnectionString.Text.Trim.Length = 0 Then
            MessageBox.Show("Please enter the connection string.", "Database Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If Not clsDatabaseFunctions.ConnectToDatabase(txtConnectionString.Text) Then
            MessageBox.Show("System can not connect to the Database Server with this connection string.", "Database Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        clsAppconfigSettings.WriteSetting("ConnectionString", txtConnectionString.Text)
        Me.DialogResult = DialogResult.Yes
    End Sub

End Class
