Imports System.Data
Imports System.Data.SqlClient
Imports PCLASS_B001.pub

''' <summary>
''' The members of clsTSql and clsTMdb that no program calls: adapters filled and written back, TOP n reads, a
''' column's values, INSERT text from a row, and the DataSet differences. clsTSql on the SQL Server stand-in
''' (127.0.0.1:14330), clsTMdb on a fresh ydsale.mdb (the Jet stand-in).
''' </summary>
Public Class DataExtraTests
    ''' <summary>
    ''' Each call connects a new clsTSql to the ydsale database on the test server with fixed
    ''' credentials.
    ''' </summary>
    Private Shared Function Sql() As clsTSql
        Dim s As New clsTSql
        s.ConnToSQLServer("127.0.0.1,14330", "ydsale", "u", "p")
        Return s
    End Function

    <Fact>
    Public Sub SqlGetDsThenUpdateDsWritesTheChangedRow()
        Dim s As clsTSql = Sql()
        ' A unique id keeps this test's row apart from rows that other tests or runs left in 操作员.
        Dim strId As String = LibDb.Unique("CZ")
        s.ExecuteSQL("insert into 操作员 (CZ_ID, 备注) values ('" & strId & "', '旧')")
        ' The connection gets no connection string here, so the read and write only succeed if
        ' GetDs and UpdateDs make it usable themselves.
        Dim cnn As New SqlConnection
        Dim dap As New SqlDataAdapter("select CZ_ID, 备注 from 操作员", cnn)
        ' UpdateDs writes back through this command, and its parameters map to the 备注 and CZ_ID
        ' columns by source column name.
        dap.UpdateCommand = New SqlCommand("update 操作员 set 备注 = @备注 where CZ_ID = @CZ_ID", cnn)
        dap.UpdateCommand.Parameters.Add("@备注", SqlDbType.NVarChar, 200, "备注")
        dap.UpdateCommand.Parameters.Add("@CZ_ID", SqlDbType.NVarChar, 30, "CZ_ID")
        ' The last argument is a filter that narrows the adapter's select to the one inserted row.
        Dim ds As DataSet = s.GetDs(cnn, dap, New DataSet, "CZ_ID='" & strId & "'")
        ds.Tables(0).Rows(0)("备注") = "新"
        ' UpdateDs hands back the same DataSet it was given once the change is written.
        Assert.Same(ds, s.UpdateDs(cnn, dap, ds))
        ' A separate query reads the value back, proving the row changed in the database and not
        ' only in memory.
        Assert.Equal("新", s.GetDataSet("select 备注 from 操作员 where CZ_ID='" & strId & "'", "t").Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SqlTopNReadsOnlyTheFirstRows()
        Dim s As clsTSql = Sql()
        ' A limit of 2 on an ordered query returns two rows, though the table holds more (three of
        ' 文具办公 alone).
        Assert.Equal(2, s.GetTopNDataSet("select 商品条码 from 商品信息 order by 商品条码", "商品信息", 2).Tables(0).Rows.Count)
        Dim dap As New SqlDataAdapter("select 商品条码 from 商品信息", New SqlConnection)
        ' A row limit and a filter together: three rows of category 文具办公.
        Dim ds As DataSet = s.GetTopNDs(dap.SelectCommand.Connection, dap, New DataSet, 3, "所属类别='文具办公'")
        Assert.Equal(3, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub SqlGetTopNDsAndGetDsLeaveTheAdaptersQuery()
        Dim s As clsTSql = Sql()
        Dim dap As New SqlDataAdapter("select 商品条码 from 商品信息", New SqlConnection)
        ' It runs twice, because if GetTopNDs rewrote the adapter's query, the second call would
        ' be built on the altered text.
        For i As Integer = 1 To 2
            Assert.Equal(3, s.GetTopNDs(dap.SelectCommand.Connection, dap, New DataSet, 3, "所属类别='文具办公'").Tables(0).Rows.Count)
        Next
        ' A filter naming an unknown column makes GetDs return Nothing instead of throwing.
        Assert.Null(s.GetDs(dap.SelectCommand.Connection, dap, New DataSet, "没有的列=1"))
        ' After all three calls, the adapter's select text is still the original.
        Assert.Equal("select 商品条码 from 商品信息", dap.SelectCommand.CommandText)
    End Sub

    <Fact>
    Public Sub TopNKeepsTheQuerysText()
        ' The select list holds the literal 'ml', which the row-limited read must keep as it is,
        ' both here and in Access.
        Dim strSql As String = "select 'ml' as 单位, 商品名称 from 商品信息 where 商品条码='99001'"
        Assert.Equal("ml", Sql().GetTopNDataSet(strSql, "商品信息", 5).Tables(0).Rows(0)("单位"))
        Using f As New TempMdb
            ' The same check through clsTMdb on a fresh Access file.
            Assert.Equal("ml", f.Mdb().GetTopNDataSet(strSql, "商品信息", 5).Tables(0).Rows(0)("单位"))
        End Using
    End Sub

    <Fact>
    Public Sub SqlGetKeyValuesGivesTheColumnAsStrings()
        ' The first argument is a table name followed by a where clause, and the column's values
        ' come back as an Array of strings.
        Dim a As Array = Sql().GetKeyValues("参数表 where CS_TypeName='商品类别'", "CS_ParaName")
        Assert.Contains("食品饮料", a.Cast(Of String))
    End Sub

    <Fact>
    Public Sub SqlGetDataRowToInsertSqlWritesEachTypesLiteral()
        Dim t As New DataTable("参数表")
        t.Columns.Add("CS_ID", GetType(Decimal))
        t.Columns.Add("CS_ParaName", GetType(String))
        t.Columns.Add("停用", GetType(Boolean))
        t.Columns.Add("修改时间", GetType(DateTime))
        ' The row holds a quote inside a string, a Boolean and a null date, and each needs its own
        ' literal form.
        Dim r As DataRow = t.Rows.Add(7D, "O'Neil", True, DBNull.Value)
        Dim s As New clsTSql
        ' The Decimal is written bare, the string is quoted with its inner quote doubled, True
        ' becomes 1, and the null DateTime becomes a fixed default date literal.
        Assert.Equal("insert into 参数表 (CS_ID,CS_ParaName,停用,修改时间)  values  (7,'O''Neil',1,'1900-01-01') ", s.GetDataRowToInsertSql(r))
        ' The second argument names a column that is dropped from both the column list and the
        ' value list.
        Assert.Equal("insert into 参数表 (CS_ParaName,停用,修改时间)  values  ('O''Neil',1,'1900-01-01') ", s.GetDataRowToInsertSql(r, "CS_ID"))
        ' A null Decimal gives 0.
        Assert.Equal(0, s.GetSqlValueFromDataType(t.Columns("CS_ID"), DBNull.Value))
    End Sub

    ''' <summary>Goods rows keyed by barcode, one per code given.</summary>
    Private Shared Function Keyed(ParamArray codes() As String) As DataSet
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("商品信息")
        t.Columns.Add("商品条码", GetType(String))
        t.Columns.Add("商品名称", GetType(String))
        ' The primary key on 商品条码 is what lets the set operations match rows of A and B by
        ' barcode.
        t.PrimaryKey = New DataColumn() {t.Columns(0)}
        For Each c As String In codes
            t.Rows.Add(c, "品" & c)
        Next
        Return ds
    End Function

    <Fact>
    Public Sub SqlInANotInBLeavesTheRowsOfAThatBLacks()
        ' Rows.Remove was given B's own rows, which A's collection doesn't hold (ArgumentException for any B with
        ' rows); mended to remove A's row of the same key.
        Dim ds As DataSet = New clsTSql().InA_NotInB(Keyed("1", "2", "3"), Keyed("2", "4"))
        ' Rows 1 and 3 remain, in A's order.
        Assert.Equal({"1", "3"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
    End Sub

    <Fact>
    Public Sub SqlInAAndInBGivesTheRowsOfAThatBHas()
        Dim dsB As DataSet = Keyed("2", "4", "3")
        ' B's name for barcode 2 differs from A's, which shows whose row is kept.
        dsB.Tables(0).Rows(0)(1) = "B的名称"
        Dim ds As DataSet = New clsTSql().InA_AndInB(Keyed("1", "2", "3"), dsB)
        ' Only keys found in both sets remain, in A's order, even though B lists them as 2, 4, 3.
        Assert.Equal({"2", "3"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
        ' The row comes from A, so A's name 品2 is kept and not B's.
        Assert.Equal("品2", ds.Tables(0).Rows(0)(1))
    End Sub

    <Fact>
    Public Sub MdbGetTopNDsGetDsAndUpdateDsOnTheMdb()
        Using f As New TempMdb
            Dim m As clsTMdb = f.Mdb()
            ' The adapter and connection of a second clsTMdb: the test names no OleDb type, since both Mono's and the
            ' stand-in's (compiled into PCLASS_B001) are in its reach.
            Dim other As New clsTMdb
            Dim cnn = other.cnnData, dap = other.dapData
            dap.SelectCommand.CommandText = "select 商品条码, 商品名称 from 商品信息"
            ' No filter here: the first two rows.
            Assert.Equal(2, CType(m.GetTopNDs(cnn, dap, New DataSet, 2), DataSet).Tables(0).Rows.Count)
            dap.SelectCommand.CommandText = "select 商品条码, 商品名称 from 商品信息"
            ' OleDb binds ? markers by position, so the parameters are added in marker order: name
            ' first, then barcode.
            dap.UpdateCommand.CommandText = "update 商品信息 set 商品名称 = ? where 商品条码 = ?"
            For Each strColumn As String In New String() {"商品名称", "商品条码"}
                Dim p = dap.UpdateCommand.CreateParameter()
                p.ParameterName = strColumn
                p.SourceColumn = strColumn
                dap.UpdateCommand.Parameters.Add(p)
            Next
            ' Narrowed to the single row 99001, which the update then finds by barcode.
            Dim ds As DataSet = CType(m.GetDs(cnn, dap, New DataSet, "商品条码='99001'"), DataSet)
            ds.Tables(0).Rows(0)("商品名称") = "纯净水"
            Assert.Same(ds, m.UpdateDs(cnn, dap, ds))
            ' A new query reads the value back to confirm that the Access file changed.
            Assert.Equal("纯净水", m.GetDataSet("select 商品名称 from 商品信息 where 商品条码='99001'", "t").Tables(0).Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub MdbGetTopNDsAndGetDsLeaveTheAdaptersQuery()
        Using f As New TempMdb
            Dim m As clsTMdb = f.Mdb()
            Dim other As New clsTMdb
            Dim cnn = other.cnnData, dap = other.dapData
            dap.SelectCommand.CommandText = "select 商品条码 from 商品信息"
            For i As Integer = 1 To 2
                ' Two calls with the same filter give the same count, so the adapter's query was
                ' not rewritten by the first.
                Assert.Equal(2, m.GetTopNDs(cnn, dap, New DataSet, 2, "所属类别='食品饮料'").Tables(0).Rows.Count)
            Next
            ' An unknown column gives Nothing, and a valid filter on the next line still works, so
            ' the failed call left the adapter usable.
            Assert.Null(m.GetDs(cnn, dap, New DataSet, "没有的列=1"))
            Assert.Equal(1, m.GetDs(cnn, dap, New DataSet, "商品条码='99001'").Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MdbGetTopNDataSetAndGetKeyValues()
        Using f As New TempMdb
            Dim m As clsTMdb = f.Mdb()
            ' GetTopNDataSet was missing from clsTMdb (libSpxx's GetSpxxLocalTopN calls it); added as clsTSql has it.
            Assert.Equal(3, m.GetTopNDataSet("select * from 商品信息", "商品信息", 3).Tables("商品信息").Rows.Count)
            ' Here the first argument is a bare table name, with no where clause.
            Assert.Contains("99001", m.GetKeyValues("商品信息", "商品条码").Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub MdbGetDataRowToInsertSqlLeavesOutTheSeedField()
        Dim t As New DataTable("参数表")
        t.Columns.Add("CS_ID", GetType(Decimal))
        t.Columns.Add("CS_ParaName", GetType(String))
        Dim r As DataRow = t.Rows.Add(7D, "瓶")
        ' The named field is dropped from both lists, the same as in clsTSql.
        Assert.Equal("insert into 参数表 (CS_ParaName)  values  ('瓶') ", New clsTMdb().GetDataRowToInsertSql(r, "CS_ID"))
    End Sub
End Class
