Option Strict On
Option Explicit On
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace pub

#Region " =====clsTUser===== "
''' <summary>
''' Keeps login state in the session web service and reads employee records from the data web
''' service. Pages call the Check methods on their first request and SetUserLogon and SetUserState
''' at login.
''' </summary>
Public Class clsTUser

    ''' <summary>
    ''' Every new instance builds its own proxies for both services. This includes the instance each
    ''' clsTLog creates.
    ''' </summary>
    Public Sub New()
        '***********************
        ' 获取发布服务器的Web服务
        '***********************
        svSess = New srvSess.S_SESS()
        svData = New srvData.S_YD()
    End Sub

    '***********************
    ' 2、设置用户服务状态
    '***********************
    Public Sub SetUserState(ByVal frmIn As Page, ByVal dsRyxxIn As srvData.dsRyxx, ByVal UserIdIn As String)
        Dim Uinfo As New srvSess.UserInfo()
        Dim drU As srvData.dsRyxx.员工信息Row
        ' The table must hold at least one row, because indexing an empty table throws before the
        ' IsNothing test is reached.
        drU = dsRyxxIn.员工信息(0)
        If Not IsNothing(drU) Then
            Uinfo.SessionID = frmIn.Session.SessionID
            Uinfo.用户ID = drU.员工ID
            If Not drU.Is姓名Null Then
                Uinfo.用户名 = drU.姓名
            Else
                Uinfo.用户名 = "未知姓名"
            End If

            If Not drU.Is权限级别Null Then
                Uinfo.权限级别 = drU.权限级别
            Else
                Uinfo.权限级别 = ""
            End If

            If Not drU.Is单位Null Then
                Uinfo.单位 = drU.单位
            Else
                Uinfo.单位 = "未知单位"
            End If

            If Not drU.Is单位电话Null Then
                Uinfo.单位电话 = drU.单位电话
            Else
                Uinfo.单位电话 = ""
            End If

            If Not drU.Is性别Null Then
                Uinfo.性别 = drU.性别
            Else
                Uinfo.性别 = "未知"
            End If
            ' 操作ID is copied without a null check, unlike the columns around it.
            Uinfo.用户操作ID = drU.操作ID
            If Not drU.Is电子信箱Null Then
                Uinfo.电子信箱 = drU.电子信箱
            Else
                Uinfo.电子信箱 = ""
            End If

            If Not drU.Is移动电话Null Then
                Uinfo.移动电话 = drU.移动电话
            Else
                Uinfo.移动电话 = ""
            End If


            If Not drU.Is项目列表Null Then
                Uinfo.项目列表 = drU.项目列表
            Else
                Uinfo.项目列表 = ""
            End If

            If Not drU.Is最后访问Null Then
                ' The last-visit time is kept as text in the user's state.
                Uinfo.最后访问 = drU.最后访问.ToString
            Else
                Uinfo.最后访问 = ""
            End If

            If Not drU.Is访问次数Null Then
                Uinfo.访问次数 = drU.访问次数
            Else
                Uinfo.访问次数 = 0
            End If

        Else
            ' A state with an empty SessionID is what CheckUserSession treats as not logged in.
            Uinfo.SessionID = ""
        End If
        svSess.SetUserState(UserIdIn, Uinfo)
    End Sub

    '***********************
    ' 3、获取用户服务状态
    '***********************
    Public Function GetUserState(ByVal UserIdIn As String) As srvSess.UserInfo
        Dim Uinfo As New srvSess.UserInfo
        If Not IsNothing(UserIdIn) Then
            Return svSess.GetUserState(UserIdIn)
        Else
            Return Uinfo
        End If
    End Function

    '***********************
    ' 4、获取服务器公共状态信息 
    '    目前包括：服务时间、服务器使用率等信息
    '***********************
    Public Function GetPubState() As srvSess.PubSessionInfo
        Return svSess.GetPubState
    End Function

    '***********************
    ' Check_V10.0 
    '***********************
    '**************************
    ' verInst0003.check
    '**************************
    Public Function CheckUserSession(ByVal frmIn As Page, ByVal strNextForm As String) As Boolean
        If Not frmIn.IsPostBack Then
            Try
                Dim userid As String
                userid = CType(frmIn.Session.Item("USERID"), String)
                If Not IsNothing(userid) Then
                    Dim UinfoTemp As New srvSess.UserInfo
                    UinfoTemp = svSess.GetUserState(CType(frmIn.Session.Item("USERID"), String))
                    If UinfoTemp.SessionID = "" Then
                        ' The requested page is recorded under the session key NextForm before the
                        ' visitor is sent to the login form.
                        frmIn.Session.Item("NextForm") = strNextForm
                        ' Server.Transfer ends the request by raising ThreadAbortException, so the
                        ' Return below is normally not reached. The Catch sees that exception, and
                        ' the runtime raises it again when the handler ends.
                        frmIn.Server.Transfer("wfrmlogin.aspx")
                        Return False
                    Else
                        '***********************
                        ' 用户已登陆，页面可以使用
                        '***********************
                        Return True
                    End If
                Else
                    frmIn.Session.Item("NextForm") = strNextForm
                    frmIn.Server.Transfer("wfrmlogin.aspx")
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        Else

        End If

    End Function


    ''' <summary>
    ''' Passes only the roles 超级管理员 and 系统管理员. Any other role, a missing USERID or a missing state
    ''' transfers to NoRight.aspx. Postbacks return False.
    ''' </summary>
    Public Function CheckIsPowerUser(ByVal frmIn As Page) As Boolean
        If Not frmIn.IsPostBack Then
            Try
                Dim userid As String
                userid = CType(frmIn.Session.Item("USERID"), String)
                If Not IsNothing(userid) Then
                    Dim UinfoTemp As New srvSess.UserInfo
                    UinfoTemp = svSess.GetUserState(CType(frmIn.Session.Item("USERID"), String))
                    If Not IsNothing(UinfoTemp) Then
                        If UinfoTemp.权限级别 = "超级管理员" Or UinfoTemp.权限级别 = "系统管理员" Then
                            Return True
                        Else
                            frmIn.Server.Transfer("NoRight.aspx")
                            Return False
                        End If
                    Else
                        frmIn.Server.Transfer("NoRight.aspx")
                        Return False
                    End If
                Else
                    frmIn.Server.Transfer("NoRight.aspx")
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        Else
        End If
    End Function

    '**************************
    ' verInst0003.isPowerUser
    '**************************
    Public Function IsPowerUser(ByVal frmIn As Page) As Boolean
        If Not frmIn.IsPostBack Then
            Try
                Dim strId As String
                strId = CType(frmIn.Session.Item("USERID"), String)
                If Not IsNothing(strId) Then
                    Dim Uinfo As New srvSess.UserInfo
                    Uinfo = svSess.GetUserState(strId)
                    If Not IsNothing(Uinfo) Then
                        If Uinfo.权限级别 = "超级管理员" Or Uinfo.权限级别 = "系统管理员" Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        Else

        End If
    End Function
    '**************************
    ' Power_V01.0 
    '**************************
    Public Function CheckIsDevUser(ByVal frmIn As Page) As Boolean
        Dim UinfoTemp As New srvSess.UserInfo
        If Not frmIn.IsPostBack Then
            Try
                Dim userid As String
                userid = CType(frmIn.Session.Item("USERID"), String)
                If Not IsNothing(userid) Then
                    UinfoTemp = svSess.GetUserState(CType(frmIn.Session.Item("USERID"), String))
                    If Not IsNothing(UinfoTemp) Then
                        If UinfoTemp.权限级别 = "开发人员" Or _
                         UinfoTemp.权限级别 = "审核人员" Or _
                            UinfoTemp.权限级别 = "测试人员" Or UinfoTemp.权限级别 = "超级管理员" Or UinfoTemp.权限级别 = "系统管理员" Then
                            Return True
                        Else
                            frmIn.Server.Transfer("NoRight.aspx")
                            Return False
                        End If
                    Else
                        frmIn.Server.Transfer("NoRight.aspx")
                        Return False
                    End If
                Else
                    frmIn.Server.Transfer("NoRight.aspx")
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        Else
        End If
    End Function

#Region "=====E_SERVICE Functions====="
    '********************************
    ' 应用在登录页选择用户登录时调用
    '********************************
    Public Function SetUserLogon(ByVal strUserID As String) As Boolean
        Dim dsRyxx As New srvData.dsRyxx
        ' Quotes in the ID are doubled because the ID is placed inside the filter text sent to
        ' GetRyxx.
        dsRyxx = svData.GetRyxx("员工ID='" & If(strUserID Is Nothing, strUserID, strUserID.Replace("'", "''")) & "'")
        Dim RyxxRow As srvData.dsRyxx.员工信息Row
        If dsRyxx.员工信息.Count > 0 Then
            RyxxRow = dsRyxx.员工信息(0)
            If RyxxRow.Is访问次数Null Then
                RyxxRow.访问次数 = 1
            Else
                RyxxRow.访问次数 = RyxxRow.访问次数 + 1
            End If
            RyxxRow.最后访问 = Now
        End If
        ' An unknown ID yields no rows and so no changes, and nothing is sent. Otherwise only the
        ' changed rows are merged into a fresh typed dataset and passed to UpdateRyxx. Any failure
        ' there is ignored.
        If dsRyxx.HasChanges Then
            Dim dsNew As New srvData.dsRyxx
            dsNew.Merge(dsRyxx.GetChanges)
            Try
                svData.UpdateRyxx(dsNew)
            Catch ex As Exception
            End Try
        End If
    End Function
#End Region

End Class
#End Region

End Namespace
