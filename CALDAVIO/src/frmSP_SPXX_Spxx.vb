''' <summary>
''' 未知商品/零售价对话框:调用方填入条码、名称和单价,确定后读回这三个文本框。
''' </summary>
Public Class frmSP_SPXX_Spxx

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的调用
        InitializeComponent()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Setting DialogResult closes the modal dialog and returns the result to the caller, which
        ' then reads the text boxes.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub txtDj_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDj.KeyPress
        ' Every key press in the price box is passed to sComm.KeyPressLimitNum together with its
        ' event arguments.
        pub.modPub.sComm.KeyPressLimitNum(e)
    End Sub

    Private Sub frmSP_SPXX_Spxx_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '焦点放在单价上
        Me.txtDj.Focus()
        ' Selecting all the text lets typing replace the price preset by the caller; this happens
        ' on every activation.
        Me.txtDj.SelectAll()
    End Sub
End Class
