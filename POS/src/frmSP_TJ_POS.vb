Imports PCLASS_B001.Pub
Imports POS.pub.modPub
''' <summary>
''' Shows a summary grid of products sold and a grid of sale lines for the range set by the four
''' date and time pickers.
''' </summary>
Public Class frmSP_TJ_POS
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    ''' <summary>
    ''' Product summary set, cleared, refilled and given an extra totals row on each search.
    ''' </summary>
    Dim dsSpxs1 As New DataSet
    ''' <summary>
    ''' Sale-line set, loaded only while the second tab is showing.
    ''' </summary>
    Dim dsSpxs_d As New DataSet

    Private Sub NotifyIcon1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    ''' <summary>
    ''' The range runs from midnight today to now, and the search runs at once so the grid is filled
    ''' on opening.
    ''' </summary>
    Private Sub frmSP_TJ_POS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtStartDate.Value = System.DateTime.Today
        dtStartTime.Value = System.DateTime.Today
        dtEndDate.Value = System.DateTime.Today
        dtEndTime.Value = System.DateTime.Now
        btnSearch_Click(sender, e)
    End Sub
    Private Function getSearchSql() As String
        If pub.modPub.DbType = EnumDbType.Access Then
            ' Access needs # around date literals, while other databases take quoted text, for
            ' example '<start date> <start time>'.
            Return " and (a.操作时间 between #" + dtStartDate.Text + " " + dtStartTime.Text + "# and #" + dtEndDate.Text + " " + dtEndTime.Text + "#) "
        Else
            Return " and (a.操作时间 between '" + dtStartDate.Text + " " + dtStartTime.Text + "' and '" + dtEndDate.Text + " " + dtEndTime.Text + "') "
        End If
    End Function
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            dsSpxs1.Clear()
            dsSpxs1 = pub.modPub.sSpxx.GetQryPosSpxs(dsSpxs1, getSearchSql)
            ' The totals are computed before the row is added, so they cover only real rows;
            ' quantities 2, 1 and 4 give a count of 3 and a quantity of 7.
            Dim rowSum As DataRow = dsSpxs1.Tables("POS销售商品").NewRow
            rowSum("商品条码") = "合计："
            rowSum("商品名称") = dsSpxs1.Tables("POS销售商品").Compute("count(商品名称)", "")
            rowSum("商品数量") = dsSpxs1.Tables("POS销售商品").Compute("sum(商品数量)", "")
            rowSum("商品金额") = dsSpxs1.Tables("POS销售商品").Compute("sum(商品金额)", "")
            dsSpxs1.Tables("POS销售商品").Rows.Add(rowSum)

            Me.dgSpxx.DataSource = dsSpxs1
            Me.dgSpxx.DataMember = "POS销售商品"
            ' The status bar reads the last row, which is the totals row.
            If dsSpxs1.Tables(0).Rows.Count > 0 Then
                sbpCount.Text = "总数量:" & dsSpxs1.Tables(0).Rows(dsSpxs1.Tables(0).Rows.Count - 1)("商品数量")
                sbpSum.Text = "总金额:" & dsSpxs1.Tables(0).Rows(dsSpxs1.Tables(0).Rows.Count - 1)("商品金额")
            Else
                sbpCount.Text = "总数量:0"
                sbpSum.Text = "总金额:0"
            End If
            ' The sale lines refresh here only if their tab is open; otherwise the tab change
            ' loads them.
            If tcSpxs.SelectedIndex = 1 Then
                dsSpxs_d.Clear()
                dsSpxs_d = pub.modPub.sSpxx.GetQrySpxs(dsSpxs_d, getSearchSql)
                dgSpxs_d.DataSource = dsSpxs_d
                dgSpxs_d.DataMember = "POS销售商品"
            End If
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub tcSpxs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcSpxs.SelectedIndexChanged
        ' The query uses the pickers' current values, even if they have not been searched yet.
        If tcSpxs.SelectedIndex = 1 Then
            dsSpxs_d.Clear()
            dsSpxs_d = pub.modPub.sSpxx.GetQrySpxs(dsSpxs_d, getSearchSql)
            dgSpxs_d.DataSource = dsSpxs_d
            dgSpxs_d.DataMember = "POS销售商品"
        End If
    End Sub
End Class
