Public Class frmPassChg

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The caller must set gUserId before showing the form. It feeds the title on Load, CheckPass
    ''' and PassChg.
    ''' </summary>
    Public gUserId As String
    Public gVvUser As New libReg.dsVVUser
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strPass As String
        If CheckForm() Then
            ' The new password goes through the same EnCrypt used on the old password in
            ' CheckForm, so stored and compared values share one format. A PassChg result above
            ' zero counts as success and closes with OK. Otherwise the dialog stays open.
            strPass = pub.sSafe.EnCrypt(txtPass.Text)
            If pub.sVvUser.PassChg(gUserId, strPass) > 0 Then
                If pub.sConfig.GetConfigValue("VVID") = gUserId Then pub.sConfig.SetConfigValue("VVIDPWD", strPass)
                MsgBox("密码修改成功", MsgBoxStyle.OKOnly, "系统提示")
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("密码更新失败,请检查", MsgBoxStyle.Information, "系统提示")
                Exit Sub
            End If
        End If
    End Sub
    Private Function CheckForm() As Boolean
        Dim strError As String = ""
        ' The old password is encrypted before CheckPass sees it, so the comparison is between
        ' encrypted forms.
        If pub.sVvUser.CheckPass(gVvUser, gUserId, pub.sSafe.EnCrypt(txtOldPass.Text)) = False Then
            strError = strError & "用户或旧密码不对" & vbCrLf
        End If
        ' A 5-character password fails and a 6-character one passes. MaxLength 20 on the text
        ' boxes caps the upper end.
        If txtPass.Text.Length < 6 Then
            strError = strError & "密码长度至少5位" & vbCrLf
        End If
        If txtPass.Text <> txtConfirmPass.Text Then
            strError = strError & "确认密码不符" & vbCrLf
        End If
        ' Trim means "ab " counts as 2 characters and fails. A Nothing id trims to "" and also
        ' fails.
        If Trim(gUserId).Length < 3 Then
            strError = strError & "用户名不正确" & vbCrLf
        End If
        ' Every check runs before this point, so the user sees all problems in one message box.
        If strError.Length > 0 Then
            MsgBox(strError, MsgBoxStyle.Information, "系统提示")
            Return False
        End If
        Return True
    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmPassChg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title is built on Load, so gUserId must be assigned before Show.
        Me.Text = "密码修改,修改用户:" & gUserId
    End Sub
End Class
