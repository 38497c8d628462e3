Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.lblVer = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(16, 16)
        Me.lblName.Size = New System.Drawing.Size(248, 24)
        '
        'lblVer
        '
        Me.lblVer.Location = New System.Drawing.Point(16, 48)
        Me.lblVer.Size = New System.Drawing.Size(248, 24)
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(189, 88)
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "确定"
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnOk
        Me.ClientSize = New System.Drawing.Size(280, 128)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Text = "关于"
        Me.ResumeLayout(False)
    End Sub
End Class
