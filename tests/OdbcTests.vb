Imports System.Data
Imports System.Data.Odbc
Imports PCLASS_B001.pub

''' <summary>
''' PCLASSB001pub's ODBC classes through unixODBC and FreeTDS (Debian's unixodbc, tdsodbc) with the DSN wtsb of stubs/odbc,
''' which points at the SQL Server stand-in: clsTData with its own connection string, clsTOdbc on the same DSN.
''' </summary>
Public Class OdbcTests
    Private Const Dsn As String = "DSN=wtsb;UID=wtsb;Pwd=YOUR_PASSWORD"

    <Fact>
    Public Sub DataReadsTheCodeListsThroughTheDsn()
        Dim d As New clsTData
        Dim v As DataView = d.GetCSBDataView("商品类别")
        Assert.True(v.Count >= 3)
        Assert.Contains("食品饮料", v.Cast(Of DataRowView).Select(Function(r) CStr(r("CS_ParaName"))))
        Dim strType As String = LibDb.Unique("性别")
        d.UpdateTable("insert into 代码表 (类型, 代码, 名称) values ('" & strType & "', '1', '男')")
        Assert.Equal("男", d.GetDMBDataView(strType)(0)("名称"))
    End Sub

    <Fact>
    Public Sub DataUpdateCzymmTableChangesTheOperatorsPassword()
        Dim d As New clsTData
        Dim strId As String = LibDb.Unique("CZ")
        Assert.Equal(1, d.UpdateTable("insert into 操作员 (CZ_ID, CZ_Password) values ('" & strId & "', 'old')"))
        Assert.Equal(1, d.UpdateCZYMMTable(strId, "new'pwd", "改密"))
        Dim v As DataView = d.GetCZYDataView("CZ_ID='" & strId & "'")
        Assert.Equal("new'pwd", v(0)("CZ_Password"))
        Assert.Equal("改密", v(0)("备注"))
    End Sub

    <Fact>
    Public Sub DataGetRyxxDataViewReadsTheChosenFields()
        Dim d As New clsTData
        Dim strId As String = LibDb.Unique("RY")
        d.UpdateTable("insert into 员工信息 (员工ID, 姓名, 权限级别) values ('" & strId & "', '张三', '1')")
        ' The operators first: GetRYXXDataView fills the same table name, 操作员.
        Assert.NotNull(d.GetCZYDataView(""))
        Dim v As DataView = d.GetRYXXDataView("员工ID='" & strId & "'", "员工ID, 姓名")
        Assert.Equal(1, v.Count)
        Assert.Equal(2, v.Table.Columns.Count)
        Assert.Equal("张三", v(0)("姓名"))
    End Sub

    <Fact>
    Public Sub DataGetDataViewOfAnotherSourceLeavesTheDsn()
        Dim d As New clsTData
        Dim strType As String = LibDb.Unique("性别")
        d.UpdateTable("insert into 代码表 (类型, 代码, 名称) values ('" & strType & "', '1', '男')")
        ' The local server stand-in, through the same driver.
        Dim strLocal As String = "Driver=FreeTDS;Server=127.0.0.1;Port=14331;TDS_Version=7.4;Database=ydsale;UID=u;PWD=p"
        Assert.NotNull(d.GetDataView(strLocal, "select * from 参数表", "参数表"))
        Assert.Equal("男", d.GetDMBDataView(strType)(0)("名称"))
    End Sub

    <Fact>
    Public Sub OdbcGetDsAfterAFailedFilterReadsAgain()
        Dim o As New clsTOdbc
        o.cnnData.ConnectionString = Dsn
        Dim cnn As New OdbcConnection
        Dim dap As New OdbcDataAdapter("select CS_ParaName from 参数表", cnn)
        Assert.Null(o.GetDs(cnn, dap, New DataSet, "没有的列=1"))
        Assert.True(o.GetDs(cnn, dap, New DataSet, "CS_TypeName='商品类别'").Tables(0).Rows.Count >= 3)
    End Sub

    <Fact>
    Public Sub OdbcExecutesAndReadsBack()
        Dim o As New clsTOdbc
        o.cnnData.ConnectionString = Dsn
        Dim strId As String = LibDb.Unique("CZ")
        Assert.Equal(1, o.ExecuteSQL("insert into 操作员 (CZ_ID, 备注) values ('" & strId & "', '收银')"))
        Dim ds As DataSet = o.GetDataSet("select * from 操作员 where CZ_ID='" & strId & "'", "操作员")
        Assert.Equal("收银", ds.Tables("操作员").Rows(0)("备注"))
    End Sub

    <Fact>
    Public Sub OdbcGetDsThenUpdateDsWritesTheChangedRow()
        Dim o As New clsTOdbc
        o.cnnData.ConnectionString = Dsn
        Dim strId As String = LibDb.Unique("CZ")
        o.ExecuteSQL("insert into 操作员 (CZ_ID, 备注) values ('" & strId & "', '旧')")
        Dim cnn As New OdbcConnection
        Dim dap As New OdbcDataAdapter("select CZ_ID, 备注 from 操作员", cnn)
        dap.UpdateCommand = New OdbcCommand("update 操作员 set 备注 = ? where CZ_ID = ?", cnn)
        dap.UpdateCommand.Parameters.Add("备注", OdbcType.NVarChar, 200, "备注")
        dap.UpdateCommand.Parameters.Add("CZ_ID", OdbcType.NVarChar, 30, "CZ_ID")
        Dim ds As DataSet = o.GetDs(cnn, dap, New DataSet, "CZ_ID='" & strId & "'")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.Equal("select CZ_ID, 备注 from 操作员", dap.SelectCommand.CommandText)
        ds.Tables(0).Rows(0)("备注") = "新"
        Assert.Same(ds, o.UpdateDs(cnn, dap, ds))
        Assert.Equal("新", o.GetDataSet("select 备注 from 操作员 where CZ_ID='" & strId & "'", "t").Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub OdbcConnToOdbcFindsTheDsnAndAsksForAWindowsLogin()
        ' ConnToODBC gave the ODBC connection an OLE DB (MSDASQL) string, which no driver manager takes ("Data source
        ' name not found"); now it gives the ODBC string MSDASQL would have passed on. That string asks for a Windows
        ' (Kerberos) login, Trusted_Connection=Yes, which this machine can't give: FreeTDS reaches the server and the
        ' login fails there.
        Dim o As New clsTOdbc
        o.ConnToODBC("wtsb", "sa", "ydsale")
        Dim ex As OdbcException = Assert.Throws(Of OdbcException)(Sub() o.cnnData.Open())
        Assert.Contains("[FreeTDS]", ex.Message)
    End Sub
End Class
