Imports POS.pub.modPub

''' <summary>
''' Payment dialog: the caller sets lblJe to the amount due, and the result is read from
''' DialogResult; closing is routed through OnClosing, which checks the change range.
''' </summary>
Public Class frmSP_POS_Pay

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' On a modal form, setting DialogResult closes the dialog. The close still passes through
    ''' OnClosing, so an out-of-range change blocks it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Recomputes change on every key release as paid minus due; for example, due ¥23.50 and paid
    ''' 50 gives ¥26.50. Text that is not numeric leaves txtRet at its last value.
    ''' </summary>
    Private Sub txtPay_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPay.KeyUp
        If IsNumeric(txtPay.Text) Then
            Dim AccAmount, Pay As Decimal
            ' lblJe is parsed with the Currency style so that a symbol or group separators do not
            ' break the subtraction.
            AccAmount = Decimal.Parse(lblJe.Text, Globalization.NumberStyles.Currency)
            Pay = Decimal.Parse(txtPay.Text)
            txtRet.Text = (Pay - AccAmount).ToString("C")
        End If
    End Sub

    Private Sub txtPay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPay.KeyPress
        sComm.KeyPressLimitNum(e)
    End Sub

    ''' <summary>
    ''' Setting Checked here raises cbxPrint_CheckedChanged, which writes the same value back. Any
    ''' stored value other than "True" leaves the designer default of unchecked.
    ''' </summary>
    Private Sub Pay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If sConfig.GetConfigValue("IsPosPrint") = "True" Then
            cbxPrint.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so the form sees Enter before the focused control and turns it into Tab to
    ''' move to the next field.
    ''' </summary>
    Private Sub Pay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If


    End Sub

    Private Sub Pay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.F5
                ' Runs the same validation as leaving txtPay before deciding. F5 then needs change
                ' of at least 0, which is stricter than the -0.1 floor there.
                txtPay_LostFocus(sender, e)
                If Decimal.Parse(txtRet.Text, Globalization.NumberStyles.Currency) >= 0 Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Case Windows.Forms.Keys.F4
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Windows.Forms.Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select


    End Sub

    ''' <summary>
    ''' An empty or "0" payment disables OK.
    ''' </summary>
    Private Sub txtPay_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPay.LostFocus
        If bPayCheck Then Exit Sub '消息框夺走焦点时不再重入
        bPayCheck = True
        Try
            If txtPay.Text.Trim.Length = 0 Or txtPay.Text.Trim = "0" Then
                btnOk.Enabled = False
                Exit Sub
            Else
                ' Writes back the parsed value, so "007" becomes "7".
                txtPay.Text = Decimal.Parse(txtPay.Text)
            End If
            Dim Ret As Decimal = Decimal.Parse(txtRet.Text, Globalization.NumberStyles.Currency)
            ' Allowed change is -0.1 up to, but not including, 100; for example, due 20 and paid
            ' 150 gives 130, which is rejected.
            If (Ret < -0.1 Or Ret >= 100) Then
                MsgBox("找零一般不允许低于-0.1或大于100,请重新输入", MsgBoxStyle.Critical, "提示")
                txtPay.Focus()
                txtPay.SelectAll()
                btnOk.Enabled = False
                Exit Sub
            End If
            btnOk.Enabled = True
        Catch ex As Exception
            MsgBox("数字格式有误，请检查", MsgBoxStyle.Critical, "提示")
            txtPay.Focus()
            txtPay.SelectAll()
        Finally
            bPayCheck = False
        End Try
    End Sub
    Private bPayCheck As Boolean

    ''' <summary>
    ''' Repeats the range check, so even Cancel or Esc cannot close while the change is out of
    ''' range. A parse failure is swallowed, and the close goes ahead.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            If txtPay.Text.Trim.Length = 0 Or txtPay.Text.Trim = "0" Then
                Exit Sub
            Else
                txtPay.Text = Decimal.Parse(txtPay.Text)
            End If
            Dim Ret As Decimal = Decimal.Parse(txtRet.Text, Globalization.NumberStyles.Currency)
            If (Ret < -0.1 Or Ret >= 100) Then
                e.Cancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtPay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPay.TextChanged

    End Sub

    ''' <summary>
    ''' Stores the checkbox state as "True" or "False", the same text Pay_Load compares against.
    ''' </summary>
    Private Sub cbxPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPrint.CheckedChanged
        sConfig.SetConfigValue("IsPosPrint", cbxPrint.Checked.ToString)
    End Sub

End Class
