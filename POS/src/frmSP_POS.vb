Option Strict Off
Option Explicit On 
Imports libSpxx.dsSpxx
Imports System.Data.SqlClient
Imports libSpxx
Imports POS.pub

''' <summary>
''' The form handles one sale at a time. dsSpxs1 holds the single header row and the item rows,
''' dSpSum and iSpCount are running totals kept in step with those rows, and bSaleState records
''' whether items have been scanned but not yet saved or held. All actions come through the form's
''' key handler.
''' </summary>
Public Class frmSP_POS

    '声明销售商品表数据集合
    Dim dsSpxx1 As New dsSpxx
    '声明商品总数
    Dim iSpCount As Integer
    '声明商品总金额
    Dim dSpSum As Decimal
    Dim strUser, strPass As String
    Dim bSaleState As Boolean '销售状态
    Private progress1 As Progress
    Dim dsSpxs1 As New dsSpxs      'POS销售单单据
    ''' <summary>
    ''' Delete, discount edit, add and save all reuse rowSpxs_d and rowSpxs_t as scratch references.
    ''' They point only at the row the most recent handler touched.
    ''' </summary>
    Dim rowSpxs_d As dsSpxs.POS销售商品Row    '商品表数据行
    Dim rowSpxs_t As dsSpxs.POS销售单Row      '查询表数据行
    '声明销售数据集合
    Dim DsPosSp1 As New dsSpxs
    '声明每个VV用户可以销售的次数
    Dim iSalesCount As Integer
    '声明当前可销售的次数
    Dim iCurSalesCount As Integer
    ''' <summary>
    ''' A single modify dialog is created once and reused. Its fields are refilled from the selected
    ''' row before every ShowDialog.
    ''' </summary>
    Dim frmPosModi As New frmSP_POS_Modi

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        progress1 = New Progress
    End Sub

#Region "初始化工作"
    ''' <summary>
    ''' The sale id comes from sComm.GetCZID("XSD") and goes into lblCzid before AddXsxx runs.
    ''' AddXsxx copies the label into the new header row's 操作ID, so the order matters.
    ''' </summary>
    Private Sub frmSP_POS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sbpName.Text = "星辰网终端销售系统"
        sbpStatus.Text = "销售状态:待销售状态"
        bSaleState = False
        sbpTime.Text = Now.ToString
        Timer1.Enabled = True
        lblCzid.Text = sComm.GetCZID("XSD")
        ' The remaining count starts as gVvUserInfo.REMAIN. InitFaceData later recomputes it as
        ' REMAIN minus the sales saved since the last grade update.
        iCurSalesCount = gVvUserInfo.REMAIN   ' 获取用户当前可销售的次数
        lblUser.Text = gVvUserInfo.VV_ID & "(等级:" & gVvUserInfo.GRADE & ",剩余:" & iCurSalesCount & ")"
        Me.Left = 0
        Me.Top = 0
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 28
        AddXsxx()  '加入第一条销售信息数据
        sbpHelp.Text = "99001到99010为测试编号"
    End Sub
#End Region

    '//////////////////////////////////////////////////////////////////
#Region "商品操作处理(商品编码、删除、插入、修改)  "
    '1显示商品信息
    Private Sub txtSpbm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpbm.KeyDown
        ' Only Enter with a non-blank code starts a lookup. The box is cleared afterwards, so the
        ' next scan starts empty.
        If e.KeyCode = Keys.Enter And txtSpbm.Text.Trim <> "" Then
            GetSpxx()
            txtSpbm.Clear()
            txtSpbm.SelectAll()
        End If
    End Sub

#End Region

    Private Sub txtSl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSl.LostFocus
        Try
            ' Blank text, or text longer than seven characters, resets the quantity to 1. Parsing
            ' to Decimal and assigning back then normalises the text; for example, "02.50" becomes
            ' "2.50".
            If txtSl.Text.Trim = "" Or txtSl.Text.Length > 7 Then
                txtSl.Text = "1"
            End If
            txtSl.Text = Decimal.Parse(txtSl.Text)
        Catch ex As Exception
            ' Unparsable text keeps focus in the quantity box so it can be corrected.
            MsgBox("数字格式有误，请检查", MsgBoxStyle.Critical, "提示")
            txtSl.Focus()
            txtSl.SelectAll()
        End Try
    End Sub
    '按键处理
    Private Sub frmSP_POS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                txtSpbm.Focus()
                txtSpbm.SelectAll()

            Case Keys.F1

            Case Keys.F2

            Case Keys.F3

            Case Keys.F4
                Dim frmPosTJ As New frmSP_TJ_POS
                frmPosTJ.Owner = Me
                frmPosTJ.StartPosition = FormStartPosition.CenterParent
                frmPosTJ.ShowDialog()

            Case Keys.F5
                ' F5 and keypad * both go to payment. They do nothing while the total label reads
                ' 0.
                If lblJe.Text <> "0" Then
                    SaveXsxx()
                End If

            Case Keys.F6

            Case Keys.F7
                ' Configuration is allowed only while no sale is in progress.
                If bSaleState = False Then
                    Dim frmConfig As New Config
                    frmConfig.ShowDialog()
                    '选了重启:Application.Exit 已关掉本窗口,新的 POS 已启动。Mono 上本窗口外层的 ShowDialog 不再返回,在此记下退出并结束本进程
                    If Me.IsDisposed Then
                        sFileLog.LogOper("登陆", gVvUserInfo.VV_ID, "", "用户退出")
                        End
                    End If
                Else
                    MsgBox("当前处理销售状态,不能进行参数配置", MsgBoxStyle.Information, "提示")
                End If

            Case Keys.F9

            Case Keys.F10
                Dim strUrl As String
                strUrl = "http://www.evletec.example"
                '在 Mono 上 Process.Start(网址) 不交给浏览器,直接用 xdg-open
                If Environment.OSVersion.Platform = PlatformID.Unix Then System.Diagnostics.Process.Start("xdg-open", strUrl) Else System.Diagnostics.Process.Start(strUrl)


            Case Keys.F11
                Dim frmChoose As New frmSP_SPXZ
                frmChoose.Owner = Me
                frmChoose.ShowDialog()

            Case Keys.F12
                Dim frmAb As New frmAbout
                Try
                    sLog.AddLog("打开操作关于模块", gVvUserInfo.VV_ID, "")
                    frmAb.StartPosition = FormStartPosition.CenterParent
                    frmAb.ShowDialog()
                Catch ex As Exception
                    MsgBox("出错:" & ex.Message)
                End Try

            Case Keys.Delete '暂时删除,调试用
                ' The grid's current index must fall inside the item rows. Otherwise nothing is
                ' removed and the totals stay as they are.
                If dgMain.CurrentRowIndex >= 0 And dgMain.CurrentRowIndex < dsSpxs1.POS销售商品.Count Then
                    rowSpxs_d = dsSpxs1.POS销售商品.Rows(dgMain.CurrentRowIndex)
                    ' The running total is reduced by the row's own 销售总金额 before the row is
                    ' removed from the table.
                    dSpSum = dSpSum - rowSpxs_d.销售总金额
                    iSpCount = iSpCount - 1
                    If dsSpxs1.POS销售商品.Count > 1 Then dgMain.CurrentRowIndex = dsSpxs1.POS销售商品.Count - 2 '删除前先移到删除后的末行(Mono 的表格在当前行被删后再设当前行会出错)
                    dsSpxs1.POS销售商品.Rows.Remove(rowSpxs_d)
                    lblJe.Text = dSpSum.ToString
                End If


            Case Keys.Up '上一行
                If dgMain.CurrentRowIndex > 0 Then
                    dgMain.CurrentRowIndex = dgMain.CurrentRowIndex - 1
                End If
            Case Keys.Down '下一行
                ' Down stops at the last item row, and Up stops at the first.
                If dgMain.CurrentRowIndex < dsSpxs1.POS销售商品.Rows.Count - 1 Then
                    dgMain.CurrentRowIndex = dgMain.CurrentRowIndex + 1
                End If

            Case Keys.Left '上一屏
            Case Keys.End '全部删除
                ClearAllData()
            Case Keys.PageUp '挂单
                ' Holding needs an active sale with at least one item. The items and total are
                ' passed to DisKeep.KeepXsd, and the screen is reset for a fresh sale.
                If bSaleState = True And dsSpxs1.POS销售商品.Count > 0 Then
                    DisKeep.KeepXsd(dsSpxs1, dSpSum)
                    InitFaceData()
                    sbpStatus.Text = "销售状态:待销售状态"
                    bSaleState = False
                End If

            Case Keys.Home '解挂
                If bSaleState = False Then
                    Dim frmKeep As New DisKeep
                    If frmKeep.ShowDialog() = DialogResult.OK Then
                        ' A held sale is loaded into dsSpxs1, and the header's 操作ID is replaced
                        ' with the id that TakeKeepXsd returns. The running totals are rebuilt
                        ' with Compute over the loaded rows because they were zeroed when the sale
                        ' was held.
                        lblCzid.Text = frmKeep.TakeKeepXsd(dsSpxs1)
                        dsSpxs1.POS销售单(0).操作ID = lblCzid.Text
                        dSpSum = dsSpxs1.POS销售商品.Compute("sum(销售总金额)", "")
                        iSpCount = dsSpxs1.POS销售商品.Compute("sum(销售数量)", "")
                        ' The grid is rebound so it shows the restored rows.
                        dgMain.SetDataBinding(dsSpxs1, "POS销售商品")
                        lblJe.Text = dSpSum.ToString
                        sbpStatus.Text = "销售状态:销售状态"
                        bSaleState = True
                    End If
                Else
                    MsgBox("当前处理销售状态,不能解挂", MsgBoxStyle.Information, "提示")
                End If

            Case Keys.Add '修改
                txtSl.Focus()
                txtSl.SelectAll()
            Case Keys.Divide
                '折扣修改   
                '处理修改
                frmPosModi.Top = Me.dgMain.Parent.Top + 90 + dgMain.CurrentRowIndex * (dgMain.PreferredRowHeight + 6)
                frmPosModi.Left = 360
                frmPosModi.Height = 200
                If frmPosModi.Top > (Me.dgMain.Parent.Top + Me.dgMain.Height - frmPosModi.Height) Then
                    frmPosModi.Top = Me.dgMain.Parent.Top + 200
                End If
                If dgMain.CurrentRowIndex >= 0 And dgMain.CurrentRowIndex < dsSpxs1.POS销售商品.Count Then
                    rowSpxs_d = dsSpxs1.POS销售商品.Rows(dgMain.CurrentRowIndex)
                    frmPosModi.lblSpmc.Text = rowSpxs_d.商品名称
                    frmPosModi.lblSpsl.Text = rowSpxs_d.销售数量
                    frmPosModi.txtNewSpsl.Text = rowSpxs_d.销售数量
                    frmPosModi.txtSpjg.Text = rowSpxs_d.销售单价
                    frmPosModi.txtZkl.Text = rowSpxs_d.打折率
                    If frmPosModi.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        rowSpxs_d.销售数量 = frmPosModi.txtNewSpsl.Text
                        rowSpxs_d.销售单价 = frmPosModi.txtSpjg.Text
                        rowSpxs_d.打折率 = frmPosModi.txtZkl.Text
                        ' A rate above 1 is read as a percentage, so 85 becomes 0.85. A rate of 1
                        ' or less is kept as a fraction.
                        If rowSpxs_d.打折率 > 1 Then
                            rowSpxs_d.打折率 = rowSpxs_d.打折率 / 100
                        End If
                        ' 折后金额 holds the discounted unit price, and the line total multiplies it
                        ' by the quantity.
                        rowSpxs_d.折后金额 = rowSpxs_d.销售单价 * rowSpxs_d.打折率

                        ' The old line total is subtracted and the new one added, so dSpSum stays
                        ' the sum of all line totals. For example, price 10, rate 0.85 and
                        ' quantity 2 give a new line total of 17.
                        dSpSum = dSpSum - rowSpxs_d.销售总金额
                        rowSpxs_d.销售总金额 = rowSpxs_d.销售单价 * rowSpxs_d.打折率 * rowSpxs_d.销售数量

                        dSpSum = dSpSum + rowSpxs_d.销售总金额
                        lblJe.Text = dSpSum.ToString
                    End If
                End If
                txtSpbm.Text = ""
            Case Keys.Multiply '结算
                If lblJe.Text <> "0" Then
                    SaveXsxx()
                End If
            Case Keys.Subtract '钱箱
                sPrint.OpenMoneyBox()

            Case Keys.Escape '退出
                Me.Close()
        End Select

        ' The modifier check runs after the first Select, so Control+U calls UpdateProg whatever
        ' the first Select did.
        Select Case e.Modifiers
            Case Keys.Control
                Select Case e.KeyCode
                    Case Keys.U
                        UpdateProg()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Once the exit is confirmed, UpdateUserGrade runs on every path, even when the save prompt is
    ''' cancelled and the form stays open. It resets iSalesCount, so a second run adds no extra
    ''' grades.
    ''' </summary>
    Private Sub frmSP_POS_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles MyBase.Closing
        '退出保存
        If MessageBox.Show("确定退出POS系统?", "星辰网销售系统", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            If bSaleState = True Then
                Dim diag As System.Windows.Forms.DialogResult
                diag = MessageBox.Show("所选商品没有保存,是否保存?", "星辰网销售系统", MessageBoxButtons.YesNoCancel)
                If diag = Windows.Forms.DialogResult.Yes Then
                    SaveXsxx()
                ElseIf diag = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
            UpdateUserGrade()   '处理用户等级
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub UpdateUserGrade()
        Dim i As Integer
        ' Grades are added only when sVvUser.GetDbState is above 0, with one AddGrade call per
        ' sale saved; three saves give three calls. iSalesCount is reset either way, so sales
        ' counted while the state is 0 or below are not carried over.
        If sVvUser.GetDbState > 0 Then
            For i = iSalesCount To 1 Step -1
                sVvUser.AddGrade(gVvUserInfo.VV_ID)
            Next
        End If
        iSalesCount = 0
    End Sub

    '刷新时间 
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Timer1.Tick
        sbpTime.Text = Now.ToString
    End Sub
    Private Sub txtSl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSl.KeyPress
        ' Which keys are accepted in the quantity box is left to sComm.KeyPressLimitNum.
        sComm.KeyPressLimitNum(e)
    End Sub

    Private Sub lblShowhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblShowhelp.Click
        ' Hiding the help panel gives its width to the left panel and shrinks it to 1 pixel.
        ' Showing it takes back a fixed 88 pixels.
        If lblShowhelp.Text = "隐藏帮助>" Then
            lblShowhelp.Text = "<显示帮助"
            pnlLeft.Width += pnlHelp.Width
            pnlHelp.Width = 1
        Else
            lblShowhelp.Text = "隐藏帮助>"
            pnlLeft.Width -= 88
            pnlHelp.Width = 88
        End If
    End Sub

    Private Sub frmSP_POS_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' The range from D0 to NumPad9 (key codes 48 to 105) covers the top-row digits, the
        ' letters and the keypad digits. Any other key released clears the code box.
        If e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.NumPad9 Then
        Else
            txtSpbm.Text = ""
        End If
    End Sub

#Region "POS销售次数获取方法"

    ''' <summary>
    ''' Local goods data is loaded through sSpxx.GetSpxxLocal with an empty filter string.
    ''' </summary>
    Public Function ReadLocalSpxx() As dsSpxx
        Dim dsSpxx1 As New dsSpxx
        dsSpxx1 = sSpxx.GetSpxxLocal(dsSpxx1, "")
        ReadLocalSpxx = dsSpxx1
        'dsSpxx1只用到表dgMain 商品信息
    End Function

#End Region

#Region "POS商品信息输出"

    ''' <summary>
    ''' The barcode in txtSpbm is looked up and its first match is added as a sale line. The
    ''' function returns "0" on success and "-1" after a logged exception.
    ''' </summary>
    Public Function GetSpxx() As String
        'POS销售商品表的主表是销售单表中操作ID对照
        Try
            '添加本地商品信息

            If Not IsNothing(dsSpxx1) Then
                Dim dsSpxx1find As New dsSpxx
                ' Merging the lookup into a fresh dataset leaves dsSpxx1find non-Nothing, so a
                ' barcode with no match shows up as zero rows in 商品信息.
                dsSpxx1find.Merge(sSpxx.GetLocalSpxxFindByBarCode(dsSpxx1find, txtSpbm.Text))
                If Not IsNothing(dsSpxx1find) Then
                    ' The form enters the sale state as soon as a lookup is made, even before any
                    ' line is added.
                    sbpStatus.Text = "销售状态:销售状态"
                    bSaleState = True
                    If dsSpxx1find.商品信息.Rows.Count > 0 Then
                        Dim rowSpxx As dsSpxx.商品信息Row
                        rowSpxx = dsSpxx1find.商品信息(0)
                        '可能有几条相同的信息,插入第一条有效信息(可以增加处理语句,动态判断主要信息是否齐全)
                        If rowSpxx.预设售价 = 0 Then
                            Dim frmPosSpxx As New frmSP_SPXX_Spxx
                            frmPosSpxx.txtSpbm.Text = rowSpxx.商品条码
                            frmPosSpxx.txtSPMC.Text = rowSpxx.商品名称
                            frmPosSpxx.txtSpbm.Enabled = False
                            frmPosSpxx.txtSPMC.Enabled = False
                            If frmPosSpxx.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Dim dj As Decimal
                                '插入本地数据
                                dj = Decimal.Parse(frmPosSpxx.txtDj.Text)
                                '向表中插入一行新记录
                                Dim dsSptj1 As New dsSptj
                                Dim rowSptj As dsSptj.商品调价Row
                                rowSptj = dsSptj1.商品调价.NewRow
                                rowSptj.操作ID = sComm.GetCZID("311", 0)
                                rowSptj.门市编号 = gVvUserInfo.VV_ID
                                rowSptj.预设售价 = dj
                                rowSptj.原先售价 = 0
                                rowSptj.商品条码 = rowSpxx.商品条码
                                rowSptj.操作时间 = Now.ToString
                                Try
                                    '插入前删除旧信息
                                    sSpxx.DelSptj(rowSptj.商品条码)
                                    sSpxx.InsertSptj(rowSptj)
                                    sSpxx.UpdateSpxxPrice(rowSpxx.商品条码, dj)
                                Catch ex As Exception
                                    sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "添加商品出错" & ex.Message)
                                End Try
                                rowSpxx.预设售价 = dj

                            Else
                                ' Cancelling the price dialog leaves without adding a line, and
                                ' the function returns Nothing instead of "0".
                                Exit Function
                            End If
                        End If
                        AddNewRow(rowSpxx)
                        sFileLog.LogOper(Me.Name, gVvUserInfo.VV_ID, "", "添加商品:" & rowSpxx.商品条码)
                    Else
                        If MessageBox.Show("没有该商品信息,是否添加未知商品?", "星辰网销售系统", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                            ' After a new local item is saved, GetSpxx calls itself. txtSpbm still
                            ' holds the same barcode, so the new item is found and added. This
                            ' happens only when the insert returned a value above 0.
                            If AddNewLocalSpxxRow(txtSpbm.Text, "未知", "0.0") > 0 Then
                                sFileLog.LogOper(Me.Name, gVvUserInfo.VV_ID, "", "添加未知商品")
                                GetSpxx()
                            End If
                        End If
                    End If
                Else
                    If MessageBox.Show("没有该商品信息,是否添加未知商品?", "星辰网销售系统", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        If AddNewLocalSpxxRow(txtSpbm.Text, "未知", "0.0") > 0 Then
                            sFileLog.LogOper(Me.Name, gVvUserInfo.VV_ID, "", "添加未知商品")
                            GetSpxx()
                        End If
                    End If
                End If
            Else
                dsSpxx1 = ReadLocalSpxx()
            End If

            GetSpxx = "0"

        Catch ex As Exception
            sbpHelp.Text = "出错了:" & ex.Message
            sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "添加商品出错" & ex.Message)
            GetSpxx = "-1" ' 表明获取商品信息出错
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The dialog lets the user edit the barcode, name and price. The result is InsertLocalSpxx's
    ''' return value, or 0 when the dialog is cancelled.
    ''' </summary>
    Private Function AddNewLocalSpxxRow(ByVal strSpbm As String, ByVal strName As String, ByVal strPrice As String) As Integer
        Dim frmAddSpxx As New frmSP_SPXX_Spxx
        frmAddSpxx.Owner = Me
        frmAddSpxx.txtSpbm.Text = strSpbm
        frmAddSpxx.txtSPMC.Text = strName
        frmAddSpxx.txtDj.Text = strPrice
        If frmAddSpxx.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            strSpbm = frmAddSpxx.txtSpbm.Text
            strName = frmAddSpxx.txtSPMC.Text
            strPrice = frmAddSpxx.txtDj.Text
            Return sSpxx.InsertLocalSpxx(gVvUserInfo.VV_ID, strSpbm, strName, strPrice)
        Else
            AddNewLocalSpxxRow = 0
        End If
    End Function

#End Region

#Region "POS交易方法"

    Public Sub SaveXsxx()

        Dim frmPay As New frmSP_POS_Pay
        ' Totals of 1000000 or more are refused before the payment dialog opens.
        If dSpSum >= 1000000 Then
            MsgBox("总金额不允许超过1000000,请检查", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' The amount is rounded to one decimal place; for example, 12.34 becomes 12.3 and is shown
        ' in currency format.
        frmPay.lblJe.Text = Decimal.Round(dSpSum, 1).ToString("C")
        frmPay.txtPay.Text = Decimal.Round(dSpSum, 1).ToString
        frmPay.txtPay.Focus()
        frmPay.txtPay.SelectAll()
        If frmPay.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sbpStatus.Text = "销售状态:待销售状态"
            bSaleState = False

            Try
                '写入销售单记录
                rowSpxs_t = dsSpxs1.POS销售单.Item(0)
                ' 应付金额 takes the form's unrounded total text.
                rowSpxs_t.应付金额 = lblJe.Text
                rowSpxs_t.会员操作ID = ""
                rowSpxs_t.备注 = frmPay.txtBz.Text
                rowSpxs_t.操作时间 = Now.ToString
                rowSpxs_t.销售日期 = Now.ToString '写入销售日期
                ' 实付金额 is parsed back from the dialog's currency label using the Currency number
                ' style.
                rowSpxs_t.实付金额 = Decimal.Parse(frmPay.lblJe.Text, System.Globalization.NumberStyles.Currency)
                ' A save result of 0 or less is raised as an exception. The catch block then
                ' restores the sale state so payment can be tried again.
                If sSpxx.InsertSpxs(dsSpxs1) <= 0 Then Throw New Exception("销售单没有保存")
                If frmPay.cbxPrint.Checked Then
                    sPrint.PrintString(GetPrintStr(dsSpxs1))
                End If
                frmPay.Dispose()
                ' Only sales that reached this point count toward the later grade update.
                iSalesCount += 1   '判断是否需要修改用户等级

                ' InitFaceData clears the finished sale and also creates the next header row.
                InitFaceData()   '初始化界面

            Catch ex As Exception
                '销售单没有保存:仍为销售状态,收银员可重新付款
                sbpStatus.Text = "销售状态:销售状态"
                bSaleState = True
                MsgBox("出错了:" & ex.Message, MsgBoxStyle.Critical, "提示")
                sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "SaveXsxx出错:" & ex.Message)
            End Try

        End If
    End Sub

    Private Function GetPrintStr(ByVal dsSpxsIn As dsSpxs) As String
        Dim i, iCount As Integer
        Dim dCount As Double
        Dim srow As dsSpxs.POS销售商品Row
        Dim rowSpxs_TIN As dsSpxs.POS销售单Row
        Dim strTmp As String = vbCrLf

        rowSpxs_TIN = dsSpxsIn.POS销售单(0)
        ' The receipt has a header, then two lines per item: the name, then quantity, discounted
        ' price and line total. The item count adds up quantities, so 2 and 1.5 give 3.5.
        strTmp = "               星辰商店" & vbCrLf
        strTmp = strTmp & "VV号:" & gVvUserInfo.VV_ID.ToString & "  " & Now.ToString("yyyy-MM-dd HH:mm") & vbCrLf
        strTmp = strTmp & "流水号:" & rowSpxs_TIN.操作ID & vbCrLf
        strTmp = strTmp & "品名" & "    " & "数量" & "    " & "单价" & "    " & "金额" & vbCrLf
        strTmp = strTmp & "------------------------------------" & vbCrLf
        iCount = dsSpxsIn.POS销售商品.Rows.Count
        dCount = 0
        For i = 0 To iCount - 1
            srow = dsSpxsIn.POS销售商品.Rows(i)
            strTmp = strTmp & srow.商品名称 & vbCrLf & srow.销售数量.ToString & vbTab & srow.折后金额.ToString & vbTab & srow.销售总金额.ToString & vbCrLf
            dCount += srow.销售数量
        Next
        strTmp = strTmp & "------------------------------------" & vbCrLf
        strTmp = strTmp & "件数:" & dCount.ToString & vbTab & "应付总额:" & rowSpxs_TIN.应付金额.ToString & vbCrLf
        strTmp = strTmp & "购物消费凭证，敬请妥善保管" & vbCrLf
        strTmp = strTmp & vbCrLf & vbCrLf & vbCrLf

        GetPrintStr = strTmp
    End Function

    Public Sub AddXsxx()
        '初始化第一条销售信息
        Try
            ' POS销售单 holds a single header row. SaveXsxx and the resume path read it as item 0.
            rowSpxs_t = dsSpxs1.POS销售单.NewPOS销售单Row
            rowSpxs_t.操作ID = lblCzid.Text
            rowSpxs_t.操作员 = gVvUserInfo.VV_ID
            rowSpxs_t.会员操作ID = ""
            rowSpxs_t.操作时间 = Now.ToString  '写入操作时间
            dsSpxs1.POS销售单.AddPOS销售单Row(rowSpxs_t)
        Catch ex As Exception
            sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "AddXsxx方法出错" & ex.Message)
        End Try

    End Sub

    Sub InitFaceData()
        '1.初始化销售总金额!
        Try
            dSpSum = 0
            '2.初始化销售商品个数
            iSpCount = 0
            '先解除表格的绑定:Mono 的 DataGrid 在所绑的表清空后,新加的行不显示
            dgMain.SetDataBinding(Nothing, "")
            dsSpxs1.POS销售商品.Rows.Clear() '清空表中数据!
            dsSpxs1.POS销售单.Rows.Clear() '清空表中数据!
            lblJe.Text = dSpSum.ToString
            lblCzid.Text = sComm.GetCZID("XSD")
            ' For example, REMAIN 5 with 5 sales saved leaves 0. That triggers the grade update,
            ' raises GRADE by 1 and resets REMAIN to 99.
            iCurSalesCount = gVvUserInfo.REMAIN - iSalesCount
            If iCurSalesCount < 1 Then
                ' 重新获取用户信息, 可能会有冲突
                UpdateUserGrade()
                gVvUserInfo.GRADE += 1
                gVvUserInfo.REMAIN = 99
                iSalesCount = 0
                iCurSalesCount = gVvUserInfo.REMAIN
            End If
            lblUser.Text = gVvUserInfo.VV_ID & "(等级:" & gVvUserInfo.GRADE & ",剩余:" & iCurSalesCount & ")"

            AddXsxx()  '增加一条新记录
        Catch ex As Exception
            sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "InitFaceData方法出错" & ex.Message)
        End Try
    End Sub

    '提示全清
    Public Sub ClearAllData()
        If MessageBox.Show("是否清除全部销售记录?", "星辰网销售系统", MessageBoxButtons.YesNo, _
        MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            InitFaceData()
            sbpStatus.Text = "销售状态:待销售状态"
            bSaleState = False
        End If
    End Sub

#End Region

    '添加一个新数据行到POS销售表中
    Public Sub AddNewRow(ByVal rowSpxx As dsSpxx.商品信息Row)
        Try
            rowSpxs_d = dsSpxs1.POS销售商品.NewPOS销售商品Row
            ' Each line id comes from GetCZID with the current item row count, so ids within a
            ' sale differ by row position.
            rowSpxs_d.操作ID = sComm.GetCZID("XSP", dsSpxs1.POS销售商品.Rows.Count)
            rowSpxs_d.商品操作ID = rowSpxx.操作ID
            rowSpxs_d.商品名称 = rowSpxx.商品名称
            rowSpxs_d.销售单价 = rowSpxx.预设售价
            rowSpxs_d.打折率 = 1
            ' New lines start with a discount rate of 1, so the discounted price equals the preset
            ' price.
            rowSpxs_d.折后金额 = rowSpxx.预设售价 * 1
            ' The quantity is taken from txtSl. For example, price 3.5 with quantity 2 gives a
            ' line total of 7.
            rowSpxs_d.销售数量 = Decimal.Parse(txtSl.Text)
            rowSpxs_d.销售总金额 = rowSpxs_d.折后金额 * rowSpxs_d.销售数量
            rowSpxs_d.销售操作ID = lblCzid.Text
            iSpCount += rowSpxs_d.销售数量
            rowSpxs_d.操作员 = gVvUserInfo.VV_ID
            rowSpxs_d.操作时间 = Now.ToString
            dSpSum += rowSpxs_d.销售总金额  ''计算总金额
            dsSpxs1.POS销售商品.AddPOS销售商品Row(rowSpxs_d)
            ' After each add the grid is rebound and moved to the last row, so the new line is
            ' visible and selected.
            dgMain.SetDataBinding(dsSpxs1, "POS销售商品")
            dgMain.CurrentRowIndex = dsSpxs1.POS销售商品.Rows.Count - 1
            lblJe.Text = dSpSum.ToString
            ' The quantity goes back to 1 for the next scan.
            txtSl.Text = "1"
        Catch ex As Exception
            MsgBox("出错了:" & ex.Message, MsgBoxStyle.Critical, "提示")
            sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "AddNewRow方法出错" & ex.Message)
        End Try

    End Sub

    '更新程序
    Public Sub UpdateProg()

    End Sub
    '更新程序
    Public Sub GetFileFromNet()
        ' Two files are downloaded into the working directory under new local names. A failure is
        ' only logged, so the first file may exist without the second.
        Dim webdown As New System.Net.WebClient
        Try
            webdown.DownloadFile("http://evletec.example/down/rename.rar", "rename.bat")
            webdown.DownloadFile("http://evletec.example/down/pos.exe", "POS1.exe")
        Catch ex As Exception
            sFileLog.LogErr(Me.Name, gVvUserInfo.VV_ID, "", "GetFileFromNet方法出错" & ex.Message)
        End Try
    End Sub

End Class
