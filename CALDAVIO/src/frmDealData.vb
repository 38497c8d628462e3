Option Strict Off
Option Explicit On
''' <summary>
''' Flags product rows whose 所属类别 lies strictly between '00' and '99', and can clear them through
''' UpdateSpxxSplbNull. Both buttons run the same local query, and each message is inserted at the
''' top of txtMemo, so the newest shows first.
''' </summary>
Public Class frmDealData
	Inherits System.Windows.Forms.Form

	Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
		Dim bFind As Boolean
        Dim ds As New libSpxx.dsSpxx
		Dim Sqlstr, errstr As String

		' This is a string comparison, so '00' and '99' themselves are not matched.
		Sqlstr = "所属类别>'00' and 所属类别<'99'"
		ds = pub.modPub.sSpxx.GetSpxxLocal(ds, Sqlstr)
		If ds.商品信息.Rows.Count > 0 Then
			txtMemo.Text = txtMemo.Text.Insert(0, "部分商品的商品类别不正确，请清理数据" & vbCrLf)
			bFind = True
		End If
		If bFind = False Then
			txtMemo.Text = txtMemo.Text.Insert(0, "未发现需要清理的数据" & vbCrLf)
		End If
	End Sub

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		Close()
	End Sub

	Private Sub btnDeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeal.Click
        Dim ds As New libSpxx.dsSpxx
		Dim Sqlstr, errstr As String

		Sqlstr = "所属类别>'00' and 所属类别<'99'"
		ds = pub.modPub.sSpxx.GetSpxxLocal(ds, Sqlstr)
		If ds.商品信息.Rows.Count > 0 Then
			txtMemo.Text = txtMemo.Text.Insert(0, "开始清理商品类型不正确数据" & vbCrLf)
			' The number shown is the return value of UpdateSpxxSplbNull, which runs only when the
			' query found rows.
			txtMemo.Text = txtMemo.Text.Insert(0, "完成数据清理条数:" & pub.modPub.sSpxx.UpdateSpxxSplbNull & vbCrLf)
		End If
	End Sub

End Class
