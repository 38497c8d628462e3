Partial Class frmSP_TJ_POS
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgSpxx As System.Windows.Forms.DataGrid
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents dtStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents sbpCount As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpSum As System.Windows.Forms.StatusBarPanel
    Friend WithEvents dgSpxs_d As System.Windows.Forms.DataGrid
    Friend WithEvents tpSpxs As System.Windows.Forms.TabPage
    Friend WithEvents tpSpxs_d As System.Windows.Forms.TabPage
    Friend WithEvents tcSpxs As System.Windows.Forms.TabControl
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSP_TJ_POS))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.sbpCount = New System.Windows.Forms.StatusBarPanel
        Me.sbpSum = New System.Windows.Forms.StatusBarPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.dtStartTime = New System.Windows.Forms.DateTimePicker
        Me.dtStartDate = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.dtEndTime = New System.Windows.Forms.DateTimePicker
        Me.dtEndDate = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.dgSpxx = New System.Windows.Forms.DataGrid
        Me.tcSpxs = New System.Windows.Forms.TabControl
        Me.tpSpxs = New System.Windows.Forms.TabPage
        Me.tpSpxs_d = New System.Windows.Forms.TabPage
        Me.dgSpxs_d = New System.Windows.Forms.DataGrid
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.dgSpxx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcSpxs.SuspendLayout()
        Me.tpSpxs.SuspendLayout()
        Me.tpSpxs_d.SuspendLayout()
        CType(Me.dgSpxs_d, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 303)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel3, Me.sbpCount, Me.sbpSum})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(464, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Text = "合计:"
        '
        'sbpCount
        '
        Me.sbpCount.Text = "总数:"
        '
        'sbpSum
        '
        Me.sbpSum.Text = "总金额:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.dtStartTime)
        Me.Panel1.Controls.Add(Me.dtStartDate)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.dtEndTime)
        Me.Panel1.Controls.Add(Me.dtEndDate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.DockPadding.All = 20
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 72)
        Me.Panel1.TabIndex = 1
        '
        'dtStartTime
        '
        Me.dtStartTime.CustomFormat = ""
        Me.dtStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtStartTime.Location = New System.Drawing.Point(168, 16)
        Me.dtStartTime.Name = "dtStartTime"
        Me.dtStartTime.ShowUpDown = True
        Me.dtStartTime.Size = New System.Drawing.Size(72, 21)
        Me.dtStartTime.TabIndex = 3
        '
        'dtStartDate
        '
        Me.dtStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtStartDate.Location = New System.Drawing.Point(80, 16)
        Me.dtStartDate.Name = "dtStartDate"
        Me.dtStartDate.Size = New System.Drawing.Size(88, 21)
        Me.dtStartDate.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "开始时间"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(296, 24)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.TabIndex = 0
        Me.btnSearch.Text = "查询(&Q)"
        '
        'dtEndTime
        '
        Me.dtEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtEndTime.Location = New System.Drawing.Point(168, 40)
        Me.dtEndTime.Name = "dtEndTime"
        Me.dtEndTime.ShowUpDown = True
        Me.dtEndTime.Size = New System.Drawing.Size(72, 21)
        Me.dtEndTime.TabIndex = 3
        '
        'dtEndDate
        '
        Me.dtEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEndDate.Location = New System.Drawing.Point(80, 40)
        Me.dtEndDate.Name = "dtEndDate"
        Me.dtEndDate.Size = New System.Drawing.Size(88, 21)
        Me.dtEndDate.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "截止时间"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tcSpxs)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(464, 231)
        Me.Panel2.TabIndex = 2
        '
        'dgSpxx
        '
        Me.dgSpxx.AllowSorting = False
        Me.dgSpxx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSpxx.CaptionVisible = False
        Me.dgSpxx.DataMember = ""
        Me.dgSpxx.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSpxx.Location = New System.Drawing.Point(8, 8)
        Me.dgSpxx.Name = "dgSpxx"
        Me.dgSpxx.ReadOnly = True
        Me.dgSpxx.Size = New System.Drawing.Size(424, 176)
        Me.dgSpxx.TabIndex = 0
        '
        'tcSpxs
        '
        Me.tcSpxs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcSpxs.Controls.Add(Me.tpSpxs)
        Me.tcSpxs.Controls.Add(Me.tpSpxs_d)
        Me.tcSpxs.Location = New System.Drawing.Point(8, 8)
        Me.tcSpxs.Name = "tcSpxs"
        Me.tcSpxs.SelectedIndex = 0
        Me.tcSpxs.Size = New System.Drawing.Size(448, 216)
        Me.tcSpxs.TabIndex = 1
        '
        'tpSpxs
        '
        Me.tpSpxs.Controls.Add(Me.dgSpxx)
        Me.tpSpxs.Location = New System.Drawing.Point(4, 21)
        Me.tpSpxs.Name = "tpSpxs"
        Me.tpSpxs.Size = New System.Drawing.Size(440, 191)
        Me.tpSpxs.TabIndex = 0
        Me.tpSpxs.Text = "商品统计"
        '
        'tpSpxs_d
        '
        Me.tpSpxs_d.Controls.Add(Me.dgSpxs_d)
        Me.tpSpxs_d.Location = New System.Drawing.Point(4, 21)
        Me.tpSpxs_d.Name = "tpSpxs_d"
        Me.tpSpxs_d.Size = New System.Drawing.Size(440, 191)
        Me.tpSpxs_d.TabIndex = 1
        Me.tpSpxs_d.Text = "销售明细"
        '
        'dgSpxs_d
        '
        Me.dgSpxs_d.AllowSorting = False
        Me.dgSpxs_d.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSpxs_d.CaptionVisible = False
        Me.dgSpxs_d.DataMember = ""
        Me.dgSpxs_d.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSpxs_d.Location = New System.Drawing.Point(8, 7)
        Me.dgSpxs_d.Name = "dgSpxs_d"
        Me.dgSpxs_d.ReadOnly = True
        Me.dgSpxs_d.Size = New System.Drawing.Size(424, 176)
        Me.dgSpxs_d.TabIndex = 1
        '
        'frmSP_TJ_POS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(464, 325)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSP_TJ_POS"
        Me.Text = "销售查询统计"
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgSpxx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcSpxs.ResumeLayout(False)
        Me.tpSpxs.ResumeLayout(False)
        Me.tpSpxs_d.ResumeLayout(False)
        CType(Me.dgSpxs_d, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
