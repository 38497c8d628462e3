Partial Class frmMain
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

    '注意:以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改此过程。
    '不要使用代码编辑器修改它。
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents stbMain As System.Windows.Forms.StatusBar
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpUser As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpHelp As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpProduct As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents tbrMain As System.Windows.Forms.ToolBar
    Friend WithEvents tbbSale2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbKccx As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbInputJhxx As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbSep0 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbInputSpxx As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSale As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSetPrice As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents tbbDownData As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PrgTime As System.Timers.Timer
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuJCSJ As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdmin As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGrade2 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuGrade1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuLSSJXZ As System.Windows.Forms.MenuItem
    Friend WithEvents sbpServer As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents mnuBusi_xxcx As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Dim AppSettingsReader1 As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Me.mnuAdmin = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem49 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.MenuItem48 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.mnuLSSJXZ = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuJCSJ = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.stbMain = New System.Windows.Forms.StatusBar
        Me.sbpHelp = New System.Windows.Forms.StatusBarPanel
        Me.sbpUser = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.sbpProduct = New System.Windows.Forms.StatusBarPanel
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpServer = New System.Windows.Forms.StatusBarPanel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PrgTime = New System.Timers.Timer
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuGrade1 = New System.Windows.Forms.MainMenu
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.mnuGrade2 = New System.Windows.Forms.MainMenu
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuBusi_xxcx = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.tbrMain = New System.Windows.Forms.ToolBar
        Me.tbbSep0 = New System.Windows.Forms.ToolBarButton
        Me.tbbDownData = New System.Windows.Forms.ToolBarButton
        Me.tbbSetPrice = New System.Windows.Forms.ToolBarButton
        Me.tbbSale = New System.Windows.Forms.ToolBarButton
        Me.tbbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tbbInputSpxx = New System.Windows.Forms.ToolBarButton
        Me.tbbInputJhxx = New System.Windows.Forms.ToolBarButton
        Me.tbbSale2 = New System.Windows.Forms.ToolBarButton
        Me.tbbKccx = New System.Windows.Forms.ToolBarButton
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        CType(Me.sbpHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrgTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuAdmin
        '
        Me.mnuAdmin.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem8, Me.MenuItem4, Me.MenuItem24, Me.MenuItem5})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem49, Me.MenuItem22, Me.MenuItem23, Me.MenuItem10})
        Me.MenuItem2.Text = "初级流程(&L)"
        '
        'MenuItem49
        '
        Me.MenuItem49.Index = 0
        Me.MenuItem49.Text = "第一步:商品下载上传(&D)"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 1
        Me.MenuItem22.Text = "第二步:商品信息(&S)"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 2
        Me.MenuItem23.Text = "第三步:商品POS端(&O)"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 3
        Me.MenuItem10.Text = "第四步:销售查询统计(&Q)"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem12, Me.MenuItem3, Me.MenuItem40, Me.MenuItem41, Me.MenuItem45})
        Me.MenuItem8.Text = "中级流程(&M)"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "第一步:商品下载上传(&D)"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 1
        Me.MenuItem12.Text = "第二步:录入商品信息(&I)"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "第三步:商品信息(&S)"
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 3
        Me.MenuItem40.Text = "第四步:商品进货信息(&T)"
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 4
        Me.MenuItem41.Text = "第五步:商品POS端(&O)"
        '
        'MenuItem45
        '
        Me.MenuItem45.Index = 5
        Me.MenuItem45.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem46, Me.MenuItem47, Me.MenuItem48})
        Me.MenuItem45.Text = "第六步:商品查询统计(&Q)"
        '
        'MenuItem46
        '
        Me.MenuItem46.Index = 0
        Me.MenuItem46.Text = "进货信息查询统计"
        '
        'MenuItem47
        '
        Me.MenuItem47.Index = 1
        Me.MenuItem47.Text = "销售信息查询统计"
        '
        'MenuItem48
        '
        Me.MenuItem48.Index = 2
        Me.MenuItem48.Text = "库存信息查询统计"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem28, Me.mnuLSSJXZ, Me.MenuItem9, Me.MenuItem11, Me.mnuJCSJ, Me.MenuItem33})
        Me.MenuItem4.Text = "系统管理(&S)"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 0
        Me.MenuItem28.Text = "操作日志(&L)"
        '
        'mnuLSSJXZ
        '
        Me.mnuLSSJXZ.Index = 1
        Me.mnuLSSJXZ.Text = "-"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.Text = "代码管理(&C)"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.Text = "-"
        '
        'mnuJCSJ
        '
        Me.mnuJCSJ.Index = 4
        Me.mnuJCSJ.Text = "系统备份(&B)"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 3
        Me.MenuItem24.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem29, Me.MenuItem30, Me.MenuItem31, Me.MenuItem32})
        Me.MenuItem24.Text = "窗口(&W)"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 0
        Me.MenuItem29.Text = "层叠窗口(&C)"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 1
        Me.MenuItem30.Text = "排列窗口(&A)"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 2
        Me.MenuItem31.Text = "水平平铺(&H)"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 3
        Me.MenuItem32.Text = "垂直平铺(&V)"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem7})
        Me.MenuItem5.Text = "帮助(&H)"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "关于...(&A)"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "退出(X)"
        '
        'stbMain
        '
        Me.stbMain.Location = New System.Drawing.Point(0, 435)
        Me.stbMain.Name = "stbMain"
        Me.stbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpHelp, Me.sbpUser, Me.sbpTime, Me.sbpProduct, Me.sbpStatus, Me.sbpServer})
        Me.stbMain.ShowPanels = True
        Me.stbMain.Size = New System.Drawing.Size(704, 22)
        Me.stbMain.TabIndex = 2
        '
        'sbpHelp
        '
        Me.sbpHelp.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpHelp.Text = "帮助"
        Me.sbpHelp.Width = 258
        '
        'sbpUser
        '
        Me.sbpUser.Text = "用户"
        '
        'sbpTime
        '
        Me.sbpTime.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpTime.Width = 10
        '
        'sbpProduct
        '
        Me.sbpProduct.Text = "产品名称"
        Me.sbpProduct.Width = 120
        '
        'sbpStatus
        '
        Me.sbpStatus.Text = "状态"
        '
        'sbpServer
        '
        Me.sbpServer.Text = "当前服务器"
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'PrgTime
        '
        Me.PrgTime.Interval = 500
        Me.PrgTime.SynchronizingObject = Me
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuGrade1
        '
        Me.mnuGrade1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem13, Me.MenuItem25})
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 0
        Me.MenuItem13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem44})
        Me.MenuItem13.Text = "小学生"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 0
        Me.MenuItem14.Text = "商品调价"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 1
        Me.MenuItem44.Text = "商品销售"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 1
        Me.MenuItem25.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem27})
        Me.MenuItem25.Text = "帮助"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 0
        Me.MenuItem26.Text = "关于..."
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 1
        Me.MenuItem27.Text = "退出(X)"
        '
        'mnuGrade2
        '
        Me.mnuGrade2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem15, Me.MenuItem18})
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 0
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBusi_xxcx, Me.MenuItem16, Me.MenuItem17, Me.MenuItem21})
        Me.MenuItem15.Text = "初中生"
        '
        'mnuBusi_xxcx
        '
        Me.mnuBusi_xxcx.Index = 0
        Me.mnuBusi_xxcx.Text = "商品信息"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 1
        Me.MenuItem16.Text = "商品调价"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 2
        Me.MenuItem17.Text = "商品入库"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 3
        Me.MenuItem21.Text = "商品销售"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 1
        Me.MenuItem18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem19, Me.MenuItem20})
        Me.MenuItem18.Text = "帮助"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 0
        Me.MenuItem19.Text = "关于"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 1
        Me.MenuItem20.Text = "退出"
        '
        'tbrMain
        '
        Me.tbrMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbSep0, Me.tbbDownData, Me.tbbSetPrice, Me.tbbSale, Me.tbbSep1, Me.tbbInputSpxx, Me.tbbInputJhxx, Me.tbbSale2, Me.tbbKccx})
        Me.tbrMain.DropDownArrows = True
        Me.tbrMain.ImageList = Me.ImageList1
        Me.tbrMain.Location = New System.Drawing.Point(0, 0)
        Me.tbrMain.Name = "tbrMain"
        Me.tbrMain.ShowToolTips = True
        Me.tbrMain.Size = New System.Drawing.Size(704, 28)
        Me.tbrMain.TabIndex = 4
        Me.tbrMain.Wrappable = False
        '
        'tbbSep0
        '
        Me.tbbSep0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbDownData
        '
        Me.tbbDownData.ImageIndex = 5
        Me.tbbDownData.ToolTipText = "商品下载上传"
        '
        'tbbSetPrice
        '
        Me.tbbSetPrice.ImageIndex = 6
        Me.tbbSetPrice.ToolTipText = "本地价格设置"
        '
        'tbbSale
        '
        Me.tbbSale.ImageIndex = 8
        '
        'tbbSep1
        '
        Me.tbbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbInputSpxx
        '
        Me.tbbInputSpxx.ImageIndex = 9
        Me.tbbInputSpxx.ToolTipText = "录入商品信息"
        '
        'tbbInputJhxx
        '
        Me.tbbInputJhxx.ImageIndex = 10
        Me.tbbInputJhxx.ToolTipText = "商品进货信息"
        '
        'tbbSale2
        '
        Me.tbbSale2.ImageIndex = 8
        Me.tbbSale2.ToolTipText = "商品销售POS"
        '
        'tbbKccx
        '
        Me.tbbKccx.ImageIndex = 0
        Me.tbbKccx.ToolTipText = "商品库存查询统计"
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(36, 36)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 5
        Me.MenuItem33.Text = "数据清理(&D)"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(704, 457)
        Me.Controls.Add(Me.tbrMain)
        Me.Controls.Add(Me.stbMain)
        Me.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuAdmin
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = CType(AppSettingsReader1.GetValue("frmMain.Text", GetType(System.String)), String)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.sbpHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpProduct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrgTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
