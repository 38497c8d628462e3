Option Strict Off
Option Explicit On
Imports libLog
''' <summary>
''' Fetches log rows matching the operator and content boxes and shows them in the grid. A click
''' clears dsLog1, merges in what GetLog returns for the filter built by GetSearchSql, then rebinds
''' the grid to 操作信息表.
''' </summary>
Public Class frmViewLog
    Inherits System.Windows.Forms.Form

    Public dsLog1 As New libLog.dsLog

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        dsLog1.Clear()
        dsLog1.Merge(pub.modPub.sLog.GetLog(dsLog1, GetSearchSql))
        DataGrid1.SetDataBinding(dsLog1, "操作信息表")
    End Sub

    Function GetSearchSql() As String
        Dim strTemp As String
        ' Starting with an always-true term lets each filter append with and; both boxes empty
        ' matches every row.
        strTemp = " 1=1 "
        If txtUser.Text.Length > 0 Then
            strTemp = strTemp & " and 操作人员='" & txtUser.Text.Replace("'", "''") & "'"
        End If
        If txtContent.Text.Length > 0 Then
            strTemp = strTemp & " and 操作内容 like '%" & txtContent.Text.Replace("'", "''") & "%'"
        End If
        GetSearchSql = strTemp
    End Function

End Class
