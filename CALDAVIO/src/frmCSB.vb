Option Strict Off
Option Explicit On 
Imports CALDAVIO.pub
Imports libSpxx

Partial Public Class frmCSB

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Type code and name of the node last listed by RefreshCsb; add, modify and delete act on this
    ''' type until another node with text is listed.
    ''' </summary>
    Dim sTypeCode As String
    Dim sTypeName As String


    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvType.AfterSelect

        RefreshCsb()

    End Sub

    ''' <summary>
    ''' Rebuilds the code list for the selected node, after a selection and after each add, edit or
    ''' delete. Empty node text leaves the list and both fields unchanged.
    ''' </summary>
    Sub RefreshCsb()
        Dim strNode As String
        strNode = tvType.SelectedNode.Text
        If strNode <> "" Then
            sTypeCode = sCsb.FindTypeCodeByName(strNode)
            sTypeName = strNode
            ListCsb(strNode)
        End If
    End Sub

    Sub ListCsb(ByVal strNode As String)
        Dim ds As New dsCsb
        lvPara.View = View.Details
        lvPara.Items.Clear()

        GetCsb()
        ' Keeps only rows whose CS_TypeName equals the node text, doubling single quotes so the
        ' filter stays valid; O'K becomes CS_TypeName='O''K'.
        ds.Merge(DsGolCsb.参数表.Select("CS_TypeName='" & strNode.Replace("'", "''") & "'"))
        Dim drCsb As dsCsb.参数表Row
        Dim lv As ListViewItem
        Try
            For Each drCsb In ds.参数表.Rows
                lv = New ListViewItem(drCsb.CS_ParaCode)
                ' A null name or memo becomes an empty cell, so every item has three subitems,
                ' which mnuModi_Click reads by index.
                If drCsb.IsCS_ParaNameNull Then
                    lv.SubItems.Add("")
                Else
                    lv.SubItems.Add(drCsb.CS_ParaName)
                End If
                If drCsb.IsCS_MemoNull Then
                    lv.SubItems.Add("")
                Else
                    lv.SubItems.Add(drCsb.CS_Memo)
                End If
                lvPara.Items.AddRange(New ListViewItem() {lv})
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "菜单事件"
    Private Sub miAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miAdd.Click
        ' The root node 所有代码 only groups the real types, so adding under it is refused.
        If tvType.SelectedNode.Index >= 0 And tvType.SelectedNode.Text <> "所有代码" Then '有结点被选中
            Dim ffm As New frmCSB_ADD
            ffm.gTypeCode = sTypeCode
            ffm.gTypeName = sTypeName
            ffm.Owner = Me '调用窗体
            ' A manual start position opens the dialog 200 pixels right of and below this form's
            ' corner.
            ffm.StartPosition = FormStartPosition.Manual
            ffm.Left = Me.Left + 200
            ffm.Top = Me.Top + 200
            ffm.ShowDialog()
            ' The list is rebuilt whatever the dialog returns.
            RefreshCsb()
        Else
            MsgBox("请选择参数类型", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub miModi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miModi.Click

    End Sub

    ''' <summary>
    ''' The list's context menu reuses the tree menu's add logic.
    ''' </summary>
    Private Sub mnuParaAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuParaAdd.Click
        miAdd_Click(sender, e)
    End Sub

    Private Sub mnuDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDel.Click
        If lvPara.SelectedItems.Count > 0 Then '有代码被选中
            Dim strCode, strName As String
            ' Only the first selected item is read; the designer turns MultiSelect off, so there
            ' is at most one.
            strCode = lvPara.SelectedItems(0).SubItems(0).Text
            strName = lvPara.SelectedItems(0).SubItems(1).Text

            Dim ret As DialogResult
            ret = MessageBox.Show("确定要删除代码:" + strName + "?", "示例商贸管理平台", MessageBoxButtons.OKCancel)
            If ret = DialogResult.OK Then '如果选择确定
                ' Deletes the code under sTypeCode; a return above zero counts as success, and
                ' only then is the list rebuilt.
                If sCsb.DeleteCsb(sTypeCode, strCode) > 0 Then
                    MsgBox("参数删除成功", MsgBoxStyle.Information, "系统提示")
                    RefreshCsb()
                Else
                    MsgBox("参数删除失败", MsgBoxStyle.Information, "系统提示")
                End If
            End If
        End If
    End Sub

    Private Sub mnuModi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModi.Click
        If lvPara.SelectedItems.Count > 0 Then '有代码被选中
            Dim strCode, strName, strMemo As String
            strCode = lvPara.SelectedItems(0).SubItems(0).Text
            strName = lvPara.SelectedItems(0).SubItems(1).Text
            ' Values come from the list cells, so a null name or memo reaches the dialog as an
            ' empty string.
            strMemo = lvPara.SelectedItems(0).SubItems(2).Text

            Dim ffm As New frmCSB_MODI
            ffm.gTypeCode = sTypeCode
            ffm.gTypeName = sTypeName
            ffm.gParaCode = strCode
            ffm.gParaName = strName
            ffm.gParaMemo = strMemo
            ffm.Owner = Me '调用窗体
            ' Unlike add, the list is rebuilt only when the dialog returns OK.
            If ffm.ShowDialog() = DialogResult.OK Then
                RefreshCsb()
            End If
        End If
    End Sub
#End Region

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

#Region "工具栏"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toolbar buttons call the menu handlers, so both paths share the same checks.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        miAdd_Click(sender, e)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        mnuModi_Click(sender, e)
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        mnuDel_Click(sender, e)
    End Sub
#End Region

End Class
