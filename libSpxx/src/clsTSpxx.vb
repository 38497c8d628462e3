Imports PCLASS_B001
Imports PCLASS_C001
Public Class clsTSpxx
    ''' <summary>
    ''' Local database object; it is declared As Object, so InsertData, ExecuteSQL, GetDataSet,
    ''' GetTopNDataSet and GetKeyValues are resolved late at run time.
    ''' </summary>
    Private DataMe As Object
    ''' <summary>
    ''' Chooses how BackupDb works: SqlServer issues a BACKUP statement and Access copies the
    ''' database file. Any other value makes BackupDb return the default False.
    ''' </summary>
    Private DbType As pub.EnumDbType
    ''' <summary>
    ''' Remote connection used by every method with Remote in its name, and also by AddKcsl, which
    ''' takes each new 库存信息 操作ID from it. Call init before AddKcsl, InsertSpcg or InsertSpxs,
    ''' because all of them reach this field.
    ''' </summary>
    Private DataRemote As pub.clsTSql
    Public rowSpxx As dsSpxx.商品信息Row
    Private sTm As New pub.clsTBarCode
    ''' <summary>
    ''' These scratch datasets are shared by all calls on one instance. GetSpcg_LastPrice and
    ''' GetCurKcsl clear them on every call, so their contents last only until the next call.
    ''' </summary>
    Private dsSpcg1 As New dsSpcg
    Private dsKcxx1 As New dsKcxx
    ''' <summary>
    ''' Holds the last stock row built by AddKcsl. It is replaced on each call.
    ''' </summary>
    Private rowKcxx As dsKcxx.库存信息Row
    ''' <summary>
    ''' Must run before any other member, because every query goes through the three connection
    ''' fields set here.
    ''' </summary>
    Public Sub init(ByVal DbTypeIn As pub.EnumDbType, ByVal DataMeIn As Object, ByVal DataRemoteIn As pub.clsTSql)
        DbType = DbTypeIn
        DataMe = DataMeIn
        DataRemote = DataRemoteIn
    End Sub
#Region "operate 商品信息"
    Public Function InsertSpxx(ByVal rowSpxxIn As dsSpxx.商品信息Row) As Integer
        Return DataMe.InsertData(rowSpxxIn)
    End Function
    Public Function UpdateSpxxPrice(ByVal strTmCode As String, ByVal dSalePrice As Decimal) As Integer
        ' Quotes in the barcode are doubled, so O'Neil becomes O''Neil. The price goes in as its
        ' string form. The return value is whatever ExecuteSQL reports for the update.
        Dim strSql As String = "update 商品信息 set 预设售价=" & dSalePrice & " where 商品条码='" & Replace(strTmCode, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function UpdateSpxxSplbNull() As Integer
        ' The comparisons are on strings, so a category such as '12' is blanked, while '00', '99'
        ' and values that are already empty are left as they are.
        Dim strSql As String = "update 商品信息 set 所属类别='' where 所属类别>'00' and 所属类别<'99'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function UpdateSpxxSplb(ByVal strCzid As String, ByVal strSplb As String) As Integer
        ' Re-tags a single product, found by its 操作ID. Quotes are doubled in both values.
        Dim strSql As String = "update 商品信息 set 所属类别='" & Replace(strSplb, "'", "''") & "' where 操作ID='" & Replace(strCzid, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function DelSpxx(ByVal strCzid As String) As Integer
        ' This is a real delete, unlike the 删除标志 counters used for 商品调价, 商品采购 and 库存信息.
        Dim strSql As String = "delete from 商品信息 where 操作ID='" & Replace(strCzid, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function GetSpxxLocal(ByVal dsSpxxIn As dsSpxx, ByVal strWhere As String) As dsSpxx
        ' The constant 1=1 lets an optional caller condition be appended with " and ". strWhere
        ' must not be Nothing, because .Length is read. It is inserted as raw SQL.
        Dim strSql As String = "select * from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        ' Results are fetched under the name of the dataset's first table, so Merge puts the rows
        ' into the typed 商品信息 table instead of adding a new one. Rows already present are kept.
        dsSpxxIn.Merge(DataMe.GetDataSet(strSql, dsSpxxIn.Tables(0).TableName))
        Return dsSpxxIn
    End Function
    Public Function GetQrySpxxLocal(ByVal dsSpxxIn As DataSet, ByVal strWhere As String) As DataSet
        ' Returns at most 1000 rows and only the listed columns, for lists shown on screen.
        Dim strSql As String = "select top 1000 操作ID,所属类别,商品名称,商品条码,商品简码,商品单位,规格型号,商品颜色,预设售价,生产厂商,操作时间 from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        dsSpxxIn.Merge(DataMe.GetDataSet(strSql, "商品信息"))

        ' After the merge, 操作ID becomes the primary key, so a later merge into the same dataset
        ' updates rows with matching IDs instead of adding them again.
        Dim PkCol(1) As DataColumn
        PkCol(0) = dsSpxxIn.Tables("商品信息").Columns("操作ID")
        dsSpxxIn.Tables("商品信息").PrimaryKey = PkCol
        Return dsSpxxIn
    End Function
    Public Function InsertLocalSpxx(ByVal strUser As String, ByVal strSpbm As String, ByVal strSpmc As String, ByVal strSpDj As String) As Integer
        Dim dsSpxx1 As New dsSpxx
        Dim rowSpxx1 As dsSpxx.商品信息Row = dsSpxx1.商品信息.NewRow
        ' The product code fills both 操作ID and 商品条码. A later lookup by either field finds the same
        ' row.
        rowSpxx1.操作ID = strSpbm
        rowSpxx1.商品条码 = strSpbm
        rowSpxx1.商品名称 = strSpmc
        ' The price string is converted to the column type when assigned. Text that is not numeric
        ' raises a conversion error before anything is inserted.
        rowSpxx1.预设售价 = strSpDj
        rowSpxx1.操作员 = strUser
        ' 操作时间 gets the current local time as text.
        rowSpxx1.操作时间 = Now.ToString
        Return InsertSpxx(rowSpxx1)
    End Function
    Public Function GetLocalSpxxFindByCzid(ByVal dsSpxxIn As dsSpxx, ByVal strCzid As String) As dsSpxx
        ' GetSpxxLocal already merges into dsSpxxIn and returns it, so this merges the dataset
        ' with itself. The filter matches on 操作ID exactly.
        dsSpxxIn.Merge(GetSpxxLocal(dsSpxxIn, "操作ID='" & Replace(strCzid, "'", "''") & "'"))
        Return dsSpxxIn
    End Function
    Public Function IsExistLocalSpxxFindByCzid(ByVal dsSpxxIn As dsSpxx, ByVal strCzid As String) As Boolean
        Dim strSql As String = "select 操作ID from 商品信息 where 操作ID='" & Replace(strCzid, "'", "''") & "'"
        ' The caller's dataset is emptied and is not refilled. Only the row count of the fetched
        ' set decides the result.
        dsSpxxIn.Clear()
        If DataMe.GetDataSet(strSql, dsSpxxIn.Tables(0).TableName).Tables(0).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function GetLocalSpxxFindByBarCode(ByVal dsSpxxIn As dsSpxx, ByVal strBarCode As String) As dsSpxx
        dsSpxxIn.Merge(GetSpxxLocal(dsSpxxIn, "商品条码='" & Replace(strBarCode, "'", "''") & "'"))
        Return dsSpxxIn
    End Function
    Public Function GetLocalSpxxCzidList() As Array
        Try
            ' Any failure from GetKeyValues is turned into Nothing, so callers must test for
            ' Nothing before using the array.
            Return DataMe.GetKeyValues("商品信息", "操作ID")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function GetSpxxLocalTopN(ByVal dsSpxxIn As dsSpxx, ByVal strWhere As String, ByVal iTopN As Integer) As dsSpxx
        Dim strSql As String = "select * from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        ' The row limit is not put into the SQL. It is passed to GetTopNDataSet as iTopN.
        dsSpxxIn.Merge(DataMe.GetTopNDataSet(strSql, dsSpxxIn.Tables(0).TableName, iTopN))
        Return dsSpxxIn
    End Function
#Region "商品类别"
    Public Function GetLocalSpxxSplbCount(ByVal dsIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String = "select 所属类别,count(1) as 商品数 from 商品信息 where 所属类别<>'' "
        If strWhere.Length > 0 Then
            ' The caller condition has to go before GROUP BY, so the grouping clause is added in
            ' both branches instead of once at the end.
            strSql &= " and " & strWhere & " group by 所属类别 order by 所属类别"
        Else
            strSql &= " group by 所属类别 order by 所属类别"
        End If
        dsIn.Merge(DataMe.GetDataSet(strSql, "商品信息"))
        Dim PkCol(1) As DataColumn
        PkCol(0) = dsIn.Tables("商品信息").Columns("所属类别")
        dsIn.Tables("商品信息").PrimaryKey = PkCol
        Return dsIn
    End Function
#End Region
    '-----------------------------------------------------------
    Public Function IsExistRemoteSpxxFindByCzid(ByVal dsSpxxIn As dsSpxx, ByVal strCzid As String) As Boolean
        Dim strSql As String = "select 操作ID from 商品信息 where 操作ID='" & Replace(strCzid, "'", "''") & "'"
        ' This behaves like the local check, except the query goes to DataRemote. dsSpxxIn is
        ' emptied as a side effect.
        dsSpxxIn.Clear()
        If DataRemote.GetDataSet(strSql, dsSpxxIn.Tables(0).TableName).Tables(0).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function GetSpxxRemote(ByVal dsSpxxIn As dsSpxx, ByVal strWhere As String) As dsSpxx
        Dim strSql As String = "select * from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        ' Remote errors are swallowed here, so a failed query returns the dataset unchanged.
        ' GetSpxxRemoteTopN lets the same errors propagate.
        Try
            dsSpxxIn.Merge(DataRemote.GetDataSet(strSql, dsSpxxIn.Tables(0).TableName))
        Catch ex As Exception
        End Try
        Return dsSpxxIn
    End Function
    Public Function GetSpxxRemoteTopN(ByVal dsSpxxIn As dsSpxx, ByVal strWhere As String, ByVal iTopN As Integer) As dsSpxx
        Dim strSql As String = "select * from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        dsSpxxIn.Merge(DataRemote.GetTopNDataSet(strSql, dsSpxxIn.Tables(0).TableName, iTopN))
        Return dsSpxxIn
    End Function
    Public Function InsertRemoteSpxx(ByVal rowSpxxIn As dsSpxx.商品信息Row) As Integer
        Return DataRemote.InsertData(rowSpxxIn)
    End Function
    Public Sub InsertAllRemoteSpxx()
        Dim dsSpxx1 As New dsSpxx
        Dim dsSpxx2 As New dsSpxx
        ' Only local products with a non-empty 所属类别 are candidates for upload.
        dsSpxx1 = GetSpxxLocal(dsSpxx1, "所属类别<>''")
        Dim rowSpxx As dsSpxx.商品信息Row
        For Each rowSpxx In dsSpxx1.商品信息.Rows
            ' Each row costs one remote existence query and, if the row is missing, one insert.
            ' dsSpxx2 is only scratch space for that check, and rows already on the remote side
            ' are skipped.
            If Not IsExistRemoteSpxxFindByCzid(dsSpxx2, rowSpxx.操作ID) Then
                DataRemote.InsertData(rowSpxx)
            End If
        Next
    End Sub
    Public Function GetRemoteSpxxCzidList() As Array
        Try
            ' This overload returns the raw key array, or Nothing on failure. The overload below
            ' returns a keyed DataSet instead.
            Return DataRemote.GetKeyValues("商品信息", "操作ID")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function GetRemoteSpxxCzidList(ByVal dsIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String = "select 操作ID from 商品信息 where 1=1 "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere
        End If
        ' Only 操作ID is fetched. Making it the primary key lets the caller use Rows.Find or
        ' Contains on the result.
        dsIn.Merge(DataRemote.GetDataSet(strSql, "商品信息"))
        Dim PkCol(1) As DataColumn
        PkCol(0) = dsIn.Tables("商品信息").Columns("操作ID")
        dsIn.Tables("商品信息").PrimaryKey = PkCol
        Return dsIn
    End Function
#Region "商品类别"
    Public Function GetRemoteSpxxSplbCount(ByVal dsIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String = "select 所属类别,count(1) as 商品数 from 商品信息 where 所属类别<>'' "
        If strWhere.Length > 0 Then
            strSql &= " and " & strWhere & " group by 所属类别 order by 所属类别 "
        Else
            strSql &= " group by 所属类别 order by 所属类别"
        End If
        dsIn.Merge(DataRemote.GetDataSet(strSql, "商品信息"))
        Dim PkCol(1) As DataColumn
        PkCol(0) = dsIn.Tables("商品信息").Columns("所属类别")
        dsIn.Tables("商品信息").PrimaryKey = PkCol
        Return dsIn
    End Function
#End Region
    '-------------------------------------------------------
#End Region
#Region "operate 商品调价"
    Public Function InsertSptj(ByVal rowSptjIn As dsSptj.商品调价Row) As Integer
        Return DataMe.InsertData(rowSptjIn)
    End Function
    Public Function DelSptj(ByVal strTmCode As String) As Integer
        ' Rows are not removed; the counter is raised instead. Each call adds 1, so 0 becomes 1
        ' and then 2. It applies to every row with this barcode.
        Dim strSql As String = "update 商品调价 set 删除标志=删除标志+1 where 商品条码='" & Replace(strTmCode, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function GetSptj_His(ByVal dsSptjIn As dsSptj, ByVal strTmCode As String) As dsSptj
        ' The history includes rows whose 删除标志 is not 0, ordered by 操作ID descending. The dataset
        ' is cleared first, so only this barcode's rows remain.
        Dim strSql As String = "select * from 商品调价 where  商品条码='" & Replace(strTmCode, "'", "''") & "' order by 操作ID desc"
        dsSptjIn.Clear()
        dsSptjIn.Merge(DataMe.GetDataSet(strSql, dsSptjIn.Tables(0).TableName))
        Return dsSptjIn
    End Function
#End Region
#Region "operate 商品采购"
    Public Function InsertSpcg(ByVal rowSpcgIn As dsSpcg.商品采购Row) As Integer
        ' The stock is changed first, with cause 1 and the purchase quantity added. The purchase
        ' row is inserted only if InsertKcxx reports more than 0; otherwise 0 is returned and
        ' nothing is written to 商品采购.
        If AddKcsl(1, rowSpcgIn.操作员, rowSpcgIn.商品条码, rowSpcgIn.数量, rowSpcgIn.参考进价) > 0 Then
            Return DataMe.InsertData(rowSpcgIn)
        Else
            Return 0
        End If
    End Function
    Public Function DelSpcg(ByVal strTmCode As String) As Integer
        Dim strSql As String = "update 商品采购 set 删除标志=删除标志+1 where 商品条码='" & Replace(strTmCode, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function GetSpcg_His(ByVal dsSpcgIn As dsSpcg, ByVal strTmCode As String) As dsSpcg
        Dim strSql As String = "select * from 商品采购 where  商品条码='" & Replace(strTmCode, "'", "''") & "' order by 操作ID desc"
        dsSpcgIn.Clear()
        dsSpcgIn.Merge(DataMe.GetDataSet(strSql, dsSpcgIn.Tables(0).TableName))
        Return dsSpcgIn
    End Function
    Public Function GetSpcg_LastPrice(ByVal strTmCode As String) As Decimal
        ' Only rows with 删除标志 0 count. The first row after ordering by 操作ID descending supplies
        ' the price, and 0 is returned when no rows exist.
        Dim strSql As String = "select * from 商品采购 where  商品条码='" & Replace(strTmCode, "'", "''") & "' and 删除标志=0 order by 操作ID desc"
        dsSpcg1.Clear()
        dsSpcg1.Merge(DataMe.GetDataSet(strSql, dsSpcg1.Tables(0).TableName))
        If dsSpcg1.商品采购.Rows.Count > 0 Then
            Return dsSpcg1.商品采购(0).参考进价
        Else
            Return 0.0
        End If
    End Function
    Public Function GetSpcg(ByVal dsSpcgIn As dsSpcg, ByVal strWhere As String) As dsSpcg
        ' Here strWhere is appended directly after "1=1 " with no " and ", so a filter must begin
        ' with " and ", for example " and 删除标志=0". An empty string returns every row.
        Dim strSql As String = "select * from 商品采购 where  1=1 " & strWhere & " order by 操作ID desc"
        dsSpcgIn.Clear()
        dsSpcgIn.Merge(DataMe.GetDataSet(strSql, dsSpcgIn.Tables(0).TableName))
        Return dsSpcgIn
    End Function
    Public Function GetQrySpcg(ByVal dsSpcgIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String
        If strWhere <> "" Then
            ' 商品采购.商品条码 is joined to 商品信息.操作ID. The caller's text is appended as is, so it must
            ' begin with " and ".
            strSql = "select a.操作ID,b.商品条码,b.商品名称,a.参考进价,a.数量,a.上次进价,a.操作时间,a.操作员  from 商品采购 a,商品信息 b where (a.商品条码 = b.操作ID)  " & strWhere
        Else
            strSql = "select a.操作ID,b.商品条码,b.商品名称,a.参考进价,a.数量,a.上次进价,a.操作时间,a.操作员  from 商品采购 a,商品信息 b where (a.商品条码 = b.操作ID)  "
        End If
        dsSpcgIn.Clear()
        dsSpcgIn.Merge(DataMe.GetDataSet(strSql, "商品采购"))
        Return dsSpcgIn
    End Function
#End Region
#Region "operate 商品销售"
    Public Function InsertSpxs(ByVal dsSpxsIn As dsSpxs) As Integer
        Dim rowSpxsBuy As dsSpxs.POS销售商品Row
        ' Every item row gets its own stock change and insert. The return values of those calls
        ' are ignored, so one failed item does not stop the loop.
        For Each rowSpxsBuy In dsSpxsIn.POS销售商品
            ' The sale quantity is negated before it is added, so selling 3 units from a stock of
            ' 10 records 原有库存 10 and 库存数量 7. The item's 商品操作ID is used as the stock barcode.
            AddKcsl(2, rowSpxsBuy.操作员, rowSpxsBuy.商品操作ID, rowSpxsBuy.销售数量 * -1, rowSpxsBuy.销售单价)
            DataMe.InsertData(rowSpxsBuy)
        Next
        ' Only the first 销售单 row is inserted, and its result becomes the return value. An empty
        ' POS销售单 table throws when it is indexed here.
        Dim rowSpxs As dsSpxs.POS销售单Row = dsSpxsIn.POS销售单(0)
        Return DataMe.InsertData(rowSpxs)
    End Function
    Public Function GetSpxs(ByVal dsSpxsIn As dsSpxs, ByVal strWhere As String) As dsSpxs
        Dim strSqlSpxs As String = "select * from POS销售单 where 1=1 " & strWhere
        ' The same strWhere is applied to both tables, so it may only name columns that both
        ' tables have. It must begin with " and ".
        Dim strSqlSpxsBuy As String = "select * from POS销售商品 where 1=1 " & strWhere
        dsSpxsIn.Clear()
        Try
            dsSpxsIn.Merge(DataMe.GetDataSet(strSqlSpxs, dsSpxsIn.POS销售单.TableName))
            dsSpxsIn.Merge(DataMe.GetDataSet(strSqlSpxsBuy, dsSpxsIn.POS销售商品.TableName))
            Return dsSpxsIn
        Catch ex As Exception
            Return dsSpxsIn
        End Try
    End Function
    Public Function GetQrySpxs(ByVal dsSpxsIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String
        If strWhere <> "" Then
            strSql = "select b.操作ID,a.操作时间,c.商品条码,c.商品名称,c.商品单位,a.销售单价,a.销售数量,a.销售总金额,a.打折率,a.折后金额,a.操作员 from POS销售商品 a,POS销售单 b,商品信息 c where a.销售操作ID=b.操作ID and a.商品操作ID=c.操作ID  " & strWhere
        Else
            strSql = "select b.操作ID,a.操作时间,c.商品条码,c.商品名称,c.商品单位,a.销售单价,a.销售数量,a.销售总金额,a.打折率,a.折后金额,a.操作员 from POS销售商品 a,POS销售单 b,商品信息 c where a.销售操作ID=b.操作ID and a.商品操作ID=c.操作ID  "
        End If
        dsSpxsIn.Clear()
        dsSpxsIn.Merge(DataMe.GetDataSet(strSql, "POS销售商品"))
        Return dsSpxsIn
    End Function
    Public Function GetQryPosSpxs(ByVal dsSpxsIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String
        If strWhere <> "" Then
            strSql = "select c.商品条码,c.商品名称,sum(a.销售数量) as 商品数量,sum(a.销售总金额) as 商品金额 from POS销售商品 a,商品信息 c  where  a.商品操作ID=c.操作ID  " & strWhere & " group by c.商品条码,c.商品名称"
        Else
            strSql = "select c.商品条码,c.商品名称,sum(a.销售数量) as 商品数量,sum(a.销售总金额) as 商品金额 from POS销售商品 a,商品信息 c  where  a.商品操作ID=c.操作ID  group by c.商品条码,c.商品名称"
        End If
        dsSpxsIn.Clear()
        dsSpxsIn.Merge(DataMe.GetDataSet(strSql, "POS销售商品"))
        Return dsSpxsIn
    End Function
#End Region
#Region "operate 库存信息"
    Public Function InsertKcxx(ByVal rowKcxxIn As dsKcxx.库存信息Row) As Integer
        Return DataMe.InsertData(rowKcxxIn)
    End Function
    Public Function DelKcxx(ByVal strTmCode As String) As Integer
        Dim strSql As String = "update 库存信息 set 删除标志=删除标志+1 where 商品条码='" & Replace(strTmCode, "'", "''") & "'"
        Return DataMe.ExecuteSQL(strSql)
    End Function
    Public Function GetKcxxByCode(ByVal dsKcxxIn As dsKcxx, ByVal strTmCode As String) As dsKcxx
        Dim strSql As String = "select * from 库存信息 where  商品条码='" & Replace(strTmCode, "'", "''") & "'"
        dsKcxxIn.Clear()
        Try
            dsKcxxIn.Merge(DataMe.GetDataSet(strSql, dsKcxxIn.Tables(0).TableName))
            Return dsKcxxIn
        Catch ex As Exception
            Return dsKcxxIn
        End Try
    End Function
    Public Function GetKcxx(ByVal dsKcxxIn As dsKcxx, ByVal strWhere As String) As dsKcxx
        Dim strSql As String
        If strWhere <> "" Then
            strSql = "select * from 库存信息 where  1=1 " & strWhere
        Else
            ' With no filter, the literal "1=1" is simply left out. Any non-empty strWhere must
            ' begin with " and ".
            strSql = "select * from 库存信息 "
        End If
        dsKcxxIn.Clear()
        Try
            dsKcxxIn.Merge(DataMe.GetDataSet(strSql, dsKcxxIn.Tables(0).TableName))
            Return dsKcxxIn
        Catch ex As Exception
            Return dsKcxxIn
        End Try
    End Function
    Public Function GetQryKcxx(ByVal dsKcxxIn As DataSet, ByVal strWhere As String) As DataSet
        Dim strSql As String
        If strWhere <> "" Then
            strSql = "select a.操作ID,b.商品条码,b.商品名称,B.所属类别,a.原有库存,a.变动原因,a.变动数量,a.库存数量,a.预设售价 from 库存信息 A,商品信息 B where a.商品条码=b.操作ID " & strWhere
        Else
            strSql = "select a.操作ID,b.商品条码,b.商品名称,B.所属类别,a.原有库存,a.变动原因,a.变动数量,a.库存数量,a.预设售价 from 库存信息 A,商品信息 B where a.商品条码=b.操作ID "
        End If
        dsKcxxIn.Clear()
        Try
            ' Unlike the other readers, this assigns a new dataset instead of merging. The
            ' parameter is ByVal, so the caller only gets the rows through the return value; the
            ' object the caller passed is left cleared.
            dsKcxxIn = DataMe.GetDataSet(strSql, "库存信息")
            Return dsKcxxIn
        Catch ex As Exception
            Return dsKcxxIn
        End Try
    End Function
    Public Function GetCurKcsl(ByVal strMsbh As String, ByVal strTmCode As String) As Integer
        ' Only stock rows with 删除标志 0 are read, and the first one supplies the quantity. The value
        ' is converted to Integer on return, so fractional stock is rounded.
        Dim strSql As String = "select * from 库存信息 where 删除标志=0 and 商品条码='" & Replace(strTmCode, "'", "''") & "'"
        dsKcxx1.Clear()
        Try
            dsKcxx1.Merge(DataMe.GetDataSet(strSql, dsKcxx1.Tables(0).TableName))
            If Not IsNothing(dsKcxx1) Then
                If dsKcxx1.库存信息.Rows.Count > 0 Then
                    Return dsKcxx1.库存信息(0).库存数量
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            ' Errors are rethrown unchanged, so AddKcsl and the purchase and sale inserts stop
            ' before any change is written.
            Throw
        End Try
    End Function
    'iCause 库存信息变动原因
    '1-采购商品
    '2-销售商品
    '3-现场盘点
    '4-库存调整
    'VvId ==>操作员编号(门市编号)
    'strTmCode ==>商品条码
    'dSl ==>变动数量
    Public Function AddKcsl(ByVal iCause As Integer, ByVal VvId As String, ByVal strTmCode As String, ByVal dSl As Decimal, ByVal mPrice As Decimal) As Integer
        ' The old quantity must be read before DelKcxx runs. After DelKcxx the earlier rows no
        ' longer have 删除标志 0, and this lookup would return 0.
        Dim l_kcsl As Integer = GetCurKcsl(VvId, strTmCode)
        ' Every existing row for the barcode is marked. The new row inserted below becomes the
        ' latest stock record, and earlier rows stay as history.
        DelKcxx(strTmCode)
        rowKcxx = dsKcxx1.库存信息.NewRow
        ' The new 操作ID comes from the remote connection, so adjusting local stock also needs
        ' DataRemote to be available.
        rowKcxx.操作ID = DataRemote.GetCZID("311")
        rowKcxx.操作员 = VvId
        rowKcxx.操作时间 = Now()
        rowKcxx.门市编号 = VvId
        rowKcxx.原有库存 = l_kcsl
        rowKcxx.变动原因 = iCause
        rowKcxx.变动数量 = dSl
        rowKcxx.商品条码 = strTmCode
        rowKcxx.预设售价 = mPrice
        ' The new quantity is the old stock plus the signed change. For example, 10 plus a
        ' purchase of 5 gives 15. The return value of InsertKcxx is what InsertSpcg tests.
        rowKcxx.库存数量 = l_kcsl + dSl
        Return InsertKcxx(rowKcxx)
    End Function
#End Region
#Region "Class Function External"
#Region "update 本地数据库"
    Public Function BackupDb(ByVal strFilePath As String) As Boolean
        ' The database name is fixed in the statement. Only the file path is supplied by the
        ' caller, with its quotes doubled.
        If DbType = pub.EnumDbType.SqlServer Then
            Dim strSql As String = "backup   database   ydsale   to   disk='" & Replace(strFilePath, "'", "''") & "' "
            Try
                DataMe.ExecuteSQL(strSql)
                Return True
            Catch ex As Exception
                Return False
            End Try

        ElseIf DbType = pub.EnumDbType.Access Then
            Try
                ' Any exception from the copy gives False instead of propagating.
                System.IO.File.Copy("ydsale.mdb", strFilePath)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function
    Public Sub GetSpxxDbToLocal(ByVal ftpIn As pub.clsTFtp, ByVal strAppPath As String)
        Dim rar1 As New PCLASS_C001.pub.clsTRar
        Try
            ' The archive is downloaded and the connection closed before a fixed two-second pause
            ' and the extraction step.
            ftpIn.DownloadFile("ydsale.rar")
            ftpIn.CloseConnection()

            System.Threading.Thread.Sleep(2000)

            ' Replacing Program Files with its short form removes that space. Any other space
            ' found after the first character stops the method with a message, before extraction.
            strAppPath = strAppPath.Replace("Program Files", "Progra~1")
            ' A path such as C:\Progra~1\App passes this test, while C:\My App stops here.
            If strAppPath.IndexOf(" ") > 0 Then
                MsgBox("安装路径不可以有空格,请选择其它路径安装", MsgBoxStyle.Information, "示例商店")
                Exit Sub
            End If
            Dim strRar1 As String = strAppPath & "\"
            Dim strArc As String = strRar1 & "ydsale.rar"
            rar1.UnRARSpaceFile(strArc, strRar1)

            System.Threading.Thread.Sleep(3000)

            ' The delete uses the relative name, while extraction read from strAppPath. Any
            ' exception in the whole sequence is caught and ends the method silently.
            System.IO.File.Delete("ydsale.rar")
        Catch ex As Exception

        Finally
            ftpIn = Nothing
            rar1 = Nothing
        End Try
    End Sub
#End Region
    Public Function UpdateTableSchema()
        ' Five statements, indexes 0 to 4, run in order over the same 商品信息 table.
        Dim strSql(4) As String
        strSql(0) = "alter table 商品信息 alter column 规格型号 varchar(30)"
        strSql(1) = "alter table 商品信息 alter column 是否特价 bit null"
        strSql(2) = "alter table 商品信息 alter column 是否使用 bit null"
        strSql(3) = "alter table 商品信息 alter column 特价期限 bit null"
        strSql(4) = "alter table 商品信息 alter column 单项打折 bit null"
        ' The loop is inside a single Try, so the first statement that fails skips every later
        ' one. No error is reported, and the function has no declared type, so it returns Nothing.
        Try
            Dim i As Integer
            For i = 0 To 4
                DataMe.ExecuteSQL(strSql(i))
            Next
        Catch ex As Exception

        End Try
    End Function
    Public Function GetRemoteFileDate(ByVal ftpIn As pub.clsTFtp, ByVal strFileName As String, ByVal strAppPath As String) As String
        Dim strRemoteTime As String = ftpIn.GetFileModiDate(strFileName)
        Dim strLocalTime As String = IO.File.GetLastWriteTime(strAppPath & "\" & strFileName).ToString("yyyyMMddHHmmss")
        ' Both values are compared as strings. With the fixed-width yyyyMMddHHmmss form, string
        ' order matches time order. If the local file is missing, GetLastWriteTime returns an
        ' early fixed time instead of throwing, so the remote file is downloaded. The function
        ' returns Nothing in every case.
        If strRemoteTime > strLocalTime Then
            ftpIn.DownloadFile(strFileName)
            ftpIn.CloseConnection()
        End If
    End Function
#End Region
End Class
