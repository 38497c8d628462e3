Option Strict Off
Option Explicit On 
Imports System.Runtime.Remoting
Imports system.runtime.remoting.activation
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Serialization.Formatters
Namespace pub
''' <summary>
''' Module members are shared, so these service references are global to the program and stay
''' Nothing until assigned.
''' </summary>
Module modPub
    Public svData As srvData.S_YD               '资源调度服务器
    Public svSess As srvSess.S_SESS             '会话
    ''' <summary>
    ''' Reassigned by each new clsTCache.
    ''' </summary>
    Public svCache As srvCache.S_DB             '缓存服务器
    Public svLog As srvLog.S_LOG                '日志服务器
    Public svDoc As srvDoc.S_DOC                '文档服务器
    Public svSale As srvSale.S_SALE             '销售服务器


End Module
End Namespace
