Imports libSpxx

Public Class frmCSB_MODI
    Inherits System.Windows.Forms.Form

#Region " 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' The caller sets these fields before showing the form. Load copies them into the controls,
    ''' and saving reads only the controls, so changing a field after load has no effect.
    ''' </summary>
    Public gTypeCode As String
    Public gTypeName As String
    Public gParaCode As String
    Public gParaName As String
    Public gParaMemo As String

    Private Sub frmCSB_MODI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTypeName.Text = gTypeName
        lblTypeCode.Text = gTypeCode
        txtParaCode.Text = gParaCode
        txtParaName.Text = gParaName
        txtMemo.Text = gParaMemo

    End Sub

    ''' <summary>
    ''' Returns True when the input is rejected, so the caller stops on True. A name of only spaces
    ''' trims to length 0 and is rejected.
    ''' </summary>
    Private Function CheckInput() As Boolean
        If txtParaName.Text.Trim.Length = 0 Then
            MsgBox("参数名不能为空:", MsgBoxStyle.Information, "提示信息")
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnModi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModi.Click
        If CheckInput() Then
            Exit Sub
        End If

        Dim mds As New dsCsb
        Dim mRow As dsCsb.参数表Row
        ' NewRow gives a detached row that is never added to the table. It only carries the form's
        ' values to UpdateCsb.
        mRow = mds.参数表.NewRow

        mRow.CS_TypeCode = lblTypeCode.Text
        mRow.CS_TypeName = lblTypeName.Text
        mRow.CS_ParaCode = txtParaCode.Text
        mRow.CS_ParaName = txtParaName.Text
        mRow.CS_Memo = txtMemo.Text

        ' Any count above zero counts as saved and closes the dialog with OK. Zero or less keeps
        ' it open for another try.
        If pub.modPub.sCsb.UpdateCsb(mRow) > 0 Then
            MsgBox("保存成功", MsgBoxStyle.OKOnly, "系统提示")
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MsgBox("很抱歉,保存失败", MsgBoxStyle.Information, "系统提示")
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving, so the caller never gets an OK result from this button.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
