Imports libSpxx
Imports CALDAVIO.pub.modPub
''' <summary>
''' 销售查询统计:按日期范围和条码|名称查询 POS 销售。
''' "商品统计"页按商品汇总(sSpxx.GetQryPosSpxs),"销售明细"页逐条列出售出的商品(sSpxx.GetQrySpxs);
''' 两页都在表尾加一行"合计：",状态栏显示总数量和总金额。
''' </summary>
Public Class frmCX_SPXS
    Inherits System.Windows.Forms.Form

    '商品统计(表 POS销售商品:商品条码,商品名称,商品数量,商品金额)
    Private dsSpxs1 As New DataSet
    '销售明细(表 POS销售商品:操作ID,操作时间,商品条码,商品名称,商品单位,销售单价,销售数量,销售总金额,打折率,折后金额,操作员)
    Private dsSpxs_d As New DataSet

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Private Sub frmCX_SPXS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '默认查询最近15天,打开即查询
        dtpStart.Value = Date.Today.AddDays(-15)
        dtpEnd.Value = Date.Today
        ' Search runs on load, so both tabs open filled for the default 15-day range.
        Search()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Search()
    End Sub

    ''' <summary>
    ''' 构造查询条件,两个查询都以 a 代 POS销售商品、c 代 商品信息。
    ''' 日期一律写成 yyyy-MM-dd,截止日期到当天 23:59:59;Access 用 #日期#,SQL Server 用 '日期'。
    ''' </summary>
    Private Function getSearchSql() As String
        Dim retSql As String
        Dim strStart As String = dtpStart.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        ' The end bound becomes yyyy-MM-dd 23:59:59, so the whole end day is inside the between
        ' range.
        Dim strEnd As String = dtpEnd.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 23:59:59"
        ' DbType comes from InitDb; only Access uses # delimiters, and every other server type
        ' gets quoted strings.
        If DbType = PCLASS_B001.pub.EnumDbType.Access Then
            retSql = " and (a.操作时间 between #" & strStart & "# and #" & strEnd & "#)"
        Else
            retSql = " and (a.操作时间 between '" & strStart & "' and '" & strEnd & "')"
        End If
        '条码须完全相同,名称包含即可;单引号加倍
        Dim strSearch As String = txtSearch.Text.Trim.Replace("'", "''")
        If strSearch.Length > 0 Then
            retSql = retSql & " and ((c.商品条码 ='" & strSearch & "')"
            retSql = retSql & " or (c.商品名称 like '%" & strSearch & "%'))"
        End If
        Return retSql
    End Function

    Private Sub Search()
        ' The condition is built once and shared, so both tabs always cover the same range and
        ' search text.
        Dim strWhere As String = getSearchSql()
        Dim tbl As DataTable
        Dim rr As DataRow
        Dim oCount, oSum As Object
        Try
            '商品统计:合计在加入合计行之前算出,不会把合计行算进去
            dsSpxs1.Clear()
            ' The returned dataset replaces the field and is what the grid binds to; Clear first
            ' drops the previous result.
            dsSpxs1 = sSpxx.GetQryPosSpxs(dsSpxs1, strWhere)
            tbl = dsSpxs1.Tables("POS销售商品")
            oCount = tbl.Compute("sum(商品数量)", "")
            oSum = tbl.Compute("sum(商品金额)", "")
            ' Compute yields DBNull on an empty table, so 0 is used in the total row and in the
            ' status bar.
            If IsDBNull(oCount) Then oCount = 0
            If IsDBNull(oSum) Then oSum = 0
            rr = tbl.NewRow
            rr("商品条码") = "合计："
            ' count(商品名称) counts summary rows with a non-null name; for example, 5 summed products
            ' give 5 in the name cell of the total row.
            rr("商品名称") = tbl.Compute("count(商品名称)", "")
            rr("商品数量") = oCount
            rr("商品金额") = oSum
            tbl.Rows.Add(rr)
            dgSpxs.DataSource = dsSpxs1
            dgSpxs.DataMember = "POS销售商品"

            ' The status bar shows totals from the summary tab only; the detail totals appear only
            ' in its own total row.
            sbpCount.Text = "总数量:" & oCount
            sbpSum.Text = "总金额:" & oSum

            '销售明细:合计行记明细条数、销售数量和销售总金额
            dsSpxs_d.Clear()
            dsSpxs_d = sSpxx.GetQrySpxs(dsSpxs_d, strWhere)
            tbl = dsSpxs_d.Tables("POS销售商品")
            rr = tbl.NewRow
            rr("操作ID") = "合计："
            rr("商品名称") = tbl.Compute("count(商品名称)", "")
            ' On an empty table 0 is written instead of DBNull; IIf evaluates both branches, so
            ' Compute still runs either way.
            rr("销售数量") = IIf(tbl.Rows.Count = 0, 0, tbl.Compute("sum(销售数量)", ""))
            rr("销售总金额") = IIf(tbl.Rows.Count = 0, 0, tbl.Compute("sum(销售总金额)", ""))
            tbl.Rows.Add(rr)
            dgSpxs_d.DataSource = dsSpxs_d
            dgSpxs_d.DataMember = "POS销售商品"
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

End Class
