' Stands in for the cache web service S_DB of DCLASS001 (proxy srvCache/S_DB.vb): keeps the code table
' (参数表, as dsCsb) and the document tree (文档信息, as dsWdxx) read from the SQL Server stand-in, reloading
' them on a refresh; what a caller sets replaces the kept copy.
Imports System.Web.Services

<WebService([Namespace]:="http://tempuri.org/SrvCache/S_DB")>
Public Class S_DB
    Inherits WebService

    Private Shared ReadOnly Lock As New Object
    Private Shared Csb As DataSet
    Private Shared Tree As DataSet

    Private Shared Function LoadCsb() As DataSet
        Dim ds As DataSet = Db.NewDataSet("dsCsb", "参数表", "CS_ID", GetType(Decimal), "CS_TypeCode", GetType(String),
            "CS_TypeName", GetType(String), "CS_ParaCode", GetType(String), "CS_ParaName", GetType(String), "CS_Memo", GetType(String))
        Db.Fill(ds, "参数表", "select CS_ID,CS_TypeCode,CS_TypeName,CS_ParaCode,CS_ParaName,CS_Memo from 参数表 order by CS_TypeCode,CS_ParaCode")
        Return ds
    End Function

    Private Shared Function LoadTree() As DataSet
        Dim ds As DataSet = Db.NewDataSet("dsWdxx", "文档信息", "节点ID", GetType(String), "父节点ID", GetType(String), "标题", GetType(String))
        Db.Fill(ds, "文档信息", "select 节点ID,父节点ID,标题 from 文档信息 order by 节点ID")
        Return ds
    End Function

    <WebMethod()>
    Public Function GetDbCsbState(ByVal bRefresh As Boolean) As DataSet
        SyncLock Lock
            If Csb Is Nothing OrElse bRefresh Then Csb = LoadCsb()
            Return Csb
        End SyncLock
    End Function

    <WebMethod()>
    Public Function SetDbCsbState(ByVal dsIn As DataSet) As String
        SyncLock Lock
            Csb = dsIn
        End SyncLock
        Return If(dsIn Is Nothing OrElse dsIn.Tables.Count = 0, "0", dsIn.Tables(0).Rows.Count.ToString())
    End Function

    <WebMethod()>
    Public Function GetDbTreeState(ByVal bRefresh As Boolean) As DataSet
        SyncLock Lock
            If Tree Is Nothing OrElse bRefresh Then Tree = LoadTree()
            Return Tree
        End SyncLock
    End Function

    <WebMethod()>
    Public Function SetDbTreeState(ByVal dsIn As DataSet) As String
        SyncLock Lock
            Tree = dsIn
        End SyncLock
        Return If(dsIn Is Nothing OrElse dsIn.Tables.Count = 0, "0", dsIn.Tables(0).Rows.Count.ToString())
    End Function

    ''' <summary>The children of node strNodeId in the kept tree (the whole tree for an empty id), reloaded first on a refresh.</summary>
    <WebMethod()>
    Public Function GetDbNodeZskState(ByVal strNodeId As String, ByVal bRefresh As Boolean) As DataSet
        Dim all As DataSet = GetDbTreeState(bRefresh)
        If String.IsNullOrEmpty(strNodeId) Then Return all
        Dim ds As DataSet = all.Clone()
        For Each r As DataRow In all.Tables("文档信息").Rows
            If String.Equals(CStr(If(IsDBNull(r("父节点ID")), "", r("父节点ID"))), strNodeId) Then ds.Tables("文档信息").ImportRow(r)
        Next
        Return ds
    End Function
End Class
