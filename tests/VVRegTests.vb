Imports PCLASS_B001.pub
Imports libReg

''' <summary>
''' clsTVVReg, the VV member accounts (VVUSERS), on the remote server stand-in, initialised as ralreMex's
''' InitRemoteDb does, and called as frmMemReg, Login, frmPassChg and the tills (AddGrade) call it.
''' Passwords go through clsTSafe.EnCrypt (the DES64.dll stand-in in tests/bin) as they do there.
''' </summary>
Public Class VVRegTests
    Private Shared ReadOnly Safe As New clsTSafe

    Private Shared Function VvUser() As clsTVVReg
        Dim reg As New clsTVVReg
        reg.init(EnumDbType.SqlServer, LibDb.Remote())
        Return reg
    End Function

    ''' <summary>A member as frmMemReg.btnSubmit_Click registers one; gives the new VV number.</summary>
    Private Shared Function Register(ByVal reg As clsTVVReg, ByVal strName As String, ByVal strMobile As String,
                                     ByVal strPwd As String, Optional ByVal iRemain As Integer = 100) As Decimal
        Dim ds As New dsVVUser
        Dim oRow As dsVVUser.VVUSERSRow = CType(ds.VVUSERS.NewRow, dsVVUser.VVUSERSRow)
        oRow.CZ_ID = LibDb.Comm.GetCZID("REG")
        oRow.VV_NAME = strName
        oRow.VV_PWD = Safe.EnCrypt(strPwd)
        oRow.VV_MOBILE = strMobile
        oRow.VV_MAIL = "vv@example.com"
        oRow.ADDR1 = "中国"
        oRow.ADDR2 = "浙江"
        oRow.ADDR3 = "杭州"
        oRow.ADDR4 = "西湖区"
        oRow.ADDR5 = "某路1号"
        oRow.CONT = ""
        oRow.ASK1 = "您出生在哪个城市？"
        oRow.ANS1 = Safe.EnCrypt("杭州")
        oRow.ASK2 = ""
        oRow.ANS2 = Safe.EnCrypt("")
        oRow.ASK3 = ""
        oRow.ANS3 = Safe.EnCrypt("")
        oRow.STATE = 0
        oRow.GRADE = 0
        oRow.REMAIN = iRemain
        oRow.GOLDS = 0
        ds.VVUSERS.Rows.Add(oRow)
        Return reg.InsertVVUser(oRow)
    End Function

    <Fact>
    Public Sub AnInsertedMemberGetsANewNumber()
        Dim reg As clsTVVReg = VvUser()
        Dim strName As String = LibDb.Unique("会员")
        Dim id As Decimal = Register(reg, strName, "139" & LibDb.Digits(8), "secret1")
        Dim id2 As Decimal = Register(reg, LibDb.Unique("会员"), "139" & LibDb.Digits(8), "secret2")
        Assert.True(id > 10009D)
        Assert.True(id2 > id)
        Dim row As dsVVUser.VVUSERSRow = reg.GetUserProp(New dsVVUser, CStr(id)).VVUSERS(0)
        Assert.Equal(strName, row.VV_NAME)
        Assert.Equal(100, row.REMAIN)
        Assert.Equal(Safe.EnCrypt("杭州"), row.ANS1)
    End Sub

    <Fact>
    Public Sub CheckPassTakesOnlyTheRightPassword()
        Dim reg As clsTVVReg = VvUser()
        Dim strName As String = LibDb.Unique("会员")
        Dim id As Decimal = Register(reg, strName, "139" & LibDb.Digits(8), "secret1")
        ' Login.btnOK_Click: the number typed and the password encrypted.
        Dim ds As New dsVVUser
        Assert.True(reg.CheckPass(ds, CStr(id), Safe.EnCrypt("secret1")))
        Assert.Equal(strName, ds.VVUSERS.Item(0).VV_NAME)
        Assert.False(reg.CheckPass(ds, CStr(id), Safe.EnCrypt("secret2")))
        Assert.False(reg.CheckPass(ds, CStr(id), Safe.EnCrypt("")))
        Assert.False(reg.CheckPass(ds, "10009", Safe.EnCrypt("secret1")))
    End Sub

    <Fact>
    Public Sub PassChgReplacesThePassword()
        Dim reg As clsTVVReg = VvUser()
        Dim id As Decimal = Register(reg, LibDb.Unique("会员"), "139" & LibDb.Digits(8), "secret1")
        ' frmPassChg.btnOk_Click: the old password checked, the new one stored encrypted.
        Assert.True(reg.CheckPass(New dsVVUser, CStr(id), Safe.EnCrypt("secret1")))
        Assert.Equal(1, reg.PassChg(CStr(id), Safe.EnCrypt("newpass")))
        Assert.True(reg.CheckPass(New dsVVUser, CStr(id), Safe.EnCrypt("newpass")))
        Assert.False(reg.CheckPass(New dsVVUser, CStr(id), Safe.EnCrypt("secret1")))
    End Sub

    <Fact>
    Public Sub NameAndPhoneAreTakenOnlyOnceRegistered()
        Dim reg As clsTVVReg = VvUser()
        Dim strName As String = LibDb.Unique("会员")
        Dim strMobile As String = "138" & LibDb.Digits(8)
        ' frmMemReg.btnFind_Click and btnFind2_Click.
        Assert.False(reg.IsExistByUserName(strName))
        Assert.False(reg.IsExistByPhone(strMobile))
        Register(reg, strName, strMobile, "secret1")
        Assert.True(reg.IsExistByUserName(strName))
        Assert.True(reg.IsExistByPhone(strMobile))
        Assert.False(reg.IsExistByUserName(strName & "'"))
    End Sub

    <Fact>
    Public Sub AddGradeRaisesTheGradeWhenTheRemainingSalesRunOut()
        Dim reg As clsTVVReg = VvUser()
        Dim id As Decimal = Register(reg, LibDb.Unique("会员"), "139" & LibDb.Digits(8), "secret1", 2)
        ' sp_add_grade: each call uses up one of REMAIN; at the last one GRADE rises and REMAIN starts again at 99.
        Assert.True(reg.GetDbState() > 0)
        Assert.Equal(1, reg.AddGrade(CStr(id)))
        Dim row As dsVVUser.VVUSERSRow = reg.GetUserProp(New dsVVUser, CStr(id)).VVUSERS(0)
        Assert.Equal(0, row.GRADE)
        Assert.Equal(1, row.REMAIN)
        Assert.Equal(1, reg.AddGrade(CStr(id)))
        row = reg.GetUserProp(New dsVVUser, CStr(id)).VVUSERS(0)
        Assert.Equal(1, row.GRADE)
        Assert.Equal(99, row.REMAIN)
    End Sub
End Class
