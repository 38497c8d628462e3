Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CALDAVIO

''' <summary>
''' CALDAVIO's till and data jobs through its own windows, opened from frmMain's menus as a user does (CaldavioHost),
''' on the stand-ins the test run starts: a sale in PosH paid in Pay and found in frmCX_SPXS; a sale held (PageUp) and
''' recalled (Home, DisKeep); an unknown barcode added at the till; stock in frmCX_KCXX; download and upload in
''' frmSP_SPXZ and frmDealData's cleaning; the log in frmViewLog; a backup by frmBackup; F10's address reaching the
''' browser stand-in, F11/F12 opening frmSP_SPXZ.
''' </summary>
<Collection("UI")>
Public Class CaldavioSalesTests

    Public Sub New()
        ' held sales (DisKeep) live in the current directory
        File.Delete("dsGdd.xml")
        File.Delete("dsGdsp.xml")
    End Sub

#Region "helpers"
    ''' <summary>
    ''' Types keys into the control as the keyboard does: the control gets the focus, then each key goes as an X key
    ''' press and release through Mono's message loop to the focused window (the form sees it first when its KeyPreview
    ''' is on). Keys: characters as they are, and {ENTER}, {ESC}, {TAB}, {HOME}, {END}, {PGUP}, {PGDN}, {DEL}, {UP},
    ''' {DOWN}, {F1}…{F12}. Returns when they are handled; a key that opens a modal window returns when it closes.
    ''' </summary>
    ''' <remarks>
    ''' Mono's SendKeys cannot serve here: it queues the keys for the window XplatUI.GetActive names, which stays empty
    ''' on an X server without a window manager (Xvfb), and it turns a virtual key into an X keycode as if it were a
    ''' character (F9 = 0x78 arrives as X, PageUp as 1). This queues the X events as SendKeys does (XplatUIX11.SendInput),
    ''' with the keycode of the proper keysym; Mono's X11 driver hands key events to the window that has the focus.
    ''' </remarks>
    Private Shared Sub Press(ByVal c As Control, ByVal strKeys As String)
        UiDriver.FocusOn(c)
        If TypeOf c Is TextBoxBase Then DirectCast(c, TextBoxBase).SelectAll()
        Press(strKeys)
    End Sub

    ''' <summary>Types keys into whatever control has the focus (see the overload above).</summary>
    Private Shared Sub Press(ByVal strKeys As String)
        Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static
        Const Inside As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim focused As Control = Nothing
        For Each f As Form In Application.OpenForms
            If f.ContainsFocus Then focused = FocusedIn(f)
        Next
        If focused Is Nothing Then focused = Reactivate()
        If focused Is Nothing Then Throw New InvalidOperationException("no control has the focus")
        Dim swf As Assembly = GetType(Form).Assembly
        Dim display As IntPtr = CType(swf.GetType("System.Windows.Forms.XplatUIX11", True).GetField("DisplayHandle", Hidden).GetValue(Nothing), IntPtr)
        Dim tHwnd As Type = swf.GetType("System.Windows.Forms.Hwnd", True)
        Dim hwnd As Object = tHwnd.GetMethod("ObjectFromHandle", Hidden).Invoke(Nothing, New Object() {focused.Handle})
        Dim queue As Object = tHwnd.GetProperty("Queue", Inside).GetValue(hwnd, Nothing)
        Dim enqueue As MethodInfo = queue.GetType().GetMethod("EnqueueLocked", Inside)
        Dim tEvent As Type = swf.GetType("System.Windows.Forms.XEvent", True)
        Dim tKeyEvent As Type = swf.GetType("System.Windows.Forms.XKeyEvent", True)
        Dim tName As Type = swf.GetType("System.Windows.Forms.XEventName", True)
        For Each keysym As Integer In KeySyms(strKeys)
            Dim keycode As Integer = XKeysymToKeycode(display, New IntPtr(keysym))
            If keycode = 0 Then Throw New ArgumentException("no X keycode for keysym " & Hex(keysym))
            For Each kind As Integer In New Integer() {2, 3} ' KeyPress, KeyRelease
                Dim ke As ValueType = CType(Activator.CreateInstance(tKeyEvent), ValueType)
                tKeyEvent.GetField("type", Inside).SetValue(ke, [Enum].ToObject(tName, kind))
                tKeyEvent.GetField("display", Inside).SetValue(ke, display)
                tKeyEvent.GetField("window", Inside).SetValue(ke, tHwnd.GetField("whole_window", Inside).GetValue(hwnd))
                tKeyEvent.GetField("keycode", Inside).SetValue(ke, keycode)
                tKeyEvent.GetField("same_screen", Inside).SetValue(ke, True)
                Dim xe As ValueType = CType(Activator.CreateInstance(tEvent), ValueType)
                tEvent.GetField("KeyEvent", Inside).SetValue(xe, ke)
                enqueue.Invoke(queue, New Object() {xe})
                ' one event at a time, as a hand types: the character a key press makes is queued behind what is
                ' already there, and KeyUp must come after it
                Application.DoEvents()
            Next
        Next
    End Sub

    ''' <summary>
    ''' With no window manager (Xvfb), no window is activated when a modal window closes, and Mono leaves no control
    ''' with the focus. This does what the activation would: the control that was active in the top window (in its
    ''' active MDI child, for frmMain) gets the focus back. Gives that control, or Nothing.
    ''' </summary>
    Private Shared Function Reactivate() As Control
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso Not f.IsMdiChild AndAlso Not f.IsDisposed Then top = f
        Next
        If top Is Nothing Then Return Nothing
        Dim active As Form = If(top.ActiveMdiChild, top)
        Dim c As Control = active.ActiveControl
        If c Is Nothing OrElse Not c.CanFocus Then Return Nothing
        UiDriver.FocusOn(c)
        Return c
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    End Function

    ''' <summary>The X keysyms of keys written as Press takes them.</summary>
    Private Shared Function KeySyms(ByVal strKeys As String) As List(Of Integer)
        Dim named As New Dictionary(Of String, Integer) From {
            {"ENTER", &HFF0D}, {"ESC", &HFF1B}, {"TAB", &HFF09}, {"HOME", &HFF50}, {"END", &HFF57}, {"PGUP", &HFF55},
            {"PGDN", &HFF56}, {"DEL", &HFFFF}, {"UP", &HFF52}, {"DOWN", &HFF54}}
        For i As Integer = 1 To 12
            named.Add("F" & i, &HFFBE + i - 1)
        Next
        Dim list As New List(Of Integer)
        Dim p As Integer = 0
        While p < strKeys.Length
            If strKeys(p) = "{"c Then
                Dim q As Integer = strKeys.IndexOf("}"c, p)
                list.Add(named(strKeys.Substring(p + 1, q - p - 1)))
                p = q + 1
            Else
                list.Add(AscW(strKeys(p)))
                p += 1
            End If
        End While
        Return list
    End Function

    Private Shared Function FocusName() As String
        For Each f As Form In Application.OpenForms
            If f.ContainsFocus Then Return f.Name & "." & FocusedIn(f).Name & "(" & FocusedIn(f).GetType().Name & ")"
        Next
        Return "nothing"
    End Function

    ''' <summary>The control inside c that has the focus.</summary>
    Private Shared Function FocusedIn(ByVal c As Control) As Control
        If c.Focused Then Return c
        For Each child As Control In c.Controls
            If child.ContainsFocus Then Return FocusedIn(child)
        Next
        Return c
    End Function

    ''' <summary>Rows of a query on the connection InitDb chose.</summary>
    Private Shared Function Rows(ByVal strSql As String) As DataRowCollection
        Dim ds As DataSet = CType(CaldavioHost.Db.GetDataSet(strSql, "t"), DataSet)
        Assert.NotNull(ds)
        Return ds.Tables(0).Rows
    End Function

    ''' <summary>The table a DataGrid shows (its DataSource and DataMember).</summary>
    Private Shared Function Shown(ByVal f As Control, ByVal strGrid As String) As DataTable
        Dim g As DataGrid = UiDriver.Find(Of DataGrid)(f, strGrid)
        Dim ds As DataSet = TryCast(g.DataSource, DataSet)
        If ds IsNot Nothing Then Return ds.Tables(g.DataMember)
        Return DirectCast(g.DataSource, DataTable)
    End Function

    ''' <summary>The text of a status bar panel (a designer field).</summary>
    Private Shared Function Panel(ByVal f As Object, ByVal strName As String) As String
        Return CaldavioHost.Part(Of StatusBarPanel)(f, strName).Text
    End Function

    ''' <summary>The text of the control named strName.</summary>
    Private Shared Function Text(ByVal f As Control, ByVal strName As String) As String
        Return UiDriver.Find(Of Control)(f, strName).Text
    End Function

    ''' <summary>
    ''' In PosH, as a scanner and a cashier do it: the quantity (F9, typed, Enter) when not 1, then the barcode and
    ''' Enter, typed into whatever has the focus, which must be the barcode box (the till keeps it there).
    ''' </summary>
    Private Shared Sub Sell(ByVal pos As PosH, ByVal strBarcode As String, Optional ByVal iQty As Integer = 1)
        Dim txtSpbm As TextBox = UiDriver.Find(Of TextBox)(pos, "txtSpbm")
        Assert.True(txtSpbm.Focused, "the barcode box does not have the focus before " & strBarcode & "; it is on " & FocusName())
        If iQty <> 1 Then
            Press("{F9}")
            Assert.True(UiDriver.Find(Of TextBox)(pos, "txtSl").Focused, "F9 did not move to the quantity")
            Press(iQty.ToString() & "{ENTER}")
            Assert.True(txtSpbm.Focused, "Enter did not move back to the barcode")
        End If
        Press(strBarcode & "{ENTER}")
        Assert.Equal("", txtSpbm.Text)
    End Sub

    ''' <summary>Opens PosH (初级流程 › 第三步:商品POS端) and clicks into its barcode box.</summary>
    Private Shared Function OpenPos(ByVal m As frmMain) As PosH
        Dim pos As PosH = CaldavioHost.Open(Of PosH)(m, "初级流程", "第三步:商品POS端")
        UiDriver.FocusOn(UiDriver.Find(Of TextBox)(pos, "txtSpbm"))
        Return pos
    End Function

    ''' <summary>In Pay: the amount due shown, the amount paid typed into txtPay, the change shown, then F5 (OK).</summary>
    Private Shared Function PayWith(ByVal strPaid As String, ByVal dueExpected As Decimal, ByVal changeExpected As Decimal) As UiDriver.Answer
        Return UiDriver.Window(Of Pay)(
            Sub(p)
                Assert.Equal(dueExpected, Decimal.Parse(Text(p, "lblJe"), Globalization.NumberStyles.Currency))
                Press(UiDriver.Find(Of TextBox)(p, "txtPay"), strPaid)
                Assert.Equal(changeExpected, Decimal.Parse(Text(p, "txtRet"), Globalization.NumberStyles.Currency))
                Press("{F5}")
                Assert.Equal(DialogResult.OK, p.DialogResult)
            End Sub)
    End Function

    ''' <summary>Yes to PosH's 确定退出POS系统? (after Esc).</summary>
    Private Shared Function ClosePos() As UiDriver.Answer
        Return UiDriver.Message("确定退出POS系统?", DialogResult.Yes)
    End Function
#End Region

    ''' <summary>
    ''' Access mode: PosH (初级流程 › 第三步:商品POS端) sells 1 矿泉水 (1.50) and 2 纯牛奶 (3.00), and a 毛巾 taken off
    ''' again with Delete; F5 opens Pay with 7.50 due; F5 there before anything is paid, or with the amount box emptied,
    ''' does not close it;
    ''' 10 paid gives 2.50 change and F5 saves the sale; 销售查询统计 (第四步) then shows both goods with their quantities
    ''' and amounts, a 合计 row of 3 and 7.50, the same totals in its status bar and on the 销售明细 page, and a search by
    ''' name narrows it to 纯牛奶.
    ''' </summary>
    <Fact>
    Public Sub SaleInPosPaidInPayIsFoundInSalesQuery()
        Dim strXsd As String = Nothing
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim pos As PosH = OpenPos(m)
                    Assert.Equal("销售状态:待销售状态", Panel(pos, "sbpStatus"))
                    strXsd = Text(pos, "lblCzid")
                    Sell(pos, "99001")
                    Sell(pos, "99002", 2)
                    ' a wrong item, taken off again with Delete (the line the grid is on, the last one)
                    Sell(pos, "99005")
                    Assert.Equal(19.5D, Decimal.Parse(Text(pos, "lblJe")))
                    Press("{DEL}")
                    Assert.Equal("销售状态:销售状态", Panel(pos, "sbpStatus"))
                    Assert.Equal(2, Shown(pos, "dgMain").Rows.Count)
                    Assert.Equal(7.5D, Decimal.Parse(Text(pos, "lblJe")))
                    Press("{F5}")
                    ' paid: back to waiting, a new receipt number, the sale in the database
                    Assert.Equal("销售状态:待销售状态", Panel(pos, "sbpStatus"))
                    Assert.Equal(0D, Decimal.Parse(Text(pos, "lblJe")))
                    Assert.NotEqual(strXsd, Text(pos, "lblCzid"))
                    Dim t As DataRow = Rows("select * from POS销售单 where 操作ID='" & strXsd & "'")(0)
                    Assert.Equal(7.5D, CDec(t("实付金额")))
                    Assert.Equal(2, Rows("select * from POS销售商品 where 销售操作ID='" & strXsd & "'").Count)
                    Press("{ESC}")

                    Dim q As frmCX_SPXS = CaldavioHost.Open(Of frmCX_SPXS)(m, "初级流程", "第四步:销售查询统计")
                    Dim tbl As DataTable = Shown(q, "dgSpxs")
                    Assert.Equal(3, tbl.Rows.Count)
                    Dim r1 As DataRow = tbl.Select("商品条码='99001'")(0)
                    Assert.Equal("矿泉水", r1("商品名称"))
                    Assert.Equal(1D, CDec(r1("商品数量")))
                    Assert.Equal(1.5D, CDec(r1("商品金额")))
                    Dim r2 As DataRow = tbl.Select("商品条码='99002'")(0)
                    Assert.Equal(2D, CDec(r2("商品数量")))
                    Assert.Equal(6D, CDec(r2("商品金额")))
                    Dim rt As DataRow = tbl.Rows(2)
                    Assert.Equal("合计：", rt("商品条码"))
                    Assert.Equal(3D, CDec(rt("商品数量")))
                    Assert.Equal(7.5D, CDec(rt("商品金额")))
                    Assert.Equal(3D, Decimal.Parse(Panel(q, "sbpCount").Replace("总数量:", "")))
                    Assert.Equal(7.5D, Decimal.Parse(Panel(q, "sbpSum").Replace("总金额:", "")))
                    Dim d As DataTable = Shown(q, "dgSpxs_d")
                    Assert.Equal(3, d.Rows.Count)
                    Assert.Equal(2, d.Select("操作ID='" & strXsd & "'").Length)
                    Assert.Equal("合计：", d.Rows(2)("操作ID"))
                    Assert.Equal(3D, CDec(d.Rows(2)("销售数量")))
                    Assert.Equal(7.5D, CDec(d.Rows(2)("销售总金额")))

                    UiDriver.TypeText(q, "txtSearch", "纯牛奶")
                    UiDriver.Click(q, "btnSubmit")
                    tbl = Shown(q, "dgSpxs")
                    Assert.Equal(2, tbl.Rows.Count)
                    Assert.Equal("99002", tbl.Rows(0)("商品条码"))
                    Assert.Equal(6D, Decimal.Parse(Panel(q, "sbpSum").Replace("总金额:", "")))
                End Sub),
            UiDriver.Window(Of Pay)(
                Sub(p)
                    ' F5 with nothing typed: nothing is paid yet, so Pay stays (else the next answer finds no Pay)
                    Press("{F5}")
                    ' nor with the amount box emptied
                    UiDriver.TypeText(p, "txtPay", "")
                    Press("{F5}")
                End Sub),
            PayWith("10", 7.5D, 2.5D),
            ClosePos(),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' Access mode: a sale of 可乐 (2.50) and 饼干 (5.80) is held with PageUp (DisKeep.KeepXsd: the till is cleared
    ''' for the next customer, who buys 矿泉水 and pays); Home opens DisKeep listing the held sale with its 8.30, and OK
    ''' (TakeKeepXsd) brings its goods, total and receipt number back; it is then paid and saved under that number,
    ''' and the held-sale files are gone.
    ''' </summary>
    <Fact>
    Public Sub SaleHeldWithPageUpIsRecalledWithHomeAndPaid()
        Dim strHeld As String = Nothing
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim pos As PosH = OpenPos(m)
                    strHeld = Text(pos, "lblCzid")
                    Sell(pos, "99003")
                    Sell(pos, "99004")
                    Assert.Equal(8.3D, Decimal.Parse(Text(pos, "lblJe")))
                    Press("{PGUP}")
                    Assert.Equal("销售状态:待销售状态", Panel(pos, "sbpStatus"))
                    Assert.Equal(0D, Decimal.Parse(Text(pos, "lblJe")))
                    Assert.Equal(0, UiDriver.Find(Of DataGrid)(pos, "dgMain").VisibleRowCount)
                    Assert.NotEqual(strHeld, Text(pos, "lblCzid"))
                    Assert.True(File.Exists("dsGdd.xml") AndAlso File.Exists("dsGdsp.xml"), "nothing held")
                    Assert.Equal(0, Rows("select * from POS销售单 where 操作ID='" & strHeld & "'").Count)

                    ' the next customer
                    Dim strNext As String = Text(pos, "lblCzid")
                    Sell(pos, "99001")
                    Assert.Equal(1, UiDriver.Find(Of DataGrid)(pos, "dgMain").VisibleRowCount)   ' shown in the grid the hold emptied
                    Press("{F5}")
                    Assert.Equal(1, Rows("select * from POS销售商品 where 销售操作ID='" & strNext & "'").Count)

                    ' the held sale back (DisKeep answers below), then paid
                    Press("{HOME}")
                    Assert.Equal("销售状态:销售状态", Panel(pos, "sbpStatus"))
                    Assert.Equal(strHeld, Text(pos, "lblCzid"))
                    Assert.Equal(8.3D, Decimal.Parse(Text(pos, "lblJe")))
                    Assert.Equal(2, Shown(pos, "dgMain").Rows.Count)
                    Assert.False(File.Exists("dsGdd.xml") OrElse File.Exists("dsGdsp.xml"), "the recalled sale is still held")
                    Press("{F5}")
                    Dim t As DataRow = Rows("select * from POS销售单 where 操作ID='" & strHeld & "'")(0)
                    Assert.Equal(8.3D, CDec(t("实付金额")))
                    Dim lines As DataRowCollection = Rows("select * from POS销售商品 where 销售操作ID='" & strHeld & "' order by 商品名称")
                    Assert.Equal(2, lines.Count)
                    Assert.Equal(8.3D, CDec(lines(0)("销售总金额")) + CDec(lines(1)("销售总金额")))
                    Press("{ESC}")
                End Sub),
            PayWith("2", 1.5D, 0.5D),
            UiDriver.Window(Of DisKeep)(
                Sub(k)
                    Dim held As DataTable = Shown(k, "dgMain")
                    Assert.Equal(1, held.Rows.Count)
                    Assert.Equal(strHeld, held.Rows(0)("CZID"))
                    Assert.Equal(8.3D, CDec(held.Rows(0)("ZJE")))
                    UiDriver.Click(k, "btnOk")
                End Sub),
            PayWith("10", 8.3D, 1.7D),
            ClosePos(),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' PosH's other keys: its status-bar clock goes (Timer1); F10 opens its web address, which reaches the browser
    ''' stand-in (stubs/browser/xdg-open on the PATH, writing to BROWSER_LOG); F11 and F12 open 商品下载上传 (frmSP_SPXZ)
    ''' as a dialog; PageUp holds nothing while nothing is sold; End clears a sale (asked first) and the till waits
    ''' again, so Esc asks nothing about saving.
    ''' </summary>
    <Fact>
    Public Sub PosKeysF10F11F12PageUpAndEnd()
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "browser-" & Guid.NewGuid().ToString("N") & ".log")
        Dim strStub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "browser"))
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim strBrowserLog As String = Environment.GetEnvironmentVariable("BROWSER_LOG")
        Environment.SetEnvironmentVariable("PATH", strStub & ":" & strPath)
        Environment.SetEnvironmentVariable("BROWSER_LOG", strLog)
        Try
            CaldavioHost.Run(CaldavioHost.Access,
                CaldavioHost.InWindow(Of frmMain)(
                    Sub(m)
                        Dim pos As PosH = OpenPos(m)
                        ' the clock in the status bar goes (Timer1)
                        Dim strTime As String = Panel(pos, "sbpTime")
                        Dim until As DateTime = DateTime.Now.AddSeconds(3)
                        While Panel(pos, "sbpTime") = strTime AndAlso DateTime.Now < until
                            Application.DoEvents()
                            Threading.Thread.Sleep(50)
                        End While
                        Assert.NotEqual(strTime, Panel(pos, "sbpTime"))
                        Press("{F10}")
                        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
                        While Not File.Exists(strLog) AndAlso DateTime.Now < deadline
                            Threading.Thread.Sleep(50)
                        End While
                        Assert.True(File.Exists(strLog), "the browser stand-in got no address")
                        Dim strUrl As String = File.ReadAllText(strLog).Trim()
                        Assert.StartsWith("http://", strUrl)
                        Assert.Contains("/sale/wfrmLoginHide.aspx?user=", strUrl)
                        Assert.Contains("&pass=", strUrl)
                        Press("{F11}")
                        Press("{F12}")
                        ' PageUp holds nothing while nothing is sold; End clears a sale and the till waits again
                        Press("{PGUP}")
                        Assert.False(File.Exists("dsGdd.xml"), "an empty sale was held")
                        Sell(pos, "99001")
                        Press("{END}")
                        Assert.Equal(0, UiDriver.Find(Of DataGrid)(pos, "dgMain").VisibleRowCount)
                        Assert.Equal(0D, Decimal.Parse(Text(pos, "lblJe")))
                        Assert.Equal("销售状态:待销售状态", Panel(pos, "sbpStatus"))
                        Press("{ESC}")
                    End Sub),
                UiDriver.Window(Of frmSP_SPXZ)(Sub(f) UiDriver.Click(f, "btnExit")),
                UiDriver.Window(Of frmSP_SPXZ)(Sub(f) UiDriver.Click(f, "btnExit")),
                UiDriver.Message("是否清除全部销售记录?", DialogResult.Yes),
                ClosePos(),
                CaldavioHost.CloseMain())
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
            Environment.SetEnvironmentVariable("BROWSER_LOG", strBrowserLog)
            File.Delete(strLog)
        End Try
    End Sub

    ''' <summary>
    ''' Access mode: with 10 可乐 bought and 3 sold and 5 毛巾 bought (sSpxx.AddKcsl, as a purchase and a sale record
    ''' them), 库存信息查询统计 (中级流程 › 第六步) lists the three stock movements with their reasons and a 合计 row of 12;
    ''' 只显示当前库存 leaves the current stock of each (7 and 5, 12 in all), and a search by name the one of 可乐.
    ''' </summary>
    <Fact>
    Public Sub StockIsQueriedInKcxxInAccessMode()
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim sp As libSpxx.clsTSpxx = CaldavioHost.PubValue(Of libSpxx.clsTSpxx)("sSpxx")
                    Assert.Equal(1, sp.AddKcsl(1, "10009", "311260101120000030", 10D, 1.2D))
                    Assert.Equal(1, sp.AddKcsl(2, "10009", "311260101120000030", -3D, 2.5D))
                    Assert.Equal(1, sp.AddKcsl(1, "10009", "311260101120000050", 5D, 8D))

                    Dim q As frmCX_KCXX = CaldavioHost.Open(Of frmCX_KCXX)(m, "中级流程", "第六步:商品查询统计", "库存信息查询统计")
                    Dim tbl As DataTable = Shown(q, "DataGrid1")
                    Assert.Equal(4, tbl.Rows.Count)
                    Assert.Equal(10D, CDec(tbl.Select("商品名称='可乐' and 变动说明='采购'")(0)("变动数量")))
                    Dim sale As DataRow = tbl.Select("商品名称='可乐' and 变动说明='销售'")(0)
                    Assert.Equal(10, CInt(sale("原有库存")))
                    Assert.Equal(-3D, CDec(sale("变动数量")))
                    Assert.Equal(7, CInt(sale("库存数量")))
                    Assert.Equal("合计：", tbl.Rows(3)("操作ID"))
                    Assert.Equal(12D, CDec(tbl.Rows(3)("变动数量")))
                    Assert.Equal("记录数:3", Panel(q, "sbpCount"))
                    Assert.Equal(12D, Decimal.Parse(Panel(q, "sbpBdsl").Replace("变动数量:", "")))
                    Assert.Equal("库存数量:", Panel(q, "sbpKcsl"))

                    UiDriver.Check(q, "chkCurrent", True)
                    UiDriver.Click(q, "btnSubmit")
                    tbl = Shown(q, "DataGrid1")
                    Assert.Equal(3, tbl.Rows.Count)
                    Assert.Equal(7, CInt(tbl.Select("商品名称='可乐'")(0)("库存数量")))
                    Assert.Equal(5, CInt(tbl.Select("商品名称='毛巾'")(0)("库存数量")))
                    Assert.Equal(12D, Decimal.Parse(Panel(q, "sbpKcsl").Replace("库存数量:", "")))

                    UiDriver.TypeText(q, "txtSearch", "可乐")
                    UiDriver.Click(q, "btnSubmit")
                    tbl = Shown(q, "DataGrid1")
                    Assert.Equal(2, tbl.Rows.Count)
                    Assert.Equal("99003", tbl.Rows(0)("商品条码"))
                    Assert.Equal(7D, Decimal.Parse(Panel(q, "sbpKcsl").Replace("库存数量:", "")))
                End Sub),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>Ticks an item of a CheckedListBox as a click on it does (CheckOnClick).</summary>
    Private Shared Sub Tick(ByVal list As CheckedListBox, ByVal strItem As String)
        UiDriver.FocusOn(list)
        Dim i As Integer = list.FindStringExact(strItem)
        If i < 0 Then Throw New ArgumentException(list.Name & " does not list " & strItem)
        list.SetItemChecked(i, True)
    End Sub

    ''' <summary>The items of the CheckedListBox named strList.</summary>
    Private Shared Function Listed(ByVal f As Control, ByVal strList As String) As List(Of String)
        Dim list As New List(Of String)
        For Each o As Object In UiDriver.Find(Of CheckedListBox)(f, strList).Items
            list.Add(CStr(o))
        Next
        Return list
    End Function

    ''' <summary>A goods row of its own (SpxxTests.NewGoods) with the given 操作ID and category.</summary>
    Private Shared Function Goods(ByVal strCzid As String, ByVal strCategory As String) As libSpxx.dsSpxx.商品信息Row
        Dim row As libSpxx.dsSpxx.商品信息Row = SpxxTests.NewGoods(strCategory, 4.5D)
        row.操作ID = strCzid
        Return row
    End Function

    ''' <summary>
    ''' Local-server mode, 商品下载上传 (初级流程 › 第一步) between the local server (127.0.0.1:14331) and the remote one
    ''' (14330), on days of their own: 查询 lists the categories on each side; 全部 ticked, 下载 fetches the remote goods
    ''' of those days, adding the new one and moving the other to its remote category, and says one was added; 上传
    ''' sends the local goods of another day the remote lacks, and says one was added; 清理数据 opens frmDealData, whose
    ''' 检查 finds the goods with a code for a category, 清理 clears their categories and says how many, and 检查 then
    ''' finds nothing.
    ''' </summary>
    <Fact>
    Public Sub DownloadUploadAndCleaningInSpxz()
        ShippedSettings("CALDAVIO")
        Dim rnd As New Random()
        Dim dDown As Date = New Date(2001, 1, 1).AddDays(rnd.Next(0, 7000))
        Dim dUp As Date = dDown.AddDays(2)
        Dim strA As String = "311" & dDown.ToString("yyMMdd") & LibDb.Digits(9) ' remote only
        Dim strB As String = "311" & dDown.ToString("yyMMdd") & LibDb.Digits(9) ' both, in other categories
        Dim strC As String = "311" & dUp.ToString("yyMMdd") & LibDb.Digits(9)   ' local only
        Dim strD As String = "311" & dUp.ToString("yyMMdd") & LibDb.Digits(9)   ' both
        Dim strE As String = LibDb.NewCzid()                                    ' local, category code '02'
        Dim remote As PCLASS_B001.pub.clsTSql = Nothing
        Dim nCodes As Integer = 0
        CaldavioHost.Run(CaldavioHost.Local,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    remote = CaldavioHost.PubValue(Of PCLASS_B001.pub.clsTSql)("DataRemote")
                    Dim local As PCLASS_B001.pub.clsTSql = CaldavioHost.PubValue(Of PCLASS_B001.pub.clsTSql)("DataSql")
                    Assert.Equal(1, remote.InsertData(Goods(strA, "食品饮料")))
                    Assert.Equal(1, remote.InsertData(Goods(strB, "文具办公")))
                    Assert.Equal(1, local.InsertData(Goods(strB, "日用百货")))
                    Assert.Equal(1, local.InsertData(Goods(strC, "日用百货")))
                    Assert.Equal(1, local.InsertData(Goods(strD, "日用百货")))
                    Assert.Equal(1, remote.InsertData(Goods(strD, "日用百货")))
                    Assert.Equal(1, local.InsertData(Goods(strE, "02")))

                    Dim x As frmSP_SPXZ = CaldavioHost.Open(Of frmSP_SPXZ)(m, "初级流程", "第一步:商品下载上传")
                    Assert.Contains("全部", Listed(x, "CheckedListBox1"))
                    UiDriver.Find(Of DateTimePicker)(x, "dtStartDate").Value = dDown
                    UiDriver.Find(Of DateTimePicker)(x, "dtEndDate").Value = dDown
                    UiDriver.Click(x, "btnSearch")
                    Assert.Equal(New String() {"文具办公(1)", "食品饮料(1)", "全部"}, Listed(x, "CheckedListBox1").ToArray())
                    Assert.Equal(New String() {"日用百货(1)", "全部"}, Listed(x, "CheckedListBox2").ToArray())

                    Tick(UiDriver.Find(Of CheckedListBox)(x, "CheckedListBox1"), "全部")
                    UiDriver.Click(x, "btnDown")
                    Dim a As DataRowCollection = Rows("select 商品名称, 所属类别 from 商品信息 where 操作ID='" & strA & "'")
                    Assert.Equal(1, a.Count)
                    Assert.Equal("食品饮料", a(0)("所属类别"))
                    Assert.Equal("文具办公", Rows("select 所属类别 from 商品信息 where 操作ID='" & strB & "'")(0)(0))
                    Assert.Equal(New String() {"文具办公(1)", "食品饮料(1)", "全部"}, Listed(x, "CheckedListBox2").ToArray())
                    Assert.Contains(UiDriver.ExeConfig.Read("SpxxDownloadMaxId"), {strA, strB})

                    UiDriver.Find(Of DateTimePicker)(x, "dtStartDate").Value = dUp
                    UiDriver.Find(Of DateTimePicker)(x, "dtEndDate").Value = dUp
                    UiDriver.Click(x, "btnUpload")
                    Dim c As DataSet = remote.GetDataSet("select 商品名称 from 商品信息 where 操作ID='" & strC & "'", "t")
                    Assert.Equal(1, c.Tables(0).Rows.Count)
                    Assert.Contains(UiDriver.ExeConfig.Read("SpxxUploadMaxId"), {strC, strD})

                    nCodes = CInt(Rows("select count(1) from 商品信息 where 所属类别>'00' and 所属类别<'99'")(0)(0))
                    Assert.True(nCodes >= 1)
                    UiDriver.Click(x, "btnDealData")
                    Assert.Equal("", Rows("select 所属类别 from 商品信息 where 操作ID='" & strE & "'")(0)(0))
                    Assert.Equal(0, CInt(Rows("select count(1) from 商品信息 where 所属类别>'00' and 所属类别<'99'")(0)(0)))
                End Sub),
            UiDriver.Message("请确定是否联网", DialogResult.Yes),
            UiDriver.Message("已完成数据下载！商品品种增加1条"),
            UiDriver.Message("已完成数据上传！上传商品品种增加1条"),
            UiDriver.Window(Of frmDealData)(
                Sub(d)
                    UiDriver.Click(d, "btnCheck")
                    Assert.StartsWith("部分商品的商品类别不正确，请清理数据", Text(d, "txtMemo"))
                    UiDriver.Click(d, "btnDeal")
                    Assert.StartsWith("完成数据清理条数:" & nCodes & vbCrLf, Text(d, "txtMemo"))
                    UiDriver.Click(d, "btnCheck")
                    Assert.StartsWith("未发现需要清理的数据", Text(d, "txtMemo"))
                    UiDriver.Click(d, "btnExit")
                End Sub),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' Access mode: with a log row of another user, and 代码管理 and 操作日志 opened by 10009 (each writing its row),
    ''' 操作日志 (frmViewLog) shows 10009's two rows for that user, the one for 代码管理 when 参数 is also given as text,
    ''' the other user's row for that user, and all three with neither.
    ''' </summary>
    <Fact>
    Public Sub LogIsFilteredByUserAndTextInViewLog()
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    CaldavioHost.PubValue(Of libLog.clsTLog)("sLog").AddLog("盘点库存", "20001", "")
                    CaldavioHost.Open(Of frmCSB)(m, "系统管理", "代码管理")
                    Dim v As frmViewLog = CaldavioHost.Open(Of frmViewLog)(m, "系统管理", "操作日志")
                    UiDriver.TypeText(v, "txtUser", "10009")
                    UiDriver.Click(v, "btnOk")
                    Dim tbl As DataTable = Shown(v, "DataGrid1")
                    Assert.Equal(2, tbl.Rows.Count)
                    Assert.Equal(2, tbl.Select("操作人员='10009'").Length)
                    Assert.Equal(1, tbl.Select("操作内容='打开参数管理模块'").Length)
                    Assert.Equal(1, tbl.Select("操作内容='打开操作日志模块'").Length)

                    UiDriver.TypeText(v, "txtContent", "参数")
                    UiDriver.Click(v, "btnOk")
                    tbl = Shown(v, "DataGrid1")
                    Assert.Equal(1, tbl.Rows.Count)
                    Assert.Equal("打开参数管理模块", tbl.Rows(0)("操作内容"))

                    UiDriver.TypeText(v, "txtUser", "20001")
                    UiDriver.TypeText(v, "txtContent", "")
                    UiDriver.Click(v, "btnOk")
                    tbl = Shown(v, "DataGrid1")
                    Assert.Equal(1, tbl.Rows.Count)
                    Assert.Equal("盘点库存", tbl.Rows(0)("操作内容"))

                    UiDriver.TypeText(v, "txtUser", "")
                    UiDriver.Click(v, "btnOk")
                    Assert.Equal(3, Shown(v, "DataGrid1").Rows.Count)
                End Sub),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' 系统备份 (frmBackup): the file name typed, 备份 writes the backup there and says so. Access mode: a copy of
    ''' ydsale.mdb (File.Copy); remote mode: BACKUP DATABASE on the SQL Server stand-in, which writes a copy of its
    ''' database file at the path given.
    ''' </summary>
    <Theory>
    <InlineData(CaldavioHost.Access)>
    <InlineData(CaldavioHost.Remote)>
    Public Sub BackupWritesTheFileNamed(ByVal strSrvType As String)
        Dim strBak As String = Path.Combine(Path.GetTempPath(), "caldavio-" & Guid.NewGuid().ToString("N") & ".bak")
        Try
            CaldavioHost.Run(strSrvType,
                CaldavioHost.InWindow(Of frmMain)(
                    Sub(m)
                        Dim b As frmBackup = CaldavioHost.Open(Of frmBackup)(m, "系统管理", "系统备份")
                        ' frmBackup's designer names no control, so they are reached by their fields
                        Dim txtFile As TextBox = CaldavioHost.Part(Of TextBox)(b, "txtFile")
                        Assert.EndsWith(".bak", txtFile.Text)
                        UiDriver.FocusOn(txtFile)
                        txtFile.Text = strBak
                        CaldavioHost.Part(Of Button)(b, "btnBackup").PerformClick()
                    End Sub),
                UiDriver.Message("备份成功:" & strBak),
                CaldavioHost.CloseMain())
            Assert.True(File.Exists(strBak), "no backup written")
            Dim header(15) As Byte
            Using fs As FileStream = File.OpenRead(strBak)
                fs.Read(header, 0, 16)
            End Using
            Assert.Equal("SQLite format 3", System.Text.Encoding.ASCII.GetString(header, 0, 15))
            If strSrvType = CaldavioHost.Access Then Assert.Equal(New FileInfo("ydsale.mdb").Length, New FileInfo(strBak).Length)
        Finally
            File.Delete(strBak)
        End Try
    End Sub

    ''' <summary>
    ''' Access mode: a barcode the goods list lacks, typed into PosH: the till asks whether to add it (Yes), the goods
    ''' dialog (frmSP_SPXX_Spxx) comes with the barcode, 未知 and 0.0; with a name and a price typed and OK, the goods is
    ''' stored and sold.
    ''' </summary>
    <Fact>
    Public Sub UnknownBarcodeAddedAtTheTillIsSold()
        Dim strBarcode As String = "69" & LibDb.Digits(11)
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim pos As PosH = OpenPos(m)
                    Sell(pos, strBarcode)
                    Dim g As DataRowCollection = Rows("select 商品名称, 预设售价 from 商品信息 where 商品条码='" & strBarcode & "'")
                    Assert.True(g.Count = 1, "the goods was not stored")
                    Assert.Equal("散装糖果", g(0)("商品名称"))
                    Dim tbl As DataTable = Shown(pos, "dgMain")
                    Assert.True(tbl IsNot Nothing AndAlso tbl.Rows.Count = 1, "the goods was not sold")
                    Assert.Equal("散装糖果", tbl.Rows(0)("商品名称"))
                    Assert.Equal(3.5D, Decimal.Parse(Text(pos, "lblJe")))
                    Press("{ESC}")
                End Sub),
            UiDriver.Message("没有该商品信息,是否添加未知商品?", DialogResult.Yes),
            UiDriver.Window(Of frmSP_SPXX_Spxx)(
                Sub(d)
                    ' the dialog's designer names no control: they are reached by their fields
                    Assert.Equal(strBarcode, CaldavioHost.Part(Of TextBox)(d, "txtSpbm").Text)
                    Dim txtSPMC As TextBox = CaldavioHost.Part(Of TextBox)(d, "txtSPMC")
                    Assert.Equal("未知", txtSPMC.Text)
                    Assert.Equal("0.0", CaldavioHost.Part(Of TextBox)(d, "txtDj").Text)
                    UiDriver.FocusOn(txtSPMC)
                    txtSPMC.Text = "散装糖果"
                    Press(CaldavioHost.Part(Of TextBox)(d, "txtDj"), "3.5")
                    CaldavioHost.Part(Of Button)(d, "btnOk").PerformClick()
                End Sub),
            ClosePos(),
            UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.No),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' Access mode, a member at the till (sp_add_grade credits a sale by using up one of REMAIN 100): one sale paid, a
    ''' second left open; closing, Cancel in the save question keeps PosH, and so does 保存 with Pay cancelled, the sale
    ''' still there; closing without saving then credits the one sale once.
    ''' </summary>
    <Fact>
    Public Sub ClosingPosHKeepsAnUnsavedSaleAndCreditsEachSaleOnce()
        Dim strVvId As String = NewMember("")
        CaldavioHost.RunAs(CaldavioHost.Access, strVvId,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    Dim pos As PosH = OpenPos(m)
                    Sell(pos, "99001")
                    Press("{F5}")
                    UiDriver.FocusOn(UiDriver.Find(Of TextBox)(pos, "txtSpbm"))
                    Sell(pos, "99002")
                    Press("{ESC}")
                    Press("{ESC}")
                    Assert.False(pos.IsDisposed, "PosH closed with its sale unsaved")
                    Assert.Equal(1, Shown(pos, "dgMain").Rows.Count)
                    Press("{ESC}")
                End Sub),
            PayWith("2", 1.5D, 0.5D),
            ClosePos(),
            UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.Cancel),
            ClosePos(),
            UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.Yes),
            UiDriver.Window(Of Pay)(Sub(p) UiDriver.Click(p, "btnCancel")),
            ClosePos(),
            UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.No),
            CaldavioHost.CloseMain())
        Assert.Equal(99, MemberRow(strVvId).REMAIN)
    End Sub

    ''' <summary>Access mode, ydsale.mdb without its receipt table: PosH's paid sale is not stored, says so and stays open.</summary>
    <Fact>
    Public Sub ASaleThatCannotBeStoredStaysOpenInPosH()
        CaldavioHost.Run(CaldavioHost.Access,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    CaldavioHost.Db.ExecuteSQL("drop table POS销售单")
                    Dim pos As PosH = OpenPos(m)
                    Sell(pos, "99001")
                    Press("{F5}")
                    Assert.Equal("销售状态:销售状态", Panel(pos, "sbpStatus"))
                    Assert.Equal(1, Shown(pos, "dgMain").Rows.Count)
                    Press("{ESC}")
                End Sub),
            PayWith("2", 1.5D, 0.5D),
            UiDriver.Message("销售单没有保存"),
            ClosePos(),
            UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.No),
            CaldavioHost.CloseMain())
    End Sub

    ''' <summary>
    ''' Access mode, a member: 上传 in 商品下载上传 sends two goods of a day of their own from ydsale.mdb to the remote
    ''' server and credits the member once for each (REMAIN 100 to 98).
    ''' </summary>
    <Fact>
    Public Sub UploadCreditsEachGoodsSentOnce()
        ShippedSettings("CALDAVIO")
        Dim strVvId As String = NewMember("")
        Dim dUp As Date = New Date(2001, 1, 1).AddDays(New Random().Next(0, 7000))
        CaldavioHost.RunAs(CaldavioHost.Access, strVvId,
            CaldavioHost.InWindow(Of frmMain)(
                Sub(m)
                    For i As Integer = 1 To 2
                        Dim g As libSpxx.dsSpxx.商品信息Row = Goods("311" & dUp.ToString("yyMMdd") & LibDb.Digits(9), "日用百货")
                        Assert.Equal(1, CaldavioHost.PubValue(Of libSpxx.clsTSpxx)("sSpxx").InsertSpxx(g))
                    Next
                    Dim x As frmSP_SPXZ = CaldavioHost.Open(Of frmSP_SPXZ)(m, "初级流程", "第一步:商品下载上传")
                    UiDriver.Find(Of DateTimePicker)(x, "dtStartDate").Value = dUp
                    UiDriver.Find(Of DateTimePicker)(x, "dtEndDate").Value = dUp
                    UiDriver.Click(x, "btnUpload")
                End Sub),
            UiDriver.Message("已完成数据上传！上传商品品种增加2条"),
            CaldavioHost.CloseMain())
        Assert.Equal(98, MemberRow(strVvId).REMAIN)
    End Sub
End Class
