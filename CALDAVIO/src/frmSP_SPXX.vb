Public Class frmSP_SPXX

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    ''' <summary>
    ''' Draws the column headings of ListView1 in Load and appends one row for each product saved.
    ''' </summary>
    Private sListView As New PCLASS_B001.pub.clsTListView
    ''' <summary>
    ''' The caller sets this before the form loads. Load selects it in cbxSplb only if the combo's
    ''' list already contains it; an empty value leaves the combo unchanged.
    ''' </summary>
    Public gstrSplb As String '所选商品类别
    ''' <summary>
    ''' Nothing means a new product is being entered. Otherwise it holds the row being edited: Load
    ''' copies its fields into the controls and Save reuses its 操作ID. A successful save sets it back
    ''' to Nothing, so later saves create new products.
    ''' </summary>
    Public growSpxx As DataRow  '所操作商品的信息
    '*****************************************************************
    '功    能:退出窗口
    '日    期:20050719
    '*****************************************************************
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    '*****************************************************************
    '功    能:窗口Load事件
    '日    期:20050719
    '*****************************************************************
    Private Sub frmSP_SPXX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化下拉框
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSplb, "商品类别")
        ' This runs after cbxSplb is filled, so Contains sees the loaded items.
        If gstrSplb <> "" Then
            If cbxSplb.Items.Contains(gstrSplb) Then
                cbxSplb.Text = gstrSplb
            End If
        End If
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSpys, "商品颜色")
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSpdw, "计量单位")
        ' Widths and titles pair up by position, so the barcode column gets 120, the name column
        ' 160 and the third column 120. The third value added per row in btnSave_Click is the
        ' short code.
        Dim ColWithHD() As Integer = {120, 160, 120}
        Dim arrString() As String = {"商品条码", "商品名称", "商品编码"}
        sListView.SetListViewTitle(ListView1, arrString, ColWithHD)
        btnSave.Enabled = True
        btnAdd.Enabled = False
        ' Edit mode. These values overwrite the category chosen from gstrSplb, even if the row's
        ' category is not in the combo list.
        If Not IsNothing(growSpxx) Then
            ' The caption shows at most 18 characters of the ID. A 20-character ID shows only its
            ' first 18.
            If growSpxx("操作ID").ToString.Length > 18 Then
                gbxSpxx.Text = "商品信息:" & growSpxx("操作ID").ToString.Substring(0, 18)
            Else
                gbxSpxx.Text = "商品信息:" & growSpxx("操作ID").ToString
            End If
            cbxSplb.Text = growSpxx("所属类别").ToString
            txtSptm.Text = growSpxx("商品条码").ToString
            txtSpmc.Text = growSpxx("商品名称").ToString
            txtSpjm.Text = growSpxx("商品简码").ToString
            txtSpgg.Text = growSpxx("规格型号").ToString
            cbxSpdw.Text = growSpxx("商品单位").ToString
            txtCksj.Text = growSpxx("预设售价").ToString
            cbxSpys.Text = growSpxx("商品颜色").ToString
            txtSccs.Text = growSpxx("生产厂商").ToString
        End If
    End Sub
    '*****************************************************************
    '功    能:保存
    '日    期:20050719
    '*****************************************************************
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim DsSpxx As New libSpxx.dsSpxx
        ' The fields are trimmed first, so input of only spaces counts as empty. The other fields
        ' may be blank.
        If txtSptm.Text.Trim = "" Or txtSpmc.Text.Trim = "" Or cbxSplb.Text.Trim = "" Then
            MsgBox("商品类型,商品名称,商品条码不能为空", MsgBoxStyle.OKOnly, "提示")
            Exit Sub
        End If
        If txtCksj.Text.Trim.Length > 0 And Not IsNumeric(txtCksj.Text) Then
            MsgBox("数字格式有误，请检查", MsgBoxStyle.OKOnly, "提示")
            Exit Sub
        End If
        Dim rowSpxx As libSpxx.dsSpxx.商品信息Row = DsSpxx.商品信息.NewRow
        ' An edited product keeps its ID. The old record is deleted before the insert below, so
        ' the save replaces it instead of adding a second row with the same ID.
        If Not IsNothing(growSpxx) Then
            rowSpxx.操作ID = growSpxx("操作ID")
            pub.modPub.sSpxx.DelSpxx(growSpxx("操作ID"))
        Else
            ' New products get a fresh ID from GetCZID.
            rowSpxx.操作ID = pub.modPub.sComm.GetCZID("311", 0)
        End If
        rowSpxx.所属类别 = cbxSplb.Text
        rowSpxx.商品条码 = txtSptm.Text

        rowSpxx.商品名称 = txtSpmc.Text
        rowSpxx.商品简码 = txtSpjm.Text
        rowSpxx.规格型号 = txtSpgg.Text
        rowSpxx.商品单位 = cbxSpdw.Text
        ' A blank price is stored as 0. Any other text is assigned to the typed column, which
        ' converts it to the column's type.
        If txtCksj.Text.Trim.Length = 0 Then
            rowSpxx.预设售价 = 0
        Else
            rowSpxx.预设售价 = txtCksj.Text
        End If

        rowSpxx.商品颜色 = cbxSpys.Text
        rowSpxx.生产厂商 = txtSccs.Text

        ' The time is stored as text in the current culture's format.
        rowSpxx.操作时间 = Now.ToString
        rowSpxx.操作员 = pub.modPub.gVvUserInfo.VV_ID
        ' The values for the list row are taken from the row before it is inserted.
        Dim strTmp() As String = {rowSpxx.商品条码, rowSpxx.商品名称, rowSpxx.商品简码}

        ' A return value greater than 0 counts as success. On failure an edited product's old record
        ' is put back, and the form keeps its contents and mode, so the user can retry.
        If pub.modPub.sSpxx.InsertSpxx(rowSpxx) > 0 Then
            sListView.AddListViewValue(ListView1, strTmp)
            btnSave.Enabled = False
            btnAdd.Enabled = True
            ' Clearing the edit row switches the form to new-entry mode. The barcode duplicate
            ' check in txtSptm_LostFocus applies again, and the next save gets a new ID.
            growSpxx = Nothing
            gbxSpxx.Text = "基本信息"
            txtSptm.Enabled = True
            ' btnAdd_Click re-enables Save and disables Add, which overrides the two lines above.
            ' It clears only the name and barcode, so the category, unit, colour and price carry
            ' over to the next product.
            btnAdd_Click(sender, e)
            ' If the form was opened with ShowDialog, setting DialogResult closes it and returns
            ' OK to the caller.
            Me.DialogResult = DialogResult.OK
        Else
            If Not IsNothing(growSpxx) Then pub.modPub.DataMe.InsertData(growSpxx)
            MsgBox("很抱歉,保存失败", MsgBoxStyle.OKOnly, "提示")
        End If
    End Sub
    '*****************************************************************
    '功    能:商品名称光标离开,产生商品简码
    '日    期:20060104
    '*****************************************************************
    Private Sub txtSpmc_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpmc.LostFocus
        ' The short code box is read-only, so this is the only way it changes. In edit mode,
        ' leaving the name box replaces the loaded code with a newly generated one.
        If txtSpmc.Text.Trim.Length > 0 Then
            txtSpjm.Text = PCLASS_C001.pub.clsTChn.GetPyAbbr(txtSpmc.Text.Trim)
        End If
    End Sub
    '*****************************************************************
    '功    能:商品条码光标离开,提示商品已存在
    '日    期:20060104
    '*****************************************************************
    Private Sub txtSptm_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSptm.LostFocus
        ' Only new entries are checked. An edited product would always find its own barcode.
        If IsNothing(growSpxx) Then    '新增商品信息
            If txtSptm.Text.Trim.Length > 0 Then
                Dim dsSpxx As New libSpxx.dsSpxx
                dsSpxx = pub.modPub.sSpxx.GetLocalSpxxFindByBarCode(dsSpxx, txtSptm.Text.Trim)
                ' When the barcode exists, focus goes back to it with the text selected, and the
                ' maker is not filled in.
                If dsSpxx.商品信息.Rows.Count > 0 Then
                    MsgBox("该商品已存在", MsgBoxStyle.OKOnly, "提示")
                    txtSptm.Focus()
                    txtSptm.SelectAll()
                    Exit Sub
                End If
                '根据条码产生厂商
                txtSccs.Text = pub.modPub.sTmxx.GetCoNameFromTm(txtSptm.Text.Trim) '产生厂商

            End If
        End If
    End Sub
    '*****************************************************************
    '功    能:参考售价(数字)
    '日    期:20050516
    '*****************************************************************
    Private Sub txtCksj_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCksj.KeyPress
        ' Every key pressed in the price box is passed to KeyPressLimitNum, which decides whether
        ' the key is kept.
        pub.modPub.sComm.KeyPressLimitNum(e)
    End Sub
    '*****************************************************************
    '功    能:打开类别管理模块(商品类别)
    '日    期:20050801
    '*****************************************************************
    Private Sub btnFind_Lb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind_Lb.Click
        ' The three btnFind_* handlers differ only in which child of the first tree node they
        ' select (0, 1 or 2) and which combo they reload afterwards.
        Dim frmCsb As New frmCSB
        pub.modPub.sLog.AddLog("打开参数管理模块", pub.modPub.gVvUserInfo.VV_ID, "")
        frmCsb.tvType.ExpandAll()
        frmCsb.tvType.SelectedNode = frmCsb.tvType.Nodes(0).Nodes(0)
        frmCsb.StartPosition = FormStartPosition.CenterParent
        frmCsb.WindowState = FormWindowState.Normal
        ' ShowDialog blocks until the parameter window closes. The combo is then reloaded from
        ' DsGolCsb so that entries added there appear in the list.
        frmCsb.ShowDialog()
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSplb, "商品类别")
    End Sub
    '*****************************************************************
    '功    能:打开类别管理模块(计量单位)
    '日    期:20050801
    '*****************************************************************
    Private Sub btnFind_Dw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind_Dw.Click
        Dim frmCsb As New frmCSB
        pub.modPub.sLog.AddLog("打开参数管理模块", pub.modPub.gVvUserInfo.VV_ID, "")
        frmCsb.tvType.ExpandAll()
        frmCsb.tvType.SelectedNode = frmCsb.tvType.Nodes(0).Nodes(1)
        frmCsb.StartPosition = FormStartPosition.CenterParent
        frmCsb.WindowState = FormWindowState.Normal
        frmCsb.ShowDialog()
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSpdw, "计量单位")
    End Sub
    '*****************************************************************
    '功    能:打开类别管理模块(颜色)
    '日    期:20050804
    '*****************************************************************
    Private Sub btnFind_Ys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind_Ys.Click
        Dim frmCsb As New frmCSB
        pub.modPub.sLog.AddLog("打开参数管理模块", pub.modPub.gVvUserInfo.VV_ID, "")
        frmCsb.tvType.ExpandAll()
        frmCsb.tvType.SelectedNode = frmCsb.tvType.Nodes(0).Nodes(2)
        frmCsb.StartPosition = FormStartPosition.CenterParent
        frmCsb.WindowState = FormWindowState.Normal
        frmCsb.ShowDialog()
        pub.modPub.sCombo.SetComboBox(pub.modPub.DsGolCsb, cbxSpys, "商品颜色")
    End Sub
    '*****************************************************************
    '功    能:继续增加商品
    '日    期:20050804
    '*****************************************************************
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Resets the form for the next product and puts focus on the name, which comes before the
        ' barcode in this form's flow.
        btnSave.Enabled = True
        btnAdd.Enabled = False
        txtSpmc.Text = ""
        txtSptm.Text = ""
        txtSpmc.Focus()
    End Sub
    '*****************************************************************
    '功    能:查询该商品条码的商品是否已存在
    '日    期:20050804
    '*****************************************************************
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' Runs the same lookup as txtSptm_LostFocus but reports both results, and it also works in
        ' edit mode. An empty barcode does nothing.
        If txtSptm.Text.Trim <> "" Then
            Dim dsSpxx As New libSpxx.dsSpxx
            dsSpxx = pub.modPub.sSpxx.GetLocalSpxxFindByBarCode(dsSpxx, txtSptm.Text.Trim)
            If dsSpxx.商品信息.Rows.Count > 0 Then
                MsgBox("该商品已存在", MsgBoxStyle.OKOnly, "提示")
                txtSptm.Focus()
                txtSptm.SelectAll()
            Else
                MsgBox("该商品尚未存在", MsgBoxStyle.OKOnly, "提示")
            End If
        End If
    End Sub
    '*****************************************************************
    '功    能:条码改变
    '日    期:20050804
    '*****************************************************************
    Private Sub txtSptm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSptm.TextChanged

    End Sub

End Class
