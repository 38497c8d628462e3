Partial Class frmPassForget
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblASK1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblASK2 As System.Windows.Forms.Label
    Friend WithEvents lblASK3 As System.Windows.Forms.Label
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents txtANS1 As System.Windows.Forms.TextBox
    Friend WithEvents txtANS2 As System.Windows.Forms.TextBox
    Friend WithEvents txtANS3 As System.Windows.Forms.TextBox
    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPassForget))
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtANS1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblASK1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblASK2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtANS2 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblASK3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtANS3 = New System.Windows.Forms.TextBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblTip = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(24, 32)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(152, 21)
        Me.txtName.TabIndex = 21
        Me.txtName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "请输入需要重设的VV号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtANS1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblASK1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblASK2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtANS2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblASK3)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtANS3)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 232)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "请问答以下密码保护问题"
        '
        'txtANS1
        '
        Me.txtANS1.Location = New System.Drawing.Point(80, 56)
        Me.txtANS1.Name = "txtANS1"
        Me.txtANS1.Size = New System.Drawing.Size(152, 21)
        Me.txtANS1.TabIndex = 21
        Me.txtANS1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "问题一:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblASK1
        '
        Me.lblASK1.Location = New System.Drawing.Point(80, 32)
        Me.lblASK1.Name = "lblASK1"
        Me.lblASK1.Size = New System.Drawing.Size(152, 16)
        Me.lblASK1.TabIndex = 22
        Me.lblASK1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "回答:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblASK2
        '
        Me.lblASK2.Location = New System.Drawing.Point(80, 88)
        Me.lblASK2.Name = "lblASK2"
        Me.lblASK2.Size = New System.Drawing.Size(152, 16)
        Me.lblASK2.TabIndex = 22
        Me.lblASK2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "问题二:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtANS2
        '
        Me.txtANS2.Location = New System.Drawing.Point(80, 112)
        Me.txtANS2.Name = "txtANS2"
        Me.txtANS2.Size = New System.Drawing.Size(152, 21)
        Me.txtANS2.TabIndex = 21
        Me.txtANS2.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "回答:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "问题三:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblASK3
        '
        Me.lblASK3.Location = New System.Drawing.Point(80, 144)
        Me.lblASK3.Name = "lblASK3"
        Me.lblASK3.Size = New System.Drawing.Size(152, 16)
        Me.lblASK3.TabIndex = 22
        Me.lblASK3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "回答:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtANS3
        '
        Me.txtANS3.Location = New System.Drawing.Point(80, 168)
        Me.txtANS3.Name = "txtANS3"
        Me.txtANS3.Size = New System.Drawing.Size(152, 21)
        Me.txtANS3.TabIndex = 21
        Me.txtANS3.Text = ""
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(288, 320)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.TabIndex = 24
        Me.btnSubmit.Text = "提交(&S)"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(376, 320)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "退出(&X)"
        '
        'lblTip
        '
        Me.lblTip.Location = New System.Drawing.Point(192, 32)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.TabIndex = 25
        Me.lblTip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmPassForget
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(472, 365)
        Me.Controls.Add(Me.lblTip)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPassForget"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "自助重设密码"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
