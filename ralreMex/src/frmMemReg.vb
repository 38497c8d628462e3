Imports ralreMex.pub

Public Class frmMemReg

    ''' <summary>
    ''' Holds the region table that frmMemReg_Load fills once; both LostFocus handlers read it again
    ''' to build the province, city and county lists without reloading.
    ''' </summary>
    Private dsCity1 As New libCity.dsCity

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

#Region "事件"
    '退出
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    '检查窗体上的信息
    Private Function CheckForm() As String
        ' Gathers every failed rule into one text, one line each, so the user sees all problems
        ' together; an empty result means the form passed and is what btnSubmit_Click tests for.
        Dim msg As String
        msg = ""
        If txtName.Text.Trim.Length < 5 Then
            msg += "用户名长度不应小于5" & vbCrLf
        End If
        If txtPass.Text.Length < 5 Then
            msg += "密码长度不应小于5" & vbCrLf
        End If
        If txtConfirmPass.Text <> txtPass.Text Then
            msg += "密码与确认密码不符" & vbCrLf
        End If
        If txtEmail.Text.Length < 6 Or txtEmail.Text.IndexOf("@") < 1 Then
            msg += "邮箱格式不正确" & vbCrLf
        End If
        If ASK1.Text.Trim.Length = 0 Or ASK2.Text.Length = 0 Or ASK3.Text.Length = 0 _
        Or ANS1.Text.Trim.Length = 0 Or ANS2.Text.Trim.Length = 0 Or ANS3.Text.Trim.Length = 0 Then
            msg += "请选择三个问题并回答" & vbCrLf
        End If
        Return msg
    End Function
    '单击注册按钮
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim strCheck As String = ""
        '先检查窗体
        strCheck = CheckForm()
        ' Any returned text stops registration before a row is built, so nothing reaches the
        ' database.
        If strCheck.Length > 0 Then
            MsgBox(strCheck, MsgBoxStyle.Information, "系统提示")
            Exit Sub
        End If
        '数据适配器
        Dim ds As New libReg.dsVVUser

        '赋值
        Dim oRow As libReg.dsVVUser.VVUSERSRow
        ' NewRow only creates a row shaped like VVUSERS; it belongs to the table only after
        ' Rows.Add below, and that happens before the row is passed to InsertVVUser.
        oRow = CType(ds.VVUSERS.NewRow, libReg.dsVVUser.VVUSERSRow)
        oRow.CZ_ID = sComm.GetCZID("REG")
        oRow.VV_NAME = txtName.Text '用户名
        ' The confirmation field is encrypted, not txtPass; CheckForm has already required the two
        ' to be equal. The three answers below are encrypted the same way, while the questions are
        ' kept as plain text.
        oRow.VV_PWD = sSafe.EnCrypt(txtConfirmPass.Text) '密码
        oRow.VV_MOBILE = txtMobile.Text '手机
        oRow.VV_MAIL = txtEmail.Text '邮箱
        oRow.ADDR1 = cbxCountry.Text '国家
        oRow.ADDR2 = cbxProvince.Text '省
        oRow.ADDR3 = cbxCity.Text '市
        oRow.ADDR4 = cbxCounty.Text '县
        oRow.ADDR5 = txtTxdz.Text '通讯地址
        oRow.CONT = txtQtlx.Text '其他联系方式
        oRow.ASK1 = ASK1.Text '密码提问1
        oRow.ANS1 = sSafe.EnCrypt(ANS1.Text) '密码答案1
        oRow.ASK2 = ASK2.Text '密码提问2
        oRow.ANS2 = sSafe.EnCrypt(ANS2.Text) '密码答案2
        oRow.ASK3 = ASK3.Text '密码提问3
        oRow.ANS3 = sSafe.EnCrypt(ANS3.Text) '密码答案3
        ' A new account starts with status, grade and gold at 0 and a balance of 100.
        oRow.STATE = 0 '帐号状态
        oRow.GRADE = 0 '用户等级
        oRow.REMAIN = 100 '优化余额
        oRow.GOLDS = 0 ' 金币
        ds.VVUSERS.Rows.Add(oRow) '添加新行
        '更新数据库
        Try
            '插入新数据
            txtVV.Text = sVvUser.InsertVVUser(oRow)
            MsgBox("注册成功！您的VV号为:" & txtVV.Text & ",请务必牢记！", MsgBoxStyle.OKOnly, "提示")
            ' Disabling submit keeps the same form from inserting a second member; the new number
            ' stays visible in txtVV.
            btnSubmit.Enabled = False
            '早期注册不允许登陆，由管理员审批。现在直接可登陆，故增加逻辑
            Dim strVVList As String = sConfig.GetConfigValue("VVID_List")
            ' Appends the new number to the comma-separated list only if its text is not found in
            ' it already, e.g. "1001,1002" with new number 1003 becomes "1001,1002,1003".
            If ("," & strVVList & ",").IndexOf("," & txtVV.Text & ",") < 0 Then
                strVVList = strVVList & If(strVVList = "", "", ",") & txtVV.Text
                sConfig.SetConfigValue("VVID_List", strVVList)
            End If

        Catch ex As Exception
            ' Catches failures from both the insert and the config update; if only the update
            ' fails, the success message has already been shown and submit is already disabled.
            MsgBox("很抱歉，保存失败:" & ex.Message, MsgBoxStyle.Exclamation, "提示")
            Exit Sub
        End Try

    End Sub
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        '查重
        If sVvUser.IsExistByUserName(txtName.Text) Then
            MsgBox("姓名已被注册", MsgBoxStyle.Information, "提示")
        Else
            MsgBox("该用户名可以使用!", MsgBoxStyle.Information, "提示")
        End If
    End Sub
    Private Sub btnFind2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind2.Click
        '查重
        If sVvUser.IsExistByPhone(txtMobile.Text) Then
            MsgBox("手机号已被注册", MsgBoxStyle.Information, "提示")
        Else
            MsgBox("该手机号可以使用!", MsgBoxStyle.Information, "提示")
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Order matters: the remote database is set up first, the parameter table is loaded only if it
    ''' is empty, and only then are the three question lists bound to its "密码提问" entries.
    ''' </summary>
    Private Sub frmMemReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '初始化数据库
        InitRemoteDb()
        If DsGolCsb.参数表.Rows.Count < 1 Then
            GetCsb()
        End If
        '允许用户选择城市下拉框赋值
        dsCity1 = sCity.GetCity(dsCity1)
        '设置省份
        sCity.SetComboBox(dsCity1, cbxProvince, cbxCountry.Text, 2)
        '绑定登陆疑问
        sCombo.SetComboBox(DsGolCsb, ASK1, "密码提问")
        sCombo.SetComboBox(DsGolCsb, ASK2, "密码提问")
        sCombo.SetComboBox(DsGolCsb, ASK3, "密码提问")

    End Sub
    '市
    Private Sub cbxProvince_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxProvince.LostFocus
        ' Fills the city list at level 3 from the path "country/province", e.g. "中国/浙江"; because
        ' this runs on LostFocus, the list updates only when the user leaves the province box.
        sCity.SetComboBox(dsCity1, cbxCity, cbxCountry.Text & "/" & cbxProvince.Text, 3)
    End Sub
    '县
    Private Sub cbxCity_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxCity.LostFocus
        ' Same cascade one level down: a three-part path gives the county list at level 4.
        sCity.SetComboBox(dsCity1, cbxCounty, cbxCountry.Text & "/" & cbxProvince.Text & "/" & cbxCity.Text, 4)
    End Sub

#End Region


    ''' <summary>
    ''' The cascading lists are refreshed in the LostFocus handlers, so these selection handlers do
    ''' nothing.
    ''' </summary>
    Private Sub cbxCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCountry.SelectedIndexChanged

    End Sub
    Private Sub cbxProvince_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxProvince.SelectedIndexChanged

    End Sub

    Private Sub cbxCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCity.SelectedIndexChanged

    End Sub

    Private Sub cbxCounty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCounty.SelectedIndexChanged

    End Sub
End Class
