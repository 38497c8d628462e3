<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCX_JHXX
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCX_JHXX))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.dtpStart = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = resources.GetString("Panel1.AccessibleDescription")
        Me.Panel1.AccessibleName = resources.GetString("Panel1.AccessibleName")
        Me.Panel1.Anchor = CType(resources.GetObject("Panel1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = CType(resources.GetObject("Panel1.AutoScroll"), Boolean)
        Me.Panel1.AutoScrollMargin = CType(resources.GetObject("Panel1.AutoScrollMargin"), System.Drawing.Size)
        Me.Panel1.AutoScrollMinSize = CType(resources.GetObject("Panel1.AutoScrollMinSize"), System.Drawing.Size)
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Controls.Add(Me.btnSubmit)
        Me.Panel1.Controls.Add(Me.txtSearch)
        Me.Panel1.Controls.Add(Me.dtpStart)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.dtpEnd)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.btnExit)
        Me.Panel1.Dock = CType(resources.GetObject("Panel1.Dock"), System.Windows.Forms.DockStyle)
        Me.Panel1.Enabled = CType(resources.GetObject("Panel1.Enabled"), Boolean)
        Me.Panel1.Font = CType(resources.GetObject("Panel1.Font"), System.Drawing.Font)
        Me.Panel1.ImeMode = CType(resources.GetObject("Panel1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Panel1.Location = CType(resources.GetObject("Panel1.Location"), System.Drawing.Point)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RightToLeft = CType(resources.GetObject("Panel1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Panel1.Size = CType(resources.GetObject("Panel1.Size"), System.Drawing.Size)
        Me.Panel1.TabIndex = CType(resources.GetObject("Panel1.TabIndex"), Integer)
        Me.Panel1.Text = resources.GetString("Panel1.Text")
        Me.Panel1.Visible = CType(resources.GetObject("Panel1.Visible"), Boolean)
        '
        'btnSubmit
        '
        Me.btnSubmit.AccessibleDescription = resources.GetString("btnSubmit.AccessibleDescription")
        Me.btnSubmit.AccessibleName = resources.GetString("btnSubmit.AccessibleName")
        Me.btnSubmit.Anchor = CType(resources.GetObject("btnSubmit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnSubmit.BackgroundImage = CType(resources.GetObject("btnSubmit.BackgroundImage"), System.Drawing.Image)
        Me.btnSubmit.Dock = CType(resources.GetObject("btnSubmit.Dock"), System.Windows.Forms.DockStyle)
        Me.btnSubmit.Enabled = CType(resources.GetObject("btnSubmit.Enabled"), Boolean)
        Me.btnSubmit.FlatStyle = CType(resources.GetObject("btnSubmit.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnSubmit.Font = CType(resources.GetObject("btnSubmit.Font"), System.Drawing.Font)
        Me.btnSubmit.Image = CType(resources.GetObject("btnSubmit.Image"), System.Drawing.Image)
        Me.btnSubmit.ImageAlign = CType(resources.GetObject("btnSubmit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnSubmit.ImageIndex = CType(resources.GetObject("btnSubmit.ImageIndex"), Integer)
        Me.btnSubmit.ImeMode = CType(resources.GetObject("btnSubmit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnSubmit.Location = CType(resources.GetObject("btnSubmit.Location"), System.Drawing.Point)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.RightToLeft = CType(resources.GetObject("btnSubmit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnSubmit.Size = CType(resources.GetObject("btnSubmit.Size"), System.Drawing.Size)
        Me.btnSubmit.TabIndex = CType(resources.GetObject("btnSubmit.TabIndex"), Integer)
        Me.btnSubmit.Text = resources.GetString("btnSubmit.Text")
        Me.btnSubmit.TextAlign = CType(resources.GetObject("btnSubmit.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnSubmit.Visible = CType(resources.GetObject("btnSubmit.Visible"), Boolean)
        '
        'txtSearch
        '
        Me.txtSearch.AccessibleDescription = resources.GetString("txtSearch.AccessibleDescription")
        Me.txtSearch.AccessibleName = resources.GetString("txtSearch.AccessibleName")
        Me.txtSearch.Anchor = CType(resources.GetObject("txtSearch.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.AutoSize = CType(resources.GetObject("txtSearch.AutoSize"), Boolean)
        Me.txtSearch.BackgroundImage = CType(resources.GetObject("txtSearch.BackgroundImage"), System.Drawing.Image)
        Me.txtSearch.Dock = CType(resources.GetObject("txtSearch.Dock"), System.Windows.Forms.DockStyle)
        Me.txtSearch.Enabled = CType(resources.GetObject("txtSearch.Enabled"), Boolean)
        Me.txtSearch.Font = CType(resources.GetObject("txtSearch.Font"), System.Drawing.Font)
        Me.txtSearch.ImeMode = CType(resources.GetObject("txtSearch.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtSearch.Location = CType(resources.GetObject("txtSearch.Location"), System.Drawing.Point)
        Me.txtSearch.MaxLength = CType(resources.GetObject("txtSearch.MaxLength"), Integer)
        Me.txtSearch.Multiline = CType(resources.GetObject("txtSearch.Multiline"), Boolean)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.PasswordChar = CType(resources.GetObject("txtSearch.PasswordChar"), Char)
        Me.txtSearch.RightToLeft = CType(resources.GetObject("txtSearch.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtSearch.ScrollBars = CType(resources.GetObject("txtSearch.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtSearch.Size = CType(resources.GetObject("txtSearch.Size"), System.Drawing.Size)
        Me.txtSearch.TabIndex = CType(resources.GetObject("txtSearch.TabIndex"), Integer)
        Me.txtSearch.Text = resources.GetString("txtSearch.Text")
        Me.txtSearch.TextAlign = CType(resources.GetObject("txtSearch.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtSearch.Visible = CType(resources.GetObject("txtSearch.Visible"), Boolean)
        Me.txtSearch.WordWrap = CType(resources.GetObject("txtSearch.WordWrap"), Boolean)
        '
        'dtpStart
        '
        Me.dtpStart.AccessibleDescription = resources.GetString("dtpStart.AccessibleDescription")
        Me.dtpStart.AccessibleName = resources.GetString("dtpStart.AccessibleName")
        Me.dtpStart.Anchor = CType(resources.GetObject("dtpStart.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.dtpStart.BackgroundImage = CType(resources.GetObject("dtpStart.BackgroundImage"), System.Drawing.Image)
        Me.dtpStart.CalendarFont = CType(resources.GetObject("dtpStart.CalendarFont"), System.Drawing.Font)
        Me.dtpStart.Dock = CType(resources.GetObject("dtpStart.Dock"), System.Windows.Forms.DockStyle)
        Me.dtpStart.DropDownAlign = CType(resources.GetObject("dtpStart.DropDownAlign"), System.Windows.Forms.LeftRightAlignment)
        Me.dtpStart.Enabled = CType(resources.GetObject("dtpStart.Enabled"), Boolean)
        Me.dtpStart.Font = CType(resources.GetObject("dtpStart.Font"), System.Drawing.Font)
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpStart.ImeMode = CType(resources.GetObject("dtpStart.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dtpStart.Location = CType(resources.GetObject("dtpStart.Location"), System.Drawing.Point)
        Me.dtpStart.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.RightToLeft = CType(resources.GetObject("dtpStart.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.dtpStart.Size = CType(resources.GetObject("dtpStart.Size"), System.Drawing.Size)
        Me.dtpStart.TabIndex = CType(resources.GetObject("dtpStart.TabIndex"), Integer)
        Me.dtpStart.Visible = CType(resources.GetObject("dtpStart.Visible"), Boolean)
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = resources.GetString("Label1.AccessibleDescription")
        Me.Label1.AccessibleName = resources.GetString("Label1.AccessibleName")
        Me.Label1.Anchor = CType(resources.GetObject("Label1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = CType(resources.GetObject("Label1.AutoSize"), Boolean)
        Me.Label1.Dock = CType(resources.GetObject("Label1.Dock"), System.Windows.Forms.DockStyle)
        Me.Label1.Enabled = CType(resources.GetObject("Label1.Enabled"), Boolean)
        Me.Label1.Font = CType(resources.GetObject("Label1.Font"), System.Drawing.Font)
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = CType(resources.GetObject("Label1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label1.ImageIndex = CType(resources.GetObject("Label1.ImageIndex"), Integer)
        Me.Label1.ImeMode = CType(resources.GetObject("Label1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.Point)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = CType(resources.GetObject("Label1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label1.Size = CType(resources.GetObject("Label1.Size"), System.Drawing.Size)
        Me.Label1.TabIndex = CType(resources.GetObject("Label1.TabIndex"), Integer)
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = CType(resources.GetObject("Label1.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label1.Visible = CType(resources.GetObject("Label1.Visible"), Boolean)
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = resources.GetString("Label2.AccessibleDescription")
        Me.Label2.AccessibleName = resources.GetString("Label2.AccessibleName")
        Me.Label2.Anchor = CType(resources.GetObject("Label2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = CType(resources.GetObject("Label2.AutoSize"), Boolean)
        Me.Label2.Dock = CType(resources.GetObject("Label2.Dock"), System.Windows.Forms.DockStyle)
        Me.Label2.Enabled = CType(resources.GetObject("Label2.Enabled"), Boolean)
        Me.Label2.Font = CType(resources.GetObject("Label2.Font"), System.Drawing.Font)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = CType(resources.GetObject("Label2.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label2.ImageIndex = CType(resources.GetObject("Label2.ImageIndex"), Integer)
        Me.Label2.ImeMode = CType(resources.GetObject("Label2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label2.Location = CType(resources.GetObject("Label2.Location"), System.Drawing.Point)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = CType(resources.GetObject("Label2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label2.Size = CType(resources.GetObject("Label2.Size"), System.Drawing.Size)
        Me.Label2.TabIndex = CType(resources.GetObject("Label2.TabIndex"), Integer)
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.TextAlign = CType(resources.GetObject("Label2.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label2.Visible = CType(resources.GetObject("Label2.Visible"), Boolean)
        '
        'dtpEnd
        '
        Me.dtpEnd.AccessibleDescription = resources.GetString("dtpEnd.AccessibleDescription")
        Me.dtpEnd.AccessibleName = resources.GetString("dtpEnd.AccessibleName")
        Me.dtpEnd.Anchor = CType(resources.GetObject("dtpEnd.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.dtpEnd.BackgroundImage = CType(resources.GetObject("dtpEnd.BackgroundImage"), System.Drawing.Image)
        Me.dtpEnd.CalendarFont = CType(resources.GetObject("dtpEnd.CalendarFont"), System.Drawing.Font)
        Me.dtpEnd.CustomFormat = "yyyy-MM-dd"
        Me.dtpEnd.Dock = CType(resources.GetObject("dtpEnd.Dock"), System.Windows.Forms.DockStyle)
        Me.dtpEnd.DropDownAlign = CType(resources.GetObject("dtpEnd.DropDownAlign"), System.Windows.Forms.LeftRightAlignment)
        Me.dtpEnd.Enabled = CType(resources.GetObject("dtpEnd.Enabled"), Boolean)
        Me.dtpEnd.Font = CType(resources.GetObject("dtpEnd.Font"), System.Drawing.Font)
        Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEnd.ImeMode = CType(resources.GetObject("dtpEnd.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dtpEnd.Location = CType(resources.GetObject("dtpEnd.Location"), System.Drawing.Point)
        Me.dtpEnd.Name = "dtpEnd"
        Me.dtpEnd.RightToLeft = CType(resources.GetObject("dtpEnd.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.dtpEnd.Size = CType(resources.GetObject("dtpEnd.Size"), System.Drawing.Size)
        Me.dtpEnd.TabIndex = CType(resources.GetObject("dtpEnd.TabIndex"), Integer)
        Me.dtpEnd.Visible = CType(resources.GetObject("dtpEnd.Visible"), Boolean)
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = resources.GetString("Label3.AccessibleDescription")
        Me.Label3.AccessibleName = resources.GetString("Label3.AccessibleName")
        Me.Label3.Anchor = CType(resources.GetObject("Label3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = CType(resources.GetObject("Label3.AutoSize"), Boolean)
        Me.Label3.Dock = CType(resources.GetObject("Label3.Dock"), System.Windows.Forms.DockStyle)
        Me.Label3.Enabled = CType(resources.GetObject("Label3.Enabled"), Boolean)
        Me.Label3.Font = CType(resources.GetObject("Label3.Font"), System.Drawing.Font)
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.ImageAlign = CType(resources.GetObject("Label3.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label3.ImageIndex = CType(resources.GetObject("Label3.ImageIndex"), Integer)
        Me.Label3.ImeMode = CType(resources.GetObject("Label3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label3.Location = CType(resources.GetObject("Label3.Location"), System.Drawing.Point)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = CType(resources.GetObject("Label3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label3.Size = CType(resources.GetObject("Label3.Size"), System.Drawing.Size)
        Me.Label3.TabIndex = CType(resources.GetObject("Label3.TabIndex"), Integer)
        Me.Label3.Text = resources.GetString("Label3.Text")
        Me.Label3.TextAlign = CType(resources.GetObject("Label3.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label3.Visible = CType(resources.GetObject("Label3.Visible"), Boolean)
        '
        'btnExit
        '
        Me.btnExit.AccessibleDescription = resources.GetString("btnExit.AccessibleDescription")
        Me.btnExit.AccessibleName = resources.GetString("btnExit.AccessibleName")
        Me.btnExit.Anchor = CType(resources.GetObject("btnExit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnExit.BackgroundImage = CType(resources.GetObject("btnExit.BackgroundImage"), System.Drawing.Image)
        Me.btnExit.Dock = CType(resources.GetObject("btnExit.Dock"), System.Windows.Forms.DockStyle)
        Me.btnExit.Enabled = CType(resources.GetObject("btnExit.Enabled"), Boolean)
        Me.btnExit.FlatStyle = CType(resources.GetObject("btnExit.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnExit.Font = CType(resources.GetObject("btnExit.Font"), System.Drawing.Font)
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.ImageAlign = CType(resources.GetObject("btnExit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnExit.ImageIndex = CType(resources.GetObject("btnExit.ImageIndex"), Integer)
        Me.btnExit.ImeMode = CType(resources.GetObject("btnExit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnExit.Location = CType(resources.GetObject("btnExit.Location"), System.Drawing.Point)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.RightToLeft = CType(resources.GetObject("btnExit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnExit.Size = CType(resources.GetObject("btnExit.Size"), System.Drawing.Size)
        Me.btnExit.TabIndex = CType(resources.GetObject("btnExit.TabIndex"), Integer)
        Me.btnExit.Text = resources.GetString("btnExit.Text")
        Me.btnExit.TextAlign = CType(resources.GetObject("btnExit.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnExit.Visible = CType(resources.GetObject("btnExit.Visible"), Boolean)
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = resources.GetString("Panel2.AccessibleDescription")
        Me.Panel2.AccessibleName = resources.GetString("Panel2.AccessibleName")
        Me.Panel2.Anchor = CType(resources.GetObject("Panel2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoScroll = CType(resources.GetObject("Panel2.AutoScroll"), Boolean)
        Me.Panel2.AutoScrollMargin = CType(resources.GetObject("Panel2.AutoScrollMargin"), System.Drawing.Size)
        Me.Panel2.AutoScrollMinSize = CType(resources.GetObject("Panel2.AutoScrollMinSize"), System.Drawing.Size)
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.StatusBar1)
        Me.Panel2.Controls.Add(Me.DataGrid1)
        Me.Panel2.Dock = CType(resources.GetObject("Panel2.Dock"), System.Windows.Forms.DockStyle)
        Me.Panel2.Enabled = CType(resources.GetObject("Panel2.Enabled"), Boolean)
        Me.Panel2.Font = CType(resources.GetObject("Panel2.Font"), System.Drawing.Font)
        Me.Panel2.ImeMode = CType(resources.GetObject("Panel2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Panel2.Location = CType(resources.GetObject("Panel2.Location"), System.Drawing.Point)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.RightToLeft = CType(resources.GetObject("Panel2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Panel2.Size = CType(resources.GetObject("Panel2.Size"), System.Drawing.Size)
        Me.Panel2.TabIndex = CType(resources.GetObject("Panel2.TabIndex"), Integer)
        Me.Panel2.Text = resources.GetString("Panel2.Text")
        Me.Panel2.Visible = CType(resources.GetObject("Panel2.Visible"), Boolean)
        '
        'StatusBar1
        '
        Me.StatusBar1.AccessibleDescription = resources.GetString("StatusBar1.AccessibleDescription")
        Me.StatusBar1.AccessibleName = resources.GetString("StatusBar1.AccessibleName")
        Me.StatusBar1.Anchor = CType(resources.GetObject("StatusBar1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.StatusBar1.BackgroundImage = CType(resources.GetObject("StatusBar1.BackgroundImage"), System.Drawing.Image)
        Me.StatusBar1.Dock = CType(resources.GetObject("StatusBar1.Dock"), System.Windows.Forms.DockStyle)
        Me.StatusBar1.Enabled = CType(resources.GetObject("StatusBar1.Enabled"), Boolean)
        Me.StatusBar1.Font = CType(resources.GetObject("StatusBar1.Font"), System.Drawing.Font)
        Me.StatusBar1.ImeMode = CType(resources.GetObject("StatusBar1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.StatusBar1.Location = CType(resources.GetObject("StatusBar1.Location"), System.Drawing.Point)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.RightToLeft = CType(resources.GetObject("StatusBar1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = CType(resources.GetObject("StatusBar1.Size"), System.Drawing.Size)
        Me.StatusBar1.TabIndex = CType(resources.GetObject("StatusBar1.TabIndex"), Integer)
        Me.StatusBar1.Text = resources.GetString("StatusBar1.Text")
        Me.StatusBar1.Visible = CType(resources.GetObject("StatusBar1.Visible"), Boolean)
        '
        'DataGrid1
        '
        Me.DataGrid1.AccessibleDescription = resources.GetString("DataGrid1.AccessibleDescription")
        Me.DataGrid1.AccessibleName = resources.GetString("DataGrid1.AccessibleName")
        Me.DataGrid1.Anchor = CType(resources.GetObject("DataGrid1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.BackgroundImage = CType(resources.GetObject("DataGrid1.BackgroundImage"), System.Drawing.Image)
        Me.DataGrid1.CaptionFont = CType(resources.GetObject("DataGrid1.CaptionFont"), System.Drawing.Font)
        Me.DataGrid1.CaptionText = resources.GetString("DataGrid1.CaptionText")
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = CType(resources.GetObject("DataGrid1.Dock"), System.Windows.Forms.DockStyle)
        Me.DataGrid1.Enabled = CType(resources.GetObject("DataGrid1.Enabled"), Boolean)
        Me.DataGrid1.Font = CType(resources.GetObject("DataGrid1.Font"), System.Drawing.Font)
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.ImeMode = CType(resources.GetObject("DataGrid1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DataGrid1.Location = CType(resources.GetObject("DataGrid1.Location"), System.Drawing.Point)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.RightToLeft = CType(resources.GetObject("DataGrid1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.DataGrid1.Size = CType(resources.GetObject("DataGrid1.Size"), System.Drawing.Size)
        Me.DataGrid1.TabIndex = CType(resources.GetObject("DataGrid1.TabIndex"), Integer)
        Me.DataGrid1.Visible = CType(resources.GetObject("DataGrid1.Visible"), Boolean)
        '
        'frmCX_JHXX
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmCX_JHXX"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
