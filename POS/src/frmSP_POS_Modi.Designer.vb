Partial Class frmSP_POS_Modi
	Inherits System.Windows.Forms.Form

	'Form 重写 Dispose，以清理组件列表。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblSpmc As System.Windows.Forms.Label
    Friend WithEvents txtSpjg As System.Windows.Forms.TextBox
    Friend WithEvents lblSpsl As System.Windows.Forms.Label
    Friend WithEvents txtZkl As System.Windows.Forms.TextBox
    Friend WithEvents txtNewSpsl As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblSpmc = New System.Windows.Forms.Label
        Me.lblSpsl = New System.Windows.Forms.Label
        Me.txtSpjg = New System.Windows.Forms.TextBox
        Me.txtZkl = New System.Windows.Forms.TextBox
        Me.txtNewSpsl = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "商品名称:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "商品定价:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "折扣率:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "原数量:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "新数量:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpmc
        '
        Me.lblSpmc.ForeColor = System.Drawing.Color.Red
        Me.lblSpmc.Location = New System.Drawing.Point(80, 8)
        Me.lblSpmc.Name = "lblSpmc"
        Me.lblSpmc.TabIndex = 1
        Me.lblSpmc.Text = "商品名称"
        Me.lblSpmc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpsl
        '
        Me.lblSpsl.ForeColor = System.Drawing.Color.Black
        Me.lblSpsl.Location = New System.Drawing.Point(80, 80)
        Me.lblSpsl.Name = "lblSpsl"
        Me.lblSpsl.TabIndex = 1
        Me.lblSpsl.Text = "商品名称"
        Me.lblSpsl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpjg
        '
        Me.txtSpjg.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpjg.ForeColor = System.Drawing.Color.Red
        Me.txtSpjg.Location = New System.Drawing.Point(80, 32)
        Me.txtSpjg.MaxLength = 10
        Me.txtSpjg.Name = "txtSpjg"
        Me.txtSpjg.TabIndex = 2
        Me.txtSpjg.TabStop = False
        Me.txtSpjg.Text = ""
        '
        'txtZkl
        '
        Me.txtZkl.BackColor = System.Drawing.SystemColors.Window
        Me.txtZkl.ForeColor = System.Drawing.Color.Red
        Me.txtZkl.Location = New System.Drawing.Point(80, 56)
        Me.txtZkl.MaxLength = 5
        Me.txtZkl.Name = "txtZkl"
        Me.txtZkl.TabIndex = 1
        Me.txtZkl.Text = ""
        '
        'txtNewSpsl
        '
        Me.txtNewSpsl.BackColor = System.Drawing.SystemColors.Window
        Me.txtNewSpsl.ForeColor = System.Drawing.Color.Red
        Me.txtNewSpsl.Location = New System.Drawing.Point(80, 104)
        Me.txtNewSpsl.MaxLength = 10
        Me.txtNewSpsl.Name = "txtNewSpsl"
        Me.txtNewSpsl.TabIndex = 0
        Me.txtNewSpsl.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(24, 136)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(112, 136)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "退出"
        '
        'frmSP_POS_Modi
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(202, 175)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtZkl)
        Me.Controls.Add(Me.txtSpjg)
        Me.Controls.Add(Me.lblSpsl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSpmc)
        Me.Controls.Add(Me.txtNewSpsl)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.DockPadding.All = 1
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSP_POS_Modi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "修改商品信息"
        Me.ResumeLayout(False)

    End Sub

End Class
