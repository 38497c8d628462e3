Partial Class frmSP_POS
    Inherits System.Windows.Forms.Form

    '窗体重写 dispose 以清理组件列表。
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

    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblPosName As System.Windows.Forms.Label
    Friend WithEvents lblDh As System.Windows.Forms.Label
    Friend WithEvents lblCzid As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlEdit As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSpbm As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSl As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblJe As System.Windows.Forms.Label
    Friend WithEvents dgMain As System.Windows.Forms.DataGrid
    Friend WithEvents colNo As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colSpbh As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colSpmc As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colYdj As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colDzl As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colZhdj As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colSl As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colJe As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dgtsMain As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents sbpName As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpHelp As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents lblOper As System.Windows.Forms.Label
    Friend WithEvents sbpStartTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblShowhelp As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSP_POS))
        Me.pnlHelp = New System.Windows.Forms.Panel
        Me.txtHelp = New System.Windows.Forms.TextBox
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.dgMain = New System.Windows.Forms.DataGrid
        Me.dgtsMain = New System.Windows.Forms.DataGridTableStyle
        Me.colNo = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colSpbh = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colSpmc = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colYdj = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colDzl = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colZhdj = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colSl = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colJe = New System.Windows.Forms.DataGridTextBoxColumn
        Me.pnlEdit = New System.Windows.Forms.Panel
        Me.lblShowhelp = New System.Windows.Forms.Label
        Me.lblJe = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSl = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSpbm = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblUser = New System.Windows.Forms.Label
        Me.lblOper = New System.Windows.Forms.Label
        Me.lblCzid = New System.Windows.Forms.Label
        Me.lblDh = New System.Windows.Forms.Label
        Me.lblPosName = New System.Windows.Forms.Label
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.sbpName = New System.Windows.Forms.StatusBarPanel
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.sbpHelp = New System.Windows.Forms.StatusBarPanel
        Me.sbpStartTime = New System.Windows.Forms.StatusBarPanel
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlHelp.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.sbpName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpStartTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHelp
        '
        Me.pnlHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHelp.BackColor = System.Drawing.Color.Black
        Me.pnlHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHelp.Controls.Add(Me.txtHelp)
        Me.pnlHelp.Location = New System.Drawing.Point(696, 0)
        Me.pnlHelp.Name = "pnlHelp"
        Me.pnlHelp.Size = New System.Drawing.Size(88, 493)
        Me.pnlHelp.TabIndex = 0
        '
        'txtHelp
        '
        Me.txtHelp.AutoSize = False
        Me.txtHelp.BackColor = System.Drawing.Color.Black
        Me.txtHelp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHelp.CausesValidation = False
        Me.txtHelp.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHelp.Enabled = False
        Me.txtHelp.ForeColor = System.Drawing.Color.White
        Me.txtHelp.Location = New System.Drawing.Point(0, 0)
        Me.txtHelp.MaxLength = 250
        Me.txtHelp.Multiline = True
        Me.txtHelp.Name = "txtHelp"
        Me.txtHelp.ReadOnly = True
        Me.txtHelp.Size = New System.Drawing.Size(86, 491)
        Me.txtHelp.TabIndex = 100
        Me.txtHelp.TabStop = False
        Me.txtHelp.Text = vbCrLf & vbCrLf & vbCrLf & "付款:F5" & vbCrLf & "付款:*小键盘" & vbCrLf & vbCrLf & "钱箱:-小键盘" & vbCrLf & vbCrLf & _
            "数量:+小键盘" & vbCrLf & vbCrLf & "修改:/小键盘" & vbCrLf & "折扣:/小键盘" & vbCrLf & vbCrLf & "挂单:PAGE UP" & vbCrLf & vbCrLf & "解挂:HOME" & _
            vbCrLf & vbCrLf & "上一条:↑" & vbCrLf & "下一下:↓" & vbCrLf & vbCrLf & "删除:DELETE" & vbCrLf & "全清:END" & vbCrLf & vbCrLf & "统计:F4" & vbCrLf & vbCrLf & _
            "访问网站:F10" & vbCrLf & "上下传数据:F11" & vbCrLf & vbCrLf & "关于:F12" & vbCrLf & vbCrLf & "退出系统:ESC"
        '
        'pnlLeft
        '
        Me.pnlLeft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLeft.Controls.Add(Me.pnlGrid)
        Me.pnlLeft.Controls.Add(Me.pnlEdit)
        Me.pnlLeft.Controls.Add(Me.Panel1)
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(696, 464)
        Me.pnlLeft.TabIndex = 1
        '
        'pnlGrid
        '
        Me.pnlGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGrid.Controls.Add(Me.dgMain)
        Me.pnlGrid.Location = New System.Drawing.Point(8, 48)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(680, 352)
        Me.pnlGrid.TabIndex = 2
        '
        'dgMain
        '
        Me.dgMain.AlternatingBackColor = System.Drawing.Color.Black
        Me.dgMain.BackColor = System.Drawing.Color.Black
        Me.dgMain.ForeColor = System.Drawing.Color.White
        Me.dgMain.BackgroundColor = System.Drawing.Color.Black
        Me.dgMain.CaptionFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgMain.CaptionText = "欢迎使用星辰网销售系统,星辰网网址:http://www.evletec.example"
        Me.dgMain.CausesValidation = False
        Me.dgMain.DataMember = ""
        Me.dgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMain.Enabled = False
        Me.dgMain.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgMain.GridLineColor = System.Drawing.Color.Black
        Me.dgMain.HeaderBackColor = System.Drawing.Color.Black
        Me.dgMain.HeaderFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgMain.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgMain.Location = New System.Drawing.Point(0, 0)
        Me.dgMain.Name = "dgMain"
        Me.dgMain.ParentRowsBackColor = System.Drawing.Color.Black
        Me.dgMain.ReadOnly = True
        Me.dgMain.Size = New System.Drawing.Size(680, 352)
        Me.dgMain.TabIndex = 0
        Me.dgMain.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.dgtsMain})
        Me.dgMain.TabStop = False
        '
        'dgtsMain
        '
        Me.dgtsMain.DataGrid = Me.dgMain
        Me.dgtsMain.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.colNo, Me.colSpbh, Me.colSpmc, Me.colYdj, Me.colDzl, Me.colZhdj, Me.colSl, Me.colJe})
        Me.dgtsMain.HeaderFont = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgtsMain.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgtsMain.MappingName = "POS销售商品"
        Me.dgtsMain.ReadOnly = True
        '
        'colNo
        '
        Me.colNo.Format = ""
        Me.colNo.FormatInfo = Nothing
        Me.colNo.HeaderText = "序号"
        Me.colNo.MappingName = "销售操作ID"
        Me.colNo.Width = 40
        '
        'colSpbh
        '
        Me.colSpbh.Format = ""
        Me.colSpbh.FormatInfo = Nothing
        Me.colSpbh.HeaderText = "商品编码"
        Me.colSpbh.MappingName = "商品操作ID"
        Me.colSpbh.Width = 75
        '
        'colSpmc
        '
        Me.colSpmc.Format = ""
        Me.colSpmc.FormatInfo = Nothing
        Me.colSpmc.HeaderText = "商品名称"
        Me.colSpmc.MappingName = "商品名称"
        Me.colSpmc.Width = 200
        '
        'colYdj
        '
        Me.colYdj.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.colYdj.Format = "0.00"
        Me.colYdj.FormatInfo = Nothing
        Me.colYdj.HeaderText = "原单价"
        Me.colYdj.MappingName = "销售单价"
        Me.colYdj.NullText = "0"
        Me.colYdj.Width = 70
        '
        'colDzl
        '
        Me.colDzl.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.colDzl.Format = "0.00"
        Me.colDzl.FormatInfo = Nothing
        Me.colDzl.HeaderText = "打折率"
        Me.colDzl.MappingName = "打折率"
        Me.colDzl.NullText = "1"
        Me.colDzl.Width = 55
        '
        'colZhdj
        '
        Me.colZhdj.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.colZhdj.Format = "0.00"
        Me.colZhdj.FormatInfo = Nothing
        Me.colZhdj.HeaderText = "折后单价"
        Me.colZhdj.MappingName = "折后金额"
        Me.colZhdj.NullText = "0"
        Me.colZhdj.Width = 72
        '
        'colSl
        '
        Me.colSl.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.colSl.Format = "0.00"
        Me.colSl.FormatInfo = Nothing
        Me.colSl.HeaderText = "数量"
        Me.colSl.MappingName = "销售数量"
        Me.colSl.NullText = "1"
        Me.colSl.Width = 55
        '
        'colJe
        '
        Me.colJe.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.colJe.Format = "0.00"
        Me.colJe.FormatInfo = Nothing
        Me.colJe.HeaderText = "金额"
        Me.colJe.MappingName = "销售总金额"
        Me.colJe.NullText = "0"
        Me.colJe.Width = 75
        '
        'pnlEdit
        '
        Me.pnlEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEdit.Controls.Add(Me.lblShowhelp)
        Me.pnlEdit.Controls.Add(Me.lblJe)
        Me.pnlEdit.Controls.Add(Me.Label5)
        Me.pnlEdit.Controls.Add(Me.txtSl)
        Me.pnlEdit.Controls.Add(Me.Label4)
        Me.pnlEdit.Controls.Add(Me.txtSpbm)
        Me.pnlEdit.Controls.Add(Me.Label3)
        Me.pnlEdit.Location = New System.Drawing.Point(8, 408)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(680, 48)
        Me.pnlEdit.TabIndex = 1
        '
        'lblShowhelp
        '
        Me.lblShowhelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblShowhelp.Location = New System.Drawing.Point(608, 8)
        Me.lblShowhelp.Name = "lblShowhelp"
        Me.lblShowhelp.Size = New System.Drawing.Size(64, 23)
        Me.lblShowhelp.TabIndex = 6
        Me.lblShowhelp.Text = "隐藏帮助>"
        Me.lblShowhelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJe
        '
        Me.lblJe.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJe.ForeColor = System.Drawing.Color.Red
        Me.lblJe.Location = New System.Drawing.Point(504, 8)
        Me.lblJe.Name = "lblJe"
        Me.lblJe.Size = New System.Drawing.Size(96, 23)
        Me.lblJe.TabIndex = 5
        Me.lblJe.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(440, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 23)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "总计金额:"
        '
        'txtSl
        '
        Me.txtSl.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSl.Location = New System.Drawing.Point(336, 3)
        Me.txtSl.MaxLength = 4
        Me.txtSl.Name = "txtSl"
        Me.txtSl.Size = New System.Drawing.Size(96, 32)
        Me.txtSl.TabIndex = 3
        Me.txtSl.Text = "1"
        Me.txtSl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(296, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "数量:"
        '
        'txtSpbm
        '
        Me.txtSpbm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSpbm.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpbm.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSpbm.Location = New System.Drawing.Point(104, 3)
        Me.txtSpbm.MaxLength = 30
        Me.txtSpbm.Name = "txtSpbm"
        Me.txtSpbm.Size = New System.Drawing.Size(176, 32)
        Me.txtSpbm.TabIndex = 1
        Me.txtSpbm.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtSpbm, "使用99001到99099测试编号")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "请输入商品编码:"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblUser)
        Me.Panel1.Controls.Add(Me.lblOper)
        Me.Panel1.Controls.Add(Me.lblCzid)
        Me.Panel1.Controls.Add(Me.lblDh)
        Me.Panel1.Controls.Add(Me.lblPosName)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(682, 40)
        Me.Panel1.TabIndex = 0
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(400, 8)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(200, 23)
        Me.lblUser.TabIndex = 4
        Me.lblUser.Text = "Pos"
        '
        'lblOper
        '
        Me.lblOper.Location = New System.Drawing.Point(352, 8)
        Me.lblOper.Name = "lblOper"
        Me.lblOper.Size = New System.Drawing.Size(48, 23)
        Me.lblOper.TabIndex = 3
        Me.lblOper.Text = "收银员:"
        '
        'lblCzid
        '
        Me.lblCzid.Location = New System.Drawing.Point(176, 8)
        Me.lblCzid.Name = "lblCzid"
        Me.lblCzid.Size = New System.Drawing.Size(168, 23)
        Me.lblCzid.TabIndex = 2
        Me.lblCzid.Text = "XSD070315"
        '
        'lblDh
        '
        Me.lblDh.Location = New System.Drawing.Point(144, 8)
        Me.lblDh.Name = "lblDh"
        Me.lblDh.Size = New System.Drawing.Size(56, 23)
        Me.lblDh.TabIndex = 1
        Me.lblDh.Text = "单号:"
        '
        'lblPosName
        '
        Me.lblPosName.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPosName.Location = New System.Drawing.Point(8, 8)
        Me.lblPosName.Name = "lblPosName"
        Me.lblPosName.Size = New System.Drawing.Size(120, 23)
        Me.lblPosName.TabIndex = 0
        Me.lblPosName.Text = "POS销售终端"
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 471)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpName, Me.sbpStatus, Me.sbpTime, Me.sbpHelp, Me.sbpStartTime})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(784, 22)
        Me.sbMain.TabIndex = 2
        '
        'sbpName
        '
        Me.sbpName.Text = "终端名"
        '
        'sbpStatus
        '
        Me.sbpStatus.Text = "系统状态:"
        Me.sbpStatus.Width = 120
        '
        'sbpTime
        '
        Me.sbpTime.Text = "2007-3-15"
        Me.sbpTime.Width = 120
        '
        'sbpHelp
        '
        Me.sbpHelp.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpHelp.Text = "帮助:"
        Me.sbpHelp.Width = 308
        '
        'sbpStartTime
        '
        Me.sbpStartTime.Text = "2007-3-15"
        Me.sbpStartTime.Width = 120
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlHelp)
        Me.pnlMain.Controls.Add(Me.pnlLeft)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(784, 493)
        Me.pnlMain.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmSP_POS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(784, 493)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.pnlMain)
        Me.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSP_POS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "销售POS"
        Me.pnlHelp.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.sbpName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpStartTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
