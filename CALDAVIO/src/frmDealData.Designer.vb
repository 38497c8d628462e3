Option Strict Off
Option Explicit On
Partial Class frmDealData
	Inherits System.Windows.Forms.Form

#Region "Windows 窗体设计器生成的代码 "

	'Windows 窗体设计器要求此调用。
	'不要使用代码编辑器修改它。
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
	Friend WithEvents txtMemo As System.Windows.Forms.TextBox
	Friend WithEvents btnDeal As System.Windows.Forms.Button
	Friend WithEvents btnCheck As System.Windows.Forms.Button
	Public Sub New()
		MyBase.New()

		'该调用是 Windows 窗体设计器所必需的。
		InitializeComponent()

		'在 InitializeComponent() 调用之后添加任何初始化
	End Sub

	'窗体重写 Dispose，以清理组件列表。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer

	'注意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。  不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDealData))
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.txtMemo = New System.Windows.Forms.TextBox
		Me.btnCheck = New System.Windows.Forms.Button
		Me.btnDeal = New System.Windows.Forms.Button
		Me.btnExit = New System.Windows.Forms.Button
		Me.StatusBar1 = New System.Windows.Forms.StatusBar
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.txtMemo)
		Me.GroupBox1.Controls.Add(Me.btnCheck)
		Me.GroupBox1.Controls.Add(Me.btnDeal)
		Me.GroupBox1.Location = New System.Drawing.Point(24, 16)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(616, 320)
		Me.GroupBox1.TabIndex = 8
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "商品信息清理"
		'
		'txtMemo
		'
		Me.txtMemo.Location = New System.Drawing.Point(24, 24)
		Me.txtMemo.Multiline = True
		Me.txtMemo.Name = "txtMemo"
		Me.txtMemo.Size = New System.Drawing.Size(568, 232)
		Me.txtMemo.TabIndex = 9
		Me.txtMemo.Text = ""
		'
		'btnCheck
		'
		Me.btnCheck.Location = New System.Drawing.Point(168, 280)
		Me.btnCheck.Name = "btnCheck"
		Me.btnCheck.Size = New System.Drawing.Size(88, 23)
		Me.btnCheck.TabIndex = 7
		Me.btnCheck.Text = "检查问题(&C)"
		'
		'btnDeal
		'
		Me.btnDeal.Location = New System.Drawing.Point(344, 280)
		Me.btnDeal.Name = "btnDeal"
		Me.btnDeal.TabIndex = 10
		Me.btnDeal.Text = "清理数据(&D)"
		'
		'btnExit
		'
		Me.btnExit.Location = New System.Drawing.Point(536, 344)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.TabIndex = 6
		Me.btnExit.Text = "退出(X)"
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 383)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Size = New System.Drawing.Size(664, 22)
		Me.StatusBar1.TabIndex = 11
		'
		'frmDealData
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.ClientSize = New System.Drawing.Size(664, 405)
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.btnExit)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmDealData"
		Me.Text = "数据清理"
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
