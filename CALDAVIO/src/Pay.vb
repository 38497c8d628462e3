Partial Public Class Pay

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal dialog, but OnClosing may cancel that close when the
    ''' change is out of range.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Recomputes the change on each key release as paid minus due, shown as currency; e.g. due
    ''' 12.50 and paid 20 gives 7.50. lblJe must hold text that parses under NumberStyles.Currency,
    ''' since no failure is caught here.
    ''' </summary>
    Private Sub txtPay_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPay.KeyUp
        If IsNumeric(Me.txtPay.Text) = True Then
            Dim je, pay As Decimal
            je = Decimal.Parse(Me.lblJe.Text, Globalization.NumberStyles.Currency)
            pay = Decimal.Parse(Me.txtPay.Text)
            Me.txtRet.Text = Decimal.Subtract(pay, je).ToString("C")
        End If
    End Sub

    Private Sub txtPay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPay.KeyPress
        CALDAVIO.pub.modPub.sComm.KeyPressLimitNum(e)
    End Sub


    Private Sub Pay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see Enter before the focused control; Enter is swallowed and sent
    ''' as Tab, so it moves to the next field.
    ''' </summary>
    Private Sub Pay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' F5 confirms and F4 or Escape cancels, matching the button captions; every close passes
    ''' through OnClosing.
    ''' </summary>
    Private Sub Pay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                Me.DialogResult = DialogResult.OK
            Case Keys.F4
                Me.DialogResult = DialogResult.Cancel
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' Rejects change below -0.1 or from 100 up (due 12.50, paid 200 gives 187.50) and reselects
    ''' the payment text so it can be retyped.
    ''' </summary>
    Private Sub txtPay_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPay.LostFocus
        Try
            Me.txtPay.Text = Decimal.Parse(Me.txtPay.Text)
            Dim d As Decimal = Decimal.Parse(txtRet.Text, Globalization.NumberStyles.Currency)
            If CType(d, Double) < -0.1 Or d >= 100 Then
                MsgBox("找零一般不允许低于-0.1或大于100,请重新输入", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "提示")
                Me.txtPay.Focus()
                Me.txtPay.SelectAll()
            End If
        Catch ex As Exception
            MsgBox("数字格式有误，请检查", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "提示")
            Me.txtPay.Focus()
            Me.txtPay.SelectAll()
        End Try
    End Sub

    ''' <summary>
    ''' Silently vetoes an OK close on the same range test, the change taken as paid minus due (txtRet
    ''' follows only typed payments, so F5 with nothing typed would pass with nothing paid), and an OK
    ''' close whose payment does not parse (an emptied box); Cancel closes.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            Me.txtPay.Text = Decimal.Parse(Me.txtPay.Text)
            Dim d As Decimal = Decimal.Parse(Me.txtPay.Text) - Decimal.Parse(Me.lblJe.Text, Globalization.NumberStyles.Currency)
            If Me.DialogResult = DialogResult.OK AndAlso (CType(d, Double) < -0.1 Or d >= 100) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            If Me.DialogResult = DialogResult.OK Then e.Cancel = True
        End Try
    End Sub

End Class
