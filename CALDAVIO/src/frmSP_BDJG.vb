Imports CALDAVIO.pub

''' <summary>
''' Grid data flows one way: a category pick or a search fills dsSpxx1, which is bound to the grid,
''' and the add, edit, pricing and delete actions read the grid's current or selected rows, open a
''' dialog or delete, then rerun both filters to refresh the list.
''' </summary>
Public Class frmSP_BDJG
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by both ExecuteFilter overloads, btnModi and btnDel. Each query replaces it with the
    ''' returned DataSet, and code here reads Tables(0) as the same table the grid shows as "商品信息".
    ''' </summary>
    Dim dsSpxx1 As New DataSet
    ''' <summary>
    ''' Text of the last selected category node. It stays Nothing until a node is selected.
    ''' </summary>
    Dim strNode As String

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmSP_BDJG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Fills TreeView1 from DsGolCsb under the root text "商品类别".
        sTree.SetCsbTreeView(DsGolCsb, TreeView1, "商品类别")
        TreeView1.ExpandAll()
        ToolTip1.SetToolTip(dgSpxx, "请双点表格的第一列左边进入价格设置")
    End Sub

    ''' <summary>
    ''' Reloads the grid for the selected category; the "所有类别" node lists all goods. "其它" is not
    ''' equal to "所有类别", so it first runs the ordinary query for category '其它' and then replaces
    ''' that result with the query for an empty category.
    ''' </summary>
    Private Sub ExecuteFilter()
        strNode = Me.TreeView1.SelectedNode.Text
        Me.gbxSplb.Text = "商品类别:" & strNode
        ' A new set is passed in, so rows from the previous filter don't mix with the new result
        ' (a refilled bound set leaves Mono's DataGrid on row 0).
        dsSpxx1 = New DataSet
        dsSpxx1 = sSpxx.GetQrySpxxLocal(dsSpxx1, If(strNode = "所有类别", "", "所属类别='" & strNode.Replace("'", "''") & "'"))
        UnSelectGridRows(dgSpxx)
        dgSpxx.DataSource = dsSpxx1
        dgSpxx.DataMember = "商品信息"
        If strNode = "其它" Then
            dsSpxx1 = New DataSet
            dsSpxx1 = sSpxx.GetQrySpxxLocal(dsSpxx1, "所属类别=''")
            dgSpxx.DataSource = dsSpxx1
            dgSpxx.DataMember = "商品信息"
        End If
    End Sub

    ''' <summary>
    ''' Blank or all-space input does nothing. The term matches 商品简码 or 商品名称 as a substring, or 商品条码
    ''' exactly. For example, ab'c becomes like '%ab''c%' and = 'ab''c', because doubling the quote
    ''' keeps it inside the string literal.
    ''' </summary>
    Private Sub ExecuteFilter(ByVal strSearch As String)
        Dim sLast As String

        strSearch = strSearch.Trim
        If strSearch <> "" Then
            sLast = " (商品简码 like '%" & strSearch.Replace("'", "''") & "%') "
            sLast = sLast & " or (商品名称 like '%" & strSearch.Replace("'", "''") & "%') "
            sLast = sLast & " or (商品条码 = '" & strSearch.Replace("'", "''") & "') "
            dsSpxx1 = New DataSet
            dsSpxx1 = sSpxx.GetQrySpxxLocal(dsSpxx1, sLast)

            UnSelectGridRows(dgSpxx)
            dgSpxx.DataSource = dsSpxx1
            dgSpxx.DataMember = "商品信息"
            ' With no match, the user is offered a new-goods form. Its barcode box gets the
            ' untrimmed search text and is locked, and its btnAdd is hidden. The grid is not
            ' requeried after this dialog closes.
            If dsSpxx1.Tables(0).Rows.Count = 0 Then
                Dim drAdd As DialogResult

                drAdd = MessageBox.Show("是否添加新商品?", "商品销售系统", MessageBoxButtons.YesNo)
                If drAdd = DialogResult.Yes Then
                    Dim frmAdd1 As New frmSP_SPXX
                    Try
                        sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
                        frmAdd1.WindowState = FormWindowState.Normal
                        frmAdd1.txtSptm.Text = txtSearch.Text
                        frmAdd1.txtSptm.Enabled = False
                        frmAdd1.StartPosition = FormStartPosition.CenterParent
                        frmAdd1.btnAdd.Visible = False

                        frmAdd1.ShowDialog()
                    Catch ex As Exception
                        MsgBox("出错:" & ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSpxx.DoubleClick
        EditData()
    End Sub

    ''' <summary>
    ''' Takes the key from column 0 of the current row. A CurrentRowIndex below zero means there is
    ''' no current row, so nothing opens.
    ''' </summary>
    Sub EditData()
        Dim sKey As String

        Dim frmA As frmSetup_spjg
        If dgSpxx.CurrentRowIndex >= 0 Then
            sKey = dgSpxx.Item(dgSpxx.CurrentRowIndex, 0)
        Else
            Exit Sub
        End If

        frmA = New frmSetup_spjg
        frmA.Owner = Me
        frmA.Init(sKey)
        frmA.ShowDialog()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ExecuteFilter()
    End Sub

    Private Sub DataGrid1_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgSpxx.Navigate

    End Sub

    ''' <summary>
    ''' The placeholder text is cleared first, so searching with it unchanged runs the blank-search
    ''' path and does nothing.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If txtSearch.Text = "输入条码|名称" Then
            txtSearch.Text = ""
        End If
        ExecuteFilter(txtSearch.Text)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ExecuteFilter(txtSearch.Text)
        End If
    End Sub

    ''' <summary>
    ''' After the pricing dialog closes, the category query runs first and the text search second. A
    ''' non-blank search therefore overrides the category list, and a blank one leaves it.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        EditData()
        ExecuteFilter()
        btnFind_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Any text is cleared on focus, including a previous query as well as the placeholder.
    ''' </summary>
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        txtSearch.Text = ""
    End Sub

    ''' <summary>
    ''' The row index is saved before the dialog and restored after the refresh so the cursor
    ''' returns to the same position. The form is preset with the current category unless that
    ''' category is "所有类别". growSpxx is Nothing here, while btnModi passes the chosen row.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ir As Object

        Dim objFrm As frmSP_SPXX
        objFrm = New frmSP_SPXX
        ir = dgSpxx.CurrentRowIndex()
        Try
            sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
            objFrm.WindowState = FormWindowState.Normal
            objFrm.StartPosition = FormStartPosition.Manual
            objFrm.Top = dgSpxx.Top + 100
            objFrm.Left = dgSpxx.Left + 200
            objFrm.Width = 500
            If strNode <> "所有类别" Then
                objFrm.gstrSplb = strNode
            End If
            objFrm.txtSpmc.Focus()
            objFrm.growSpxx = Nothing
            If objFrm.ShowDialog() = DialogResult.OK Then
                ExecuteFilter()
                btnFind_Click(sender, e)
                dgSpxx.CurrentRowIndex = ir
            End If
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub btnModi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModi.Click
        Dim objFrm As frmSP_SPXX
        Dim ir As Object

        ir = dgSpxx.CurrentRowIndex()
        Dim drt As DataRow
        If dgSpxx.CurrentRowIndex >= 0 Then
            ' Rows.Find looks up by the table's primary key, so the column-0 value shown in the
            ' grid must be that key.
            drt = dsSpxx1.Tables(0).Rows.Find(dgSpxx.Item(ir, 0))
        Else
            Exit Sub
        End If

        objFrm = New frmSP_SPXX
        Try
            sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
            objFrm.WindowState = FormWindowState.Normal
            objFrm.StartPosition = FormStartPosition.Manual
            objFrm.Top = dgSpxx.Top + 100
            objFrm.Left = dgSpxx.Left + 500
            objFrm.Width = 500
            If strNode <> "所有类别" Then
                objFrm.gstrSplb = strNode
            End If
            objFrm.txtSpmc.Focus()
            ' The barcode cannot be changed when editing.
            objFrm.txtSptm.Enabled = False
            objFrm.growSpxx = drt
            If objFrm.ShowDialog() = DialogResult.OK Then
                ExecuteFilter()
                btnFind_Click(sender, e)
                dgSpxx.CurrentRowIndex = ir
            End If
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scans every row from last to first and deletes those selected in the grid. One question up
    ''' front decides whether each deletion is confirmed.
    ''' </summary>
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Dim dr As DialogResult
        Dim i As Integer
        Dim nCount As Integer
        Dim drt As DataRow

        If dgSpxx.CurrentRowIndex >= 0 Then
        Else
            Exit Sub
        End If
        Try
            nCount = dsSpxx1.Tables(0).Rows.Count
            Dim drD As DialogResult
            Dim bDeleted As Boolean
            bDeleted = False
            drD = MessageBox.Show("是否每条商品删除前都进行提示?", "商品销售系统", MessageBoxButtons.YesNo)

            ' Iterating downward visits grid rows by index from the end.
            For i = nCount - 1 To 0 Step -1
                If dgSpxx.IsSelected(i) Then
                    drt = dsSpxx1.Tables(0).Rows.Find(dgSpxx.Item(i, 0))
                    If drD = DialogResult.Yes Then
                        Dim strSpxx As String = "条码:" & drt("商品条码") & ";品名:" & drt("商品名称")
                        dr = MessageBox.Show("确定是否删除商品:" & vbCrLf & strSpxx & "?", "商品销售系统", MessageBoxButtons.YesNoCancel)
                        If dr = DialogResult.Yes Then
                            sSpxx.DelSpxx(drt("操作ID"))

                            bDeleted = True
                        ElseIf dr = DialogResult.Cancel Then
                            ' Cancel stops at once: the remaining selected rows are kept, and the
                            ' list is still requeried below if earlier rows were already deleted.
                            Exit For
                        End If
                    Else
                        sSpxx.DelSpxx(drt("操作ID"))

                        bDeleted = True
                    End If

                End If
            Next
            ' The list is requeried only if at least one row was deleted.
            If bDeleted = True Then
                ExecuteFilter()
                btnFind_Click(sender, e)
            End If
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub


End Class
