Imports libSpxx
Imports CALDAVIO.pub.modPub
''' <summary>
''' 库存查询:按日期范围(库存变动的操作时间)和条码|名称查询库存信息(sSpxx.GetQryKcxx),
''' 表尾加一行"合计：",状态栏显示记录数、变动数量合计,只显示当前库存时再显示库存数量合计。
''' </summary>
Public Class frmCX_KCXX
    Inherits System.Windows.Forms.Form

    '库存信息(操作ID,商品条码,商品名称,所属类别,原有库存,变动原因,变动数量,库存数量,预设售价)
    Private dsKcxx1 As New DataSet

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Private Sub frmCX_KCXX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '默认查询最近15天,打开即查询
        dtpStart.Value = Date.Today.AddDays(-15)
        dtpEnd.Value = Date.Today
        ' Search runs on load, so the grid opens already filled for the default 15-day range.
        Search()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Search()
    End Sub

    ''' <summary>
    ''' 构造查询条件,a 代 库存信息、b 代 商品信息。
    ''' 日期一律写成 yyyy-MM-dd,截止日期到当天 23:59:59;Access 用 #日期#,SQL Server 用 '日期'。
    ''' 只显示当前库存时只取 删除标志=0 的行(每种商品的最新库存)。
    ''' </summary>
    Private Function getSearchSql() As String
        Dim retSql As String
        Dim strStart As String = dtpStart.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        ' Appending 23:59:59 makes the end day inclusive: picking the same day at both ends covers
        ' that whole day with between.
        Dim strEnd As String = dtpEnd.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 23:59:59"
        ' DbType is set at login by InitDb; only Access gets # delimiters, and every other server
        ' type gets quoted strings.
        If DbType = PCLASS_B001.pub.EnumDbType.Access Then
            retSql = " and (a.操作时间 between #" & strStart & "# and #" & strEnd & "#)"
        Else
            retSql = " and (a.操作时间 between '" & strStart & "' and '" & strEnd & "')"
        End If
        If chkCurrent.Checked Then
            retSql = retSql & " and (a.删除标志=0)"
        End If
        '条码须完全相同,名称包含即可;单引号加倍
        Dim strSearch As String = txtSearch.Text.Trim.Replace("'", "''")
        ' An empty or all-blank search box adds no condition, so only the date range and the
        ' current-stock flag apply.
        If strSearch.Length > 0 Then
            retSql = retSql & " and ((b.商品条码 ='" & strSearch & "')"
            retSql = retSql & " or (b.商品名称 like '%" & strSearch & "%'))"
        End If
        ' Every piece begins with " and", so the result is a list of extra conditions and never a
        ' standalone where clause.
        Return retSql
    End Function

    Private Sub Search()
        Dim tbl As DataTable
        Dim rr As DataRow
        Dim iCount As Integer
        Dim oBdsl, oKcsl As Object
        Try
            dsKcxx1.Clear()
            ' The returned dataset replaces the field, so the grid binds to whatever object
            ' GetQryKcxx hands back; Clear first empties the previous rows.
            dsKcxx1 = sSpxx.GetQryKcxx(dsKcxx1, getSearchSql)
            ' With no 库存信息 table the grid is unbound and every total shows as 0.
            If dsKcxx1.Tables.Contains("库存信息") Then
                tbl = dsKcxx1.Tables("库存信息")
                '变动原因:1-采购商品 2-销售商品 3-现场盘点 4-库存调整
                If Not tbl.Columns.Contains("变动说明") Then
                    ' A null code becomes 0 and, like any code outside 1 to 4, shows as an empty
                    ' string.
                    tbl.Columns.Add("变动说明", GetType(String), _
                        "IIF(ISNULL(变动原因,0)=1,'采购',IIF(ISNULL(变动原因,0)=2,'销售',IIF(ISNULL(变动原因,0)=3,'盘点',IIF(ISNULL(变动原因,0)=4,'调整',''))))")
                End If
                '合计在加入合计行之前算出,不会把合计行算进去
                iCount = tbl.Rows.Count
                oBdsl = tbl.Compute("sum(变动数量)", "")
                oKcsl = tbl.Compute("sum(库存数量)", "")
                ' Compute yields DBNull when there are no rows or every value is null, so 0 is
                ' used to keep the labels numeric.
                If IsDBNull(oBdsl) Then oBdsl = 0
                If IsDBNull(oKcsl) Then oKcsl = 0
                rr = tbl.NewRow
                ' The total row puts its label in the ID column and the record count in the name
                ' column; for example, 12 data rows show 合计： with 12 beside it.
                rr("操作ID") = "合计："
                rr("商品名称") = iCount
                rr("变动数量") = oBdsl
                '同一商品的历次变动各有库存数量,只有当前库存才能相加
                If chkCurrent.Checked Then rr("库存数量") = oKcsl
                tbl.Rows.Add(rr)
                DataGrid1.DataSource = dsKcxx1
                DataGrid1.DataMember = "库存信息"
            Else
                DataGrid1.DataSource = Nothing
                iCount = 0
                oBdsl = 0
                oKcsl = 0
            End If
            ' The status bar uses the same values that were computed before the total row was
            ' added, so the total row is never counted.
            sbpCount.Text = "记录数:" & iCount
            sbpBdsl.Text = "变动数量:" & oBdsl
            If chkCurrent.Checked Then
                sbpKcsl.Text = "库存数量:" & oKcsl
            Else
                sbpKcsl.Text = "库存数量:"
            End If
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

End Class
