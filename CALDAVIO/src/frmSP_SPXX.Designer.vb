Partial Class frmSP_SPXX
    Inherits System.Windows.Forms.Form

    '窗体重写 dispose，以清理组件列表。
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxSplb As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSpmc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSptm As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cbxSpys As System.Windows.Forms.ComboBox
    Friend WithEvents cbxSpdw As System.Windows.Forms.ComboBox
    Friend WithEvents txtCksj As System.Windows.Forms.TextBox
    Friend WithEvents txtSccs As System.Windows.Forms.TextBox
    Friend WithEvents txtSpgg As System.Windows.Forms.TextBox
    Friend WithEvents txtSpjm As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents colSPJM As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSPMC As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSPTM As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnFind_Lb As System.Windows.Forms.Button
    Friend WithEvents btnFind_Dw As System.Windows.Forms.Button
    Friend WithEvents btnFind_Ys As System.Windows.Forms.Button
    Friend WithEvents gbxSpxx As System.Windows.Forms.GroupBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"aaa", "bbb"}, -1)
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSP_SPXX))
        Me.gbxSpxx = New System.Windows.Forms.GroupBox
        Me.btnFind_Ys = New System.Windows.Forms.Button
        Me.btnFind_Dw = New System.Windows.Forms.Button
        Me.btnFind_Lb = New System.Windows.Forms.Button
        Me.txtSpjm = New System.Windows.Forms.TextBox
        Me.cbxSplb = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbxSpys = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSpmc = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSptm = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSpgg = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCksj = New System.Windows.Forms.TextBox
        Me.cbxSpdw = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSccs = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.colSPTM = New System.Windows.Forms.ColumnHeader
        Me.colSPMC = New System.Windows.Forms.ColumnHeader
        Me.colSPJM = New System.Windows.Forms.ColumnHeader
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnFind = New System.Windows.Forms.Button
        Me.gbxSpxx.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxSpxx
        '
        Me.gbxSpxx.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left)
        Me.gbxSpxx.Controls.Add(Me.btnFind)
        Me.gbxSpxx.Controls.Add(Me.btnFind_Ys)
        Me.gbxSpxx.Controls.Add(Me.btnFind_Dw)
        Me.gbxSpxx.Controls.Add(Me.btnFind_Lb)
        Me.gbxSpxx.Controls.Add(Me.txtSpjm)
        Me.gbxSpxx.Controls.Add(Me.cbxSplb)
        Me.gbxSpxx.Controls.Add(Me.Label1)
        Me.gbxSpxx.Controls.Add(Me.cbxSpys)
        Me.gbxSpxx.Controls.Add(Me.Label2)
        Me.gbxSpxx.Controls.Add(Me.txtSpmc)
        Me.gbxSpxx.Controls.Add(Me.Label3)
        Me.gbxSpxx.Controls.Add(Me.txtSptm)
        Me.gbxSpxx.Controls.Add(Me.Label4)
        Me.gbxSpxx.Controls.Add(Me.txtSpgg)
        Me.gbxSpxx.Controls.Add(Me.Label5)
        Me.gbxSpxx.Controls.Add(Me.Label6)
        Me.gbxSpxx.Controls.Add(Me.txtCksj)
        Me.gbxSpxx.Controls.Add(Me.cbxSpdw)
        Me.gbxSpxx.Controls.Add(Me.Label7)
        Me.gbxSpxx.Controls.Add(Me.Label8)
        Me.gbxSpxx.Controls.Add(Me.txtSccs)
        Me.gbxSpxx.Controls.Add(Me.Label9)
        Me.gbxSpxx.Location = New System.Drawing.Point(16, 16)
        Me.gbxSpxx.Name = "gbxSpxx"
        Me.gbxSpxx.Size = New System.Drawing.Size(216, 328)
        Me.gbxSpxx.TabIndex = 0
        Me.gbxSpxx.TabStop = False
        Me.gbxSpxx.Text = "基本信息"
        '
        'btnFind_Ys
        '
        Me.btnFind_Ys.Image = CType(resources.GetObject("btnFind_Ys.Image"), System.Drawing.Image)
        Me.btnFind_Ys.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFind_Ys.Location = New System.Drawing.Point(184, 200)
        Me.btnFind_Ys.Name = "btnFind_Ys"
        Me.btnFind_Ys.Size = New System.Drawing.Size(24, 20)
        Me.btnFind_Ys.TabIndex = 13
        '
        'btnFind_Dw
        '
        Me.btnFind_Dw.Image = CType(resources.GetObject("btnFind_Dw.Image"), System.Drawing.Image)
        Me.btnFind_Dw.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFind_Dw.Location = New System.Drawing.Point(184, 176)
        Me.btnFind_Dw.Name = "btnFind_Dw"
        Me.btnFind_Dw.Size = New System.Drawing.Size(24, 20)
        Me.btnFind_Dw.TabIndex = 12
        '
        'btnFind_Lb
        '
        Me.btnFind_Lb.Image = CType(resources.GetObject("btnFind_Lb.Image"), System.Drawing.Image)
        Me.btnFind_Lb.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFind_Lb.Location = New System.Drawing.Point(184, 24)
        Me.btnFind_Lb.Name = "btnFind_Lb"
        Me.btnFind_Lb.Size = New System.Drawing.Size(24, 20)
        Me.btnFind_Lb.TabIndex = 11
        '
        'txtSpjm
        '
        Me.txtSpjm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSpjm.Location = New System.Drawing.Point(72, 88)
        Me.txtSpjm.Name = "txtSpjm"
        Me.txtSpjm.ReadOnly = True
        Me.txtSpjm.Size = New System.Drawing.Size(112, 21)
        Me.txtSpjm.TabIndex = 3
        Me.txtSpjm.TabStop = False
        Me.txtSpjm.Text = ""
        '
        'cbxSplb
        '
        Me.cbxSplb.Location = New System.Drawing.Point(72, 24)
        Me.cbxSplb.Name = "cbxSplb"
        Me.cbxSplb.Size = New System.Drawing.Size(112, 20)
        Me.cbxSplb.TabIndex = 0
        Me.cbxSplb.Text = "ComboBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "所属类别*"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxSpys
        '
        Me.cbxSpys.Location = New System.Drawing.Point(72, 200)
        Me.cbxSpys.Name = "cbxSpys"
        Me.cbxSpys.Size = New System.Drawing.Size(112, 20)
        Me.cbxSpys.TabIndex = 9
        Me.cbxSpys.Text = "ComboBox1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "商品简码"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpmc
        '
        Me.txtSpmc.Location = New System.Drawing.Point(72, 56)
        Me.txtSpmc.Name = "txtSpmc"
        Me.txtSpmc.Size = New System.Drawing.Size(112, 21)
        Me.txtSpmc.TabIndex = 4
        Me.txtSpmc.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "商品名称*"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSptm
        '
        Me.txtSptm.Location = New System.Drawing.Point(72, 112)
        Me.txtSptm.Name = "txtSptm"
        Me.txtSptm.Size = New System.Drawing.Size(112, 21)
        Me.txtSptm.TabIndex = 5
        Me.txtSptm.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "商品条码*"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpgg
        '
        Me.txtSpgg.Location = New System.Drawing.Point(72, 144)
        Me.txtSpgg.Name = "txtSpgg"
        Me.txtSpgg.Size = New System.Drawing.Size(112, 21)
        Me.txtSpgg.TabIndex = 6
        Me.txtSpgg.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "规格型号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 174)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 23)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "单    位"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCksj
        '
        Me.txtCksj.Location = New System.Drawing.Point(72, 232)
        Me.txtCksj.Name = "txtCksj"
        Me.txtCksj.Size = New System.Drawing.Size(112, 21)
        Me.txtCksj.TabIndex = 8
        Me.txtCksj.Text = "0.00"
        '
        'cbxSpdw
        '
        Me.cbxSpdw.Location = New System.Drawing.Point(72, 176)
        Me.cbxSpdw.Name = "cbxSpdw"
        Me.cbxSpdw.Size = New System.Drawing.Size(112, 20)
        Me.cbxSpdw.TabIndex = 7
        Me.cbxSpdw.Text = "ComboBox1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 204)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 23)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "颜    色"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 264)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "生产厂商"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSccs
        '
        Me.txtSccs.BackColor = System.Drawing.SystemColors.Info
        Me.txtSccs.ForeColor = System.Drawing.Color.Blue
        Me.txtSccs.Location = New System.Drawing.Point(72, 264)
        Me.txtSccs.Name = "txtSccs"
        Me.txtSccs.ReadOnly = True
        Me.txtSccs.Size = New System.Drawing.Size(112, 21)
        Me.txtSccs.TabIndex = 10
        Me.txtSccs.TabStop = False
        Me.txtSccs.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "参考售价*"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSPTM, Me.colSPMC, Me.colSPJM})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(3, 17)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(426, 308)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 11
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'colSPTM
        '
        Me.colSPTM.Text = "商品条码"
        Me.colSPTM.Width = 120
        '
        'colSPMC
        '
        Me.colSPMC.Text = "商品名称"
        Me.colSPMC.Width = 155
        '
        'colSPJM
        '
        Me.colSPJM.Text = "商品简码"
        Me.colSPJM.Width = 80
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Location = New System.Drawing.Point(232, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(432, 328)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "已存商品"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = ((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox3.Controls.Add(Me.btnExit)
        Me.GroupBox3.Controls.Add(Me.btnSave)
        Me.GroupBox3.Controls.Add(Me.btnAdd)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 352)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(648, 72)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(320, 24)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "退出(&X)"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(208, 24)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "保存(&S)"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(96, 24)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "添加(&A)"
        '
        'btnFind
        '
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.Location = New System.Drawing.Point(184, 112)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(24, 23)
        Me.btnFind.TabIndex = 14
        '
        'frmSP_SPXX
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(680, 438)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbxSpxx)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSP_SPXX"
        Me.Text = "商品信息"
        Me.gbxSpxx.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
