Imports libSpxx
Imports CALDAVIO.pub.modPub
''' <summary>
''' Lists goods purchase records for a date range and an optional exact barcode or product name,
''' then appends a totals row. On submit, getSearchSql builds a filter fragment that starts with "
''' and ". That fragment goes with the dataset to sSpxx.GetQrySpcg, and the grid is bound only after
''' the totals row has been added to the 商品采购 table.
''' </summary>
Public Class frmCX_JHXX
    Inherits System.Windows.Forms.Form

    Private dsSpcg1 As New DataSet
    Private Sub frmCX_JHXX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The start date defaults to 15 days before today, and the end picker keeps its default of
        ' today.
        dtpStart.Value = Date.Today.AddDays(-15)
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        ' Clearing first drops the previous results, including their totals row.
        dsSpcg1.Clear()
        dsSpcg1 = sSpxx.GetQrySpcg(dsSpcg1, getSearchSql)
        Dim newRow As DataRow = dsSpcg1.Tables("商品采购").NewRow
        newRow.Item("商品名称") = ""
        newRow.Item("操作ID") = "合计："
        newRow.Item("操作员") = ""
        ' These aggregates run before the totals row is added, so the row never counts itself.
        newRow.Item("商品条码") = dsSpcg1.Tables("商品采购").Compute("count(商品条码)", "")
        newRow.Item("参考进价") = dsSpcg1.Tables("商品采购").Compute("avg(参考进价)", "")
        newRow.Item("数量") = dsSpcg1.Tables("商品采购").Compute("sum(数量)", "")
        newRow.Item("上次进价") = dsSpcg1.Tables("商品采购").Compute("avg(上次进价)", "")
        dsSpcg1.Tables("商品采购").Rows.Add(newRow)
        DataGrid1.DataSource = dsSpcg1
        DataGrid1.DataMember = "商品采购"

    End Sub
    Private Function getSearchSql() As String
        Dim retSql As String
        '构造查询条件
        If DbType = PCLASS_B001.pub.EnumDbType.Access Then
            ' Appending 23:59:59 to the end date pulls in records from that whole day,
            ' and the local Mdb branch wraps dates in # instead of quotes.
            retSql = " and (a.操作时间 between #" & dtpStart.Text & "# and #" & dtpEnd.Text & " 23:59:59#)"
        Else
            retSql = " and (a.操作时间 between '" & dtpStart.Text & "' and '" & dtpEnd.Text & " 23:59:59')"
        End If
        If txtSearch.Text.Trim.Length > 0 Then
            ' Doubling single quotes keeps the input a literal, and matches are exact, not
            ' partial.
            retSql = retSql & " and ((b.商品条码 ='" & txtSearch.Text.Trim.Replace("'", "''") & "')"
            retSql = retSql & " or (b.商品名称 = '" & txtSearch.Text.Trim.Replace("'", "''") & "'))"
        End If
        Return retSql
    End Function

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged

    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        txtSearch.Text = ""
    End Sub
End Class
