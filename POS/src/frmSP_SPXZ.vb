Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataGridTableStyle
Imports libSpxx

Public Class frmSP_SPXZ

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    Dim dsSpxx1 As New dsSpxx
    Dim iSpCount As Integer
    Dim dSpSum As Decimal
    Dim strUser As String
    Dim strPass As String
    Dim bSaleState As Boolean
    Dim progress1 As New Progress
    ''' <summary>
    ''' Downloads remote product rows whose 操作ID falls in the chosen date range and the checked
    ''' categories. Each row is inserted locally when the local check reports it missing. It reads
    ''' the category list filled at load or by btnSearch_Click.
    ''' </summary>
    Public Sub GetNetSpxxToLocal()
        Dim iSpAddCount As Integer

        Dim iCount As Integer
        Dim iSpCount As Integer
        Dim drSpxx As dsSpxx.商品信息Row
        Dim iMaxId As Integer
        Try
            ' If reading this config entry throws, the download stops before any network work.
            Dim strMaxId As String = pub.modPub.sConfig.GetConfigValue("SpxxDownloadMaxId")
        Catch ex As Exception
            MsgBox("配置文件读取错误,检查是否有SpxxUploadMaxId配置项")
            Exit Sub
        End Try
        Try
            If pub.modPub.sComm.CheckIsConnectToNet Then
                Dim DsSpxxR As New dsSpxx ''网络上读取下来的商品信息
                Dim DsSpxxLocal As New dsSpxx '本地商品信息
                Dim strWhereSql As String
                Dim strSplb As String = ""
                Dim iPos As Integer
                ' The start bound is the start day's ID prefix. The end bound uses the day after
                ' the end date with "<", so rows from the whole end day are included. The upload
                ' and search handlers build the same pair of conditions.
                strWhereSql = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
                strWhereSql = strWhereSql & " and 操作ID <'" & getDateCzid(dtEndDate.Value.AddDays(1)) & "' "

                '获取所选择的商品的类别
                For iCount = 0 To Me.CheckedListBox1.CheckedItems.Count - 1
                    ' List items built by btnSearch_Click look like "name(count)", so the text
                    ' before "(" is the category. An item with no "(", or one starting with "(",
                    ' is used whole.
                    iPos = CType(CheckedListBox1.CheckedItems(iCount), String).IndexOf("(")
                    If iPos > 0 Then
                        strSplb = strSplb & CType(CheckedListBox1.CheckedItems(iCount), String).Substring(0, iPos) & "','"
                    Else
                        strSplb = strSplb & CType(CheckedListBox1.CheckedItems(iCount), String) & "','"
                    End If
                Next
                ' A checked "全部" item turns off category filtering, even if other items are
                ' checked too.
                If Me.CheckedListBox1.CheckedItems.Contains("全部") Then
                    '全部:不按类别筛选
                ElseIf strSplb.Length > 0 Then
                    ' Each name was followed by "','", so the last three characters are cut.
                    ' Checking A and B builds "A','B','", which becomes "A','B" and then the
                    ' clause 所属类别 in ('A','B').
                    strSplb = strSplb.Remove(strSplb.Length - 3, 3)
                    strWhereSql = strWhereSql & " and 所属类别 in ('" & strSplb & "') "
                Else
                    MessageBox.Show("请选择商品类别", "示例商城零售平台", MessageBoxButtons.OK)
                    Exit Sub
                End If
                DsSpxxR = pub.modPub.sSpxx.GetSpxxRemote(DsSpxxR, strWhereSql)
                If DsSpxxR.商品信息.Rows.Count > 0 Then

                    ProgressBar1.Maximum = DsSpxxR.商品信息.Count
                    ProgressBar1.Value = 0
                    ' The progress bar advances for every remote row, including rows that are not
                    ' inserted.
                    For Each drSpxx In DsSpxxR.商品信息
                        If pub.modPub.sSpxx.IsExistLocalSpxxFindByCzid(DsSpxxLocal, drSpxx.操作ID) = False Then
                            ' InsertSpxx returns a count that is summed here, so the message
                            ' reports what the inserts returned.
                            iSpAddCount = iSpAddCount + pub.modPub.sSpxx.InsertSpxx(drSpxx)
                        End If
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ProgressBar1.Refresh()
                    Next
                Else
                    MessageBox.Show("没有可下载的数据", "示例商城零售平台", MessageBoxButtons.OK)
                    Exit Sub
                End If
                If iSpAddCount > 0 Then
                    MessageBox.Show("已完成数据下载！商品品种增加" & iSpAddCount.ToString & "条", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' After the loop, drSpxx still refers to the last remote row iterated. Its
                    ' 操作ID is saved as the download marker whether or not that row was inserted.
                    pub.modPub.sConfig.SetConfigValue("SpxxDownloadMaxId", drSpxx.操作ID)
                Else
                    MessageBox.Show("已完成数据下载！商品品种没有增加", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("网络连接故障,请检查", "示例商城零售平台", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            ' An exception inside the loop skips the marker update above, so the saved marker is
            ' left as it was.
            MessageBox.Show("数据下载失败！", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Error)
            progress1.Hide()
        End Try
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        GetNetSpxxToLocal()
    End Sub

    ''' <summary>
    ''' Builds a 15-character 操作ID bound from "311", the date as yyMMdd, then six zeros, so
    ''' 1900-01-01 gives "311000101000000". Callers compare these strings with &gt;= and &lt;, and
    ''' the time part is always zeros, so each bound falls at the start of its day.
    ''' </summary>
    Public Function getDateCzid(ByVal strDate As DateTime) As String
        Return "311" & strDate.ToString("yyMMdd") & "000000"
    End Function
    ''' <summary>
    ''' If DownData.exe is missing from the working folder, DownData.rar is fetched over FTP,
    ''' unpacked, and deleted after a one-second pause. The executable is then started with Shell,
    ''' and a start failure only shows a message.
    ''' </summary>
    Public Sub GetNetSpxx()
        Dim TargetFilePath As String    '目标文件名称
        Dim SrcFilePath As String    '要下载的文件名称
        TargetFilePath = "DownData.exe"
        SrcFilePath = "DownData.rar"
        If File.Exists(TargetFilePath) = False Then
            pub.modPub.sFtp.DownloadFile(SrcFilePath)
            pub.modPub.sRar.UnRAR("", SrcFilePath, "")
            System.Threading.Thread.Sleep(1000)
            File.Delete(SrcFilePath)
        End If
        Try
            Shell(TargetFilePath)
        Catch ex As Exception
            MsgBox("无法完成下载数据功能")
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uploads local rows in the date range that the remote list does not already contain by 操作ID.
    ''' It then credits the logged-in user once per uploaded row.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim iCount As Integer
        Dim iSpCount As Integer
        Dim drSpxx As dsSpxx.商品信息Row
        Dim iMaxId As Integer
        Try
            Dim strMaxId As String = pub.modPub.sConfig.GetConfigValue("SpxxUploadMaxId")
        Catch ex As Exception
            MsgBox("配置文件读取错误,检查是否有SpxxUploadMaxId配置项")
            Exit Sub
        End Try
        Try
            If pub.modPub.sComm.CheckIsConnectToNet Then
                iCount = 0
                Dim strWhereSql As String
                strWhereSql = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
                strWhereSql = strWhereSql & " and 操作ID <'" & getDateCzid(dtEndDate.Value.AddDays(1)) & "' "
                Dim DsSpxxLocal As New dsSpxx
                Dim DsSpxxR As New dsSpxx
                ' Only the date range filters the upload; the category lists are not used here.
                DsSpxxLocal = pub.modPub.sSpxx.GetSpxxLocal(DsSpxxLocal, strWhereSql)
                If DsSpxxLocal.商品信息.Rows.Count < 1 Then
                    MessageBox.Show("没有可上传的数据", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ProgressBar1.Maximum = DsSpxxLocal.商品信息.Count
                ProgressBar1.Value = 0
                Dim DsSpxxRemote As New DataSet
                ' Rows.Find below needs the returned table to have a primary key. Without one it
                ' throws, and the Catch reports the upload as failed.
                DsSpxxRemote = pub.modPub.sSpxx.GetRemoteSpxxCzidList(DsSpxxRemote, strWhereSql)
                ' When remote IDs are present, only local rows whose 操作ID is not found are
                ' inserted. When there are none, every local row in the range is inserted.
                If DsSpxxRemote.Tables(0).Rows.Count > 0 Then
                    For Each drSpxx In DsSpxxLocal.商品信息
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ProgressBar1.Refresh()
                        If IsNothing(DsSpxxRemote.Tables(0).Rows.Find(drSpxx.操作ID)) Then
                            iCount = iCount + pub.modPub.sSpxx.InsertRemoteSpxx(drSpxx)
                        End If
                    Next
                ElseIf DsSpxxRemote.Tables(0).Rows.Count = 0 Then
                    For Each drSpxx In DsSpxxLocal.商品信息
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ProgressBar1.Refresh()
                        iCount = iCount + pub.modPub.sSpxx.InsertRemoteSpxx(drSpxx)
                    Next
                End If
                If iCount > 0 Then

                    MessageBox.Show("已完成数据上传！上传商品品种增加" & iCount.ToString & "条", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' drSpxx holds the last local row from whichever loop ran, so its 操作ID becomes
                    ' the upload marker.
                    pub.modPub.sConfig.SetConfigValue("SpxxUploadMaxId", drSpxx.操作ID)
                    ' When GetDbState is positive, AddGrade runs once per uploaded row for the
                    ' current user. This loop counts iCount down to zero, so it must come after
                    ' the message that shows it.
                    If pub.modPub.sVvUser.GetDbState > 0 Then
                        While iCount > 0
                            pub.modPub.sVvUser.AddGrade(pub.modPub.gVvUserInfo.VV_ID)
                            iCount -= 1
                        End While
                    End If
                Else
                    MessageBox.Show("已完成数据上传0条！", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("网络连接故障,请检查", "示例商城零售平台", MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            MessageBox.Show("数据上传失败！", "示例商城零售平台", MessageBoxButtons.OK, MessageBoxIcon.Error)
            progress1.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' Both category lists start from the global code table filled at login through GetCsb.
    ''' btnSearch_Click later replaces them with counts for the chosen range.
    ''' </summary>
    Private Sub frmSP_SPXZ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pub.modPub.sCombo.SetComboBoxAddAll(pub.modPub.DsGolCsb, CheckedListBox1, "商品类别")

        pub.modPub.sCombo.SetComboBoxAddAll(pub.modPub.DsGolCsb, CheckedListBox2, "商品类别")
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        '传递到查询所用的时间格式是字符串格式
        Dim strWhereSql As String

        strWhereSql = "操作ID >='" & getDateCzid(Me.dtStartDate.Value) & "' "
        strWhereSql = strWhereSql & " and 操作ID <'" & getDateCzid(dtEndDate.Value.AddDays(1)) & "' "
        Dim dsNet As New DataSet
        ' The returned table 商品信息 is read by position: column 0 is the category and column 1 its
        ' count in range, shown together as "name(count)".
        dsNet = pub.modPub.sSpxx.GetRemoteSpxxSplbCount(dsNet, strWhereSql)
        Dim iCount As Integer
        Dim DsCsbNet As New dsCsb
        For iCount = 0 To dsNet.Tables("商品信息").Rows.Count - 1
            Dim row As dsCsb.参数表Row
            row = DsCsbNet.参数表.NewRow
            ' CS_ID and CS_ParaCode are just the row index, so they are unique only within this
            ' rebuilt table.
            row.CS_ID = iCount.ToString
            row.CS_TypeCode = "1"
            row.CS_TypeName = "商品类别"
            row.CS_ParaCode = iCount.ToString
            row.CS_ParaName = dsNet.Tables("商品信息").Rows(iCount).Item(0) & "(" & dsNet.Tables("商品信息").Rows(iCount).Item(1) & ")"
            DsCsbNet.参数表.Add参数表Row(row)
        Next
        ' The remote counts fill CheckedListBox1, which the download reads. The local counts below
        ' fill CheckedListBox2.
        pub.modPub.sCombo.SetComboBoxAddAll(DsCsbNet, CheckedListBox1, "商品类别")

        Dim dsLocal As New DataSet
        dsLocal = pub.modPub.sSpxx.GetLocalSpxxSplbCount(dsLocal, strWhereSql)

        Dim DsCsb1 As New dsCsb
        For iCount = 0 To dsLocal.Tables("商品信息").Rows.Count - 1
            Dim row As dsCsb.参数表Row
            row = DsCsb1.参数表.NewRow
            row.CS_ID = iCount.ToString
            row.CS_TypeCode = "1"
            row.CS_TypeName = "商品类别"
            row.CS_ParaCode = iCount.ToString
            row.CS_ParaName = dsLocal.Tables("商品信息").Rows(iCount).Item(0) & "(" & dsLocal.Tables("商品信息").Rows(iCount).Item(1) & ")"
            DsCsb1.参数表.Add参数表Row(row)
        Next
        pub.modPub.sCombo.SetComboBoxAddAll(DsCsb1, CheckedListBox2, "商品类别")
    End Sub

    Private Sub btnDealData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDealData.Click
        Dim frmDealData1 As New frmDealData
        Try
            ' The opening is logged under the logged-in user's VV_ID, so gVvUserInfo must already
            ' be set by login.
            pub.modPub.sLog.AddLog("打开数据清理模块", pub.modPub.gVvUserInfo.VV_ID, "")
            frmDealData1.StartPosition = FormStartPosition.CenterParent
            frmDealData1.WindowState = FormWindowState.Normal
            ' ShowDialog blocks until the cleanup window closes. Exceptions from it are shown with
            ' their message.
            frmDealData1.ShowDialog()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub btnQuryAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuryAll.Click
        ' Only the start date is moved back; the end date stays as chosen, and the same search
        ' handler is then rerun.
        dtStartDate.Value = Date.Parse("1900-01-01")
        Me.btnSearch_Click(sender, e)

    End Sub
End Class
