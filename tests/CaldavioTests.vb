Imports System.Data
Imports System.Windows.Forms
Imports CALDAVIO
Imports PCLASS_C001.pub

''' <summary>
''' CALDAVIO's jobs through its own windows, opened from frmMain's menus as a user does (CaldavioHost), on the
''' stand-ins the test run starts: log in; codes in frmCSB; goods in frmSP_SPXX; browse, search, delete and price in
''' frmSP_BDJG/frmSetup_spjg; a purchase in frmSP_JHXX/frmSetup_spcg seen in frmCX_JHXX. Each test makes its own
''' codes and goods (unique names and barcodes), since the databases live for the whole run.
''' </summary>
<Collection("UI")>
Public Class CaldavioTests

#Region "Helpers"
    ''' <summary>Rows of a query on the connection InitDb chose (modPub.DataMe).</summary>
    Private Shared Function Rows(ByVal strSql As String) As DataRowCollection
        Dim ds As DataSet = CType(CaldavioHost.Db.GetDataSet(strSql, "t"), DataSet)
        Assert.NotNull(ds)
        Return ds.Tables(0).Rows
    End Function

    Private Shared Function LogCount(ByVal strText As String) As Integer
        Return CInt(Rows("select count(1) from 操作信息表 where 操作人员='10009' and 操作内容='" & strText & "'")(0)(0))
    End Function

    ''' <summary>The texts of a ListView's rows, cells joined by "|".</summary>
    Private Shared Function ListRows(ByVal lv As ListView) As List(Of String)
        Dim list As New List(Of String)
        For Each it As ListViewItem In lv.Items
            Dim cells As New List(Of String)
            For Each s As ListViewItem.ListViewSubItem In it.SubItems
                cells.Add(s.Text)
            Next
            list.Add(String.Join("|", cells))
        Next
        Return list
    End Function

    ''' <summary>Selects the ListView row whose first cell is strText, as a click on it does.</summary>
    Private Shared Sub SelectListRow(ByVal lv As ListView, ByVal strText As String)
        For Each it As ListViewItem In lv.Items
            it.Selected = (it.Text = strText)
        Next
        Assert.Equal(1, lv.SelectedItems.Count)
    End Sub

    ''' <summary>A goods item put straight into 商品信息 (through modPub.sSpxx, on the mode's database); gives its 操作ID.</summary>
    Private Shared Function NewGoods(ByVal strSplb As String, ByVal strName As String, ByVal strBarcode As String, ByVal dPrice As Decimal) As String
        Dim ds As New libSpxx.dsSpxx
        Dim row As libSpxx.dsSpxx.商品信息Row = ds.商品信息.New商品信息Row()
        row.操作ID = LibDb.NewCzid()
        row.所属类别 = strSplb
        row.商品条码 = strBarcode
        row.商品名称 = strName
        row.商品简码 = clsTChn.GetPyAbbr(strName)
        row.规格型号 = ""
        row.商品单位 = "个"
        row.商品颜色 = ""
        row.生产厂商 = ""
        row.预设售价 = dPrice
        row.操作时间 = Now.ToString
        row.操作员 = "10009"
        Assert.Equal(1, CaldavioHost.PubValue(Of libSpxx.clsTSpxx)("sSpxx").InsertSpxx(row))
        Return row.操作ID
    End Function

    ''' <summary>The grid row (DataRowView) whose column has the value, or Nothing.</summary>
    Private Shared Function GridRow(ByVal dg As DataGrid, ByVal strColumn As String, ByVal value As Object) As DataRowView
        For Each r As DataRowView In CaldavioHost.GridRows(dg)
            If Object.Equals(r(strColumn), value) Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the row header of the grid row with this index (mouse down and up), as a user does.</summary>
    Private Shared Sub SelectGridRow(ByVal dg As DataGrid, ByVal i As Integer)
        Dim r As Drawing.Rectangle = dg.GetCellBounds(i, 0)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X - dg.RowHeaderWidth \ 2, r.Y + r.Height \ 2, 0)
        For Each strEvent As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dg, {e})
        Next
    End Sub

    ''' <summary>The category node under the tree's root with this text.</summary>
    Private Shared Function CategoryNode(ByVal tv As TreeView, ByVal strText As String) As TreeNode
        For Each n As TreeNode In tv.Nodes(0).Nodes
            If n.Text = strText Then Return n
        Next
        Throw New InvalidOperationException("no category node " & strText)
    End Function

    Private Shared Function IndexOf(ByVal dg As DataGrid, ByVal strColumn As String, ByVal value As Object) As Integer
        Dim list As List(Of DataRowView) = CaldavioHost.GridRows(dg)
        For i As Integer = 0 To list.Count - 1
            If Object.Equals(list(i)(strColumn), value) Then Return i
        Next
        Return -1
    End Function
#End Region

    ''' <summary>Login reaches frmMain with its status bar filled; a menu action writes its log row.</summary>
    <Fact>
    Public Sub LoginReachesMainWithStatusBarAndLogsTheMenuAction()
        Dim nBefore As Integer = -1
        Dim nAfter As Integer = -1
        CaldavioHost.Run(CaldavioHost.Remote,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Assert.Equal("CALDAVIO 商品管理", m.Text)
                    Assert.Equal("VV号:10009", CaldavioHost.Part(Of StatusBarPanel)(m, "sbpUser").Text)
                    Assert.Equal("远程服务器", CaldavioHost.Part(Of StatusBarPanel)(m, "sbpServer").Text)
                    Assert.StartsWith("登陆:", CaldavioHost.Part(Of StatusBarPanel)(m, "sbpTime").Text)
                    Assert.True(CaldavioHost.PubValue(Of libSpxx.dsCsb)("DsGolCsb").参数表.Count > 0, "GetCsb loaded no codes")
                    nBefore = LogCount("打开参数管理模块")
                    Dim f As frmCSB = CaldavioHost.Open(Of frmCSB)(m, "系统管理", "代码管理")
                    Assert.Equal("参数管理", f.Text)
                    nAfter = LogCount("打开参数管理模块")
                End Sub),
            CaldavioHost.CloseMain())
        Assert.Equal(nBefore + 1, nAfter)
    End Sub

    ''' <summary>
    ''' frmCSB (系统管理 › 代码管理) on the remote server: under 计量单位, add a code in frmCSB_ADD (an empty name refused
    ''' first), edit its name in frmCSB_MODI (an empty name refused), then delete it.
    ''' </summary>
    <Fact>
    Public Sub CodeAddedEditedAndDeletedInFrmCSB()
        Dim strCode As String = "T" & LibDb.Digits(6)
        Dim strName As String = LibDb.Unique("箱")
        Dim strNewName As String = LibDb.Unique("大箱")
        Dim afterAdd, afterEdit, afterDelete As List(Of String)
        Dim ui As UiDriver.Result = CaldavioHost.Run(CaldavioHost.Remote,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim f As frmCSB = CaldavioHost.Open(Of frmCSB)(m, "系统管理", "代码管理")
                    Dim tv As TreeView = UiDriver.Find(Of TreeView)(f, "tvType")
                    tv.ExpandAll()
                    tv.SelectedNode = tv.Nodes(0).Nodes(1)       ' 计量单位
                    Assert.Contains("02|瓶|", ListRows(UiDriver.Find(Of ListView)(f, "lvPara")))
                    UiDriver.Click(f, "btnAdd")
                End Sub),
            UiDriver.Window(Of frmCSB_ADD)(
                Sub(d)
                    Assert.Equal("计量单位", UiDriver.Find(Of Label)(d, "lblTypeName").Text)
                    Assert.Equal("02", UiDriver.Find(Of Label)(d, "lblTypeCode").Text)
                    UiDriver.TypeText(d, "txtParaCode", strCode)
                    UiDriver.TypeText(d, "txtParaName", "  ")
                    UiDriver.Click(d, "btnAdd")
                End Sub),
            UiDriver.Message("参数名称"),
            UiDriver.Window(Of frmCSB_ADD)(
                Sub(d)
                    UiDriver.TypeText(d, "txtParaName", strName)
                    UiDriver.TypeText(d, "txtMemo", "测试")
                    UiDriver.Click(d, "btnAdd")
                End Sub),
            UiDriver.Message("保存成功"),
            UiDriver.Window(Of frmCSB_ADD)(Sub(d) UiDriver.Click(d, "btnClose")),
            CaldavioHost.Child(Of frmCSB)(
                Sub(f)
                    Dim lv As ListView = UiDriver.Find(Of ListView)(f, "lvPara")
                    afterAdd = ListRows(lv)
                    SelectListRow(lv, strCode)
                    UiDriver.Click(f, "btnEdit")
                End Sub),
            UiDriver.Window(Of frmCSB_MODI)(
                Sub(d)
                    Assert.Equal(strCode, UiDriver.Find(Of TextBox)(d, "txtParaCode").Text)
                    Assert.Equal(strName, UiDriver.Find(Of TextBox)(d, "txtParaName").Text)
                    UiDriver.TypeText(d, "txtParaName", "")
                    UiDriver.Click(d, "btnModi")
                End Sub),
            UiDriver.Message("参数名不能为空"),
            UiDriver.Window(Of frmCSB_MODI)(
                Sub(d)
                    UiDriver.TypeText(d, "txtParaName", strNewName)
                    UiDriver.Click(d, "btnModi")
                End Sub),
            UiDriver.Message("保存成功"),
            CaldavioHost.Child(Of frmCSB)(
                Sub(f)
                    Dim lv As ListView = UiDriver.Find(Of ListView)(f, "lvPara")
                    afterEdit = ListRows(lv)
                    SelectListRow(lv, strCode)
                    UiDriver.Click(f, "btnDel")
                End Sub),
            UiDriver.Message("确定要删除代码:" & strNewName, DialogResult.OK),
            UiDriver.Message("参数删除成功"),
            CaldavioHost.Child(Of frmCSB)(
                Sub(f)
                    afterDelete = ListRows(UiDriver.Find(Of ListView)(f, "lvPara"))
                    Assert.Equal(0, Rows("select * from 参数表 where CS_ParaCode='" & strCode & "'").Count)
                    CaldavioHost.MainOf(f).Close()
                End Sub))
        Assert.Equal("未保存,请检查以下项:" & vbCrLf & "参数名称", ui.Messages(0).TrimEnd())
        Assert.Contains(strCode & "|" & strName & "|测试", afterAdd)
        Assert.Contains(strCode & "|" & strNewName & "|测试", afterEdit)
        Assert.DoesNotContain(afterEdit, Function(s) s.StartsWith(strCode & "|" & strName & "|"))
        Assert.DoesNotContain(afterDelete, Function(s) s.StartsWith(strCode & "|"))
    End Sub

    ''' <summary>
    ''' frmSP_SPXX (中级流程 › 录入商品信息) on the local server: each of the three required fields refused when empty,
    ''' the short code made from the name when the name box is left, a barcode already stored refused when the
    ''' barcode box is left, then the item saved and listed.
    ''' </summary>
    <Fact>
    Public Sub GoodsItemEnteredInFrmSP_SPXX()
        Dim strName As String = "豆沙粽子" & LibDb.Digits(6)
        Dim strBarcode As String = "69" & LibDb.Digits(11)
        Dim strAbbr As String = Nothing
        Dim listed As List(Of String) = Nothing
        Dim ui As UiDriver.Result = CaldavioHost.Run(CaldavioHost.Local,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim f As frmSP_SPXX = CaldavioHost.Open(Of frmSP_SPXX)(m, "中级流程", "录入商品信息")
                    Assert.Equal(FormWindowState.Maximized, f.WindowState)
                    NewGoods("食品饮料", LibDb.Unique("旧货"), strBarcode.Substring(0, 12), 1D)
                End Sub),
            CaldavioHost.Child(Of frmSP_SPXX)(
                Sub(f)
                    ' each of 商品名称, 商品条码, 所属类别 left empty in turn
                    UiDriver.TypeText(f, "txtSpmc", "")
                    UiDriver.TypeText(f, "txtSptm", "X" & LibDb.Digits(8))
                    UiDriver.Pick(f, "cbxSplb", "食品饮料")
                    UiDriver.Click(f, "btnSave")
                End Sub),
            UiDriver.Message("商品类型,商品名称,商品条码不能为空"),
            CaldavioHost.Child(Of frmSP_SPXX)(
                Sub(f)
                    UiDriver.TypeText(f, "txtSpmc", "某商品")
                    UiDriver.Find(Of TextBox)(f, "txtSptm").Text = ""
                    UiDriver.Click(f, "btnSave")
                End Sub),
            UiDriver.Message("商品类型,商品名称,商品条码不能为空"),
            CaldavioHost.Child(Of frmSP_SPXX)(
                Sub(f)
                    UiDriver.Find(Of TextBox)(f, "txtSptm").Text = "X" & LibDb.Digits(8)
                    UiDriver.Find(Of ComboBox)(f, "cbxSplb").Text = ""
                    UiDriver.Click(f, "btnSave")
                End Sub),
            UiDriver.Message("商品类型,商品名称,商品条码不能为空"),
            CaldavioHost.Child(Of frmSP_SPXX)(
                Sub(f)
                    ' the name, then the barcode of the item stored above: refused on leaving the box
                    UiDriver.TypeText(f, "txtSpmc", strName)
                    UiDriver.TypeText(f, "txtSptm", strBarcode.Substring(0, 12))
                    strAbbr = UiDriver.Find(Of TextBox)(f, "txtSpjm").Text
                    ' leaving the barcode box: the handler puts the focus back into it
                    UiDriver.Find(Of TextBox)(f, "txtSpgg").Focus()
                End Sub),
            UiDriver.Message("该商品已存在"),
            CaldavioHost.Child(Of frmSP_SPXX)(
                Sub(f)
                    Assert.True(UiDriver.Find(Of TextBox)(f, "txtSptm").Focused, "the barcode box did not get the focus back")
                    UiDriver.TypeText(f, "txtSptm", strBarcode)
                    UiDriver.TypeText(f, "txtSpgg", "500g")
                    UiDriver.Pick(f, "cbxSplb", "食品饮料")
                    UiDriver.Pick(f, "cbxSpdw", "盒")
                    UiDriver.TypeText(f, "txtCksj", "12.50")
                    UiDriver.Click(f, "btnSave")
                    listed = ListRows(UiDriver.Find(Of ListView)(f, "ListView1"))
                    ' saved: the form is ready for the next item, still open
                    Assert.Equal("", UiDriver.Find(Of TextBox)(f, "txtSpmc").Text)
                    Assert.Equal("", UiDriver.Find(Of TextBox)(f, "txtSptm").Text)
                    Assert.True(f.Visible)
                    CaldavioHost.MainOf(f).Close()
                End Sub))
        Assert.Equal(3, ui.Messages.FindAll(Function(s) s = "商品类型,商品名称,商品条码不能为空").Count)
        Assert.Equal(clsTChn.GetPyAbbr(strName), strAbbr)
        Assert.StartsWith("DSZZ", strAbbr)
        ' the saved item is listed, beside the designer's sample row "aaa|bbb"
        Assert.Contains(strBarcode & "|" & strName & "|" & strAbbr, listed)
        Assert.Equal(2, listed.Count)
        ' in the local database
        Dim r As DataRowCollection = Rows("select * from 商品信息 where 商品条码='" & strBarcode & "'")
        Assert.Equal(1, r.Count)
        Assert.Equal(strName, r(0)("商品名称"))
        Assert.Equal(strAbbr, r(0)("商品简码"))
        Assert.Equal("食品饮料", r(0)("所属类别"))
        Assert.Equal("盒", r(0)("商品单位"))
        Assert.Equal("500g", r(0)("规格型号"))
        Assert.Equal(12.5D, CDec(r(0)("预设售价")))
        Assert.Equal("10009", CStr(r(0)("操作员")))
        Assert.StartsWith("311", CStr(r(0)("操作ID")))
    End Sub

    ''' <summary>
    ''' frmSP_BDJG (初级流程 › 商品信息) on the local server, as a user goes: a search finds an item by name; 定价 opens
    ''' frmSetup_spjg, which refuses an unchanged price and one that is not a number and saves a new one (a price
    ''' change row, the goods' price); back in the list, a category node lists its goods and 所有类别 all of them;
    ''' then the item is deleted, asked first.
    ''' </summary>
    <Fact>
    Public Sub GoodsSearchedPricedBrowsedAndDeletedInFrmSP_BDJG()
        Dim strName As String = LibDb.Unique("订书机")
        Dim strBarcode As String = "69" & LibDb.Digits(11)
        Dim strOther As String = LibDb.Unique("回形针")
        Dim strCzid As String = Nothing
        CaldavioHost.Run(CaldavioHost.Local,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    strCzid = NewGoods("文具办公", strName, strBarcode, 8.8D)
                    NewGoods("日用百货", strOther, "69" & LibDb.Digits(11), 1D)
                    Dim f As frmSP_BDJG = CaldavioHost.Open(Of frmSP_BDJG)(m, "初级流程", "商品信息")
                    Dim dg As DataGrid = UiDriver.Find(Of DataGrid)(f, "dgSpxx")
                    ' search by name
                    UiDriver.TypeText(f, "txtSearch", strName)
                    UiDriver.Click(f, "btnFind")
                    Dim shown As List(Of DataRowView) = CaldavioHost.GridRows(dg)
                    Assert.Equal(1, shown.Count)
                    Assert.Equal(strBarcode, shown(0)("商品条码"))
                    Assert.Equal(clsTChn.GetPyAbbr(strName), shown(0)("商品简码"))
                    ' set its price
                    SelectGridRow(dg, 0)
                    UiDriver.Click(f, "btnEdit")
                End Sub),
            UiDriver.Window(Of frmSetup_spjg)(
                Sub(d)
                    Assert.Equal(strCzid, UiDriver.Find(Of Label)(d, "lblCzid").Text)
                    Assert.Equal(strBarcode, UiDriver.Find(Of TextBox)(d, "txtSptm").Text)
                    Assert.Equal(strName, UiDriver.Find(Of TextBox)(d, "txtSpmc").Text)
                    Assert.Equal(8.8D, CDec(UiDriver.Find(Of TextBox)(d, "txtYxsj").Text))
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("预设价与原先价相同"),
            UiDriver.Window(Of frmSetup_spjg)(
                Sub(d)
                    UiDriver.TypeText(d, "txtYssj", "九块九")
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("预设售价须是数字"),
            UiDriver.Window(Of frmSetup_spjg)(
                Sub(d)
                    UiDriver.TypeText(d, "txtYssj", "9.90")
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("保存成功"),
            UiDriver.Window(Of frmSetup_spjg)(
                Sub(d)
                    ' reloaded: both boxes hold the new price, the history lists the change
                    Assert.Equal(9.9D, CDec(UiDriver.Find(Of TextBox)(d, "txtYxsj").Text))
                    Assert.Equal(9.9D, CDec(UiDriver.Find(Of TextBox)(d, "txtYssj").Text))
                    ' (in the grid's own columns 操作时间, 原先售价, 预设售价)
                    Dim his As DataGrid = UiDriver.Find(Of DataGrid)(d, "DataGrid1")
                    Assert.Equal(1, CaldavioHost.GridRows(his).Count)
                    Assert.Equal(8.8D, CDec(his(0, 1)))
                    Assert.Equal(9.9D, CDec(his(0, 2)))
                    UiDriver.Click(d, "btnExit")
                End Sub),
            CaldavioHost.Child(Of frmSP_BDJG)(
                Sub(f)
                    ' the search is run again: the item with its new price
                    Dim dg As DataGrid = UiDriver.Find(Of DataGrid)(f, "dgSpxx")
                    Dim r As DataRowView = GridRow(dg, "操作ID", strCzid)
                    Assert.NotNull(r)
                    Assert.Equal(9.9D, CDec(r("预设售价")))
                    ' by category
                    Dim tv As TreeView = UiDriver.Find(Of TreeView)(f, "TreeView1")
                    tv.SelectedNode = CategoryNode(tv, "文具办公")
                    Assert.Equal("商品类别:文具办公", UiDriver.Find(Of GroupBox)(f, "gbxSplb").Text)
                    Assert.NotNull(GridRow(dg, "操作ID", strCzid))
                    Assert.Null(GridRow(dg, "商品名称", strOther))
                    Assert.All(CaldavioHost.GridRows(dg), Sub(x) Assert.Equal("文具办公", x("所属类别")))
                    ' all categories
                    tv.SelectedNode = tv.Nodes(0)
                    Assert.NotNull(GridRow(dg, "商品名称", strOther))
                    Assert.NotNull(GridRow(dg, "操作ID", strCzid))
                    ' delete the item: its row clicked in its category's list, filled again; the last row of all
                    ' categories, picked first, leaves no stale pick for that click
                    SelectGridRow(dg, CaldavioHost.GridRows(dg).Count - 1)
                    tv.SelectedNode = CategoryNode(tv, "文具办公")
                    SelectGridRow(dg, IndexOf(dg, "操作ID", strCzid))
                    UiDriver.Click(f, "btnDel")
                End Sub),
            UiDriver.Message("是否每条商品删除前都进行提示?", DialogResult.Yes),
            UiDriver.Message("条码:" & strBarcode & ";品名:" & strName, DialogResult.Yes),
            UiDriver.Message("是否添加新商品?", DialogResult.No),
            CaldavioHost.Child(Of frmSP_BDJG)(
                Sub(f)
                    ' the list is run again: the search (still in its box) finds nothing now, and offers to add it
                    Assert.Equal(0, CaldavioHost.GridRows(UiDriver.Find(Of DataGrid)(f, "dgSpxx")).Count)
                    Assert.Equal(0, Rows("select * from 商品信息 where 操作ID='" & strCzid & "'").Count)
                    Dim tj As DataRowCollection = Rows("select * from 商品调价 where 商品条码='" & strBarcode & "'")
                    Assert.Equal(1, tj.Count)
                    Assert.Equal(9.9D, CDec(tj(0)("预设售价")))
                    Assert.Equal(8.8D, CDec(tj(0)("原先售价")))
                    Assert.Equal("10009", CStr(tj(0)("门市编号")))
                    CaldavioHost.MainOf(f).Close()
                End Sub))
    End Sub

    ''' <summary>
    ''' A purchase recorded from frmSP_JHXX (中级流程 › 商品进货信息) through frmSetup_spcg, then found in frmCX_JHXX
    ''' (中级流程 › 商品查询统计 › 进货信息查询统计) with its 合计 row: on the local server, and in the Access mode, where
    ''' frmCX_JHXX writes its dates for Jet (#…#).
    ''' </summary>
    <Theory>
    <InlineData(CaldavioHost.Local)>
    <InlineData(CaldavioHost.Access)>
    Public Sub PurchaseRecordedInFrmSP_JHXXAndSeenInFrmCX_JHXX(ByVal strSrvType As String)
        Dim strName As String = LibDb.Unique("胶水")
        Dim strBarcode As String = "69" & LibDb.Digits(11)
        Dim strCzid As String = Nothing
        Dim shown As List(Of DataRowView) = Nothing
        CaldavioHost.Run(strSrvType,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    strCzid = NewGoods("文具办公", strName, strBarcode, 3D)
                    Dim f As frmSP_JHXX = CaldavioHost.Open(Of frmSP_JHXX)(m, "中级流程", "商品进货信息")
                    ' the last row of all categories picked, then its category, then its row
                    Dim dg As DataGrid = UiDriver.Find(Of DataGrid)(f, "dgSpxx")
                    SelectGridRow(dg, CaldavioHost.GridRows(dg).Count - 1)
                    Dim tv As TreeView = UiDriver.Find(Of TreeView)(f, "TreeView1")
                    tv.SelectedNode = CategoryNode(tv, "文具办公")
                    SelectGridRow(dg, IndexOf(dg, "操作ID", strCzid))
                    UiDriver.Click(f, "btnJh")
                End Sub),
            UiDriver.Window(Of frmSetup_spcg)(
                Sub(d)
                    Assert.Equal(strCzid, UiDriver.Find(Of Label)(d, "lblCzid").Text)
                    Assert.Equal(strBarcode, UiDriver.Find(Of TextBox)(d, "txtSptm").Text)
                    Assert.Equal(strName, UiDriver.Find(Of TextBox)(d, "txtSpmc").Text)
                    Assert.Equal(0D, CDec(UiDriver.Find(Of TextBox)(d, "txtScjj").Text))
                    UiDriver.TypeText(d, "txtCkjj", "2.40")
                    UiDriver.TypeText(d, "txtSl", "12")
                    UiDriver.Click(d, "btnSave")
                End Sub),
            CaldavioHost.Child(Of frmSP_JHXX)(
                Sub(f)
                    ' the new purchase heads the purchase list
                    Dim list As List(Of DataRowView) = CaldavioHost.GridRows(UiDriver.Find(Of DataGrid)(f, "dgSpcg"))
                    Assert.Equal(strName, list(0)("商品名称"))
                    Assert.Equal(12, CInt(list(0)("数量")))
                    Dim q As frmCX_JHXX = CaldavioHost.Open(Of frmCX_JHXX)(CaldavioHost.MainOf(f), "中级流程", "商品查询统计", "进货信息查询统计")
                    UiDriver.TypeText(q, "txtSearch", strName)
                    UiDriver.Click(q, "btnSubmit")
                    shown = CaldavioHost.GridRows(UiDriver.Find(Of DataGrid)(q, "DataGrid1"))
                    CaldavioHost.MainOf(f).Close()
                End Sub))
        Assert.Equal(2, shown.Count)
        Assert.Equal(strBarcode, shown(0)("商品条码"))
        Assert.Equal(strName, shown(0)("商品名称"))
        Assert.Equal(12, CInt(shown(0)("数量")))
        Assert.Equal(2.4D, CDec(shown(0)("参考进价")))
        Assert.Equal("合计：", shown(1)("操作ID"))
        Assert.Equal("1", CStr(shown(1)("商品条码")))
        Assert.Equal(12, CInt(shown(1)("数量")))
        Assert.Equal(2.4D, CDec(shown(1)("参考进价")))
    End Sub

    ''' <summary>
    ''' frmSP_SPXX editing a stored item on the local server, as frmSP_BDJG's 修改 opens it (growSpxx, the grid's row):
    ''' its price mistyped as 3..5 is refused and the item stays stored as it was; 3.5 then saves it under its 操作ID.
    ''' </summary>
    <Fact>
    Public Sub GoodsEditedWithAMistypedPriceStaysStored()
        Dim strName As String = LibDb.Unique("橡皮")
        Dim strCzid As String = Nothing
        CaldavioHost.Run(CaldavioHost.Local,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    strCzid = NewGoods("文具办公", strName, "69" & LibDb.Digits(11), 1D)
                    Dim f As New frmSP_SPXX
                    f.growSpxx = CaldavioHost.PubValue(Of libSpxx.clsTSpxx)("sSpxx").GetQrySpxxLocal(New DataSet, "操作ID='" & strCzid & "'").Tables(0).Rows(0)
                    Assert.Equal(DialogResult.OK, f.ShowDialog())
                    Dim r As DataRowCollection = Rows("select 商品名称, 预设售价 from 商品信息 where 操作ID='" & strCzid & "'")
                    Assert.Equal(strName, r(0)(0))
                    Assert.Equal(3.5D, CDec(r(0)(1)))
                    m.Close()
                End Sub),
            UiDriver.Window(Of frmSP_SPXX)(
                Sub(d)
                    UiDriver.TypeText(d, "txtCksj", "3..5")
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("数字格式有误，请检查"),
            UiDriver.Window(Of frmSP_SPXX)(
                Sub(d)
                    Assert.Equal(1D, CDec(Rows("select 预设售价 from 商品信息 where 操作ID='" & strCzid & "'")(0)(0)))
                    UiDriver.TypeText(d, "txtCksj", "3.5")
                    UiDriver.Click(d, "btnSave")
                End Sub))
    End Sub

    ''' <summary>
    ''' frmSetup_spcg on the local server for an item stored without a barcode (no last price, 参考进价 left empty):
    ''' saving with 参考进价 empty, then with 数量 empty, is refused with a message, and nothing is stored.
    ''' </summary>
    <Fact>
    Public Sub PurchaseWithAnEmptyPriceOrQuantityIsRefused()
        Dim strCzid As String = Nothing
        CaldavioHost.Run(CaldavioHost.Local,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    strCzid = NewGoods("文具办公", LibDb.Unique("图钉"), "69" & LibDb.Digits(11), 1D)
                    CaldavioHost.Db.ExecuteSQL("update 商品信息 set 商品条码=null where 操作ID='" & strCzid & "'")
                    Dim f As frmSP_JHXX = CaldavioHost.Open(Of frmSP_JHXX)(m, "中级流程", "商品进货信息")
                    Dim tv As TreeView = UiDriver.Find(Of TreeView)(f, "TreeView1")
                    tv.SelectedNode = CategoryNode(tv, "文具办公")
                    Dim dg As DataGrid = UiDriver.Find(Of DataGrid)(f, "dgSpxx")
                    SelectGridRow(dg, IndexOf(dg, "操作ID", strCzid))
                    UiDriver.Click(f, "btnJh")
                End Sub),
            UiDriver.Window(Of frmSetup_spcg)(
                Sub(d)
                    Assert.Equal("", UiDriver.Find(Of TextBox)(d, "txtCkjj").Text)
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("数字格式有误，请检查"),
            UiDriver.Window(Of frmSetup_spcg)(
                Sub(d)
                    UiDriver.TypeText(d, "txtCkjj", "2.40")
                    UiDriver.TypeText(d, "txtSl", "")
                    UiDriver.Click(d, "btnSave")
                End Sub),
            UiDriver.Message("数字格式有误，请检查"),
            UiDriver.Window(Of frmSetup_spcg)(Sub(d) UiDriver.Click(d, "btnExit")),
            CaldavioHost.Child(Of frmSP_JHXX)(
                Sub(f)
                    Assert.Equal(0, Rows("select * from 商品采购 where 商品条码='" & strCzid & "'").Count)
                    CaldavioHost.MainOf(f).Close()
                End Sub))
    End Sub
End Class
