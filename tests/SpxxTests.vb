Imports PCLASS_B001.pub
Imports libSpxx

''' <summary>
''' clsTSpxx's goods (商品信息, 商品调价) on the remote server stand-in, initialised as the programs' InitDb does
''' in the remote mode (init(SqlServer, DataRemote, DataRemote)) and called as frmSP_SPXX, frmSP_BDJG,
''' frmSetup_spjg and frmSP_SPXZ call it. Each test makes its own goods, in a category of its own.
''' </summary>
Public Class SpxxTests
    Friend Shared Function Spxx() As clsTSpxx
        Dim sql As clsTSql = LibDb.Remote()
        Dim sp As New clsTSpxx
        sp.init(EnumDbType.SqlServer, sql, sql)
        Return sp
    End Function

    ''' <summary>A goods row as frmSP_SPXX.btnSave_Click fills it, with a barcode and name of its own.</summary>
    Friend Shared Function NewGoods(ByVal strCategory As String, ByVal dPrice As Decimal) As dsSpxx.商品信息Row
        Dim row As dsSpxx.商品信息Row = New dsSpxx().商品信息.NewRow
        row.操作ID = LibDb.NewCzid()
        row.所属类别 = strCategory
        row.商品条码 = "8" & LibDb.Digits(12)
        row.商品名称 = LibDb.Unique("测试商品")
        row.商品简码 = PCLASS_C001.pub.clsTChn.GetPyAbbr(row.商品名称)
        row.规格型号 = "500ml"
        row.商品单位 = "瓶"
        row.预设售价 = dPrice
        row.商品颜色 = "白色"
        row.生产厂商 = "测试厂"
        row.操作时间 = Now.ToString
        row.操作员 = 10009D
        Return row
    End Function

    <Fact>
    Public Sub InsertedGoodsAreFoundByBarcode()
        Dim sp As clsTSpxx = Spxx()
        Dim row As dsSpxx.商品信息Row = NewGoods(LibDb.Unique("类别"), 3.5D)
        Assert.Equal(1, sp.InsertSpxx(row))
        Dim t As dsSpxx.商品信息DataTable = sp.GetLocalSpxxFindByBarCode(New dsSpxx, row.商品条码).商品信息
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(row.操作ID, t(0).操作ID)
        Assert.Equal(row.商品名称, t(0).商品名称)
        Assert.Equal(3.5D, t(0).预设售价)
        Assert.Equal("10009", t(0).操作员)
        ' txtSptm_LostFocus: a barcode not yet known finds nothing.
        Assert.Equal(0, sp.GetLocalSpxxFindByBarCode(New dsSpxx, "7" & LibDb.Digits(12)).商品信息.Rows.Count)
    End Sub

    <Fact>
    Public Sub GoodsAreFoundByCategoryAndCounted()
        Dim sp As clsTSpxx = Spxx()
        Dim strCategory As String = LibDb.Unique("类别")
        Dim row1 As dsSpxx.商品信息Row = NewGoods(strCategory, 1D)
        Dim row2 As dsSpxx.商品信息Row = NewGoods(strCategory, 2D)
        Assert.Equal(1, sp.InsertSpxx(row1))
        Assert.Equal(1, sp.InsertSpxx(row2))
        ' frmSP_BDJG.ExecuteFilter(): the category node; the grid's rows are found by 操作ID.
        Dim t As DataTable = sp.GetQrySpxxLocal(New DataSet, "所属类别='" & strCategory & "'").Tables("商品信息")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(row2.商品条码, t.Rows.Find(row2.操作ID)("商品条码"))
        ' frmSP_BDJG.ExecuteFilter(strSearch): 简码 or name contains the text, or the barcode is it.
        Dim strSearch As String = row1.商品名称
        Dim sLast As String = " (商品简码 like '%" & strSearch & "%')  or (商品名称 like '%" & strSearch & "%')  or (商品条码 = '" & strSearch & "') "
        Assert.Equal(1, sp.GetQrySpxxLocal(New DataSet, sLast).Tables("商品信息").Rows.Count)
        ' frmSP_SPXZ.GetLocalSplbSum: goods per category, for 操作IDs made from today on.
        Dim strWhere As String = "操作ID >='311" & Today.ToString("yyMMdd") & "000000'  and 操作ID <'311" & Today.AddDays(1).ToString("yyMMdd") & "000000' "
        Dim tCount As DataTable = sp.GetLocalSpxxSplbCount(New DataSet, strWhere).Tables("商品信息")
        Assert.Equal(2, CInt(tCount.Rows.Find(strCategory)("商品数")))
    End Sub

    <Fact>
    Public Sub APriceChangeIsRecordedAndSetsThePrice()
        Dim sp As clsTSpxx = Spxx()
        Dim goods As dsSpxx.商品信息Row = NewGoods(LibDb.Unique("类别"), 5D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        ' frmSetup_spjg.btnSave_Click, twice: the earlier record is marked deleted.
        For Each dNew As Decimal In {6D, 7.5D}
            Dim dr As dsSptj.商品调价Row = New dsSptj().商品调价.NewRow
            dr.操作ID = LibDb.NewCzid()
            dr.门市编号 = 10009D
            dr.预设售价 = dNew
            dr.原先售价 = sp.GetLocalSpxxFindByBarCode(New dsSpxx, goods.商品条码).商品信息(0).预设售价
            dr.商品条码 = goods.商品条码
            dr.操作时间 = Now().ToString
            sp.DelSptj(dr.商品条码)
            Assert.Equal(1, sp.InsertSptj(dr))
            Assert.Equal(1, sp.UpdateSpxxPrice(dr.商品条码, dr.预设售价))
        Next
        Assert.Equal(7.5D, sp.GetLocalSpxxFindByBarCode(New dsSpxx, goods.商品条码).商品信息(0).预设售价)
        Dim his As dsSptj.商品调价DataTable = sp.GetSptj_His(New dsSptj, goods.商品条码).商品调价
        Assert.Equal(2, his.Rows.Count)
        Dim current As dsSptj.商品调价Row = his.Select("删除标志=0")(0)
        Assert.Equal(6D, current.原先售价)
        Assert.Equal(7.5D, current.预设售价)
        Assert.Equal(1, his.Select("删除标志=1").Length)
    End Sub

    <Fact>
    Public Sub DeletedGoodsAreGone()
        Dim sp As clsTSpxx = Spxx()
        Dim goods As dsSpxx.商品信息Row = NewGoods(LibDb.Unique("类别"), 1D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        ' frmSP_BDJG.btnDel_Click deletes by the grid row's 操作ID.
        Assert.Equal(1, sp.DelSpxx(goods.操作ID))
        Assert.Equal(0, sp.GetLocalSpxxFindByBarCode(New dsSpxx, goods.商品条码).商品信息.Rows.Count)
        Assert.Equal(0, sp.DelSpxx(goods.操作ID))
    End Sub

    <Fact>
    Public Sub AUserWithoutNameOrGroupLogsIn()
        ' clsTUsers: a USERS row with only its ID and password.
        Dim u As New clsTUsers
        u.init(EnumDbType.SqlServer, LibDb.Remote())
        Dim strId As String = LibDb.Unique("U")
        Assert.Equal(1, LibDb.Remote().ExecuteSQL("insert into USERS (USER_ID, USER_PWD) values ('" & strId & "', 'pw1')"))
        Dim stru As New clsTUsers.struUser
        Assert.False(u.CheckPass(stru, strId, "pw2"))
        Assert.True(u.CheckPass(stru, strId, "pw1"))
        Assert.Equal(strId, stru.strID)
        Assert.Equal("", stru.strName)
    End Sub
End Class

''' <summary>
''' clsTSpxx's stock (库存信息), purchases (商品采购) and sales (POS销售单/POS销售商品): on the remote server
''' stand-in, and GetQryKcxx also on a fresh ydsale.mdb.
''' A purchase is filled as frmSetup_spcg fills it, a sale as POS's frmSP_POS (AddXsxx, AddNewRow, the
''' change dialog's discount, SaveXsxx) fills it.
''' </summary>
Public Class SpxxStockTests
    ''' <summary>frmSetup_spcg.btnSave_Click: 商品条码 holds the goods' 操作ID.</summary>
    Private Shared Function Purchase(ByVal sp As clsTSpxx, ByVal goods As dsSpxx.商品信息Row, ByVal iCount As Integer, ByVal dPrice As Decimal) As Integer
        Dim dr As dsSpcg.商品采购Row = New dsSpcg().商品采购.NewRow
        dr.操作ID = LibDb.NewCzid()
        dr.门市编号 = 10009D
        dr.参考进价 = dPrice
        dr.上次进价 = sp.GetSpcg_LastPrice(goods.操作ID)
        dr.商品条码 = goods.操作ID
        dr.数量 = iCount
        dr.操作员 = 10009D
        dr.操作时间 = Now.ToString
        sp.DelSpcg(dr.商品条码)
        Return sp.InsertSpcg(dr)
    End Function

    ''' <summary>A receipt of one line per (goods, quantity, discount), as frmSP_POS builds and saves it.</summary>
    Private Shared Function Sale(ByVal sp As clsTSpxx, ByVal ParamArray lines() As Object) As Integer
        Dim comm As clsTComm = LibDb.Comm
        Dim ds As New dsSpxs
        Dim head As dsSpxs.POS销售单Row = ds.POS销售单.NewPOS销售单Row
        head.操作ID = comm.GetCZID("XSD")
        head.操作员 = 10009D
        head.会员操作ID = ""
        head.操作时间 = Now.ToString
        ds.POS销售单.AddPOS销售单Row(head)
        Dim dSum As Decimal = 0
        For i As Integer = 0 To lines.Length - 1 Step 3
            Dim goods As dsSpxx.商品信息Row = lines(i)
            Dim line As dsSpxs.POS销售商品Row = ds.POS销售商品.NewPOS销售商品Row
            line.操作ID = comm.GetCZID("XSP", ds.POS销售商品.Rows.Count)
            line.商品操作ID = goods.操作ID
            line.商品名称 = goods.商品名称
            line.销售单价 = goods.预设售价
            line.销售数量 = CDec(lines(i + 1))
            line.打折率 = CDec(lines(i + 2))
            line.折后金额 = line.销售单价 * line.打折率
            line.销售总金额 = line.销售单价 * line.打折率 * line.销售数量
            line.销售操作ID = head.操作ID
            line.操作员 = 10009D
            line.操作时间 = Now.ToString
            dSum += line.销售总金额
            ds.POS销售商品.AddPOS销售商品Row(line)
        Next
        head.应付金额 = dSum.ToString
        head.备注 = ""
        head.销售日期 = Now.ToString
        head.实付金额 = dSum
        Return sp.InsertSpxs(ds)
    End Function

    ''' <summary>The current stock row of a goods: the one 库存信息 row with 删除标志 = 0.</summary>
    Private Shared Function Current(ByVal sp As clsTSpxx, ByVal goods As dsSpxx.商品信息Row) As dsKcxx.库存信息Row
        Dim rows() As DataRow = sp.GetKcxxByCode(New dsKcxx, goods.操作ID).库存信息.Select("删除标志=0")
        Assert.Single(rows)
        Return rows(0)
    End Function

    <Fact>
    Public Sub APurchaseRaisesTheStock()
        Dim sp As clsTSpxx = SpxxTests.Spxx()
        Dim goods As dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 4D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        Assert.Equal(1, Purchase(sp, goods, 10, 2.5D))
        Assert.Equal(1, Purchase(sp, goods, 5, 2.8D))
        Assert.Equal(2, sp.GetKcxxByCode(New dsKcxx, goods.操作ID).库存信息.Rows.Count)
        Dim kc As dsKcxx.库存信息Row = Current(sp, goods)
        Assert.Equal(10, kc.原有库存)
        Assert.Equal(5D, kc.变动数量)
        Assert.Equal(15, kc.库存数量)
        Assert.Equal(1, kc.变动原因)
        Assert.Equal(15, sp.GetCurKcsl("10009", goods.操作ID))
        Assert.Equal(2.8D, sp.GetSpcg_LastPrice(goods.操作ID))
    End Sub

    <Fact>
    Public Sub ASaleLowersTheStock()
        Dim sp As clsTSpxx = SpxxTests.Spxx()
        Dim strCategory As String = LibDb.Unique("类别")
        Dim goods1 As dsSpxx.商品信息Row = SpxxTests.NewGoods(strCategory, 4D)
        Dim goods2 As dsSpxx.商品信息Row = SpxxTests.NewGoods(strCategory, 10D)
        Assert.Equal(1, sp.InsertSpxx(goods1))
        Assert.Equal(1, sp.InsertSpxx(goods2))
        Assert.Equal(1, Purchase(sp, goods1, 10, 2.5D))
        Assert.Equal(1, Sale(sp, goods1, 3, 1D, goods2, 1, 1D))
        Dim kc As dsKcxx.库存信息Row = Current(sp, goods1)
        Assert.Equal(7, kc.库存数量)
        Assert.Equal(-3D, kc.变动数量)
        Assert.Equal(2, kc.变动原因)
        ' goods never bought go below zero.
        Assert.Equal(-1, Current(sp, goods2).库存数量)
    End Sub

    <Fact>
    Public Sub SalesQueriesTotalTheLines()
        Dim sp As clsTSpxx = SpxxTests.Spxx()
        Dim goods As dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 4D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        ' 3 at 80% (9.60) and 1 at full price (4.00), on two receipts.
        Assert.Equal(1, Sale(sp, goods, 3, 0.8D))
        Assert.Equal(1, Sale(sp, goods, 1, 1D))
        ' frmCX_SPXS.getSearchSql: today, and the barcode searched for.
        Dim strWhere As String = " and (a.操作时间 between '" & Today.ToString("yyyy-MM-dd") & "' and '" & Today.ToString("yyyy-MM-dd") & " 23:59:59')" &
            " and ((c.商品条码 ='" & goods.商品条码 & "') or (c.商品名称 like '%" & goods.商品条码 & "%'))"
        Dim tSum As DataTable = sp.GetQryPosSpxs(New DataSet, strWhere).Tables("POS销售商品")
        Assert.Equal(1, tSum.Rows.Count)
        Assert.Equal(4D, CDec(tSum.Rows(0)("商品数量")))
        Assert.Equal(13.6D, CDec(tSum.Rows(0)("商品金额")))
        Dim tLines As DataTable = sp.GetQrySpxs(New DataSet, strWhere).Tables("POS销售商品")
        Assert.Equal(2, tLines.Rows.Count)
        Assert.Equal(4D, CDec(tLines.Compute("sum(销售数量)", "")))
        Assert.Equal(13.6D, CDec(tLines.Compute("sum(销售总金额)", "")))
        Assert.Equal(3.2D, CDec(tLines.Select("销售数量=3")(0)("折后金额")))
    End Sub

    <Fact>
    Public Sub TheLastPriceAndTheStockQueryFollowTheLatestPurchase()
        Dim sp As clsTSpxx = SpxxTests.Spxx()
        Dim goods As dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 4D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        ' Two purchases whose older record was not retired (DelSpcg): the newer one's price is the last.
        For Each dPrice As Decimal In {2.5D, 2.8D}
            Dim dr As dsSpcg.商品采购Row = New dsSpcg().商品采购.NewRow
            dr.操作ID = LibDb.NewCzid()
            dr.门市编号 = 10009D
            dr.参考进价 = dPrice
            dr.上次进价 = 0D
            dr.商品条码 = goods.操作ID
            dr.数量 = 5
            dr.操作员 = 10009D
            dr.操作时间 = Now.ToString
            Assert.Equal(1, sp.InsertSpcg(dr))
        Next
        Assert.Equal(2.8D, sp.GetSpcg_LastPrice(goods.操作ID))
        ' frmCX_KCXX on the server: the current stock.
        Dim t As DataTable = sp.GetQryKcxx(New DataSet, " and (a.删除标志=0) and (b.操作ID='" & goods.操作ID & "')").Tables("库存信息")
        Assert.Equal(10, CInt(t.Rows(0)("库存数量")))
    End Sub

    ''' <summary>A connection whose queries fail (clsTSql.GetDataSet gives Nothing then) while its writes go through.</summary>
    Public Class ReadsFail
        Public Db As clsTSql = LibDb.Remote()
        Public Function GetDataSet(ByVal strSql As String, ByVal strTable As String) As DataSet
            Return Nothing
        End Function
        Public Function ExecuteSQL(ByVal strSql As String) As Integer
            Return Db.ExecuteSQL(strSql)
        End Function
        Public Function InsertData(ByVal row As Object) As Integer
            Return Db.InsertData(row)
        End Function
    End Class

    <Fact>
    Public Sub AStockChangeWhoseStockCannotBeReadKeepsTheStock()
        Dim sp As clsTSpxx = SpxxTests.Spxx()
        Dim goods As dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 4D)
        Assert.Equal(1, sp.InsertSpxx(goods))
        Assert.Equal(1, Purchase(sp, goods, 10, 2.5D))
        Dim spFail As New clsTSpxx
        spFail.init(EnumDbType.SqlServer, New ReadsFail, LibDb.Remote())
        Try
            spFail.AddKcsl(2, "10009", goods.操作ID, -3D, 4D)
        Catch ex As Exception
        End Try
        Assert.Equal(10, sp.GetCurKcsl("10009", goods.操作ID))
    End Sub

    <Fact>
    Public Sub StockQueryReadsTheMdbInTheAccessMode()
        Using f As New TempMdb()
            ' InitDb's Access branch: the mdb for the data, the remote clsTSql only for its GetCZID.
            Dim sp As New clsTSpxx
            sp.init(EnumDbType.Access, f.Mdb(), New clsTSql)
            Dim goods As dsSpxx.商品信息Row = SpxxTests.NewGoods("食品饮料", 4D)
            Assert.Equal(1, sp.InsertSpxx(goods))
            Assert.Equal(1, Purchase(sp, goods, 10, 2.5D))
            Assert.Equal(1, Sale(sp, goods, 4, 1D))
            ' frmCX_KCXX.getSearchSql: today in #…#, the barcode; then only the current stock.
            Dim strWhere As String = " and (a.操作时间 between #" & Today.ToString("yyyy-MM-dd") & "# and #" & Today.ToString("yyyy-MM-dd") & " 23:59:59#)" &
                " and ((b.商品条码 ='" & goods.商品条码 & "') or (b.商品名称 like '%" & goods.商品条码 & "%'))"
            Dim t As DataTable = sp.GetQryKcxx(New DataSet, strWhere).Tables("库存信息")
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal(6D, CDec(t.Compute("sum(变动数量)", "")))
            t = sp.GetQryKcxx(New DataSet, strWhere & " and (a.删除标志=0)").Tables("库存信息")
            Assert.Equal(1, t.Rows.Count)
            Assert.Equal(6, CInt(t.Rows(0)("库存数量")))
            Assert.Equal("食品饮料", t.Rows(0)("所属类别"))
        End Using
    End Sub
End Class
