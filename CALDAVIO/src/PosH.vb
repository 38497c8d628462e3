Imports libSpxx
Imports CALDAVIO.pub.modPub
''' <summary>
''' A point-of-sale form: entering a barcode looks the product up in the local catalog and appends a
''' line to the current sale, keeping the running total and item count in fields. F5 takes payment
''' and saves the sale, then resets the form for the next sale. PageUp holds the current sale and
''' Home restores a held one. Every path works on dsSpxs1, which keeps exactly one POS销售单 header row
''' beside its POS销售商品 lines. bSaleState marks a sale with unsaved items and gates restoring a held
''' sale, the F7 key and closing the form. iSalesCount counts saved sales and is used when the form
''' closes.
''' </summary>
Public Class PosH

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        progress1 = New Progress
        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub
    ''' <summary>
    ''' Product catalog cache; GetSpxx reloads it through ReadLocalSpxx only when it is Nothing.
    ''' </summary>
    Dim dsSpxx1 As New dsSpxx
    Dim iSpCount As Integer
    ''' <summary>
    ''' Running total of 销售总金额 across the current sale's lines, shown in lblJe and checked against
    ''' the payment limit in SaveXsxx.
    ''' </summary>
    Dim dSpSum As Decimal
    Dim strUser As String
    Dim strPass As String
    ''' <summary>
    ''' True from the first scan until the sale is saved, cleared or held; Closing and the Home key
    ''' check it.
    ''' </summary>
    Dim bSaleState As Boolean
    Dim progress1 As Progress
    Dim dsSpxs1 As New dsSpxs
    Dim rowSpxs_d As dsSpxs.POS销售商品Row
    Dim rowSpxs_t As dsSpxs.POS销售单Row
    ''' <summary>
    ''' Number of sales saved since the form opened; UpdateUserGrade calls AddGrade once for each of
    ''' them.
    ''' </summary>
    Dim iSalesCount As Integer

    Private Sub txtSpbm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpbm.KeyDown
        ' The lookup runs only for a non-blank code; the box is then cleared so the next scan
        ' starts empty.
        If e.KeyCode = Keys.Enter And txtSpbm.Text.Trim() <> "" Then
            GetSpxx()
            txtSpbm.Clear()
            txtSpbm.SelectAll()
        End If
    End Sub

    Private Sub PosH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.sbpName.Text = "中国微利网终端销售系统"
        sbpStatus.Text = "销售状态:待销售状态"
        bSaleState = False
        sbpTime.Text = Now.ToString
        Timer1.Enabled = True
        ' A new operation id is fetched before AddXsxx, which copies lblCzid into the header row.
        lblCzid.Text = sComm.GetCZID("XSD")
        lblUser.Text = CStr(gVvUserInfo.VV_ID) & "(等级:" & CStr(gVvUserInfo.GRADE) & ")"
        AddXsxx()
    End Sub

    Private Sub PosH_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtSpbm.Focus()
                txtSpbm.SelectAll()
            Case Keys.F1

            Case Keys.F2

            Case Keys.F3

            Case Keys.F4

            Case Keys.F5
                SaveXsxx()
            Case Keys.F6

            Case Keys.F7
                If Not bSaleState Then

                Else
                    MsgBox("当前处理销售状态,不能进行参数配置", vbOKOnly + vbInformation, "提示")
                End If
            Case Keys.F9
                txtSl.Focus()
                txtSl.SelectAll()
            Case Keys.F10
                Dim url As String = "http://evletec.example/sale/wfrmLoginHide.aspx?user=" + strUser + "&pass=" + strPass
                '在 Mono 上 Process.Start(网址) 不交给浏览器,直接用 xdg-open
                If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", url) Else Process.Start(url)
            Case Keys.F11, Keys.F12
                Dim frmXz As New frmSP_SPXZ
                frmXz.ShowDialog()

            Case Keys.Delete
                ' The bounds check guards against an empty grid, where CurrentRowIndex may not
                ' point at a real row.
                If dgMain.CurrentRowIndex >= 0 And dgMain.CurrentRowIndex < dsSpxs1.POS销售商品.Count Then
                    rowSpxs_d = CType(dsSpxs1.POS销售商品.Rows(dgMain.CurrentRowIndex), dsSpxs.POS销售商品Row)
                    dSpSum = dSpSum - rowSpxs_d.销售总金额
                    iSpCount -= 1
                    '先移到删除后的末行再删:Mono 的 DataGrid 删行后不调整当前行,删后再设会越界
                    If dsSpxs1.POS销售商品.Count > 1 Then dgMain.CurrentRowIndex = dsSpxs1.POS销售商品.Count - 2
                    dsSpxs1.POS销售商品.Rows.Remove(rowSpxs_d)
                    Me.lblJe.Text = dSpSum.ToString
                End If
            Case Keys.Up
                If dgMain.CurrentRowIndex > 0 Then dgMain.CurrentRowIndex -= 1
            Case Keys.Down
                If dgMain.CurrentRowIndex < dsSpxs1.POS销售商品.Rows.Count - 1 Then dgMain.CurrentRowIndex += 1
            Case Keys.Left

            Case Keys.End
                ClearAllData()
            Case Keys.PageUp
                ' Holding the sale needs at least one line; the form then resets just as it does
                ' after a saved sale.
                If bSaleState = True And dsSpxs1.POS销售商品.Count > 0 Then
                    DisKeep.KeepXsd(dsSpxs1, dSpSum)
                    InitFaceData()
                    sbpStatus.Text = "销售状态:待销售状态"
                    bSaleState = False
                End If
            Case Keys.Home
                ' Restoring a held sale would overwrite the lines in dsSpxs1, so it is refused
                ' during a sale.
                If Not bSaleState Then
                    Dim frmKeep As New DisKeep
                    If frmKeep.ShowDialog() = DialogResult.OK Then
                        lblCzid.Text = frmKeep.TakeKeepXsd(dsSpxs1)
                        dsSpxs1.POS销售单(0).操作ID = lblCzid.Text
                        ' Totals are rebuilt from the restored lines, because the running fields
                        ' were reset when the sale was held.
                        dSpSum = dsSpxs1.POS销售商品.Compute("sum(销售总金额)", "")
                        iSpCount = dsSpxs1.POS销售商品.Compute("sum(销售数量)", "")
                        dgMain.SetDataBinding(dsSpxs1, "POS销售商品")
                        lblJe.Text = dSpSum.ToString
                        sbpStatus.Text = "销售状态:销售状态"
                        bSaleState = True
                    End If
                Else
                    MsgBox("当前处理销售状态,不能解挂", vbOKOnly + vbInformation, "提示")
                End If
            Case Keys.Escape
                Me.Close()
        End Select
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.U
                    UpdateProg()
            End Select
        End If
    End Sub

    Private Sub PosH_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim result As DialogResult
        result = MessageBox.Show("确定退出POS系统?", "中国微利网销售系统", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            ' SaveXsxx leaves bSaleState True if payment is cancelled, the limit is hit or the
            ' insert fails, so that value decides whether the exit is cancelled.
            If bSaleState = True Then
                result = MessageBox.Show("所选商品没有保存,是否保存?", "中国微利网销售系统", MessageBoxButtons.YesNoCancel)
                If result = DialogResult.Yes Then
                    SaveXsxx()
                    e.Cancel = bSaleState   '付款取消或金额超限时没有保存,不退出
                ElseIf result = DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
            ' Grades are added only when the form really closes.
            If Not e.Cancel Then UpdateUserGrade()
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        sbpTime.Text = Now.ToString
    End Sub

    Private Sub txtSl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSl.KeyPress
        sComm.KeyPressLimitNum(e)
    End Sub

    Private Sub txtSl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSl.LostFocus
        Try
            ' An empty entry or one longer than 7 characters falls back to a quantity of 1; the
            ' parse then normalises the text, so "007" becomes "7".
            If txtSl.Text.Trim() = "" Or txtSl.Text.Length > 7 Then
                txtSl.Text = "1"
            End If
            txtSl.Text = CStr(Decimal.Parse(txtSl.Text))
        Catch ex As Exception
            MsgBox("数字格式有误，请检查", vbCritical + vbOKOnly, "提示")
            txtSl.Focus()
            txtSl.SelectAll()
        End Try
    End Sub

    Function ReadLocalSpxx() As dsSpxx
        Dim ds As New dsSpxx
        ds = sSpxx.GetSpxxLocal(ds, "")
        Return ds
    End Function

    Function GetSpxx() As String
        Try
            ' When the catalog cache is Nothing, this call only reloads it and the scanned code is
            ' not looked up, yet "0" is still returned.
            If Not IsNothing(dsSpxx1) Then
                Dim ds As New dsSpxx
                ds.Merge(sSpxx.GetLocalSpxxFindByBarCode(ds, txtSpbm.Text))

                If Not IsNothing(ds) Then
                    ' The sale state is set before it is known whether the code matched, so it
                    ' stays set even if adding an unknown product is declined.
                    sbpStatus.Text = "销售状态:销售状态"
                    bSaleState = True
                    If ds.商品信息.Rows.Count > 0 Then
                        AddNewRow(ds.商品信息(0))
                    Else
                        If MessageBox.Show("没有该商品信息,是否添加未知商品?", "中国微利网销售系统", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            AddNewLocalSpxxRow(txtSpbm.Text, "未知", "0.0")
                        End If
                    End If
                Else
                    If MessageBox.Show("没有该商品信息,是否添加未知商品?", "中国微利网销售系统", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        AddNewLocalSpxxRow(txtSpbm.Text, "未知", "0.0")
                    End If
                End If

            Else
                dsSpxx1 = ReadLocalSpxx()
            End If
            ' Returns "0" on success and "-1" after showing the error on the status bar.
            Return "0"
        Catch ex As Exception
            sbpHelp.Text = "出错了:" & ex.Message
            Return "-1"
        End Try

    End Function

    Private Sub AddNewLocalSpxxRow(ByVal strSpbm As String, ByVal strName As String, ByVal strPrice As String)
        Dim frmSp As New frmSP_SPXX_Spxx
        frmSp.txtSpbm.Text = strSpbm
        frmSp.txtSPMC.Text = strName
        frmSp.txtDj.Text = strPrice
        Dim result As DialogResult
        result = frmSp.ShowDialog()
        ' The user may edit the code, name and price in the dialog; the row is re-read by the
        ' edited code so the sale line carries the catalog's own 操作ID.
        If result = DialogResult.OK Then
            strSpbm = frmSp.txtSpbm.Text
            strName = frmSp.txtSPMC.Text
            strPrice = frmSp.txtDj.Text
            sSpxx.InsertLocalSpxx(CStr(gVvUserInfo.VV_ID), strSpbm, strName, strPrice)
            AddNewRow(sSpxx.GetLocalSpxxFindByBarCode(New dsSpxx, strSpbm).商品信息(0))
        End If
    End Sub

    Sub SaveXsxx()
        Dim frmPay As New Pay
        ' Totals of 1000000 or more are refused before the payment dialog opens, and the sale
        ' stays open.
        If dSpSum >= 1000000 Then
            MsgBox("总金额不允许超过1000000,请检查", vbInformation + vbOKOnly, "提示")
            Exit Sub
        End If
        ' The payment dialog shows the total rounded to one decimal in the current culture's
        ' currency format; for example 12.34 is shown as 12.3.
        frmPay.lblJe.Text = Decimal.Round(dSpSum, 1).ToString("C")
        If frmPay.ShowDialog = DialogResult.OK Then
            sbpStatus.Text = "销售状态:待销售状态"
            bSaleState = False

            '赋值给销售单记录
            rowSpxs_t = dsSpxs1.POS销售单(0)
            rowSpxs_t.应付金额 = Me.lblJe.Text
            rowSpxs_t.会员操作ID = ""
            rowSpxs_t.备注 = frmPay.txtBz.Text
            rowSpxs_t.操作时间 = Now.ToString
            rowSpxs_t.销售日期 = Now.ToString
            ' The paid amount is parsed back from that currency text, so it holds the rounded
            ' figure, while 应付金额 takes the unrounded lblJe text.
            rowSpxs_t.实付金额 = Decimal.Parse(frmPay.lblJe.Text, Globalization.NumberStyles.Currency)
            If sSpxx.InsertSpxs(dsSpxs1) <= 0 Then
                '销售单没有保存:仍为销售状态,可重新付款
                sbpStatus.Text = "销售状态:销售状态"
                bSaleState = True
                MsgBox("出错了:销售单没有保存", MsgBoxStyle.Critical, "提示")
                Exit Sub
            End If
            frmPay.Dispose()
            iSalesCount = iSalesCount + 1
            ' Resetting after a successful insert clears both tables and adds a fresh header row
            ' with a new id for the next sale.
            InitFaceData()
        End If
    End Sub

    Sub AddXsxx()
        ' Creates the single header row; SaveXsxx and the Home key both read it as POS销售单(0), so
        ' it must exist before either runs.
        rowSpxs_t = dsSpxs1.POS销售单.NewPOS销售单Row()
        rowSpxs_t.操作ID = lblCzid.Text
        rowSpxs_t.操作员 = CStr(gVvUserInfo.VV_ID)
        rowSpxs_t.会员操作ID = ""
        rowSpxs_t.操作时间 = Now.ToString
        dsSpxs1.POS销售单.AddPOS销售单Row(rowSpxs_t)
    End Sub

    Sub InitFaceData()
        dSpSum = 0D
        iSpCount = 0
        '先解除表格的绑定:Mono 的 DataGrid 在所绑的表清空后,新加的行不显示
        dgMain.SetDataBinding(Nothing, "")
        ' Clearing both tables and then calling AddXsxx keeps the one-header-row rule.
        dsSpxs1.POS销售商品.Rows.Clear()
        dsSpxs1.POS销售单.Rows.Clear()
        lblJe.Text = dSpSum.ToString()
        lblCzid.Text = sComm.GetCZID("XSD")
        AddXsxx()
    End Sub

    Sub ClearAllData()
        Dim result As DialogResult
        result = MessageBox.Show("是否清除全部销售记录?", "中国微利网销售系统", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = DialogResult.Yes Then
            InitFaceData()
            sbpStatus.Text = "销售状态:待销售状态"
            bSaleState = False
        End If
    End Sub

    ''' <summary>
    ''' Each line takes its price from 预设售价 at a discount rate of 1 and its quantity from txtSl. For
    ''' example, a price of 2.50 with quantity 3 gives 折后金额 2.50 and 销售总金额 7.50, adds 7.50 to dSpSum
    ''' and adds 3 to iSpCount.
    ''' </summary>
    Sub AddNewRow(ByVal row1 As dsSpxx.商品信息Row)
        Try
            rowSpxs_d = dsSpxs1.POS销售商品.NewPOS销售商品Row()
            rowSpxs_d.操作ID = sComm.GetCZID("XSP", dsSpxs1.POS销售商品.Rows.Count)
            rowSpxs_d.商品操作ID = row1.操作ID
            rowSpxs_d.商品名称 = row1.商品名称
            rowSpxs_d.销售单价 = row1.预设售价
            rowSpxs_d.打折率 = 1D
            rowSpxs_d.折后金额 = row1.预设售价 * 1D
            rowSpxs_d.销售数量 = CDbl(Decimal.Parse(txtSl.Text))
            rowSpxs_d.销售总金额 = CDec(CDbl(rowSpxs_d.折后金额) * rowSpxs_d.销售数量)
            rowSpxs_d.销售操作ID = lblCzid.Text
            ' CInt rounds half to even, so with a count of 0 a quantity of 1.5 gives 2.
            iSpCount = CInt(iSpCount + rowSpxs_d.销售数量)
            rowSpxs_d.操作员 = CStr(gVvUserInfo.VV_ID)
            rowSpxs_d.操作时间 = Now.ToString
            dSpSum = dSpSum + rowSpxs_d.销售总金额
            dsSpxs1.POS销售商品.AddPOS销售商品Row(rowSpxs_d)
            ' The grid is bound again on every add because InitFaceData unbinds it. The new last
            ' row is then selected.
            dgMain.SetDataBinding(dsSpxs1, "POS销售商品")
            dgMain.CurrentRowIndex = dsSpxs1.POS销售商品.Rows.Count - 1
            Me.lblJe.Text = dSpSum.ToString()
            ' The quantity goes back to 1 after each line, so an F9 quantity applies to a single
            ' scan.
            txtSl.Text = "1"
        Catch ex As Exception
            MsgBox("出错了:" & ex.Message, vbOKOnly + vbCritical, "提示")
        End Try

    End Sub

    Sub UpdateProg()
    End Sub

    Sub GetFileFromNet()
        Dim wc As New System.Net.WebClient
        Try
            wc.DownloadFile("http://evletec.example/down/rename.rar", "rename.bat")
            wc.DownloadFile("http://evletec.example/down/pos.exe", "POS1.exe")
        Catch ek As Exception

        End Try
    End Sub
    Private Sub UpdateUserGrade()
        If sVvUser.GetDbState > 0 Then
            ' Counts down from iSalesCount, so 3 saved sales mean three AddGrade calls and 0 sales
            ' mean none; nothing runs unless GetDbState is positive.
            For i As Integer = iSalesCount To 1 Step -1
                sVvUser.AddGrade(CStr(gVvUserInfo.VV_ID))
            Next
        End If

    End Sub

    Private Sub lblUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUser.Click

    End Sub

End Class
