Partial Class frmMemReg
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPass As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents txtTxdz As System.Windows.Forms.TextBox
    Friend WithEvents cbxCountry As System.Windows.Forms.ComboBox
    Friend WithEvents cbxProvince As System.Windows.Forms.ComboBox
    Friend WithEvents cbxCity As System.Windows.Forms.ComboBox
    Friend WithEvents cbxCounty As System.Windows.Forms.ComboBox
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtQtlx As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnFind2 As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtVV As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ASK2 As System.Windows.Forms.ComboBox
    Friend WithEvents ANS2 As System.Windows.Forms.TextBox
    Friend WithEvents ANS1 As System.Windows.Forms.TextBox
    Friend WithEvents ASK1 As System.Windows.Forms.ComboBox
    Friend WithEvents ANS3 As System.Windows.Forms.TextBox
    Friend WithEvents ASK3 As System.Windows.Forms.ComboBox
#End Region

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim rm As New System.Resources.ResourceManager(GetType(frmMemReg))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMobile = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtConfirmPass = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbxCountry = New System.Windows.Forms.ComboBox
        Me.cbxProvince = New System.Windows.Forms.ComboBox
        Me.cbxCity = New System.Windows.Forms.ComboBox
        Me.cbxCounty = New System.Windows.Forms.ComboBox
        Me.txtTxdz = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ASK2 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ANS2 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtQtlx = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.btnFind2 = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtVV = New System.Windows.Forms.TextBox
        Me.ANS1 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ASK1 = New System.Windows.Forms.ComboBox
        Me.ANS3 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.ASK3 = New System.Windows.Forms.ComboBox
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "手机号码"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtMobile
        '
        Me.txtMobile.Location = New System.Drawing.Point(24, 152)
        Me.txtMobile.MaxLength = 20
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(152, 21)
        Me.txtMobile.TabIndex = 5
        Me.txtMobile.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 176)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "*电子信箱"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(24, 192)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(152, 21)
        Me.txtEmail.TabIndex = 7
        Me.txtEmail.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "*昵称"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(24, 32)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(152, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'btnFind
        '
        Me.btnFind.Image = CType(rm.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFind.Location = New System.Drawing.Point(184, 32)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(56, 23)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "查重"
        Me.btnFind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(432, 384)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.TabIndex = 16
        Me.btnSubmit.Text = "注册(&S)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 376)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "VV号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label6.Location = New System.Drawing.Point(264, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(336, 32)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "登录名：4-16个字符(包括4、16)或2-8个汉字， 请用英文小写、汉字、数字、下划线，不能全部是数字。"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(24, 72)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(152, 21)
        Me.txtPass.TabIndex = 3
        Me.txtPass.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 23)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "*密码(&P):"
        '
        'txtConfirmPass
        '
        Me.txtConfirmPass.Location = New System.Drawing.Point(24, 112)
        Me.txtConfirmPass.Name = "txtConfirmPass"
        Me.txtConfirmPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPass.Size = New System.Drawing.Size(152, 21)
        Me.txtConfirmPass.TabIndex = 4
        Me.txtConfirmPass.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 23)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "*确认密码(&C):"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label8.Location = New System.Drawing.Point(264, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(280, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "密码由6-20个英文字母(区分大小写)或数字组成"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label9.Location = New System.Drawing.Point(264, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(280, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "请再次输入您上面所输入的密码"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "商铺所在地"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbxCountry
        '
        Me.cbxCountry.Location = New System.Drawing.Point(24, 232)
        Me.cbxCountry.Name = "cbxCountry"
        Me.cbxCountry.Size = New System.Drawing.Size(80, 20)
        Me.cbxCountry.TabIndex = 8
        Me.cbxCountry.Text = "中国"
        '
        'cbxProvince
        '
        Me.cbxProvince.Location = New System.Drawing.Point(104, 232)
        Me.cbxProvince.Name = "cbxProvince"
        Me.cbxProvince.Size = New System.Drawing.Size(80, 20)
        Me.cbxProvince.TabIndex = 9
        Me.cbxProvince.Text = "省份"
        '
        'cbxCity
        '
        Me.cbxCity.Location = New System.Drawing.Point(184, 232)
        Me.cbxCity.Name = "cbxCity"
        Me.cbxCity.Size = New System.Drawing.Size(80, 20)
        Me.cbxCity.TabIndex = 10
        Me.cbxCity.Text = "地级市"
        '
        'cbxCounty
        '
        Me.cbxCounty.Location = New System.Drawing.Point(264, 232)
        Me.cbxCounty.Name = "cbxCounty"
        Me.cbxCounty.Size = New System.Drawing.Size(112, 20)
        Me.cbxCounty.TabIndex = 11
        Me.cbxCounty.Text = "市、县级市、县"
        '
        'txtTxdz
        '
        Me.txtTxdz.Location = New System.Drawing.Point(384, 232)
        Me.txtTxdz.Name = "txtTxdz"
        Me.txtTxdz.Size = New System.Drawing.Size(208, 21)
        Me.txtTxdz.TabIndex = 12
        Me.txtTxdz.Text = ""
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label11.Location = New System.Drawing.Point(264, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(280, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "微利网不绑定任务收费服务"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label12.Location = New System.Drawing.Point(264, 192)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(280, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "首选联系方式,找回密码方式"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 296)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "*密码查询问题"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label14.Location = New System.Drawing.Point(128, 296)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(400, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "查询答案是忘记密码时，找回密码的身份凭证。请务必牢记！"
        '
        'ASK2
        '
        Me.ASK2.Items.AddRange(New Object() {"--请您选择--"})
        Me.ASK2.Location = New System.Drawing.Point(200, 312)
        Me.ASK2.Name = "ASK2"
        Me.ASK2.Size = New System.Drawing.Size(160, 20)
        Me.ASK2.TabIndex = 14
        Me.ASK2.Text = "--请您选择--"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(200, 336)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 16)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "*密码查询答案"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ANS2
        '
        Me.ANS2.Location = New System.Drawing.Point(200, 352)
        Me.ANS2.Name = "ANS2"
        Me.ANS2.Size = New System.Drawing.Size(160, 21)
        Me.ANS2.TabIndex = 15
        Me.ANS2.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(24, 256)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(320, 16)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "其它联系方式(如固定电话,QQ,MSN,手机号码,请注明方式)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtQtlx
        '
        Me.txtQtlx.Location = New System.Drawing.Point(24, 272)
        Me.txtQtlx.Name = "txtQtlx"
        Me.txtQtlx.Size = New System.Drawing.Size(568, 21)
        Me.txtQtlx.TabIndex = 13
        Me.txtQtlx.Text = ""
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Label17.Location = New System.Drawing.Point(200, 392)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(216, 16)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "请牢记该VV号"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 424)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.Size = New System.Drawing.Size(624, 22)
        Me.StatusBar1.TabIndex = 9
        Me.StatusBar1.Text = "帮助"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Text = "帮助"
        '
        'btnFind2
        '
        Me.btnFind2.Image = CType(rm.GetObject("btnFind2.Image"), System.Drawing.Image)
        Me.btnFind2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFind2.Location = New System.Drawing.Point(184, 152)
        Me.btnFind2.Name = "btnFind2"
        Me.btnFind2.Size = New System.Drawing.Size(56, 23)
        Me.btnFind2.TabIndex = 6
        Me.btnFind2.Text = "查重"
        Me.btnFind2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(512, 384)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "退出(&X)"
        '
        'txtVV
        '
        Me.txtVV.ForeColor = System.Drawing.Color.Red
        Me.txtVV.Location = New System.Drawing.Point(24, 392)
        Me.txtVV.Name = "txtVV"
        Me.txtVV.ReadOnly = True
        Me.txtVV.Size = New System.Drawing.Size(160, 21)
        Me.txtVV.TabIndex = 21
        Me.txtVV.Text = ""
        '
        'ANS1
        '
        Me.ANS1.Location = New System.Drawing.Point(24, 352)
        Me.ANS1.Name = "ANS1"
        Me.ANS1.Size = New System.Drawing.Size(160, 21)
        Me.ANS1.TabIndex = 15
        Me.ANS1.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 336)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 16)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "*密码查询答案"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ASK1
        '
        Me.ASK1.Items.AddRange(New Object() {"--请您选择--"})
        Me.ASK1.Location = New System.Drawing.Point(24, 312)
        Me.ASK1.Name = "ASK1"
        Me.ASK1.Size = New System.Drawing.Size(160, 20)
        Me.ASK1.TabIndex = 14
        Me.ASK1.Text = "--请您选择--"
        '
        'ANS3
        '
        Me.ANS3.Location = New System.Drawing.Point(376, 352)
        Me.ANS3.Name = "ANS3"
        Me.ANS3.Size = New System.Drawing.Size(160, 21)
        Me.ANS3.TabIndex = 15
        Me.ANS3.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(376, 336)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(160, 16)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "*密码查询答案"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ASK3
        '
        Me.ASK3.Items.AddRange(New Object() {"--请您选择--"})
        Me.ASK3.Location = New System.Drawing.Point(376, 312)
        Me.ASK3.Name = "ASK3"
        Me.ASK3.Size = New System.Drawing.Size(160, 20)
        Me.ASK3.TabIndex = 14
        Me.ASK3.Text = "--请您选择--"
        '
        'frmMemReg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(624, 446)
        Me.Controls.Add(Me.txtVV)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cbxCountry)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.txtConfirmPass)
        Me.Controls.Add(Me.txtMobile)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtTxdz)
        Me.Controls.Add(Me.ANS2)
        Me.Controls.Add(Me.txtQtlx)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cbxProvince)
        Me.Controls.Add(Me.cbxCity)
        Me.Controls.Add(Me.cbxCounty)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ASK2)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.btnFind2)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.ANS1)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.ASK1)
        Me.Controls.Add(Me.ANS3)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.ASK3)
        Me.Icon = CType(rm.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMemReg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "注册"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
