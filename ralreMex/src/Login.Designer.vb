Partial Class Login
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbxSrvType As System.Windows.Forms.ComboBox
    Friend WithEvents lblReg As System.Windows.Forms.LinkLabel
    Friend WithEvents lblChgPwd As System.Windows.Forms.LinkLabel
    Friend WithEvents lblGetPwd As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxUser As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkLocal As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip


    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Login))
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cbxSrvType = New System.Windows.Forms.ComboBox
        Me.lblReg = New System.Windows.Forms.LinkLabel
        Me.lblChgPwd = New System.Windows.Forms.LinkLabel
        Me.lblGetPwd = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbxUser = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkLocal = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(192, 94)
        Me.txtPass.MaxLength = 20
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.TabIndex = 2
        Me.txtPass.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtPass, "测试VV帐号10009密码为空")
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(131, 117)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "确定(&S)"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(214, 117)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "取消(&C)"
        '
        'cbxSrvType
        '
        Me.cbxSrvType.Items.AddRange(New Object() {"本机数据库", "本地服务器"})
        Me.cbxSrvType.Location = New System.Drawing.Point(192, 47)
        Me.cbxSrvType.Name = "cbxSrvType"
        Me.cbxSrvType.Size = New System.Drawing.Size(102, 20)
        Me.cbxSrvType.TabIndex = 0
        Me.cbxSrvType.Text = "本机数据库"
        Me.ToolTip1.SetToolTip(Me.cbxSrvType, "单机销售用户请选择本机数据库")
        '
        'lblReg
        '
        Me.lblReg.BackColor = System.Drawing.Color.Transparent
        Me.lblReg.Location = New System.Drawing.Point(127, 151)
        Me.lblReg.Name = "lblReg"
        Me.lblReg.Size = New System.Drawing.Size(66, 15)
        Me.lblReg.TabIndex = 7
        Me.lblReg.TabStop = True
        Me.lblReg.Text = "申请VV帐号"
        '
        'lblChgPwd
        '
        Me.lblChgPwd.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblChgPwd.Location = New System.Drawing.Point(196, 151)
        Me.lblChgPwd.Name = "lblChgPwd"
        Me.lblChgPwd.Size = New System.Drawing.Size(55, 15)
        Me.lblChgPwd.TabIndex = 7
        Me.lblChgPwd.TabStop = True
        Me.lblChgPwd.Text = "修改密码"
        '
        'lblGetPwd
        '
        Me.lblGetPwd.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblGetPwd.Location = New System.Drawing.Point(253, 151)
        Me.lblGetPwd.Name = "lblGetPwd"
        Me.lblGetPwd.Size = New System.Drawing.Size(54, 15)
        Me.lblGetPwd.TabIndex = 7
        Me.lblGetPwd.TabStop = True
        Me.lblGetPwd.Text = "取回密码"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(142, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "数据库"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(143, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "VV密码"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxUser
        '
        Me.cbxUser.Location = New System.Drawing.Point(192, 71)
        Me.cbxUser.Name = "cbxUser"
        Me.cbxUser.Size = New System.Drawing.Size(101, 20)
        Me.cbxUser.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cbxUser, "请输入或选择VV号,10009为测试VV号")
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.Location = New System.Drawing.Point(142, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "VV帐号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLocal
        '
        Me.chkLocal.BackColor = System.Drawing.Color.Transparent
        Me.chkLocal.ForeColor = System.Drawing.Color.Blue
        Me.chkLocal.Location = New System.Drawing.Point(12, 145)
        Me.chkLocal.Name = "chkLocal"
        Me.chkLocal.TabIndex = 9
        Me.chkLocal.Text = "离线身份验证"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("隶书", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label4.Location = New System.Drawing.Point(52, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(233, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "中国微利商店奥运岁末版"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'Login
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 191)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkLocal)
        Me.Controls.Add(Me.cbxUser)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblReg)
        Me.Controls.Add(Me.cbxSrvType)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.lblChgPwd)
        Me.Controls.Add(Me.lblGetPwd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登陆窗体"
        Me.ResumeLayout(False)

    End Sub

End Class
