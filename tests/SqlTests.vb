Imports System.Data
Imports PCLASS_B001.pub

''' <summary>
''' clsTSql, as the programs use it, against the SQL Server stand-in (stubs/SqlServer) that the
''' test run starts on 127.0.0.1:14330 from a new database made by db/schema.sql.
''' </summary>
Public Class SqlTests
    Private Shared Function Connect() As clsTSql
        Dim sql As New clsTSql
        ' The server is named as "host,port", the form SQL Server clients take for an explicit
        ' port, and each test opens its own connection.
        sql.ConnToSQLServer("127.0.0.1,14330", "ydsale", "u", "p")
        Return sql
    End Function

    ''' <summary>
    ''' "REG" plus the first 20 hex digits of a new GUID gives a 23-character id that differs on
    ''' each call, so a test finds only the row it inserted.
    ''' </summary>
    Private Shared Function NewCzId() As String
        Return "REG" & Guid.NewGuid().ToString("N").Substring(0, 20)
    End Function

    <Fact>
    Public Sub GetDataSetRunsAJoinWithTopAndWhere()
        ' Only goods whose barcode starts with 990 are joined to their category rows; ordering by
        ' barcode makes 99001 the first of the two rows.
        Dim ds = Connect().GetDataSet("select top 2 a.商品条码, a.商品名称, a.预设售价, b.CS_TypeCode from 商品信息 a, 参数表 b " &
                                      "where a.所属类别 = b.CS_ParaName and b.CS_TypeName = '商品类别' and a.商品条码 like '990%' order by a.商品条码", "商品信息")
        Dim t = ds.Tables("商品信息")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("99001", t.Rows(0)("商品条码"))
        Assert.Equal("矿泉水", t.Rows(0)("商品名称"))
        Assert.Equal(1.5D, CDec(t.Rows(0)("预设售价")))
        ' Checks the price comes back as Decimal, so the CDec above does no conversion from text.
        Assert.Equal(GetType(Decimal), t.Columns("预设售价").DataType)
    End Sub

    <Fact>
    Public Sub ExecuteSqlReturnsTheRowsChanged()
        ' Setting a column to itself changes nothing, yet the count returned is the 3 matching
        ' rows.
        Assert.Equal(3, Connect().ExecuteSQL("update 商品信息 set 规格型号 = 规格型号 where 所属类别 = '文具办公' and 商品条码 like '990%'"))
    End Sub

    <Fact>
    Public Sub InsertDataLeavesOutTheIdentityAndTheNewKeyReadsBack()
        Dim sql = Connect()
        Dim t As New DataTable("VVUSERS")
        t.Columns.Add("VV_ID", GetType(Decimal))
        t.Columns.Add("CZ_ID", GetType(String))
        t.Columns.Add("VV_NAME", GetType(String))
        Dim row = t.NewRow()
        Dim czId = NewCzId()
        row("CZ_ID") = czId
        row("VV_NAME") = "测试会员"
        ' VV_ID is named so the insert leaves it out; the call gives the one row inserted.
        Assert.Equal(1, sql.InsertData(row, "VV_ID"))
        Dim ds = sql.GetDataSet("select VV_ID, VV_NAME from VVUSERS where CZ_ID='" & czId & "'", "VVUSERS")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        ' The key the database assigned is read back through the unique CZ_ID.
        Assert.True(CDec(ds.Tables(0).Rows(0)("VV_ID")) >= 10010D)
        Assert.Equal("测试会员", ds.Tables(0).Rows(0)("VV_NAME"))
    End Sub

    <Fact>
    Public Sub SpAddGradeRaisesTheGradeWhenTheRemainingSalesRunOut()
        Dim sql = Connect()
        Dim czId = NewCzId()
        ' Starting at GRADE 0 with REMAIN 1, one sp_add_grade call should give GRADE 1 and REMAIN
        ' 99.
        Assert.Equal(1, sql.ExecuteSQL("insert into VVUSERS (CZ_ID, GRADE, REMAIN) values ('" & czId & "', 0, 1)"))
        Dim id = CDec(sql.GetDataSet("select VV_ID from VVUSERS where CZ_ID='" & czId & "'", "VVUSERS").Tables(0).Rows(0)(0))
        Assert.Equal(1, sql.ExecuteSQL("execute sp_add_grade " & id.ToString()))
        Dim r = sql.GetDataSet("select GRADE, REMAIN from VVUSERS where VV_ID=" & id.ToString(), "VVUSERS").Tables(0).Rows(0)
        Assert.Equal(1, CInt(r("GRADE")))
        Assert.Equal(99, CInt(r("REMAIN")))
    End Sub

    <Fact>
    Public Sub ABadStatementGivesNothingAndMinusOne()
        Dim sql = Connect()
        ' A failing statement is reported as Nothing or -1, not as an exception.
        Assert.Null(sql.GetDataSet("select * from 没有这个表", "x"))
        Assert.Equal(-1, sql.ExecuteSQL("update 没有这个表 set a = 1"))
    End Sub
End Class
