Imports System.Data
Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' clsTOleDbData through the OLE DB stand-in (stubs/OleDb): ConnToAccess on a fresh ydsale.mdb (the Jet stand-in),
''' ConnToSQLServer's SQLOLEDB on the SQL Server stand-in the run starts on 127.0.0.1:14330. ConnToSybase's
''' {SYBASE SYSTEM 11} has no stand-in: no Sybase server or driver can be had here.
''' </summary>
Public Class OleDbDataTests
    Private Shared Function SqlOleDb() As clsTOleDbData
        Dim d As New clsTOleDbData
        d.ConnToSQLServer("127.0.0.1,14330", "ydsale", "u", "p")
        Return d
    End Function

    <Fact>
    Public Sub AccessReadsTheCodeListAsDataSetAndView()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            ' GetDsCSB is given a type name, but its result holds the rows in a table named 参数表,
            ' which is the name the assertion reads.
            Dim ds As DataSet = d.GetDsCSB("计量单位")
            Assert.True(ds.Tables("参数表").Rows.Count > 0)
            Dim v As DataView = d.GetDataView("select * from 参数表 where CS_TypeName='商品类别'", "参数表")
            Assert.Contains("食品饮料", v.Cast(Of DataRowView).Select(Function(r) CStr(r("CS_ParaName"))))
            ' Selecting only CS_Memo gives a one-column table, so GetDataView shapes the table
            ' from the query rather than from a fixed schema.
            Assert.Equal(1, d.GetDataView("select CS_Memo from 参数表", "参数表").Table.Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AccessWalksTheMenuTree()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            ' Empty arguments give the top level of the menu. Each filled argument narrows the
            ' result by one level, and GetDsMenuList gives the entries under three levels.
            Assert.Equal({"零售"}, Column(d.GetDsMenuCat("", "", "")))
            ' The rows are sorted before comparing, so the test does not depend on the order the
            ' rows come back in.
            Assert.Equal({"商品", "销售"}, Column(d.GetDsMenuCat("零售", "", "")).OrderBy(Function(s) s).ToArray())
            Assert.Equal({"资料"}, Column(d.GetDsMenuCat("零售", "商品", "")))
            Assert.Equal({"商品信息", "商品调价"}, Column(d.GetDsMenuList("零售", "商品", "资料", "")).OrderBy(Function(s) s).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Gives the first column of the Sys_menu table as strings. Both GetDsMenuCat and GetDsMenuList
    ''' fill a table by that name.
    ''' </summary>
    Private Shared Function Column(ByVal ds As DataSet) As String()
        Return ds.Tables("Sys_menu").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub AccessGivesTheRowsAsXmlTextAndFile()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            Dim strSql As String = "select CS_ParaName from 参数表 where CS_TypeName='商品类别'"
            Assert.Contains("<CS_ParaName>食品饮料</CS_ParaName>", d.GetDataXMLString(strSql, "参数表"))
            ' An empty string is the result when the file is written. The folder is passed with
            ' its own trailing "/" beside the file name.
            Assert.Equal("", d.SetDataXMLToFile(strSql, "参数表", mdb.Folder & "/", "csb.xml"))
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(mdb.Folder, "csb.xml"))
            ' Reading the file back must give as many 参数表 rows as GetDsCSB gives for the same
            ' type.
            Assert.Equal(d.GetDsCSB("商品类别").Tables(0).Rows.Count, ds.Tables("参数表").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AccessGetBinaryDsSerializesTheFilledDataSet()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            Dim other As New clsTOleDbData
            other.dapData.SelectCommand.CommandText = "select * from 商品信息"
            ' The select text sits on a second, unconnected object's adapter, and d runs it with
            ' the filter 商品条码='99001'. The bytes are turned back into a DataSet by Bin2DataSet.
            Dim bytes As Byte() = d.GetBinaryDs(other.cnnData, other.dapData, New DataSet, "商品条码='99001'")
            Dim ds As DataSet = CType(New clsTBinary().Bin2DataSet(bytes), DataSet)
            Assert.Equal("矿泉水", ds.Tables(0).Rows(0)("商品名称"))
        End Using
    End Sub

    <Fact>
    Public Sub AccessGetDsAndGetBinaryDsAfterAFailedFilterReadAgain()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            Dim other As New clsTOleDbData
            other.dapData.SelectCommand.CommandText = "select * from 商品信息"
            ' A filter on a column that does not exist gives Nothing. The next call reuses the
            ' same adapter and connection, so the failed call must leave them able to read again.
            Assert.Null(d.GetDs(other.cnnData, other.dapData, New DataSet, "没有的列=1"))
            Assert.Equal(1, d.GetDs(other.cnnData, other.dapData, New DataSet, "商品条码='99001'").Tables(0).Rows.Count)
            Assert.Null(d.GetBinaryDs(other.cnnData, other.dapData, New DataSet, "没有的列=1"))
            Assert.NotNull(d.GetBinaryDs(other.cnnData, other.dapData, New DataSet, "商品条码='99001'"))
        End Using
    End Sub

    <Fact>
    Public Sub GetDsQXBReadsThePermissionTableOnAccessAndBothServers()
        Using mdb As New TempMdb
            Dim d As New clsTOleDbData
            d.ConnToAccess(mdb.MdbPath, "admin", "")
            Dim local As New clsTOleDbData
            local.ConnToSQLServer("127.0.0.1,14331", "ydsale", "u", "p")
            ' The same permission query runs on Access, on the server at 14330 and on the server
            ' at 14331. Each must give 系统管理员 for 权限ID 01.
            For Each q As clsTOleDbData In {d, SqlOleDb(), local}
                Assert.Equal("系统管理员", q.GetDsQXB("权限ID='01'").Tables("权限表").Rows(0)("权限级别"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SqlOleDbExecutesAndReadsTheStaffTable()
        Dim d As clsTOleDbData = SqlOleDb()
        Dim strId As String = LibDb.Unique("RY")
        Assert.Equal(1, d.ExecuteSQL("insert into 员工信息 (员工ID, 姓名, 单位) values ('" & strId & "', '李四', '一店')"))
        Assert.Equal("一店", d.GetDsCZY("员工ID='" & strId & "'").Tables("员工信息").Rows(0)("单位"))
        ' The field list "姓名" limits the 员工信息 table to that one column.
        Dim t As DataTable = d.GetDsRYXX("员工ID='" & strId & "'", "姓名").Tables("员工信息")
        Assert.Equal(1, t.Columns.Count)
        Assert.Equal("李四", t.Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SqlOleDbGetDsThenUpdateDsWritesTheChangedRow()
        Dim d As clsTOleDbData = SqlOleDb()
        Dim strId As String = LibDb.Unique("CZ")
        d.ExecuteSQL("insert into 操作员 (CZ_ID, 备注) values ('" & strId & "', '旧')")
        ' The adapter and connection of a second clsTOleDbData: the test names no OleDb type, since both Mono's and
        ' the stand-in's (compiled into PCLASS_B001) are in its reach.
        Dim other As New clsTOleDbData
        Dim cnn = other.cnnData, dap = other.dapData
        dap.SelectCommand.CommandText = "select CZ_ID, 备注 from 操作员"
        dap.UpdateCommand.CommandText = "update 操作员 set 备注 = ? where CZ_ID = ?"
        ' OLE DB binds "?" markers by position, not by name. The parameters must therefore be
        ' added in the order of the markers: 备注, then CZ_ID.
        For Each strColumn As String In New String() {"备注", "CZ_ID"}
            Dim p = dap.UpdateCommand.CreateParameter()
            p.ParameterName = strColumn
            p.SourceColumn = strColumn
            dap.UpdateCommand.Parameters.Add(p)
        Next
        Dim ds As DataSet = d.GetDs(cnn, dap, New DataSet, "CZ_ID='" & strId & "'")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        ds.Tables(0).Rows(0)("备注") = "新"
        ' UpdateDs returns the DataSet it was given. The changed row is then read back with a new
        ' query, to show that it reached the server.
        Assert.Same(ds, d.UpdateDs(cnn, dap, ds))
        Assert.Equal("新", d.GetDataSet("select 备注 from 操作员 where CZ_ID='" & strId & "'", "t").Tables(0).Rows(0)(0))
    End Sub
End Class
