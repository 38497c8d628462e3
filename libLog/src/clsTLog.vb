Imports PCLASS_B001

''' <summary>
''' 操作日志:AddLog 向 init 给定连接的操作信息表写一行,GetLog 按条件取回。
''' </summary>
Public Class clsTLog
    ''' <summary>
    ''' init must run before AddLog or GetLog, since both use DataMe, which is Nothing until then.
    ''' </summary>
    Private DbType As pub.EnumDbType
    ''' <summary>
    ''' Typed Object, so InsertData and GetDataSet are bound late, at run time.
    ''' </summary>
    Private DataMe As Object

    Public Sub init(ByVal DbTypeIn As pub.EnumDbType, ByVal DataMeIn As Object)
        DbType = DbTypeIn
        DataMe = DataMeIn
    End Sub

    '写日志:操作内容,操作人员,备注(未存)
    Public Function AddLog(ByVal strContent As String, ByVal strUser As String, ByVal strMemo As String) As Integer
        Dim dsLog1 As New dsLog
        Dim rowLog As dsLog.操作信息表Row = dsLog1.操作信息表.New操作信息表Row
        rowLog.操作时间 = Now
        rowLog.操作内容 = strContent
        rowLog.操作人员 = strUser
        dsLog1.操作信息表.Add操作信息表Row(rowLog)
        ' The row's time is set on this side; the caller gets whatever InsertData returns.
        Return DataMe.InsertData(rowLog)
    End Function

    '查日志:strWhere 为查询条件
    Public Function GetLog(ByVal dsLogIn As dsLog, ByVal strWhere As String) As DataSet
        ' strWhere is placed after "where" as given, so it must be a complete condition; rows come
        ' back newest first.
        Dim strSql As String = "select * from 操作信息表 where " & strWhere & " order by 操作时间 desc"
        Return DataMe.GetDataSet(strSql, dsLogIn.操作信息表.TableName)
    End Function
End Class
