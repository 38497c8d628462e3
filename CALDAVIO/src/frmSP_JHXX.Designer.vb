<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSP_JHXX
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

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

    '注意:以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents gbxSplb As System.Windows.Forms.GroupBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnJh As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgSpxx As System.Windows.Forms.DataGrid
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgSpcg As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents sbpSpxx As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSpcg As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.gbxSplb = New System.Windows.Forms.GroupBox
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnJh = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.dgSpxx = New System.Windows.Forms.DataGrid
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.dgSpcg = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn8 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.sbpSpxx = New System.Windows.Forms.StatusBarPanel
        Me.sbpSpcg = New System.Windows.Forms.StatusBarPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxSplb.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgSpxx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgSpcg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSpxx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSpcg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxSplb
        '
        Me.gbxSplb.Controls.Add(Me.TreeView1)
        Me.gbxSplb.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbxSplb.Location = New System.Drawing.Point(0, 0)
        Me.gbxSplb.Name = "gbxSplb"
        Me.gbxSplb.Size = New System.Drawing.Size(168, 498)
        Me.gbxSplb.TabIndex = 0
        Me.gbxSplb.TabStop = False
        Me.gbxSplb.Text = "商品类别"
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(8, 20)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(152, 470)
        Me.TreeView1.TabIndex = 0
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.GroupBox2)
        Me.pnlRight.Controls.Add(Me.Splitter1)
        Me.pnlRight.Controls.Add(Me.GroupBox3)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(168, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(592, 498)
        Me.pnlRight.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtSearch)
        Me.GroupBox2.Controls.Add(Me.btnFind)
        Me.GroupBox2.Controls.Add(Me.btnJh)
        Me.GroupBox2.Controls.Add(Me.btnExit)
        Me.GroupBox2.Controls.Add(Me.dgSpxx)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(592, 275)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "商品列表"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "查询条件"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(72, 21)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(192, 21)
        Me.txtSearch.TabIndex = 1
        Me.txtSearch.Text = "输入条码|名称"
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(272, 20)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "查找(&F)"
        '
        'btnJh
        '
        Me.btnJh.Location = New System.Drawing.Point(360, 20)
        Me.btnJh.Name = "btnJh"
        Me.btnJh.Size = New System.Drawing.Size(75, 23)
        Me.btnJh.TabIndex = 3
        Me.btnJh.Text = "进货(&J)"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(448, 20)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "退出(&X)"
        '
        'dgSpxx
        '
        Me.dgSpxx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSpxx.CaptionVisible = False
        Me.dgSpxx.CausesValidation = False
        Me.dgSpxx.DataMember = ""
        Me.dgSpxx.GridLineColor = System.Drawing.SystemColors.AppWorkspace
        Me.dgSpxx.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSpxx.Location = New System.Drawing.Point(8, 52)
        Me.dgSpxx.Name = "dgSpxx"
        Me.dgSpxx.ReadOnly = True
        Me.dgSpxx.Size = New System.Drawing.Size(576, 215)
        Me.dgSpxx.TabIndex = 5
        Me.dgSpxx.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 275)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(592, 3)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dgSpcg)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Location = New System.Drawing.Point(0, 278)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(592, 220)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "进货信息"
        '
        'dgSpcg
        '
        Me.dgSpcg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSpcg.CaptionVisible = False
        Me.dgSpcg.DataMember = ""
        Me.dgSpcg.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSpcg.Location = New System.Drawing.Point(8, 20)
        Me.dgSpcg.Name = "dgSpcg"
        Me.dgSpcg.ReadOnly = True
        Me.dgSpcg.Size = New System.Drawing.Size(576, 192)
        Me.dgSpcg.TabIndex = 0
        Me.dgSpcg.TabStop = False
        Me.dgSpcg.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.dgSpcg
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn4, Me.DataGridTextBoxColumn5, Me.DataGridTextBoxColumn6, Me.DataGridTextBoxColumn7, Me.DataGridTextBoxColumn8})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "商品采购"
        Me.DataGridTableStyle1.ReadOnly = True
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "操作时间"
        Me.DataGridTextBoxColumn1.MappingName = "操作时间"
        Me.DataGridTextBoxColumn1.Width = 140
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "商品条码"
        Me.DataGridTextBoxColumn2.MappingName = "商品编码"
        Me.DataGridTextBoxColumn2.Width = 110
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = "商品名称"
        Me.DataGridTextBoxColumn3.MappingName = "商品名称"
        Me.DataGridTextBoxColumn3.Width = 150
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        Me.DataGridTextBoxColumn4.HeaderText = "参考进价"
        Me.DataGridTextBoxColumn4.MappingName = "参考进价"
        Me.DataGridTextBoxColumn4.Width = 75
        '
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.Format = ""
        Me.DataGridTextBoxColumn5.FormatInfo = Nothing
        Me.DataGridTextBoxColumn5.HeaderText = "上次进价"
        Me.DataGridTextBoxColumn5.MappingName = "上次进价"
        Me.DataGridTextBoxColumn5.Width = 75
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.Format = ""
        Me.DataGridTextBoxColumn6.FormatInfo = Nothing
        Me.DataGridTextBoxColumn6.HeaderText = "数量"
        Me.DataGridTextBoxColumn6.MappingName = "数量"
        Me.DataGridTextBoxColumn6.Width = 60
        '
        'DataGridTextBoxColumn7
        '
        Me.DataGridTextBoxColumn7.Format = ""
        Me.DataGridTextBoxColumn7.FormatInfo = Nothing
        Me.DataGridTextBoxColumn7.HeaderText = "操作员"
        Me.DataGridTextBoxColumn7.MappingName = "操作员"
        Me.DataGridTextBoxColumn7.Width = 70
        '
        'DataGridTextBoxColumn8
        '
        Me.DataGridTextBoxColumn8.Format = ""
        Me.DataGridTextBoxColumn8.FormatInfo = Nothing
        Me.DataGridTextBoxColumn8.HeaderText = "操作ID"
        Me.DataGridTextBoxColumn8.MappingName = "操作ID"
        Me.DataGridTextBoxColumn8.Width = 160
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 498)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpSpxx, Me.sbpSpcg})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(760, 22)
        Me.StatusBar1.TabIndex = 2
        '
        'sbpSpxx
        '
        Me.sbpSpxx.Text = "商品:"
        Me.sbpSpxx.Width = 160
        '
        'sbpSpcg
        '
        Me.sbpSpcg.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpSpcg.Text = "进货记录:"
        '
        'frmSP_JHXX
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(760, 520)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.gbxSplb)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "frmSP_JHXX"
        Me.Text = "商品进货信息"
        Me.gbxSplb.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgSpxx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgSpcg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSpxx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSpcg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
