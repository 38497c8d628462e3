' The example's home page: only for a logged-in user (clsTUser.CheckUserSession, else wfrmlogin.aspx); ?admin=1 also
' asks for a power user (clsTUser.CheckIsPowerUser, else NoRight.aspx). It shows the user kept by S_SESS, logs the
' visit through clsTLog (S_LOG), and fills a list of units from the cached code table (clsTList, S_DB) and the
' first two levels of the document tree.
Public Class DefaultPage
    Inherits Page

    Protected lblUser As Label
    Protected lblPower As Label
    Protected ddlUnit As DropDownList
    Protected ddlTree As DropDownList
    Protected ddlTree2 As DropDownList

    Private ReadOnly sUser As New clsTUser

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A failed check has already sent the visitor's page (Server.Transfer). Where Mono cannot end the request there,
        ' this page would follow it, so it shows nothing itself.
        If Not sUser.CheckUserSession(Me, "Default.aspx") OrElse
           (Request.QueryString("admin") = "1" AndAlso Not sUser.CheckIsPowerUser(Me)) Then
            Visible = False
            Return
        End If
        Dim info As DCLASS_001.srvSess.UserInfo = sUser.GetUserState(CStr(Session("USERID")))
        lblUser.Text = info.用户名 & " (" & info.单位 & ")"
        lblPower.Text = If(sUser.IsPowerUser(Me), "管理员", "普通用户")
        Dim log As New clsTLog
        log.FormLoginLog(Me, "Default.aspx", "打开")
        Dim cache As New clsTCache
        Dim list As New clsTList
        list.SetDropDownList(cache.GetDbCsbState(), ddlUnit, "计量单位", True)
        Dim tree As DCLASS_001.srvCache.dsWdxx = cache.GetDbTreeState()
        list.SetTreeFirDropDownList(tree, ddlTree)
        list.SetTreeSecDropDownList(tree, ddlTree.Items(0).Value, ddlTree2)
    End Sub
End Class
