Imports PCLASS_B001.pub
Imports libSpxx

''' <summary>
''' clsTCsb, the code table 参数表, as frmCSB, frmCSB_ADD and frmCSB_MODI use it: on the remote server
''' stand-in (init(SqlServer, DataRemote)), and InsertCsb's Access branch on a fresh ydsale.mdb. Each test
''' works under a code type of its own.
''' </summary>
Public Class CsbTests
    Private Shared Function Csb() As clsTCsb
        Dim c As New clsTCsb
        c.init(EnumDbType.SqlServer, LibDb.Remote())
        Return c
    End Function

    ''' <summary>A row as frmCSB_ADD.btnSave_Click and frmCSB_MODI.btnModi_Click fill it: made by NewRow, never added.</summary>
    Private Shared Function Para(ByVal strTypeCode As String, ByVal strParaCode As String, ByVal strParaName As String) As dsCsb.参数表Row
        Dim dr As dsCsb.参数表Row = New dsCsb().参数表.NewRow
        dr.CS_TypeCode = strTypeCode
        dr.CS_TypeName = "类型" & strTypeCode
        dr.CS_ParaCode = strParaCode
        dr.CS_ParaName = strParaName
        dr.CS_Memo = "备注"
        Return dr
    End Function

    ''' <summary>frmCSB.ListCsb: the whole table through GetCsb, then the rows of one type name.</summary>
    Private Shared Function Listed(ByVal c As clsTCsb, ByVal strTypeCode As String) As DataRow()
        Return c.GetCsb(New dsCsb).参数表.Select("CS_TypeName='类型" & strTypeCode & "'", "CS_ParaCode")
    End Function

    <Fact>
    Public Sub AnAddedCodeIsListed()
        Dim c As clsTCsb = Csb()
        Dim strType As String = LibDb.Unique("T")
        Assert.Equal("", c.IsExistByTypeCode(strType, "01"))
        Assert.Equal(1, c.InsertCsb(Para(strType, "01", "甲")))
        ' frmCSB_ADD.CheckInput: the code is now taken, and gives its name.
        Assert.Equal("甲", c.IsExistByTypeCode(strType, "01"))
        Dim rows() As DataRow = Listed(c, strType)
        Assert.Single(rows)
        Assert.Equal("甲", rows(0)("CS_ParaName"))
        Assert.Equal("备注", rows(0)("CS_Memo"))
        Assert.True(CDec(rows(0)("CS_ID")) > 0D)
    End Sub

    <Fact>
    Public Sub AnAddedCodeGetsItsIdFromGetCZIDInTheAccessMode()
        Using f As New TempMdb()
            Dim c As New clsTCsb
            c.init(EnumDbType.Access, f.Mdb())
            Dim before As Date = Now
            Assert.Equal(1, c.InsertCsb(Para("05", "01", "甲")))
            Dim rows() As DataRow = Listed(c, "05")
            Assert.Single(rows)
            ' CDec of GetCZID("311", 0): 311, yyMMddHHmmssff, 0.
            Dim strId As String = CDec(rows(0)("CS_ID")).ToString()
            Assert.Equal(18, strId.Length)
            Assert.StartsWith("311" & before.ToString("yyMMdd"), strId)
            Assert.Equal("01", c.FindTypeCodeByName("商品类别"))
        End Using
    End Sub

    <Fact>
    Public Sub AnUpdatedCodeReplacesTheOldOne()
        Dim c As clsTCsb = Csb()
        Dim strType As String = LibDb.Unique("T")
        Assert.Equal(1, c.InsertCsb(Para(strType, "01", "甲")))
        Dim dr As dsCsb.参数表Row = Para(strType, "01", "乙")
        dr.CS_Memo = "改过"
        ' frmCSB_MODI tests the String result > 0.
        Assert.True(c.UpdateCsb(dr) > 0)
        Dim rows() As DataRow = Listed(c, strType)
        Assert.Single(rows)
        Assert.Equal("乙", rows(0)("CS_ParaName"))
        Assert.Equal("改过", rows(0)("CS_Memo"))
    End Sub

    <Fact>
    Public Sub ADeletedCodeIsGone()
        Dim c As clsTCsb = Csb()
        Dim strType As String = LibDb.Unique("T")
        Assert.Equal(1, c.InsertCsb(Para(strType, "01", "甲")))
        Assert.Equal(1, c.InsertCsb(Para(strType, "02", "乙")))
        ' frmCSB.mnuDel_Click: by the type code of the node and the code of the list item.
        Assert.Equal(1, c.DeleteCsb(strType, "01"))
        Assert.Equal("", c.IsExistByTypeCode(strType, "01"))
        Dim rows() As DataRow = Listed(c, strType)
        Assert.Single(rows)
        Assert.Equal("02", rows(0)("CS_ParaCode"))
        Assert.Equal(0, c.DeleteCsb(strType, "01"))
        ' By its CS_ID alone.
        Assert.Equal(1, c.DeleteCsb(CDec(rows(0)("CS_ID")).ToString()))
        Assert.Empty(Listed(c, strType))
    End Sub

    <Fact>
    Public Sub ATypeNameGivesItsCode()
        Dim c As clsTCsb = Csb()
        ' frmCSB.RefreshCsb: the selected node's text is a type name.
        Assert.Equal("01", c.FindTypeCodeByName("商品类别"))
        Assert.Equal("04", c.FindTypeCodeByName("密码提问"))
        Dim strType As String = LibDb.Unique("T")
        Assert.Equal("", c.FindTypeCodeByName("类型" & strType))
        Assert.Equal(1, c.InsertCsb(Para(strType, "01", "甲")))
        Assert.Equal(strType, c.FindTypeCodeByName("类型" & strType))
    End Sub
End Class
