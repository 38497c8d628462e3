Partial Class frmSP_POS_Pay
    Inherits System.Windows.Forms.Form

    '窗体重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblJe As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPay As System.Windows.Forms.TextBox
    Friend WithEvents txtRet As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBz As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbxPrint As System.Windows.Forms.CheckBox
    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSP_POS_Pay))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblJe = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPay = New System.Windows.Forms.TextBox
        Me.txtRet = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtBz = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cbxPrint = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "应付金额:"
        '
        'lblJe
        '
        Me.lblJe.Font = New System.Drawing.Font("Times New Roman", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJe.ForeColor = System.Drawing.Color.Red
        Me.lblJe.Location = New System.Drawing.Point(176, 32)
        Me.lblJe.Name = "lblJe"
        Me.lblJe.Size = New System.Drawing.Size(192, 42)
        Me.lblJe.TabIndex = 1
        Me.lblJe.Text = "0.0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 26)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "付款金额:"
        '
        'txtPay
        '
        Me.txtPay.Font = New System.Drawing.Font("Times New Roman", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPay.Location = New System.Drawing.Point(176, 99)
        Me.txtPay.MaxLength = 7
        Me.txtPay.Name = "txtPay"
        Me.txtPay.Size = New System.Drawing.Size(192, 48)
        Me.txtPay.TabIndex = 3
        Me.txtPay.Text = "0"
        '
        'txtRet
        '
        Me.txtRet.Font = New System.Drawing.Font("Times New Roman", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRet.Location = New System.Drawing.Point(176, 169)
        Me.txtRet.Name = "txtRet"
        Me.txtRet.ReadOnly = True
        Me.txtRet.Size = New System.Drawing.Size(192, 48)
        Me.txtRet.TabIndex = 3
        Me.txtRet.TabStop = False
        Me.txtRet.Text = "0.0"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 178)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 26)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "找零金额:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 26)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "销售备注:"
        '
        'txtBz
        '
        Me.txtBz.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.txtBz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBz.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtBz.Location = New System.Drawing.Point(168, 240)
        Me.txtBz.Multiline = True
        Me.txtBz.Name = "txtBz"
        Me.txtBz.Size = New System.Drawing.Size(224, 48)
        Me.txtBz.TabIndex = 4
        Me.txtBz.TabStop = False
        Me.txtBz.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnOk.Location = New System.Drawing.Point(184, 312)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "确定(F5)"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(304, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "退出(F4)"
        '
        'cbxPrint
        '
        Me.cbxPrint.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cbxPrint.Location = New System.Drawing.Point(40, 312)
        Me.cbxPrint.Name = "cbxPrint"
        Me.cbxPrint.TabIndex = 7
        Me.cbxPrint.Text = "打印小票(&P)"
        '
        'frmSP_POS_Pay
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(13, 28)
        Me.ClientSize = New System.Drawing.Size(424, 373)
        Me.Controls.Add(Me.cbxPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtBz)
        Me.Controls.Add(Me.txtPay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblJe)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Font = New System.Drawing.Font("宋体", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSP_POS_Pay"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "付款"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
