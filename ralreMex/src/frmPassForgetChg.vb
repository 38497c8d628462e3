Partial Public Class frmPassForgetChg

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Callers must set gUserId before OK is clicked; CheckForm rejects it when its trimmed length
    ''' is under 3, yet PassChg receives it untrimmed.
    ''' </summary>
    Public gUserId As String

    Private Sub frmPassForgetChg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Gathers every failed rule into one message box rather than stopping at the first, so a short
    ''' password that also differs from its confirmation reports both; returns True only when
    ''' nothing failed.
    ''' </summary>
    Private Function CheckForm() As Boolean
        Dim strError As String = ""
        If Me.txtPass.Text.Length < 6 Then
            strError = strError & "密码长度至少5位" & vbCrLf
        End If
        If Me.txtPass.Text <> Me.txtConfirmPass.Text Then
            strError = strError & "确认密码不符" & vbCrLf


        End If
        If Trim(gUserId).Length < 3 Then
            strError = strError & "用户名不正确" & vbCrLf
        End If
        If strError.Length > 0 Then
            MsgBox(strError, MsgBoxStyle.Information, "系统提示")
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        '密码
        If CheckForm() Then
            Dim sPass As String = pub.modPub.sSafe.EnCrypt(txtPass.Text)
            ' Only a result above zero counts as success, and only then is DialogResult set to OK,
            ' letting callers tell success from failure or cancel.
            If pub.modPub.sVvUser.PassChg(Me.gUserId, sPass) > 0 Then
                If pub.modPub.sConfig.GetConfigValue("VVID") = gUserId Then pub.modPub.sConfig.SetConfigValue("VVIDPWD", sPass)
                MsgBox("密码修改成功", MsgBoxStyle.OkOnly, "系统提示")
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' The dialog stays open so the user can retry.
                MsgBox("密码更新失败,请检查", MsgBoxStyle.Information, "系统提示")
            End If


        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
