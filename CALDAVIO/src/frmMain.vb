Option Strict Off
Option Explicit On 
Imports CALDAVIO.pub.modPub

''' <summary>
''' Serves as the MDI container for the shop tool. Each menu or toolbar action creates a new module
''' form, writes a log entry with sLog.AddLog and the current user's gVvUserInfo.VV_ID, attaches the
''' form to this window and shows it, usually maximized, with any exception shown in a message box.
''' Every click builds a fresh form, so opening a module twice gives two independent child windows.
''' The toolbar handler adds no logic of its own: it forwards to menu handlers by button position. A
''' 500 ms timer animates the help panel until the two download flags are both True.
''' </summary>
Public Class frmMain

    Public strUser As String  '操作员
    Public strPass As String  '密码
    ''' <summary>
    ''' Set True by the goods download; PrgTime_Elapsed only stops animating once this and
    ''' bDownHisData are both True.
    ''' </summary>
    Public bDownTodayData As Boolean    '是否已经下载完商品信息
    ''' <summary>
    ''' Pairs with bDownTodayData: neither flag alone ends the progress animation.
    ''' </summary>
    Public bDownHisData As Boolean  '是否已经下载完会员卡历史积分信息
    ''' <summary>
    ''' Holds the help panel's text length from the previous tick, which PrgTime_Elapsed uses to
    ''' decide when to restart the bar.
    ''' </summary>
    Private iPrgLen As Integer

    ''' <summary>
    ''' InitializeComponent builds the menus, toolbar and status bar, makes this form an MDI
    ''' container and reads the title from the frmMain.Text app setting, so a missing setting fails
    ''' here at construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    End Sub
    ''' <summary>
    ''' 显示忙
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowBusy()

    End Sub

    ''' <summary>
    ''' PrgTime has SynchronizingObject set to this form, so this runs on the UI thread and may
    ''' update sbpHelp directly.
    ''' </summary>
    Private Sub PrgTime_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles PrgTime.Elapsed
        '下载完商品和积分信息提示  
        sbpHelp.Text = sbpHelp.Text & ">"
        ' The check uses the length saved on the previous tick. Trace: once the text reaches 21
        ' characters iPrgLen becomes 21, the next tick appends a 22nd and then replaces the text
        ' with a single ">", so at most 21 characters stay on screen before the bar restarts.
        If iPrgLen > 20 Then
            sbpHelp.Text = ">"
            iPrgLen = 1
        Else
            iPrgLen = sbpHelp.Text.Length
        End If
        ' Both downloads must be finished; the final message replaces the bar and disabling the
        ' timer stops further ticks.
        If bDownHisData And bDownTodayData Then
            sbpHelp.Text = "数据下载完毕"
            PrgTime.Enabled = False
        End If
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' The log entry is written before Close, while the user info it records is still in use by
        ' this form.
        sLog.AddLog("退出系统", gVvUserInfo.VV_ID, "")
        Me.Close()
    End Sub

    ''' <summary>
    ''' There is no Try block here, so an exception while logging or showing the backup form is not
    ''' turned into a message box.
    ''' </summary>
    Private Sub mnuJCSJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJCSJ.Click
        Dim oFrm As New frmBackup

        sLog.AddLog("打开备份数据模块", gVvUserInfo.VV_ID, "")

        ' MdiParent must be set before Show so the form opens inside this window; the backup form
        ' keeps its own size rather than being maximized.
        oFrm.MdiParent = Me

        oFrm.Show()
    End Sub


    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim oFrm As New frmCSB

        sLog.AddLog("打开参数管理模块", gVvUserInfo.VV_ID, "")

        oFrm.MdiParent = Me

        oFrm.Show()
        Return
    End Sub

    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click

        sLog.AddLog("退出系统", gVvUserInfo.VV_ID, "")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike MenuItem7 and MenuItem27, this exit item closes without writing a log entry.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click

        Me.Close()

    End Sub

    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Dim oFrm As New frmViewLog

        ' oFrm is constructed before the Try, so only failures in logging or showing are caught,
        ' not in the form's constructor.
        Try

            sLog.AddLog("打开操作日志模块", gVvUserInfo.VV_ID, "")

            oFrm.MdiParent = Me

            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Window menu's MenuItem30 is bound to MenuItem30_Click_1, not to this handler, because
    ''' binding comes from the Handles clause rather than the name.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmCX_JHXX

        Try

            sLog.AddLog("打开进货信息查询模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            ' Maximizing an MDI child fills this window's client area, not the screen.
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The about form is shown modally and centred on this window; it is not made an MDI child,
    ''' because a form shown with ShowDialog cannot have an MdiParent.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

        Dim oFrm As New frmAbout

        Try

            sLog.AddLog("打开操作关于模块", gVvUserInfo.VV_ID, "")

            oFrm.StartPosition = FormStartPosition.CenterParent
            oFrm.ShowDialog()


        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Bound to the about item of the mnuGrade2 menu; unlike MenuItem6 it opens the about form as a
    ''' non-modal MDI child.
    ''' </summary>
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        Dim oFrm As New frmAbout

        Try

            sLog.AddLog("打开操作关于模块", gVvUserInfo.VV_ID, "")

            oFrm.MdiParent = Me
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as MenuItem19_Click, but for the about item of the mnuGrade1 menu.
    ''' </summary>
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        Dim oFrm As New frmAbout

        Try

            sLog.AddLog("打开操作关于模块", gVvUserInfo.VV_ID, "")

            oFrm.MdiParent = Me

            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmSP_BDJG

        Try
            sLog.AddLog("打开商品本地价格设置模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub mnuSPXX_SPXZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmSP_SPXZ

        Try
            sLog.AddLog("打开商品下载模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmSP_SPXX

        Try
            sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmSP_JHXX

        Try
            sLog.AddLog("打开商品进货信息模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '商品销售

        Dim oFrm As New PosH()

        Try
            sLog.AddLog("打开下商品销售模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '商品销售查询统计
        Dim oFrm As New frmCX_SPXS()

        Try
            sLog.AddLog("打开下商品销售查询统计模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '商品库存查询
        Dim oFrm As New frmCX_KCXX

        Try
            sLog.AddLog("打开下商品库存查询模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Step one of the basic flow; the toolbar's download button reaches the goods download form
    ''' through this handler.
    ''' </summary>
    Private Sub MenuItem49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click
        Dim oFrm As New frmSP_SPXZ

        Try
            sLog.AddLog("打开商品下载模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Step two of the basic flow, and the target of the toolbar's price button.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim oFrm As New frmSP_BDJG

        Try
            sLog.AddLog("打开商品本地价格设置模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Step three of the basic flow; both POS toolbar buttons route through here.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim oFrm As New PosH

        Try
            sLog.AddLog("打开下商品销售模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim oFrm As New PosH

        Try
            sLog.AddLog("打开下商品销售模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oFrm As New frmSP_SPXX

        Try
            sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        Dim oFrm As New frmSP_JHXX

        Try
            sLog.AddLog("打开商品进货信息模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        '商品进货信息
        Dim oFrm As New frmCX_JHXX

        Try

            sLog.AddLog("打开进货信息查询模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        '商品销售查询统计
        Dim oFrm As New frmCX_SPXS()

        Try
            sLog.AddLog("打开下商品销售查询统计模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        '商品库存查询
        Dim oFrm As New frmCX_KCXX

        Try
            sLog.AddLog("打开下商品库存查询模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Actions are chosen by each button's position in tbrMain.Buttons, so reordering or inserting
    ''' buttons in the designer changes which module a button opens.
    ''' </summary>
    Private Sub tbrMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrMain.ButtonClick

        If e.Button Is tbbDownData Then

        End If

        ' Positions follow the designer's AddRange order. Index 0 and 4 are separators and, with
        ' any other index, fall to Case Else. Trace: tbbInputSpxx is at index 5, so it calls
        ' MenuItem24_Click and opens goods entry.
        Select Case tbrMain.Buttons.IndexOf(e.Button)
            Case 1
                Call MenuItem49_Click(sender, e)
            Case 2
                Call MenuItem22_Click(sender, e)
            Case 3
                Call MenuItem23_Click(sender, e)
            Case 5
                ' MenuItem24 is the Window menu, and MenuItem24_Click has no Handles clause, so in
                ' this code the toolbar button at index 5 is how MenuItem24_Click is reached.
                MenuItem24_Click(sender, e)
            Case 6
                Call MenuItem40_Click(sender, e)
            Case 7
                ' tbbSale2 at index 7 opens the same POS module as tbbSale at index 3.
                Call MenuItem23_Click(sender, e)
            Case 8
                ' The stock query button is routed to the intermediate flow's stock statistics
                ' handler.
                Call MenuItem48_Click(sender, e)
            Case Else
                Exit Select
        End Select
        Return
    End Sub

    ''' <summary>
    ''' The Handles clause binds this to MenuItem10, step four of the basic flow, so that item opens
    ''' sales statistics; MenuItem10_Click above is not bound to it.
    ''' </summary>
    Private Sub MenuItem10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim oFrm As New frmCX_SPXS

        Try
            sLog.AddLog("打开下商品销售查询统计模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim oFrm As New frmSP_SPXZ

        Try
            sLog.AddLog("打开商品下载模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Step two of the intermediate flow opens goods entry.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Dim oFrm As New frmSP_SPXX

        Try
            sLog.AddLog("打开商品信息录入模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Bound by Handles to MenuItem3, step three of the intermediate flow, which opens local
    ''' pricing; MenuItem3_Click above is a separate method.
    ''' </summary>
    Private Sub MenuItem3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim oFrm As New frmSP_BDJG

        Try
            sLog.AddLog("打开商品本地价格设置模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The four Window menu items only rearrange the MDI children already open; they create no
    ''' forms.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    ''' <summary>
    ''' ArrangeIcons moves only the icons of minimized child windows; open children keep their
    ''' places.
    ''' </summary>
    Private Sub MenuItem30_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub MenuItem31_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    ''' <summary>
    ''' Bound to the last System Management item. It logs the opening and shows the data cleanup
    ''' form maximized as a child window.
    ''' </summary>
    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        Dim oFrm As New frmDealData

        Try
            sLog.AddLog("打开数据清理模块", gVvUserInfo.VV_ID, "")
            oFrm.MdiParent = Me
            oFrm.WindowState = FormWindowState.Maximized
            oFrm.Show()
        Catch ex As Exception
            MsgBox("出错:" & ex.Message)
        End Try
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub

End Class
