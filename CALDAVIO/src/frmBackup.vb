Imports CALDAVIO.pub.modPub
''' <summary>
''' 系统备份:选定备份文件名后由 sSpxx.BackupDb 备份当前数据库,并提示结果。
''' </summary>
Public Class frmBackup

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的调用
        InitializeComponent()
        ' The default target is a .bak file in the startup folder, with today's date as yyyyMMdd
        ' after a fixed prefix.
        txtFile.Text = System.IO.Path.Combine(Application.StartupPath, "ydsale_" & Now.ToString("yyyyMMdd") & ".bak")
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dlg As New SaveFileDialog
        dlg.FileName = txtFile.Text
        ' The chosen name replaces the text only on OK, so cancelling keeps the current path.
        If dlg.ShowDialog() = DialogResult.OK Then txtFile.Text = dlg.FileName
    End Sub

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        ' The trimmed path goes to sSpxx.BackupDb, and only its Boolean result decides which
        ' message appears; nothing here catches an exception.
        If sSpxx.BackupDb(txtFile.Text.Trim) Then
            MsgBox("备份成功:" & txtFile.Text.Trim, MsgBoxStyle.Information, "提示")
        Else
            MsgBox("备份失败", MsgBoxStyle.Exclamation, "提示")
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
