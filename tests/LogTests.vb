Imports PCLASS_B001.pub
Imports libLog

''' <summary>
''' libLog.clsTLog on the remote server stand-in: AddLog as frmMain and the forms call it (text, VV_ID, ""),
''' GetLog as frmViewLog calls it, with the filter its GetSearchSql builds, merged into a dsLog.
''' </summary>
Public Class LogTests
    ''' <summary>frmViewLog.GetSearchSql with the operator and content boxes.</summary>
    Private Shared Function SearchSql(ByVal strUser As String, ByVal strContent As String) As String
        Dim strTemp As String = " 1=1 "
        If strUser.Length > 0 Then strTemp &= " and 操作人员='" & strUser.Replace("'", "''") & "'"
        If strContent.Length > 0 Then strTemp &= " and 操作内容 like '%" & strContent.Replace("'", "''") & "%'"
        Return strTemp
    End Function

    <Fact>
    Public Sub AddedLinesAreFoundByOperatorAndContent()
        Dim log As New clsTLog
        log.init(EnumDbType.SqlServer, LibDb.Remote())
        Dim strUser As String = LibDb.Unique("9")
        Dim before As Date = Now.AddSeconds(-1)
        Assert.Equal(1, log.AddLog("打开参数管理模块", strUser, ""))
        Assert.Equal(1, log.AddLog("打开商品信息录入模块", strUser, ""))
        Assert.Equal(1, log.AddLog("打开商品信息录入模块", LibDb.Unique("9"), ""))
        ' frmViewLog.btnOk_Click.
        Dim dsLog1 As New dsLog
        dsLog1.Merge(log.GetLog(dsLog1, SearchSql(strUser, "")))
        Assert.Equal(2, dsLog1.操作信息表.Rows.Count)
        Assert.InRange(dsLog1.操作信息表(0).操作时间, before, Now.AddSeconds(1))
        dsLog1.Clear()
        dsLog1.Merge(log.GetLog(dsLog1, SearchSql(strUser, "商品信息")))
        Assert.Equal(1, dsLog1.操作信息表.Rows.Count)
        Assert.Equal("打开商品信息录入模块", dsLog1.操作信息表(0).操作内容)
        Assert.Equal(strUser, dsLog1.操作信息表(0).操作人员)
        Assert.True(log.GetLog(New dsLog, SearchSql("", "商品信息录入")).Tables(0).Rows.Count >= 2)
    End Sub
End Class
