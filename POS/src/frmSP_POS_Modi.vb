Public Class frmSP_POS_Modi

#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的调用
        InitializeComponent()

        'InitializeComponent() 调用之后添加任何初始化

    End Sub

#End Region

    ''' <summary>
    ''' The designer also sets this button's DialogResult and makes it the CancelButton, so Escape
    ''' comes here too; the form is only hidden, not disposed, so the caller can still read it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Setting DialogResult ends a modal ShowDialog with OK; Enter reaches this as the
        ' AcceptButton, and the caller then reads the text boxes.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmSP_POS_Modi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub


    Private Sub txtNewSpsl_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNewSpsl.KeyPress
        ' All three input boxes pass their key event to the same shared filter.
        pub.modPub.sComm.KeyPressLimitNum(e)

    End Sub

    Private Sub txtZkl_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtZkl.KeyPress
        pub.modPub.sComm.KeyPressLimitNum(e)

    End Sub

    Private Sub txtSpjg_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpjg.KeyPress
        pub.modPub.sComm.KeyPressLimitNum(e)

    End Sub

    Private Sub txtZkl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZkl.GotFocus
        ' Selecting everything on focus lets the first keystroke replace the old value.
        Me.txtZkl.SelectAll()
    End Sub

    Private Sub txtSpjg_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpjg.GotFocus
        Me.txtSpjg.SelectAll()
    End Sub

    Private Sub frmSP_POS_Modi_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form becomes active, so focus always returns to the
        ' new-quantity box.
        Me.txtNewSpsl.Focus()
        Me.txtNewSpsl.SelectAll()

    End Sub
End Class
