Imports libSpxx.dsCsb

Public Class frmCSB_ADD

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    ''' <summary>
    ''' Callers must set gTypeCode and gTypeName before showing the form; Load copies them into the
    ''' labels, and the saved row reads the labels, not these fields.
    ''' </summary>
    Public gTypeCode As String
    Public gTypeName As String

    Private Sub frmCSB_ADD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTypeName.Text = gTypeName
        lblTypeCode.Text = gTypeCode
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' CheckInput returns True when input is rejected, so True here means stop without saving.
        If CheckInput() Then Exit Sub
        Dim ds As New libSpxx.dsCsb
        Dim dr As libSpxx.dsCsb.参数表Row

        ' The row is only filled and handed to InsertCsb; it is never added to ds.
        dr = ds.参数表.NewRow
        dr.CS_TypeCode = lblTypeCode.Text
        dr.CS_TypeName = lblTypeName.Text
        dr.CS_ParaCode = txtParaCode.Text.Trim
        dr.CS_ParaName = txtParaName.Text
        dr.CS_Memo = txtMemo.Text

        ' A positive return from InsertCsb is taken as a successful insert.
        If pub.modPub.sCsb.InsertCsb(dr) > 0 Then

            MsgBox("保存成功", MsgBoxStyle.OKOnly, "系统提示")
            ' The form must be shown with a frmCSB as its Owner; any other owner makes the cast
            ' throw.
            DirectCast(Me.Owner, CALDAVIO.frmCSB).RefreshCsb()

            '清空控件
            txtParaCode.Text = ""
            txtParaName.Text = ""
            txtMemo.Text = ""
        Else
            MsgBox("很抱歉,保存失败", MsgBoxStyle.Information, "系统提示")
        End If
    End Sub

    Private Function CheckInput() As Boolean
        Dim sError$ = ""

        ' A non-empty result means this code already exists under the type.
        If pub.modPub.sCsb.IsExistByTypeCode(lblTypeCode.Text, txtParaCode.Text.Trim) <> "" Then
            MessageBox.Show("参数代码需唯一，请修改", "示例科技销售系统", MessageBoxButtons.OK)
            txtParaCode.Focus()
            txtParaCode.SelectAll()
            Return True
        End If

        If txtParaName.Text.Trim.Length = 0 Then sError &= "参数名称" & vbCrLf
        If sError.Length > 0 Then
            MsgBox("未保存,请检查以下项:" & vbCrLf & sError, MsgBoxStyle.Information, "提示信息")
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub txtParaCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParaCode.TextChanged

    End Sub

    Private Sub txtParaCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParaCode.LostFocus

    End Sub
End Class
