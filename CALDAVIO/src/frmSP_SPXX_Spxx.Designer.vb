Partial Class frmSP_SPXX_Spxx
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSpbm As System.Windows.Forms.TextBox
    Friend WithEvents txtSPMC As System.Windows.Forms.TextBox
    Friend WithEvents txtDj As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSpbm = New System.Windows.Forms.TextBox
        Me.txtSPMC = New System.Windows.Forms.TextBox
        Me.txtDj = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.Text = "商品条码:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.Text = "商品名称:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.Text = "销售单价:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpbm
        '
        Me.txtSpbm.Location = New System.Drawing.Point(88, 16)
        Me.txtSpbm.Size = New System.Drawing.Size(168, 21)
        Me.txtSpbm.TabIndex = 0
        '
        'txtSPMC
        '
        Me.txtSPMC.Location = New System.Drawing.Point(88, 48)
        Me.txtSPMC.Size = New System.Drawing.Size(168, 21)
        Me.txtSPMC.TabIndex = 1
        '
        'txtDj
        '
        Me.txtDj.Location = New System.Drawing.Point(88, 80)
        Me.txtDj.Size = New System.Drawing.Size(168, 21)
        Me.txtDj.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(88, 120)
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 120)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "取消"
        '
        'frmSP_SPXX_Spxx
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(280, 160)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSpbm)
        Me.Controls.Add(Me.txtSPMC)
        Me.Controls.Add(Me.txtDj)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品信息"
        Me.ResumeLayout(False)
    End Sub
End Class
