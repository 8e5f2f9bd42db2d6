<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblDevice = New System.Windows.Forms.Label
        Me.lblIssues = New System.Windows.Forms.Label
        Me.lblReturns = New System.Windows.Forms.Label
        Me.lblErrors = New System.Windows.Forms.Label
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnErrorList = New System.Windows.Forms.Button
        Me.btnSentList = New System.Windows.Forms.Button
        Me.btnDatabaseSettings = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.tmrDevice = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblDevice
        '
        Me.lblDevice.AutoSize = True
        Me.lblDevice.Location = New System.Drawing.Point(12, 12)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.TabIndex = 0
        Me.lblDevice.Text = "No device connected"
        '
        'lblIssues
        '
        Me.lblIssues.AutoSize = True
        Me.lblIssues.Location = New System.Drawing.Point(12, 40)
        Me.lblIssues.Name = "lblIssues"
        Me.lblIssues.TabIndex = 1
        Me.lblIssues.Text = "Unsent issues: 0"
        '
        'lblReturns
        '
        Me.lblReturns.AutoSize = True
        Me.lblReturns.Location = New System.Drawing.Point(12, 62)
        Me.lblReturns.Name = "lblReturns"
        Me.lblReturns.TabIndex = 2
        Me.lblReturns.Text = "Unsent returns: 0"
        '
        'lblErrors
        '
        Me.lblErrors.AutoSize = True
        Me.lblErrors.Location = New System.Drawing.Point(12, 84)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.TabIndex = 3
        Me.lblErrors.Text = "Errors: 0"
        Me.lblDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(12, 120)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(100, 33)
        Me.btnSend.TabIndex = 4
        Me.btnSend.Text = "&Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(118, 120)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(100, 33)
        Me.btnStop.TabIndex = 5
        Me.btnStop.Text = "S&top"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnErrorList
        '
        Me.btnErrorList.Location = New System.Drawing.Point(12, 160)
        Me.btnErrorList.Name = "btnErrorList"
        Me.btnErrorList.Size = New System.Drawing.Size(100, 33)
        Me.btnErrorList.TabIndex = 6
        Me.btnErrorList.Text = "&Error List"
        Me.btnErrorList.UseVisualStyleBackColor = True
        '
        'btnSentList
        '
        Me.btnSentList.Location = New System.Drawing.Point(118, 160)
        Me.btnSentList.Name = "btnSentList"
        Me.btnSentList.Size = New System.Drawing.Size(100, 33)
        Me.btnSentList.TabIndex = 7
        Me.btnSentList.Text = "Se&nt List"
        Me.btnSentList.UseVisualStyleBackColor = True
        '
        'btnDatabaseSettings
        '
        Me.btnDatabaseSettings.Location = New System.Drawing.Point(224, 160)
        Me.btnDatabaseSettings.Name = "btnDatabaseSettings"
        Me.btnDatabaseSettings.Size = New System.Drawing.Size(100, 33)
        Me.btnDatabaseSettings.TabIndex = 8
        Me.btnDatabaseSettings.Text = "&Database Settings"
        Me.btnDatabaseSettings.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(224, 120)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 33)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tmrDevice
        '
        Me.tmrDevice.Enabled = True
        Me.tmrDevice.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 205)
        Me.Controls.Add(Me.lblDevice)
        Me.Controls.Add(Me.lblIssues)
        Me.Controls.Add(Me.lblReturns)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnErrorList)
        Me.Controls.Add(Me.btnSentList)
        Me.Controls.Add(Me.btnDatabaseSettings)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvteNo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents lblIssues As System.Windows.Forms.Label
    Friend WithEvents lblReturns As System.Windows.Forms.Label
    Friend WithEvents lblErrors As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnErrorList As System.Windows.Forms.Button
    Friend WithEvents btnSentList As System.Windows.Forms.Button
    Friend WithEvents btnDatabaseSettings As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tmrDevice As System.Windows.Forms.Timer
End Class
