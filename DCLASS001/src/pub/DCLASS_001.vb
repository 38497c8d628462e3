Option Strict On
Option Explicit On
Imports DCLASS_001.pub
Namespace pub
'文档信息节点类型
Public Enum ecWdxxType
    文档信息 = 0
    用户信息 = 1
End Enum
End Namespace


#Region " =====clsTDataNote===== "
''' <summary>
''' Adds one method, AppendCodeNote, to what clsTSql provides.
''' </summary>
Public Class clsTDataNote
    Inherits PCLASS_B001.pub.clsTSql
    ''' <summary>
    ''' Fetches an ID from GetCZID with the argument "350", then builds an insert statement for the
    ''' eight columns of 组件信息. The statement is held only in the local strSql.
    ''' </summary>
    Public Sub AppendCodeNote()
        Dim strCZID = GetCZID("350")
        Dim strSql As String
        strSql = "insert into 组件信息 (操作ID,文件名,功能说明,编码人员,参数说明,返回值说明,函数定义,修改时间)"
        strSql += " values (操作ID,文件名,功能说明,编码人员,参数说明,返回值说明,函数定义,修改时间)"
    End Sub

End Class
#End Region
