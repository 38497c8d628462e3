' The example's login page, where clsTUser sends a visitor without a session: the employee ID is looked up through
' S_YD, its visit counted (clsTUser.SetUserLogon), its state kept in S_SESS (clsTUser.SetUserState) under the ID,
' which the session keeps as USERID; then back to the page asked for.
Public Class LoginPage
    Inherits Page

    Protected txtUser As TextBox
    Protected WithEvents btnLogin As Button
    Protected lblMsg As Label

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click
        Dim strId As String = txtUser.Text.Trim()
        Dim ds As DCLASS_001.srvData.dsRyxx = New DCLASS_001.srvData.S_YD().GetRyxx("员工ID='" & strId.Replace("'", "''") & "'")
        If ds.员工信息.Count = 0 Then
            lblMsg.Text = "没有这个用户"
            Return
        End If
        Dim sUser As New clsTUser
        sUser.SetUserLogon(strId)
        Session("USERID") = strId
        sUser.SetUserState(Me, ds, strId)
        Response.Redirect(If(CStr(Session("NextForm")), "Default.aspx"))
    End Sub
End Class
