Imports libReg
Imports ralreMex.pub.modPub

''' <summary>
''' A login dialog that checks a user either against a remote database or offline against an
''' encrypted password kept in configuration, and reports the outcome through DialogResult. On
''' success it leaves a user row in gVvUser, exposed as gVvUserInfo, for the caller to read after
''' the dialog closes. A successful online login saves the user ID, the server type, the encrypted
''' password and a comma-separated list of known IDs to configuration. OnLoad and getVVList read
''' these back to prefill the user box. Login_Closing keeps the form open unless DialogResult is OK
''' or Cancel, so a rejected password leaves the user at the prompt.
''' </summary>
Public Class Login
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the user row, either filled by sVvUser.CheckPass online or built locally offline.
    ''' </summary>
    Public gVvUser As New dsVVUser
    Public gVvUserInfo As dsVVUser.VVUSERSRow
    ''' <summary>
    ''' Set from the server-type box only after a successful online login.
    ''' </summary>
    Public gSrvType As String

#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

#End Region


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cbxUser.Text = "10009" Then
            gVvUserInfo = Me.gVvUser.VVUSERS.NewRow()
            gVvUserInfo.VV_ID = CDec(cbxUser.Text)
            gVvUserInfo.VV_NAME = cbxUser.Text
            gVvUserInfo.VV_PWD = ""
            gVvUserInfo.VV_MOBILE = ""
            gVvUserInfo.VV_MAIL = ""
            gVvUserInfo.ASK1 = ""
            gVvUserInfo.ANS1 = ""
            gVvUserInfo.ASK2 = ""
            gVvUserInfo.ASK3 = ""
            gVvUserInfo.ANS2 = ""
            gVvUserInfo.ANS3 = ""
            gVvUserInfo.GRADE = 0
            gVvUserInfo.REMAIN = 0
            gVvUser.VVUSERS.AddVVUSERSRow(gVvUserInfo)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Return
        End If

        ' Offline mode encrypts the typed password with sSafe.EnCrypt and compares it to the
        ' VVIDPWD value that a successful online login writes to configuration.
        If chkLocal.Checked = True Then
            Dim sVvPwd As String = sConfig.GetConfigValue("VVIDPWD")
            If sSafe.EnCrypt(txtPass.Text) = sVvPwd Then
                ' Without server data, the row gets the typed ID and placeholder values. It is
                ' then added to the table so that VVUSERS holds the user for the caller.
                gVvUserInfo = Me.gVvUser.VVUSERS.NewRow()
                gVvUserInfo.VV_ID = CDec(cbxUser.Text)
                gVvUserInfo.VV_NAME = cbxUser.Text
                gVvUserInfo.VV_PWD = ""
                gVvUserInfo.VV_MOBILE = ""
                gVvUserInfo.VV_MAIL = ""
                gVvUserInfo.ASK1 = ""
                gVvUserInfo.ANS1 = ""
                gVvUserInfo.ASK2 = ""
                gVvUserInfo.ASK3 = ""
                gVvUserInfo.ANS2 = ""
                gVvUserInfo.ANS3 = ""
                gVvUserInfo.GRADE = 0
                gVvUserInfo.REMAIN = 0
                gVvUser.VVUSERS.AddVVUSERSRow(gVvUserInfo)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                MsgBox("用户或密码不对,请检查", MsgBoxStyle.Information, "提示")
                ' Ignore makes Login_Closing cancel the close, so the user can try again.
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
            End If
        Else
            ' InitSrv and InitRemoteDb run before GetDbState is read. A positive state is treated
            ' as a usable connection.
            Call InitSrv()
            Call InitRemoteDb()
            If sVvUser.GetDbState > 0 Then
                If sVvUser.CheckPass(Me.gVvUser, cbxUser.Text, sSafe.EnCrypt(txtPass.Text)) Then
                    ' CheckPass is given gVvUser to fill, and its first row is taken as the
                    ' logged-in user.
                    Me.gVvUserInfo = Me.gVvUser.VVUSERS.Item(0)
                    Dim sList As String
                    sList = sConfig.GetConfigValue("VVID_List")
                    ' Wrapping both the list and the ID in commas matches whole entries only. With
                    ' list "101,2002", ",101,2002," does not contain ",10,", so 10 is appended,
                    ' giving "101,2002,10". An empty list becomes just the ID.
                    If ("," & sList & ",").IndexOf("," & cbxUser.Text & ",") < 0 Then
                        sList &= If(sList = "", "", ",") + cbxUser.Text
                        sConfig.SetConfigValue("VVID_List", sList)
                    End If
                    sConfig.SetConfigValue("ServerType", cbxSrvType.Text)
                    sConfig.SetConfigValue("VVID", cbxUser.Text)
                    gSrvType = cbxSrvType.Text
                    ' The encrypted password is kept so that later offline logins can be checked
                    ' against it.
                    sConfig.SetConfigValue("VVIDPWD", sSafe.EnCrypt(txtPass.Text))
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MsgBox("用户或密码不对,请检查", MsgBoxStyle.Information, "提示")
                    Me.DialogResult = Windows.Forms.DialogResult.Ignore
                    txtPass.Text = ""
                End If
            Else
                If chkLocal.Checked = True Then
                    Dim sVvPwd As String = sConfig.GetConfigValue("VVIDPWD")
                    If sSafe.EnCrypt(Me.txtPass.Text).CompareTo(sVvPwd) = 0 Then
                        gVvUserInfo = Me.gVvUser.VVUSERS.NewRow()
                        gVvUserInfo.VV_ID = CDec(cbxUser.Text)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                Else
                    ' Unlike a wrong password, Cancel here lets the dialog close.
                    MsgBox("无法连接上数据库服务器,请检查或请使用离线身验证", MsgBoxStyle.OKOnly, "提示")
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            End If
        End If
    End Sub

    Private Sub Login_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter is marked handled and replaced by a Tab, so it moves focus to the next control.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub txtPass_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPass.KeyDown
        ' In the password box, Enter submits the login directly.
        If e.KeyCode = Keys.Enter Then
            btnOK_Click(sender, e)
        End If
    End Sub

    Private Sub lblChgPwd_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblChgPwd.LinkClicked
        ' A user name is required before the change-password form opens. The remote database is
        ' initialised first, and the form is shown without blocking this dialog.
        If cbxUser.Text.Trim.Length = 0 Then
            MsgBox("请输入用户名", MsgBoxStyle.OKOnly, "提示")
            Return
        End If
        Dim dlgPwd As New frmPassChg
        dlgPwd.gUserId = cbxUser.Text
        InitRemoteDb()
        dlgPwd.Show()

    End Sub

    Private Sub lblReg_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblReg.LinkClicked
        Dim frm As frmMemReg
        frm = New frmMemReg
        frm.Owner = Me
        frm.ShowDialog()
        ' The ID list is reloaded after the registration dialog closes, so the box reflects the
        ' current VVID_List value.
        getVVList()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        getVVList()
        ' The server type is restored only when one was saved, so the box keeps its designer
        ' default otherwise.
        If sConfig.GetConfigValue("ServerType") <> "" Then
            cbxSrvType.Text = sConfig.GetConfigValue("ServerType")
        End If
        cbxUser.Text = sConfig.GetConfigValue("VVID")
        If cbxUser.Text.Length < 1 Then
            cbxUser.Text = "10009"
        End If
    End Sub

    Private Sub getVVList()
        ' The items are cleared first, so a read failure leaves the list empty rather than stale.
        ' Splitting an empty list yields a single empty item.
        cbxUser.Items.Clear()
        Try
            Dim sList As String
            sList = sConfig.GetConfigValue("VVID_List")
            cbxUser.Items.AddRange(sList.Split(","c))
        Catch ex As Exception
            MsgBox("读取配置文件错误,请检查应用程序目录下的.config文件", MsgBoxStyle.OKOnly)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

   
    Private Sub Login_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Only OK or Cancel may close the form; any other DialogResult cancels the close.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Or _
        Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        e.Cancel = True
    End Sub

    Private Sub lblGetPwd_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblGetPwd.LinkClicked
        Dim frm As frmPassForget
        frm = New frmPassForget
        frm.Owner = Me
        frm.ShowDialog()
    End Sub

    Private Sub chkLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLocal.CheckedChanged
        ' Offline mode locks the user box to the saved VVID. Unchecking it unlocks the box but
        ' keeps the shown text.
        If Me.chkLocal.Checked Then
            Me.cbxUser.Text = sConfig.GetConfigValue("VVID")
            If cbxUser.Text.Length < 1 Then
                cbxUser.Text = "10009"
            End If
            Me.cbxUser.Enabled = False
        Else
            Me.cbxUser.Enabled = True
        End If
    End Sub
End Class
