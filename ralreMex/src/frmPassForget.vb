Imports ralreMex.pub

''' <summary>
''' Recovers a forgotten password through security questions. When the name box loses focus, the
''' user's record is loaded into a shared dataset and its three questions are shown. On submit, each
''' typed answer is encrypted and compared with the stored row; if all three match, this form closes
''' and the password-change dialog opens for that user's id. Focusing the name box clears the
''' dataset, so the user must leave the box again to reload the questions before submitting.
''' </summary>
Public Class frmPassForget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared state: LostFocus fills it, GotFocus empties it, and Submit reads its first row.
    ''' </summary>
    Private dsVV As New libReg.dsVVUser

#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        ' An empty table means the lookup found no user, or the name box was focused again after
        ' the lookup.
        If dsVV.VVUSERS.Rows.Count > 0 Then
            With CType(dsVV.VVUSERS.Rows(0), libReg.dsVVUser.VVUSERSRow)
                '判断回答
                If (.ANS1 = sSafe.EnCrypt(txtANS1.Text)) And (.ANS2 = sSafe.EnCrypt(txtANS2.Text)) And (.ANS3 = sSafe.EnCrypt(txtANS3.Text)) Then
                    MsgBox("回答正确，验证通过", MsgBoxStyle.OKOnly, "提示")
                    '显示修改密码窗口
                    Dim dlgPwd As New frmPassForgetChg
                    ' The new dialog takes this form's owner, so it stays attached to the caller
                    ' after this form closes.
                    dlgPwd.Owner = Me.Owner
                    dlgPwd.gUserId = .VV_ID
                    Me.Close()
                    dlgPwd.ShowDialog()
                Else
                    MsgBox("回答不正确，验证不通过", MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, "提示")
                End If
            End With
        Else
            lblTip.Text = "没有该VV用户"
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged

    End Sub

    Private Sub txtName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.LostFocus
        '检查用户名提示问题
        dsVV = sVvUser.GetUserProp(dsVV, txtName.Text)
        If dsVV.VVUSERS.Rows.Count > 0 Then
            With CType(dsVV.VVUSERS.Rows(0), libReg.dsVVUser.VVUSERSRow)
                lblASK1.Text = .ASK1
                lblASK2.Text = .ASK2
                lblASK3.Text = .ASK3
            End With
        Else
            lblTip.Text = "没有该VV用户"
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub txtName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.GotFocus
        lblTip.Text = ""
        dsVV.Clear()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Runs at load, before any name lookup can happen.
        InitRemoteDb()
    End Sub
End Class
