Partial Class frmBackup
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnBackup = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Size = New System.Drawing.Size(80, 23)
        Me.Label1.Text = "备份文件:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(96, 16)
        Me.txtFile.Size = New System.Drawing.Size(304, 21)
        Me.txtFile.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(408, 15)
        Me.btnBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "浏览..."
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(296, 56)
        Me.btnBackup.Size = New System.Drawing.Size(75, 23)
        Me.btnBackup.TabIndex = 2
        Me.btnBackup.Text = "备份"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(389, 56)
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "退出"
        '
        'frmBackup
        '
        Me.AcceptButton = Me.btnBackup
        Me.ClientSize = New System.Drawing.Size(480, 96)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnBackup)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Text = "系统备份"
        Me.ResumeLayout(False)
    End Sub
End Class
