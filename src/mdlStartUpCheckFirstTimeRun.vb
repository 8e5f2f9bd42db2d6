''' <summary>
''' Walks the user through modal dialogs to reconfigure the database connection.
''' frmDatabaseConnectionLost asks with text chosen by blnViewOnly; Yes opens frmDatabaseConnection,
''' and Yes there shows a restart notice and frmRestartScreen. Outside view-only mode, any answer
''' other than Yes ends the process; in view-only mode it just returns. The form, result and text
''' are module fields reused by each call.
''' </summary>
Module mdlStartUpCheckFirstTimeRun
    Private frm As System.Windows.Forms.Form
    Private intResult As System.Windows.Forms.DialogResult
    Private tempArr() As String = Nothing
    Private strText As String = ""

    ''' <summary>
    ''' Main calls this with the default False after a failed database connection, giving the
    ''' connection-lost wording and the exit on refusal.
    ''' </summary>
    Public Sub CheckFirstTimeRun(Optional ByVal blnViewOnly As Boolean = False)
        Try

            If Not blnViewOnly Then
                strText = "System can not connect to Database Server. Please check your connection. Check your cables. Make sure you are connected to the network. Do you want to re-configure Database Settings now?"
            Else
                strText = "Do you want to re-configure Database Settings now?"
            End If
            frm = New frmDatabaseConnectionLost(strText)
            intResult = frm.ShowDialog()
            frm.Dispose()

            If intResult = DialogResult.Yes Then 'Yes to continue 
                frm = New frmDatabaseConnection
                intResult = frm.ShowDialog()
                frm.Dispose()
                If intResult = DialogResult.Yes Then 'Yes to continue SQL server will be insert
                    MessageBox.Show("Database Settings has been changed. You must restart program to apply", "Database Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Dim frmRestart As New frmRestartScreen()
                    frmRestart.ShowDialog()
                    frmRestart.Dispose()
                    Exit Sub
                Else
                    If Not blnViewOnly Then
                        MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Kill ends the program at once, so nothing after this call runs.
                        System.Diagnostics.Process.GetCurrentProcess.Kill()
                    End If
                End If
            Else
                If Not blnViewOnly Then
                    MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    System.Diagnostics.Process.GetCurrentProcess.Kill()
                End If
            End If
        Catch ex As Exception
            ' Errors are shown with a prefix and the method returns without ending the process.
            MessageBox.Show("DB Connection Check: " & ex.Message)
            Exit Sub
        End Try

    End Sub
End Module
