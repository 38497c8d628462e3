Option Strict On
Option Explicit On 


Imports System
Imports System.Resources
Imports System.IO.Stream
Imports System.web
Imports System.web.ui
Imports System.web.ui.WebControls

'''<summary>
'''-----------------------------------------------------------------------------
''' Namespace:  PCLASS_B001.PUB
''' Project:    PCLASS_B001
''' Class:      clsTCook
''' 
'''-----------------------------------------------------------------------------
''' <summary>
''' 本类提供系统生成,写入,读取cookie值的方法
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
'''     [Administrator]	2005-06-22	Created
'''
'''     [Administrator]  2005-7-3   已测试
''' </history>
'''-----------------------------------------------------------------------------
'''</summary>
Public Class clsTCook


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 写cookie值
    ''' </summary>
    ''' <param name="frmIn">来自哪一个页面</param>
    ''' <param name="CookIn">cookie</param>
    ''' <param name="KeyValue">写入cookie的值</param>
    ''' <param name="KeepDays">cookie保留的天数</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-03	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Sub SetCookie(ByVal frmIn As Page, _
                         ByVal CookIn As CookList, _
                         ByVal KeyValue As String, _
                         ByVal KeepDays As Integer)
        Dim CookieName As String
        CookieName = "LORVORIO_" & CookIn.ToString
        Dim addCook As HttpCookie = New HttpCookie(CookieName)
        addCook.Value = KeyValue
        addCook.Expires = DateAdd("d", KeepDays, DateTime.Today)
        frmIn.Response.Cookies.Add(addCook)
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 读Cookie值
    ''' </summary>
    ''' <param name="frmIn">来自哪一个页面</param>
    ''' <returns></returns>
    ''' <param name="CookIn">要读取哪一个cookie</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-03	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetCookie(ByVal frmIn As Page, _
                              ByVal CookIn As CookList) As Object
        Dim CookieName As String
        CookieName = "LORVORIO_" & CookIn.ToString
        Dim getCook As HttpCookie = frmIn.Request.Cookies(CookieName)

        If IsNothing(getCook) Then
            Return ""
        Else
            Return getCook.Value
        End If
    End Function

End Class
