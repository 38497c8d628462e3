Imports libSpxx
Imports CALDAVIO.pub.modPub
''' <summary>
''' 商品进货信息:左边按商品类别浏览商品,上方按条码|名称|简码查找商品;
''' 选中商品后按"进货"(或双点表格第一列左边)打开 frmSetup_spcg 登记采购。
''' 下方进货列表绑定 dsQrySpcg1,打开时由 sSpxx.GetQrySpcg 装入全部采购记录;
''' frmSetup_spcg 保存成功后把新记录加进同一个 dsQrySpcg1,列表随即显示,不必重查。
''' </summary>
Public Class frmSP_JHXX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 商品列表,类型化数据集,连同表格一起传给 frmSetup_spcg.Init。
    ''' </summary>
    Private dsSpxx1 As New libSpxx.dsSpxx
    ''' <summary>
    ''' 进货列表。查询结果的 商品条码 是条码,frmSetup_spcg 加的行 商品条码 是商品的操作ID、条码在 商品编码,
    ''' 所以装入后把条码也填进 商品编码,列表的"商品条码"列显示 商品编码。
    ''' </summary>
    Private dsQrySpcg1 As New libSpxx.dsQrySpcg
    ''' <summary>
    ''' 最后选中的类别节点文字。
    ''' </summary>
    Private strNode As String

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Private Sub frmSP_JHXX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The category tree is built from the rows in the global DsGolCsb, which GetCsb filled at
        ' login.
        sTree.SetCsbTreeView(DsGolCsb, TreeView1, "商品类别")
        TreeView1.ExpandAll()
        ToolTip1.SetToolTip(dgSpxx, "请双点表格的第一列左边进行进货登记")

        '进货列表按操作时间倒序,新登记的排在最前
        GetSpcgList()
        ' GetSpcgList may assign a different dataset to dsQrySpcg1, so the sort and the binding
        ' are set only after it runs; the grid binds to the dataset, so the view manager's sort
        ' applies.
        dsQrySpcg1.DefaultViewManager.DataViewSettings(dsQrySpcg1.商品采购).Sort = "操作时间 DESC"
        dgSpcg.DataSource = dsQrySpcg1
        dgSpcg.DataMember = "商品采购"

        '选中"所有类别",列出商品
        TreeView1.SelectedNode = TreeView1.Nodes(0)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 装入全部采购记录。
    ''' </summary>
    Private Sub GetSpcgList()
        Try
            ' An empty condition loads every purchase record.
            dsQrySpcg1 = sSpxx.GetQrySpcg(dsQrySpcg1, "")
            Dim dr As libSpxx.dsQrySpcg.商品采购Row
            For Each dr In dsQrySpcg1.商品采购
                ' Only rows with a null 商品编码 and a non-null 商品条码 are filled, so a row that already
                ' has a code keeps it.
                If dr.Is商品编码Null And Not dr.Is商品条码Null Then dr.商品编码 = dr.商品条码
            Next
            ' AcceptChanges marks the copied codes as unchanged, so these display-only edits do
            ' not count as pending changes.
            dsQrySpcg1.AcceptChanges()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
        ' ShowCount runs even after a failed load and shows whatever the datasets hold.
        ShowCount()
    End Sub

    ''' <summary>
    ''' 按条件装入商品(GetQrySpxxLocal 最多取1000条)。
    ''' </summary>
    Private Sub GetSpxxList(ByVal strWhere As String)
        Try
            '每次装进新的数据集再绑定:重装已绑定的数据集后,Mono 的 DataGrid 点别的行仍停在第一行
            dsSpxx1 = sSpxx.GetQrySpxxLocal(New libSpxx.dsSpxx, strWhere)
            ' Selections are cleared while dgSpxx still points at the old list, before it is
            ' rebound.
            UnSelectGridRows(dgSpxx)
            dgSpxx.DataSource = dsSpxx1
            dgSpxx.DataMember = "商品信息"
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
        ShowCount()
    End Sub

    ''' <summary>
    ''' 让表格按数据重新显示:Mono 的 DataGrid 在列表为空时绑定,之后加入的行不显示。
    ''' </summary>
    Private Sub RefreshGrid(ByVal dg As DataGrid)
        ' Refresh on the grid's CurrencyManager makes the bound list re-read its rows, so rows
        ' added after binding appear.
        CType(Me.BindingContext(dg.DataSource, dg.DataMember), CurrencyManager).Refresh()
    End Sub

    Private Sub ShowCount()
        sbpSpxx.Text = "商品:" & dsSpxx1.商品信息.Rows.Count
        sbpSpcg.Text = "进货记录:" & dsQrySpcg1.商品采购.Rows.Count
    End Sub

    ''' <summary>
    ''' 按选中的类别装入商品:"所有类别"全部,"其它"为未分类的商品。
    ''' </summary>
    Private Sub ExecuteFilter()
        ' With no selected node nothing is loaded and the label texts stay as they are.
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        strNode = TreeView1.SelectedNode.Text
        Me.gbxSplb.Text = "商品类别:" & strNode
        Me.GroupBox2.Text = "商品列表"
        If strNode = "所有类别" Then
            GetSpxxList("")
        ElseIf strNode = "其它" Then
            ' 其它 matches both empty and null categories.
            GetSpxxList("(所属类别='' or 所属类别 is null)")
        Else
            ' Single quotes in the node text are doubled, so a category A'B becomes 所属类别='A''B'.
            GetSpxxList("所属类别='" & strNode.Replace("'", "''") & "'")
        End If
    End Sub

    ''' <summary>
    ''' 简码、名称包含查找内容,或条码完全相同;空白不查。
    ''' </summary>
    Private Sub ExecuteFilter(ByVal strSearch As String)
        Dim sLast As String

        strSearch = strSearch.Trim
        ' A blank search leaves the current product list and its title unchanged.
        If strSearch = "" Then Exit Sub
        sLast = " ((商品简码 like '%" & strSearch.Replace("'", "''") & "%') "
        sLast = sLast & " or (商品名称 like '%" & strSearch.Replace("'", "''") & "%') "
        sLast = sLast & " or (商品条码 = '" & strSearch.Replace("'", "''") & "')) "
        Me.GroupBox2.Text = "商品列表:" & strSearch
        GetSpxxList(sLast)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ExecuteFilter()
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' The placeholder is cleared first so it is never searched for; an empty box then leaves
        ' the list as it is.
        If txtSearch.Text = "输入条码|名称" Then
            txtSearch.Text = ""
        End If
        ExecuteFilter(txtSearch.Text)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ExecuteFilter(txtSearch.Text)
        End If
    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        If txtSearch.Text = "输入条码|名称" Then
            txtSearch.Text = ""
        End If
    End Sub

    Private Sub btnJh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJh.Click
        AddSpcg()
    End Sub

    Private Sub dgSpxx_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSpxx.DoubleClick
        AddSpcg()
    End Sub

    ''' <summary>
    ''' 取当前商品的操作ID,打开 frmSetup_spcg 登记采购;没有当前商品则不打开。
    ''' 保存成功时 frmSetup_spcg 已把新记录加进 dsQrySpcg1 并关闭自己。
    ''' </summary>
    Private Sub AddSpcg()
        Dim sKey As String
        Dim cm As CurrencyManager
        Dim iCount As Integer
        Dim frmA As frmSetup_spcg

        ' Nothing opens when no list is bound or when CurrentRowIndex is -1 (no current row).
        If dgSpxx.DataSource Is Nothing OrElse dgSpxx.CurrentRowIndex < 0 Then Exit Sub
        cm = CType(Me.BindingContext(dgSpxx.DataSource, dgSpxx.DataMember), CurrencyManager)
        ' This guards against an index past the end of the list the CurrencyManager currently
        ' holds.
        If dgSpxx.CurrentRowIndex >= cm.Count Then Exit Sub
        ' 操作ID of the current row identifies the product for frmSetup_spcg.
        sKey = CType(cm.List(dgSpxx.CurrentRowIndex), DataRowView).Item("操作ID")

        ' The count is taken before the dialog opens; a larger count afterwards means the dialog
        ' added a record.
        iCount = dsQrySpcg1.商品采购.Rows.Count
        Try
            frmA = New frmSetup_spcg
            frmA.Owner = Me
            frmA.StartPosition = FormStartPosition.CenterParent
            ' The dialog receives the same dataset objects, so the rows it adds appear here
            ' without a new query.
            frmA.Init(sKey, dgSpxx, dsSpxx1, dsQrySpcg1)
            frmA.ShowDialog()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
        ' For example, 20 records before and 21 after: the grid is refreshed and row 0, the newest
        ' under the descending time sort, becomes current.
        If dsQrySpcg1.商品采购.Rows.Count > iCount Then
            '新记录排在最前
            RefreshGrid(dgSpcg)
            dgSpcg.CurrentRowIndex = 0
        End If
        ShowCount()
    End Sub

End Class
