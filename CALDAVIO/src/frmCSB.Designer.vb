Partial Public Class frmCSB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents popMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents miDel As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuModi As System.Windows.Forms.MenuItem
    Friend WithEvents miModi As System.Windows.Forms.MenuItem
    Friend WithEvents lvPara As System.Windows.Forms.ListView
    Friend WithEvents tvType As System.Windows.Forms.TreeView
    Friend WithEvents popPara As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuParaAdd As System.Windows.Forms.MenuItem
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents mnuDel As System.Windows.Forms.MenuItem
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents miAdd As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCSB))
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lvPara = New System.Windows.Forms.ListView
        Me.popPara = New System.Windows.Forms.ContextMenu
        Me.mnuParaAdd = New System.Windows.Forms.MenuItem
        Me.mnuDel = New System.Windows.Forms.MenuItem
        Me.mnuModi = New System.Windows.Forms.MenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tvType = New System.Windows.Forms.TreeView
        Me.popMenu = New System.Windows.Forms.ContextMenu
        Me.miAdd = New System.Windows.Forms.MenuItem
        Me.miModi = New System.Windows.Forms.MenuItem
        Me.miDel = New System.Windows.Forms.MenuItem
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "代码"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "名称"
        Me.ColumnHeader2.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "备注"
        Me.ColumnHeader3.Width = 200
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.lvPara)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.DockPadding.All = 1
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(536, 305)
        Me.Panel1.TabIndex = 1
        '
        'lvPara
        '
        Me.lvPara.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvPara.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvPara.ContextMenu = Me.popPara
        Me.lvPara.FullRowSelect = True
        Me.lvPara.LabelWrap = False
        Me.lvPara.Location = New System.Drawing.Point(169, 65)
        Me.lvPara.MultiSelect = False
        Me.lvPara.Name = "lvPara"
        Me.lvPara.Size = New System.Drawing.Size(358, 239)
        Me.lvPara.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvPara.TabIndex = 2
        Me.lvPara.View = System.Windows.Forms.View.Details
        '
        'popPara
        '
        Me.popPara.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuParaAdd, Me.mnuDel, Me.mnuModi})
        '
        'mnuParaAdd
        '
        Me.mnuParaAdd.Index = 0
        Me.mnuParaAdd.Text = "添加参数"
        '
        'mnuDel
        '
        Me.mnuDel.Index = 1
        Me.mnuDel.Text = "删除参数"
        '
        'mnuModi
        '
        Me.mnuModi.Index = 2
        Me.mnuModi.Text = "修改参数"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Location = New System.Drawing.Point(161, 1)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 303)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tvType)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(160, 303)
        Me.Panel2.TabIndex = 0
        '
        'tvType
        '
        Me.tvType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tvType.ContextMenu = Me.popMenu
        Me.tvType.ImageList = Me.ImageList1
        Me.tvType.Location = New System.Drawing.Point(0, 0)
        Me.tvType.Name = "tvType"
        Me.tvType.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("所有代码", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("商品类别"), New System.Windows.Forms.TreeNode("计量单位", 0, 1), New System.Windows.Forms.TreeNode("商品颜色", 0, 1)})})
        Me.tvType.Size = New System.Drawing.Size(160, 295)
        Me.tvType.TabIndex = 0
        '
        'popMenu
        '
        Me.popMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miAdd, Me.miModi, Me.miDel})
        '
        'miAdd
        '
        Me.miAdd.Index = 0
        Me.miAdd.Text = "添加参数"
        '
        'miModi
        '
        Me.miModi.Index = 1
        Me.miModi.Text = "修改参数"
        '
        'miDel
        '
        Me.miDel.Index = 2
        Me.miDel.Text = "删除参数"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnExit)
        Me.Panel3.Controls.Add(Me.btnEdit)
        Me.Panel3.Controls.Add(Me.btnAdd)
        Me.Panel3.Controls.Add(Me.btnDel)
        Me.Panel3.Location = New System.Drawing.Point(169, 9)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(358, 48)
        Me.Panel3.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(272, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "退出(&X)"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(96, 8)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "修改(&M)"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(8, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "添加(&A)"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(184, 8)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.TabIndex = 3
        Me.btnDel.Text = "删除(&D)"
        '
        'frmCSB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(536, 305)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmCSB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "参数管理"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
