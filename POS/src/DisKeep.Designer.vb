<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisKeep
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
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dsXsd As System.Data.DataSet
    Friend WithEvents dtXsd As System.Data.DataTable
    Friend WithEvents colCzid As System.Data.DataColumn
    Friend WithEvents colUser As System.Data.DataColumn
    Friend WithEvents colZje As System.Data.DataColumn
    Friend WithEvents colHy As System.Data.DataColumn
    Friend WithEvents colBz As System.Data.DataColumn
    Friend WithEvents colCzsj As System.Data.DataColumn
    Friend WithEvents colSfje As System.Data.DataColumn
    Friend WithEvents dgMain As System.Windows.Forms.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DisKeep))
        Me.dgMain = New System.Windows.Forms.DataGrid
        Me.dsXsd = New System.Data.DataSet
        Me.dtXsd = New System.Data.DataTable
        Me.colCzid = New System.Data.DataColumn
        Me.colUser = New System.Data.DataColumn
        Me.colZje = New System.Data.DataColumn
        Me.colHy = New System.Data.DataColumn
        Me.colBz = New System.Data.DataColumn
        Me.colCzsj = New System.Data.DataColumn
        Me.colSfje = New System.Data.DataColumn
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsXsd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtXsd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgMain
        '
        Me.dgMain.DataMember = "tblXsd"
        Me.dgMain.DataSource = Me.dsXsd
        Me.dgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgMain.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgMain.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgMain.Location = New System.Drawing.Point(0, 0)
        Me.dgMain.Name = "dgMain"
        Me.dgMain.ReadOnly = True
        Me.dgMain.Size = New System.Drawing.Size(536, 335)
        Me.dgMain.TabIndex = 1
        Me.dgMain.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'dsXsd
        '
        Me.dsXsd.DataSetName = "NewDataSet"
        Me.dsXsd.Locale = New System.Globalization.CultureInfo("zh-CN")
        Me.dsXsd.Tables.AddRange(New System.Data.DataTable() {Me.dtXsd})
        '
        'dtXsd
        '
        Me.dtXsd.Columns.AddRange(New System.Data.DataColumn() {Me.colCzid, Me.colUser, Me.colZje, Me.colHy, Me.colBz, Me.colCzsj, Me.colSfje})
        Me.dtXsd.Constraints.AddRange(New System.Data.Constraint() {New System.Data.UniqueConstraint("Constraint1", New String() {"CZID"}, True)})
        Me.dtXsd.PrimaryKey = New System.Data.DataColumn() {Me.colCzid}
        Me.dtXsd.TableName = "tblXsd"
        '
        'colCzid
        '
        Me.colCzid.AllowDBNull = False
        Me.colCzid.Caption = "操作ID"
        Me.colCzid.ColumnName = "CZID"
        '
        'colUser
        '
        Me.colUser.Caption = "收银员"
        Me.colUser.ColumnName = "USER"
        '
        'colZje
        '
        Me.colZje.Caption = "总金额"
        Me.colZje.ColumnName = "ZJE"
        Me.colZje.DataType = GetType(Decimal)
        Me.colZje.DefaultValue = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'colHy
        '
        Me.colHy.Caption = "会员"
        Me.colHy.ColumnName = "HYID"
        '
        'colBz
        '
        Me.colBz.Caption = "备注"
        Me.colBz.ColumnName = "BZ"
        '
        'colCzsj
        '
        Me.colCzsj.Caption = "操作时间"
        Me.colCzsj.ColumnName = "CZSJ"
        '
        'colSfje
        '
        Me.colSfje.Caption = "实付金额"
        Me.colSfje.ColumnName = "SFJE"
        Me.colSfje.DataType = GetType(Decimal)
        Me.colSfje.DefaultValue = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.dgMain
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn2})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "tblXsd"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "销售单"
        Me.DataGridTextBoxColumn1.MappingName = "CZID"
        Me.DataGridTextBoxColumn1.Width = 120
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = "备注"
        Me.DataGridTextBoxColumn3.MappingName = "BZ"
        Me.DataGridTextBoxColumn3.Width = 200
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "总金额"
        Me.DataGridTextBoxColumn2.MappingName = "ZJE"
        Me.DataGridTextBoxColumn2.Width = 75
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 335)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(536, 72)
        Me.Panel2.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(280, 20)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "退出(&C)"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnOk.Location = New System.Drawing.Point(152, 20)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(96, 32)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "确定(&S)"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 407)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(536, 22)
        Me.StatusBar1.TabIndex = 14
        Me.StatusBar1.Text = "当挂单用于欠款记录时,备注可以输入赈款人姓名"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dgMain)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(536, 335)
        Me.Panel1.TabIndex = 16
        '
        'DisKeep
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(536, 429)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "DisKeep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "解挂"
        CType(Me.dgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsXsd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtXsd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
