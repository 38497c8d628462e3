Imports System.IO
Imports libSpxx
Imports libSpxx.dsSpxx
Imports CALDAVIO.pub
''' <summary>
''' Moves product records between the local database and the remote server for a chosen date range.
''' Download inserts remote products missing locally and updates the category of existing ones;
''' upload sends local products the server lacks. Both ranges are 操作ID bounds built by getDateCzid.
''' The first checked list shows remote per-category counts and filters the download; the second
''' shows local counts.
''' </summary>
Public Class frmSP_SPXZ
    Inherits System.Windows.Forms.Form
    Dim dsSpxx1 As New libSpxx.dsSpxx
    Dim iSpCount As Integer
    Dim dSpSum As Decimal 'd商品数量和
    Dim strUser As String, strPass As String    'ftp的用户名和密码
    Dim bSaleState As Boolean
    Private progress1 As New Progress
    ''' <summary>
    ''' The steps run in order: read the setting, confirm with the user, check the network, build
    ''' the range and category filter, fetch the remote rows, insert or update each one locally,
    ''' then refresh the local counts and store an ID.
    ''' </summary>
    Public Sub GetNetSpxxToLocal()
        Dim dsSpxx1 As dsSpxx
        Dim iAddcount As Integer
        Dim dr As 商品信息Row
        Dim bReImportSpxx = False
        Dim strMaxCzid As String
        Dim iResult As Integer
        Try
            ' Any exception while reading the setting stops the method before the user is asked
            ' anything.
            strMaxCzid = sConfig.GetConfigValue("SpxxDownloadMaxId")
        Catch ex As Exception
            MsgBox("配置文件读取错误,检查是否有SpxxUploadMaxId配置项")
            Exit Sub
        End Try
        Try
            ' Any answer other than Yes ends the method without touching data.
            If System.Windows.Forms.MessageBox.Show("请确定是否联网,下载商品数较多时会较长时间，请耐心等待，继续?", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
            Dim dsSpxxLocal As New dsSpxx
            If sComm.CheckIsConnectToNet = True Then
                dsSpxx1 = New dsSpxx '清空数据
                Dim strWhere As String
                ' The range runs from the start day's bound up to, but not including, the bound of
                ' the day after the end day, so the whole end day is included.
                strWhere = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
                strWhere = strWhere & " and 操作ID <'" & getDateCzid(Me.dtEndDate.Value.AddDays(1)) & "' "
                Dim iCount As Integer, iPos As Integer, sSplb2 As String = ""
                For iCount = 0 To Me.CheckedListBox1.CheckedItems.Count - 1
                    ' After a search, items read as name(count); the text before the first "(" is
                    ' the category name. iPos > 0 needs at least one character before it.
                    iPos = CType(Me.CheckedListBox1.CheckedItems.Item(iCount), String).IndexOf("(")
                    If iPos > 0 Then
                        ' Each name has its quotes doubled and is followed by ',' so that two
                        ' items A and B build A','B','.
                        sSplb2 = sSplb2 & CType(Me.CheckedListBox1.CheckedItems.Item(iCount), String).Substring(0, iPos).Replace("'", "''") & "','"
                    Else
                        sSplb2 = sSplb2 & CType(Me.CheckedListBox1.CheckedItems.Item(iCount), String).Replace("'", "''") & "','"
                    End If
                Next
                ' A checked 全部 item drops the category filter, whatever else is checked.
                If Me.CheckedListBox1.CheckedItems.Contains("全部") Then
                    '全部:不按类别筛选
                ElseIf sSplb2.Length > 0 Then
                    ' Removing the last three characters strips the trailing ','; for example,
                    ' A','B',' becomes A','B, which is wrapped as ('A','B').
                    sSplb2 = sSplb2.Remove(sSplb2.Length - 3, 3)
                    strWhere = strWhere & " and 所属类别 in ('" & sSplb2 & "') "
                Else
                    MessageBox.Show("请选择商品类别", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK)
                    Exit Sub
                End If
                dsSpxx1 = sSpxx.GetSpxxRemote(dsSpxx1, strWhere)
                If dsSpxx1.商品信息.Rows.Count > 0 Then
                    ' The bar advances one step per remote row.
                    ProgressBar1.Maximum = dsSpxx1.商品信息.Count
                    ProgressBar1.Value = 0
                    For Each dr In dsSpxx1.商品信息
                        ' Each remote row is looked up by 操作ID: a new one is inserted and counted,
                        ' while an existing one only has its 所属类别 updated, which is not counted.
                        If sSpxx.IsExistLocalSpxxFindByCzid(dsSpxxLocal, dr.操作ID) = False Then
                            iResult = sSpxx.InsertSpxx(dr)
                            ' On the first non-positive insert result, UpdateTableSchema runs once
                            ' and the same row is retried; bReImportSpxx then stays True, so later
                            ' failures are not retried.
                            If iResult > 0 Then
                                iAddcount = iAddcount + iResult
                            Else
                                If bReImportSpxx = False Then
                                    sSpxx.UpdateTableSchema()
                                    bReImportSpxx = True
                                    iResult = sSpxx.InsertSpxx(dr)
                                    If iResult > 0 Then iAddcount = iAddcount + iResult
                                End If
                            End If
                        Else
                            iResult = sSpxx.UpdateSpxxSplb(dr.操作ID, dr.所属类别)
                        End If
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ' Refresh repaints the bar inside the loop, because the form handles no
                        ' paint messages until the loop ends.
                        Me.ProgressBar1.Refresh()
                    Next
                Else
                    MessageBox.Show("没有可下载的数据", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK)
                    Exit Sub
                End If

                ' Only when rows were added are the local counts reloaded and the ID stored; dr
                ' still holds the loop's last row, and its 操作ID is saved as SpxxDownloadMaxId.
                If iAddcount > 0 Then
                    GetLocalSplbSum()
                    MessageBox.Show("已完成数据下载！商品品种增加" & iAddcount.ToString & "条", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    sConfig.SetConfigValue("SpxxDownloadMaxId", dr.操作ID)
                Else
                    MessageBox.Show("已完成数据下载！商品品种没有增加", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("网络连接故障,请检查", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK)
                Exit Sub
            End If
        Catch ex As Exception
            ' One message covers any failure; rows inserted before the failure stay in place.
            MessageBox.Show("数据下载失败！", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            progress1.Hide()
        Finally
        End Try
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Me.GetNetSpxxToLocal()
    End Sub
    ''' <summary>
    ''' The bound has 15 characters: the fixed prefix, the day as yyMMdd and six zeros. The time of
    ''' day is dropped, so string comparison of IDs works by whole days.
    ''' </summary>
    Public Function getDateCzid(ByVal strDate As Date) As String
        getDateCzid = "311" + strDate.ToString("yyMMdd") + "000000"
    End Function
    ''' <summary>
    ''' DownData.rar is fetched over FTP and unpacked only when DownData.exe is missing from the
    ''' current directory; the archive is deleted after a one-second pause.
    ''' </summary>
    Public Sub GetNetSpxx()
        Dim sExeName, sRarName As String
        sExeName = "DownData.exe"
        sRarName = "DownData.rar"
        If File.Exists(sExeName) = False Then
            sFtp.DownloadFile(sRarName)
            sRar.UnRAR("", sRarName, "")
            System.Threading.Thread.Sleep(1000)
            File.Delete(sRarName)
        End If
        Try
            ' Only a failure to start the program is caught here; errors while downloading or
            ' unpacking reach the caller.
            Shell(sExeName, AppWinStyle.MinimizedFocus)
        Catch ex As Exception
            MsgBox("无法完成下载数据功能")
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Local rows in the range are checked against the remote list of 操作IDs; those not found are
    ''' inserted remotely and counted.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim dsSpxx As dsSpxx, dsSpxx1 As dsSpxx
        Dim strWhere As String, dsTemp As DataSet
        Dim iCount As Integer, dr As 商品信息Row
        Dim iResult As Integer
        Dim iAddCount As Integer, iAddToSoMember As Integer
        Dim strMaxCzid As String
        Try
            strMaxCzid = sConfig.GetConfigValue("SpxxUploadMaxId")
        Catch ex As Exception
            MsgBox("配置文件读取错误,检查是否有SpxxUploadMaxId配置项")
            Exit Sub
        End Try
        Try
            If sComm.CheckIsConnectToNet = True Then
                iAddCount = 0
                strWhere = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
                strWhere = strWhere & " and 操作ID <'" & getDateCzid(Me.dtEndDate.Value.AddDays(1)) & "' "
                dsSpxx = New dsSpxx
                dsSpxx1 = New dsSpxx
                dsSpxx = sSpxx.GetSpxxLocal(dsSpxx, strWhere)
                ' With no local rows in the range there is nothing to send, so the method stops.
                If dsSpxx.商品信息.Rows.Count < 1 Then
                    MessageBox.Show("没有可上传的数据", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Exit Sub
                End If
                ProgressBar1.Maximum = dsSpxx.商品信息.Count
                ProgressBar1.Value = 0
                Dim ds As New DataSet
                ' Rows.Find needs the returned table to have a primary key on 操作ID.
                ds = sSpxx.GetRemoteSpxxCzidList(ds, strWhere)
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each dr In dsSpxx.商品信息
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        Me.ProgressBar1.Refresh()
                        If IsNothing(ds.Tables(0).Rows.Find(dr.操作ID)) = True Then
                            iAddCount = iAddCount + sSpxx.InsertRemoteSpxx(dr)
                        End If
                    Next
                ElseIf ds.Tables(0).Rows.Count = 0 Then
                    For Each dr In dsSpxx.商品信息
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        Me.ProgressBar1.Refresh()
                        iAddCount = iAddCount + sSpxx.InsertRemoteSpxx(dr)
                    Next
                End If

                If iAddCount > 0 Then
                    GetRemoteSplbSum()
                    MessageBox.Show("已完成数据上传！上传商品品种增加" & iAddCount.ToString & "条", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    ' dr still holds the loop's last row, and its 操作ID is stored as
                    ' SpxxUploadMaxId.
                    sConfig.SetConfigValue("SpxxUploadMaxId", dr.操作ID)
                    '更新积分
                    If sVvUser.GetDbState > 0 Then
                        For iCount = iAddCount To 1 Step -1
                            sVvUser.AddGrade(gVvUserInfo.VV_ID)
                        Next
                    End If
                Else
                    MessageBox.Show("已完成数据上传0条！", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("网络连接故障,请检查", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show("数据上传失败！", "中国微利网销售系统", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            progress1.Hide()
        End Try
    End Sub

    Private Sub frmSP_SPXZ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '商品类别包含所有
        sCombo.SetComboBoxAddAll(DsGolCsb, Me.CheckedListBox1, "商品类别")
        sCombo.SetComboBoxAddAll(DsGolCsb, Me.CheckedListBox2, "商品类别")
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Remote counts fill CheckedListBox1, the download filter, and local counts fill
        ' CheckedListBox2.
        GetRemoteSplbSum()
        GetLocalSplbSum()
    End Sub
    Private Sub GetRemoteSplbSum()
        Dim dsSpxx As dsSpxx, dr As 商品信息Row, ds As DataSet
        Dim dsCsb As New dsCsb, drCsb As dsCsb.参数表Row
        Dim iCount As Integer
        Dim strWhere As String
        strWhere = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
        strWhere = strWhere & " and 操作ID <'" & getDateCzid(Me.dtEndDate.Value.AddDays(1)) & "' "
        ds = New DataSet
        Try
            ds = sSpxx.GetRemoteSpxxSplbCount(ds, strWhere)
            ' Each result row becomes a category parameter row: item 0 is the name and item 1 the
            ' count, shown as name(count), for example 饮料 and 12 give 饮料(12); CS_ID and
            ' CS_ParaCode take the row index.
            For iCount = 0 To ds.Tables("商品信息").Rows.Count - 1
                drCsb = dsCsb.参数表.NewRow
                drCsb.CS_ID = CType(iCount.ToString, Decimal)
                drCsb.CS_TypeCode = "1"
                drCsb.CS_TypeName = "商品类别"
                drCsb.CS_ParaCode = iCount.ToString
                drCsb.CS_ParaName = ds.Tables("商品信息").Rows(iCount).Item(0) & "(" & ds.Tables("商品信息").Rows(iCount).Item(1) & ")"
                dsCsb.参数表.Add参数表Row(drCsb)
            Next
            ' Any error skips this call, so the list keeps its previous items and no message
            ' appears.
            sCombo.SetComboBoxAddAll(dsCsb, Me.CheckedListBox1, "商品类别")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GetLocalSplbSum()
        Dim dsSpxx As dsSpxx, dr As 商品信息Row, ds As DataSet
        Dim dsCsb As New dsCsb, drCsb As dsCsb.参数表Row
        Dim iCount As Integer
        Dim strWhere As String
        ds = New DataSet
        strWhere = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
        strWhere = strWhere & " and 操作ID <'" & getDateCzid(Me.dtEndDate.Value.AddDays(1)) & "' "
        Try
            ds = sSpxx.GetLocalSpxxSplbCount(ds, strWhere)
            ' The rows are built the same way as for the remote counts, but from the local
            ' database.
            For iCount = 0 To ds.Tables("商品信息").Rows.Count - 1
                drCsb = dsCsb.参数表.NewRow
                drCsb.CS_ID = CType(iCount.ToString, Decimal)
                drCsb.CS_TypeCode = "1"
                drCsb.CS_TypeName = "商品类别"
                drCsb.CS_ParaCode = iCount.ToString
                drCsb.CS_ParaName = ds.Tables("商品信息").Rows(iCount).Item(0) & "(" & ds.Tables("商品信息").Rows(iCount).Item(1) & ")"
                dsCsb.参数表.Add参数表Row(drCsb)
            Next
            ' Any error skips this call, so the local list keeps its previous items silently.
            sCombo.SetComboBoxAddAll(dsCsb, Me.CheckedListBox2, "商品类别")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDealData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDealData.Click
        Dim frm As New frmDealData
        Try
            ' The log entry is written before the cleanup window opens, with the current user's
            ' ID.
            sLog.AddLog("打开数据清理模块", gVvUserInfo.VV_ID, "")
            frm.StartPosition = FormStartPosition.CenterParent
            frm.WindowState = FormWindowState.Normal
            frm.ShowDialog()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub btnQuryAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuryAll.Click
        ' Moving the start date far back widens the range to all earlier records; the end date
        ' stays as set, and the search then refreshes both lists.
        Me.dtStartDate.Value = DateTime.Parse("1900-01-01")
        Call btnSearch_Click(sender, e)
    End Sub
End Class
