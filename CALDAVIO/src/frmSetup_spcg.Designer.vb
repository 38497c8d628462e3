<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup_spcg
	Inherits System.Windows.Forms.Form

	'窗体重写 Dispose，以清理组件列表。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents txtSptm As System.Windows.Forms.TextBox
	Friend WithEvents txtSpmc As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtSpjm As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents lblCzid As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents btnSave As System.Windows.Forms.Button
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents txtSpdw As System.Windows.Forms.TextBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents txtSccs As System.Windows.Forms.TextBox
	Friend WithEvents txtCkjj As System.Windows.Forms.TextBox
	Friend WithEvents txtScjj As System.Windows.Forms.TextBox
	Friend WithEvents txtSl As System.Windows.Forms.TextBox

	'注意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetup_spcg))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.txtSptm = New System.Windows.Forms.TextBox
		Me.txtSpmc = New System.Windows.Forms.TextBox
		Me.txtCkjj = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.txtSpjm = New System.Windows.Forms.TextBox
		Me.txtScjj = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.lblCzid = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.txtSpdw = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.TextBox2 = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.txtSl = New System.Windows.Forms.TextBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.txtSccs = New System.Windows.Forms.TextBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.DataGrid1 = New System.Windows.Forms.DataGrid
		Me.btnExit = New System.Windows.Forms.Button
		Me.btnSave = New System.Windows.Forms.Button
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.txtSptm)
		Me.GroupBox1.Controls.Add(Me.txtSpmc)
		Me.GroupBox1.Controls.Add(Me.txtCkjj)
		Me.GroupBox1.Controls.Add(Me.Label3)
		Me.GroupBox1.Controls.Add(Me.Label1)
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Controls.Add(Me.Label4)
		Me.GroupBox1.Controls.Add(Me.txtSpjm)
		Me.GroupBox1.Controls.Add(Me.txtScjj)
		Me.GroupBox1.Controls.Add(Me.Label5)
		Me.GroupBox1.Controls.Add(Me.lblCzid)
		Me.GroupBox1.Controls.Add(Me.Label6)
		Me.GroupBox1.Controls.Add(Me.Label7)
		Me.GroupBox1.Controls.Add(Me.txtSpdw)
		Me.GroupBox1.Controls.Add(Me.Label8)
		Me.GroupBox1.Controls.Add(Me.TextBox2)
		Me.GroupBox1.Controls.Add(Me.Label9)
		Me.GroupBox1.Controls.Add(Me.txtSl)
		Me.GroupBox1.Controls.Add(Me.Label10)
		Me.GroupBox1.Controls.Add(Me.txtSccs)
		Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(496, 152)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "商品信息"
		'
		'txtSptm
		'
		Me.txtSptm.Enabled = False
		Me.txtSptm.Location = New System.Drawing.Point(304, 24)
		Me.txtSptm.Name = "txtSptm"
		Me.txtSptm.ReadOnly = True
		Me.txtSptm.Size = New System.Drawing.Size(152, 21)
		Me.txtSptm.TabIndex = 1
		Me.txtSptm.TabStop = False
		Me.txtSptm.Text = ""
		'
		'txtSpmc
		'
		Me.txtSpmc.Enabled = False
		Me.txtSpmc.Location = New System.Drawing.Point(72, 48)
		Me.txtSpmc.Name = "txtSpmc"
		Me.txtSpmc.ReadOnly = True
		Me.txtSpmc.Size = New System.Drawing.Size(232, 21)
		Me.txtSpmc.TabIndex = 1
		Me.txtSpmc.TabStop = False
		Me.txtSpmc.Text = ""
		'
		'txtCkjj
		'
		Me.txtCkjj.Location = New System.Drawing.Point(224, 120)
		Me.txtCkjj.MaxLength = 10
		Me.txtCkjj.Name = "txtCkjj"
		Me.txtCkjj.Size = New System.Drawing.Size(80, 21)
		Me.txtCkjj.TabIndex = 0
		Me.txtCkjj.Text = ""
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(168, 120)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(56, 23)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "参考进价"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(240, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(56, 23)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "商品条码"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(56, 23)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "商品名称"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(312, 48)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(56, 23)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "规格型号"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtSpjm
		'
		Me.txtSpjm.Enabled = False
		Me.txtSpjm.Location = New System.Drawing.Point(376, 48)
		Me.txtSpjm.Name = "txtSpjm"
		Me.txtSpjm.ReadOnly = True
		Me.txtSpjm.Size = New System.Drawing.Size(80, 21)
		Me.txtSpjm.TabIndex = 1
		Me.txtSpjm.TabStop = False
		Me.txtSpjm.Text = ""
		'
		'txtScjj
		'
		Me.txtScjj.Enabled = False
		Me.txtScjj.Location = New System.Drawing.Point(72, 120)
		Me.txtScjj.Name = "txtScjj"
		Me.txtScjj.ReadOnly = True
		Me.txtScjj.Size = New System.Drawing.Size(72, 21)
		Me.txtScjj.TabIndex = 1
		Me.txtScjj.TabStop = False
		Me.txtScjj.Text = "0"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(8, 120)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(56, 23)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "上次进价"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblCzid
		'
		Me.lblCzid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblCzid.Location = New System.Drawing.Point(72, 24)
		Me.lblCzid.Name = "lblCzid"
		Me.lblCzid.Size = New System.Drawing.Size(152, 23)
		Me.lblCzid.TabIndex = 0
		Me.lblCzid.Text = "111"
		Me.lblCzid.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(8, 24)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(56, 23)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "操作编码"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(240, 72)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(56, 23)
		Me.Label7.TabIndex = 0
		Me.Label7.Text = "单    位"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtSpdw
		'
		Me.txtSpdw.Enabled = False
		Me.txtSpdw.Location = New System.Drawing.Point(304, 72)
		Me.txtSpdw.Name = "txtSpdw"
		Me.txtSpdw.ReadOnly = True
		Me.txtSpdw.Size = New System.Drawing.Size(152, 21)
		Me.txtSpdw.TabIndex = 1
		Me.txtSpdw.TabStop = False
		Me.txtSpdw.Text = ""
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(8, 72)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(56, 23)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "当前库存"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBox2
		'
		Me.TextBox2.Enabled = False
		Me.TextBox2.Location = New System.Drawing.Point(72, 72)
		Me.TextBox2.Name = "TextBox2"
		Me.TextBox2.ReadOnly = True
		Me.TextBox2.Size = New System.Drawing.Size(152, 21)
		Me.TextBox2.TabIndex = 1
		Me.TextBox2.TabStop = False
		Me.TextBox2.Text = ""
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(312, 120)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(56, 23)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "数    量"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtSl
		'
		Me.txtSl.Location = New System.Drawing.Point(376, 120)
		Me.txtSl.MaxLength = 10
		Me.txtSl.Name = "txtSl"
		Me.txtSl.Size = New System.Drawing.Size(80, 21)
		Me.txtSl.TabIndex = 1
		Me.txtSl.Text = "1"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(8, 96)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(56, 23)
		Me.Label10.TabIndex = 0
		Me.Label10.Text = "生产厂商"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtSccs
		'
		Me.txtSccs.Enabled = False
		Me.txtSccs.Location = New System.Drawing.Point(72, 96)
		Me.txtSccs.Name = "txtSccs"
		Me.txtSccs.ReadOnly = True
		Me.txtSccs.Size = New System.Drawing.Size(384, 21)
		Me.txtSccs.TabIndex = 1
		Me.txtSccs.TabStop = False
		Me.txtSccs.Text = ""
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.DataGrid1)
		Me.GroupBox2.Location = New System.Drawing.Point(16, 176)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(496, 184)
		Me.GroupBox2.TabIndex = 4
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "进货记录"
		'
		'DataGrid1
		'
		Me.DataGrid1.CaptionVisible = False
		Me.DataGrid1.DataMember = ""
		Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.DataGrid1.Location = New System.Drawing.Point(8, 16)
		Me.DataGrid1.Name = "DataGrid1"
		Me.DataGrid1.ReadOnly = True
		Me.DataGrid1.Size = New System.Drawing.Size(480, 160)
		Me.DataGrid1.TabIndex = 0
		'
		'btnExit
		'
		Me.btnExit.Location = New System.Drawing.Point(392, 376)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.TabIndex = 6
		Me.btnExit.Text = "退出(&X)"
		'
		'btnSave
		'
		Me.btnSave.Location = New System.Drawing.Point(272, 376)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.TabIndex = 5
		Me.btnSave.Text = "保存(&S)"
		'
		'frmSetup_spcg
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.ClientSize = New System.Drawing.Size(528, 422)
		Me.Controls.Add(Me.btnExit)
		Me.Controls.Add(Me.btnSave)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmSetup_spcg"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "商品信息(采购进货)"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
