''' <summary>
''' Keeps objects in the ASP.NET application cache, which every request shares, not in per-user
''' session state. The cache key is a fixed prefix, an underscore and the DataTables argument's
''' ToString text, so SetState and GetState given the same DataTables value address the same entry.
''' </summary>
Public Class clsTDbSession
    Private Const GlobalSessionId As String = "31azdp55u42yrcfkzl3325np" '定义SessionID，以此区分不同系统的Session
    Public Sub SetState(ByVal HttpContextIn As System.Web.HttpContext, ByVal DataSetID As DataTables, ByVal dsIn As Object)
        'System.Web.HttpContext--获取HttpContext
        'HttpContextIn.Cache成员--获取缓存
        '方法：SetState定义如下：Sub SetState(ByVal httpContext As System.Web.HttpContext, ByVal DataSetID As DataSets,ByVal dsIn)
        '功能：保存数据集到缓存中
        Dim CachId As String
        CachId = GlobalSessionId & "_" & DataSetID.ToString
        ' The entry expires 60 minutes after this insert, with no sliding window, so reads never
        ' extend it. Inserting under an existing key replaces the stored object.
        HttpContextIn.Cache.Insert(CachId, dsIn, Nothing, DateTime.Now.AddMinutes(60), TimeSpan.Zero)
    End Sub
    Public Function GetState(ByVal HttpContextIn As System.Web.HttpContext, ByVal DataSetID As DataTables) As Object
        Dim CachId As String
        CachId = GlobalSessionId & "_" & DataSetID.ToString
        If IsNothing(HttpContextIn.Cache.Get(CachId)) Then
            Return Nothing
        End If
        Return HttpContextIn.Cache.Get(CachId)
    End Function
End Class
