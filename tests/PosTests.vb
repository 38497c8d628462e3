Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports libSpxx
Imports PCLASS_B001.pub
Imports POS

''' <summary>
''' The POS tests change the current directory (the program keeps ydsale.mdb, dsGdd.xml, dsGdsp.xml, POS.exe.config
''' and its clsTConfig settings there), LPT1_FILE, PATH and BROWSER_LOG, all of them settings of the whole process,
''' and they drive windows: they run alone, after the collections that run in parallel.
''' </summary>
<CollectionDefinition("POS", DisableParallelization:=True)>
Public Class PosCollection
End Class

''' <summary>
''' POS for tests, as a user has it: a folder of its own as the current directory, with a fresh ydsale.mdb (what
''' the FTP stand-in serves, so InitDb's Access branch opens it without fetching), the settings file as the program
''' ships it (clsTConfig's <c>&lt;exe&gt;.config</c>, IsPosPrint True) and LPT1_FILE pointing at LPT1.txt there.
''' <see cref="Run"/> starts the program as its Sub Main does (InitSrv, ShowLogin: the login dialog, InitDb, GetCsb,
''' frmSP_POS full screen, modal) under UiDriver; the first answer logs in with the test number 10009 (本机数据库, so
''' the Access mode), the others drive frmSP_POS with its keys (<see cref="Press"/>). Dispose puts the process back.
''' </summary>
Friend NotInheritable Class PosHost
    Implements IDisposable

    Private Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
    ' modPub's SOAP proxies (S_YD, S_SALE) bring in Mono's System.Web; CaldavioHost.InitModPub puts the process's config back.
    Private Shared ReadOnly ModPubType As Type = CaldavioHost.InitModPub(GetType(frmSP_POS).Assembly.GetType("POS.pub.modPub", True), "RemoteServer")

    ''' <summary>The program's folder and its ydsale.mdb.</summary>
    Public ReadOnly Db As New TempMdb()
    Private ReadOnly _oldDirectory As String = Environment.CurrentDirectory
    Private ReadOnly _oldEnv As New Dictionary(Of String, String)

    Public Sub New()
        Environment.CurrentDirectory = Db.Folder
        LoginUi.ShippedSettings()
        SetEnv("LPT1_FILE", Lpt1File)
    End Sub

    Public ReadOnly Property Folder As String
        Get
            Return Db.Folder
        End Get
    End Property

    ''' <summary>Where the receipt printer and cash drawer write (the kernel32 stand-in's LPT1).</summary>
    Public ReadOnly Property Lpt1File As String
        Get
            Return Path.Combine(Db.Folder, "LPT1.txt")
        End Get
    End Property

    ''' <summary>What LPT1 received, read as clsTPosPrint writes it (Encoding.Default); "" if nothing.</summary>
    Public Function Lpt1Text() As String
        If Not File.Exists(Lpt1File) Then Return ""
        Return File.ReadAllText(Lpt1File, Encoding.Default)
    End Function

    ''' <summary>Sets an environment variable for this test; Dispose restores it.</summary>
    Public Sub SetEnv(ByVal name As String, ByVal value As String)
        If Not _oldEnv.ContainsKey(name) Then _oldEnv(name) = Environment.GetEnvironmentVariable(name)
        Environment.SetEnvironmentVariable(name, value)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _oldDirectory
        For Each kv As KeyValuePair(Of String, String) In _oldEnv
            Environment.SetEnvironmentVariable(kv.Key, kv.Value)
        Next
        Db.Dispose()
    End Sub

#Region "The program"

    ''' <summary>A global of POS.pub.modPub (a Friend module of the program).</summary>
    Public Shared Function PubValue(Of T)(ByVal name As String) As T
        Return CType(ModPubType.GetField(name, AnyMember).GetValue(Nothing), T)
    End Function

    ''' <summary>
    ''' Starts the program as POS.pub.modPub.Main does, on UiDriver's thread, and answers its windows: first the login
    ''' (10009, 本机数据库), then these. The last answers should close frmSP_POS (<see cref="Quit"/>).
    ''' </summary>
    Public Function Run(ByVal ParamArray answers() As UiDriver.Answer) As UiDriver.Result
        Dim all As New List(Of UiDriver.Answer)
        all.Add(LoginUi.EnterLogin("10009", ""))
        all.AddRange(answers)
        Try
            Return UiDriver.Run(Sub()
                                    ' A fresh process: a new login dialog, no earlier sales window, an empty code table.
                                    Dim old As Form = PubValue(Of Form)("login1")
                                    If old IsNot Nothing AndAlso Not old.IsDisposed Then old.Dispose()
                                    ModPubType.GetField("login1", AnyMember).SetValue(Nothing, New ralreMex.Login())
                                    ModPubType.GetField("frm1", AnyMember).SetValue(Nothing, Nothing)
                                    PubValue(Of DataSet)("DsGolCsb").Clear()
                                    Try
                                        ModPubType.GetMethod("Main", AnyMember).Invoke(Nothing, Nothing)
                                    Catch ex As TargetInvocationException
                                        Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                                    End Try
                                End Sub, all.ToArray())
        Catch
            ' A sales window that did not close (its closing question answered No) would stay for the tests after
            ' this one: end the message loops of its thread.
            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                If TypeOf f Is frmSP_POS AndAlso Not f.IsDisposed Then f.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
            Next
            Throw
        End Try
    End Function

    ''' <summary>An answer in frmSP_POS.</summary>
    Public Shared Function InPos(ByVal act As Action(Of frmSP_POS)) As UiDriver.Answer
        Return UiDriver.Window(Of frmSP_POS)(act)
    End Function

    ''' <summary>Esc in frmSP_POS and Yes to 确定退出POS系统?; with a sale open, then saveAnswer to 所选商品没有保存,是否保存?.</summary>
    Public Shared Function Quit(Optional ByVal saleOpen As Boolean = False, Optional ByVal saveAnswer As DialogResult = DialogResult.No) As UiDriver.Answer()
        Dim list As New List(Of UiDriver.Answer)
        list.Add(InPos(Sub(f) Press(f, Keys.Escape)))
        list.Add(UiDriver.Message("确定退出POS系统?", DialogResult.Yes))
        If saleOpen Then list.Add(UiDriver.Message("所选商品没有保存,是否保存?", saveAnswer))
        Return list.ToArray()
    End Function
#End Region

#Region "Keys and what the window shows"
    ''' <summary>
    ''' A key pressed and let go, as Windows Forms delivers it: the form sees KeyDown first when its KeyPreview is on,
    ''' then the control that has the focus (unless the form set Handled); KeyUp likewise. A key that opens a modal
    ''' window returns when that window has closed, as in the program.
    ''' </summary>
    Public Shared Sub Press(ByVal f As Form, ByVal key As Keys)
        Dim target As Control = Focused(f)
        Dim down As New KeyEventArgs(key)
        If f.KeyPreview Then Raise(f, "OnKeyDown", down)
        If Not down.Handled AndAlso target IsNot Nothing AndAlso Not target.IsDisposed Then Raise(target, "OnKeyDown", down)
        If f.IsDisposed OrElse Not f.Visible Then Return
        Dim up As New KeyEventArgs(key)
        If f.KeyPreview Then Raise(f, "OnKeyUp", up)
        If Not up.Handled AndAlso target IsNot Nothing AndAlso Not target.IsDisposed Then Raise(target, "OnKeyUp", up)
    End Sub

    ''' <summary>Types text into the box named name (focus, then its text) and lets go of the last key, which raises its KeyUp.</summary>
    Public Shared Sub Type(ByVal f As Form, ByVal name As String, ByVal text As String)
        UiDriver.TypeText(f, name, text)
        Press(f, Keys.End)
    End Sub

    ''' <summary>In frmSP_POS: a barcode typed into 商品编码 and Enter.</summary>
    Public Shared Sub Scan(ByVal f As frmSP_POS, ByVal barcode As String)
        UiDriver.TypeText(f, "txtSpbm", barcode)
        Press(f, Keys.Enter)
    End Sub

    ''' <summary>In frmSP_POS: numpad + (数量), the quantity, Enter (back to 商品编码).</summary>
    Public Shared Sub Quantity(ByVal f As frmSP_POS, ByVal quantity As String)
        Press(f, Keys.Add)
        UiDriver.TypeText(f, "txtSl", quantity)
        Press(f, Keys.Enter)
    End Sub

    Private Shared Function Focused(ByVal c As Control) As Control
        For Each child As Control In c.Controls
            If child.Focused Then Return child
            Dim inner As Control = Focused(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        Try
            GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {e})
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

    ''' <summary>A part of a form by its designer name (a Friend control, a status bar panel) or a private field.</summary>
    Public Shared Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, AnyMember)
        If p IsNot Nothing Then Return CType(p.GetValue(owner, Nothing), T)
        Dim fi As FieldInfo = owner.GetType().GetField(name, AnyMember)
        If fi Is Nothing Then fi = owner.GetType().GetField("_" & name, AnyMember)
        If fi Is Nothing Then Throw New ArgumentException(owner.GetType().Name & " has no member " & name)
        Return CType(fi.GetValue(owner), T)
    End Function

    ''' <summary>Types text into a box reached by its designer member (for forms whose designer names no control).</summary>
    Public Shared Sub TypeInto(ByVal box As Control, ByVal text As String)
        UiDriver.FocusOn(box)
        box.Text = text
    End Sub

    ''' <summary>Clicks a button reached by its designer member.</summary>
    Public Shared Sub Press(ByVal button As Button)
        If Not (button.Visible AndAlso button.Enabled) Then Throw New InvalidOperationException(button.Text & " cannot be clicked")
        button.PerformClick()
    End Sub

    Public Shared Function Text(ByVal f As Form, ByVal name As String) As String
        Return UiDriver.Find(Of Control)(f, name).Text
    End Function

    ''' <summary>The open sale's lines (frmSP_POS.dsSpxs1.POS销售商品).</summary>
    Public Shared Function Lines(ByVal f As frmSP_POS) As dsSpxs.POS销售商品DataTable
        Return Part(Of dsSpxs)(f, "dsSpxs1").POS销售商品
    End Function

    ''' <summary>A money text as the program shows it (lblJe, or ToString("C") in the payment window) as a number.</summary>
    Public Shared Function Money(ByVal s As String) As Decimal
        Return Decimal.Parse(s, NumberStyles.Currency, CultureInfo.CurrentCulture)
    End Function
#End Region

#Region "The databases"
    ''' <summary>Rows of ydsale.mdb (the local database of the Access mode).</summary>
    Public Function Local(ByVal strSql As String) As DataRowCollection
        Return Db.Mdb().GetDataSet(strSql, "t").Tables(0).Rows
    End Function

    ''' <summary>Rows of the remote server (sq_shop).</summary>
    Public Shared Function Remote(ByVal strSql As String) As DataRowCollection
        Return LibDb.Remote().GetDataSet(strSql, "t").Tables(0).Rows
    End Function

    ''' <summary>libSpxx on ydsale.mdb, as InitDb's Access branch sets it up.</summary>
    Public Function LocalSpxx() As clsTSpxx
        Dim sp As New clsTSpxx
        sp.init(EnumDbType.Access, Db.Mdb(), LibDb.Remote())
        Return sp
    End Function

    ''' <summary>The current stock of a goods (its 库存信息 row with 删除标志 0), 0 if none.</summary>
    Public Function Stock(ByVal strGoodsId As String) As Integer
        Return LocalSpxx().GetCurKcsl("10009", strGoodsId)
    End Function
#End Region
End Class

''' <summary>
''' POS through frmSP_POS as the program opens it, on the stand-ins: a sale paid and printed, goods added and
''' priced at the till, lines deleted and cleared, a sale held and recalled, the day's statistics, download and upload,
''' the Config window, the web site and leaving with a sale open. Test goods (db/schema.sql): 99001 矿泉水 1.50,
''' 99002 纯牛奶 3.00, 99003 可乐 2.50, 99005 毛巾 12.00.
''' </summary>
<Collection("POS")>
Public Class PosTests
    Implements IDisposable

    Private ReadOnly Pos As New PosHost()
    Private ReadOnly Drawer As String = ChrW(27) & "p" & ChrW(0) & ChrW(60) & ChrW(255)
    Private Const Id99001 As String = "311260101120000010"
    Private Const Id99002 As String = "311260101120000020"

    Public Sub Dispose() Implements IDisposable.Dispose
        Pos.Dispose()
    End Sub

    <Fact>
    Public Sub ASaleOfTwoGoodsIsPaidStoredAndPrinted()
        Dim stock1 As Integer = Pos.Stock(Id99001)
        Dim stock2 As Integer = Pos.Stock(Id99002)
        Dim seen As New Dictionary(Of String, Object)
        Pos.Run(PosHost.InPos(Sub(f)
                                  seen("czid") = PosHost.Text(f, "lblCzid")
                                  PosHost.Press(f, Keys.Subtract)          ' 钱箱
                                  PosHost.Quantity(f, "3")
                                  PosHost.Scan(f, "99001")
                                  PosHost.Scan(f, "99002")
                                  seen("before") = PosHost.Money(PosHost.Text(f, "lblJe"))
                                  PosHost.Press(f, Keys.Divide)            ' the line dialog, on the last line
                              End Sub),
                UiDriver.Window(Of frmSP_POS_Modi)(Sub(d)
                                                       seen("modi") = PosHost.Text(d, "lblSpmc") & "|" & PosHost.Text(d, "txtSpjg") & "|" & PosHost.Text(d, "txtZkl")
                                                       UiDriver.TypeText(d, "txtZkl", "50")
                                                       UiDriver.Click(d, "btnOk")
                                                   End Sub),
                PosHost.InPos(Sub(f)
                                  seen("total") = PosHost.Money(PosHost.Text(f, "lblJe"))
                                  PosHost.Press(f, Keys.F5)
                              End Sub),
                UiDriver.Window(Of frmSP_POS_Pay)(Sub(d)
                                                      seen("due") = PosHost.Money(PosHost.Text(d, "lblJe"))
                                                      seen("print") = UiDriver.Find(Of CheckBox)(d, "cbxPrint").Checked
                                                      PosHost.Type(d, "txtPay", "106")
                                                      seen("change106") = PosHost.Money(PosHost.Text(d, "txtRet"))
                                                      PosHost.Press(d, Keys.F5)
                                                  End Sub),
                UiDriver.Message("找零一般不允许低于-0.1或大于100,请重新输入"),
                UiDriver.Window(Of frmSP_POS_Pay)(Sub(d)
                                                      PosHost.Type(d, "txtPay", "5")
                                                      seen("change5") = PosHost.Money(PosHost.Text(d, "txtRet"))
                                                      PosHost.Press(d, Keys.F5)
                                                  End Sub),
                UiDriver.Message("找零一般不允许低于-0.1或大于100,请重新输入"),
                UiDriver.Window(Of frmSP_POS_Pay)(Sub(d)
                                                      PosHost.Type(d, "txtPay", "10")
                                                      seen("change10") = PosHost.Money(PosHost.Text(d, "txtRet"))
                                                      UiDriver.TypeText(d, "txtBz", "测试销售")
                                                      PosHost.Press(d, Keys.F5)
                                                  End Sub),
                PosHost.InPos(Sub(f)
                                  seen("after") = PosHost.Text(f, "lblJe") & "|" & PosHost.Lines(f).Count & "|" & PosHost.Text(f, "lblCzid")
                                  seen("user") = PosHost.Text(f, "lblUser")
                                  PosHost.Scan(f, "99001")                 ' the next customer's line, in the grid the sale emptied
                                  seen("next") = UiDriver.Find(Of DataGrid)(f, "dgMain").VisibleRowCount
                                  PosHost.Press(f, Keys.Escape)
                              End Sub),
                UiDriver.Message("确定退出POS系统?", DialogResult.Yes),
                UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.No))

        Dim czid As String = CStr(seen("czid"))
        ' The lines: 3 × 1.50 and 3.00, then 50% off the second.
        Assert.Equal(7.5D, CDec(seen("before")))
        Assert.Equal("纯牛奶|3|1", CStr(seen("modi")))
        Assert.Equal(6D, CDec(seen("total")))
        ' Payment: due 6.00; 106 leaves 100 change and 5 leaves -1, both refused; 10 leaves 4 and is taken.
        Assert.Equal(6D, CDec(seen("due")))
        Assert.True(CBool(seen("print")))
        Assert.Equal(100D, CDec(seen("change106")))
        Assert.Equal(-1D, CDec(seen("change5")))
        Assert.Equal(4D, CDec(seen("change10")))
        ' The screen is ready for the next sale.
        Dim after() As String = CStr(seen("after")).Split("|"c)
        Assert.Equal(0D, PosHost.Money(after(0)))
        Assert.Equal(1, CInt(seen("next")))
        Assert.Equal("0", after(1))
        Assert.NotEqual(czid, after(2))
        ' The test number starts with no sales left (REMAIN 0): this sale moves it up a grade, with 99 to go.
        Assert.Equal("10009(等级:1,剩余:99)", CStr(seen("user")))

        ' The sale, its lines and the stock in ydsale.mdb.
        Dim sale As DataRowCollection = Pos.Local("select * from POS销售单 where 操作ID='" & czid & "'")
        Assert.Equal(1, sale.Count)
        Assert.Equal(6D, CDec(sale(0)("实付金额")))
        Assert.Equal(6D, CDec(sale(0)("应付金额")))
        Assert.Equal("测试销售", CStr(sale(0)("备注")))
        Assert.Equal("10009", CStr(sale(0)("操作员")))
        Dim lines As DataRowCollection = Pos.Local("select * from POS销售商品 where 销售操作ID='" & czid & "' order by 商品操作ID")
        Assert.Equal(2, lines.Count)
        Assert.Equal(Id99001, CStr(lines(0)("商品操作ID")))
        Assert.Equal(3D, CDec(lines(0)("销售数量")))
        Assert.Equal(4.5D, CDec(lines(0)("销售总金额")))
        Assert.Equal(Id99002, CStr(lines(1)("商品操作ID")))
        Assert.Equal(0.5D, CDec(lines(1)("打折率")))
        Assert.Equal(1.5D, CDec(lines(1)("折后金额")))
        Assert.Equal(1.5D, CDec(lines(1)("销售总金额")))
        Assert.Equal(stock1 - 3, Pos.Stock(Id99001))
        Assert.Equal(stock2 - 1, Pos.Stock(Id99002))
        Dim move As DataRowCollection = Pos.Local("select * from 库存信息 where 商品条码='" & Id99001 & "' and 删除标志=0")
        Assert.Equal(1, move.Count)
        Assert.Equal(2, CInt(move(0)("变动原因")))
        Assert.Equal(-3D, CDec(move(0)("变动数量")))

        ' LPT1: the drawer opened by numpad -, then the receipt, which opens it again.
        Dim lpt As String = Pos.Lpt1Text()
        Assert.StartsWith(Drawer, lpt)
        Assert.EndsWith(Drawer, lpt)
        Assert.Contains("流水号:" & czid, lpt)
        Assert.Contains("矿泉水", lpt)
        Assert.Contains("纯牛奶", lpt)
        Assert.Contains("件数:4", lpt)
        Assert.Equal(6D, Decimal.Parse(Regex.Match(lpt, "应付总额:([0-9.]+)").Groups(1).Value, CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub ATotalOfAMillionIsRefused()
        Dim seen As New Dictionary(Of String, Object)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      PosHost.Quantity(f, "999999")
                                      PosHost.Scan(f, "99005")
                                      seen("total") = PosHost.Money(PosHost.Text(f, "lblJe"))
                                      PosHost.Press(f, Keys.Multiply)      ' 付款 *小键盘
                                  End Sub))
        answers.Add(UiDriver.Message("总金额不允许超过1000000,请检查"))
        answers.AddRange(PosHost.Quit(saleOpen:=True))
        Dim res As UiDriver.Result = Pos.Run(answers.ToArray())
        Assert.Equal(11999988D, CDec(seen("total")))
        Assert.DoesNotContain(res.Windows, Function(w) w.StartsWith("frmSP_POS_Pay"))
        Assert.Equal(0, Pos.Local("select * from POS销售单").Count)
    End Sub

    <Fact>
    Public Sub AnUnknownBarcodeIsAddedAsGoodsAndSold()
        Dim barcode As String = "6" & LibDb.Digits(12)
        Dim seen As New Dictionary(Of String, Object)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f) PosHost.Scan(f, barcode)))
        answers.Add(UiDriver.Message("没有该商品信息,是否添加未知商品?", DialogResult.Yes))
        answers.Add(UiDriver.Window(Of frmSP_SPXX_Spxx)(Sub(d)
                                                            Dim txtSpbm As TextBox = PosHost.Part(Of TextBox)(d, "txtSpbm")
                                                            Dim txtSPMC As TextBox = PosHost.Part(Of TextBox)(d, "txtSPMC")
                                                            Dim txtDj As TextBox = PosHost.Part(Of TextBox)(d, "txtDj")
                                                            seen("dialog") = txtSpbm.Text & "|" & txtSPMC.Text & "|" & txtDj.Text
                                                            PosHost.TypeInto(txtSPMC, "散装糖果")
                                                            PosHost.TypeInto(txtDj, "7.5")
                                                            PosHost.Press(PosHost.Part(Of Button)(d, "btnOk"))
                                                        End Sub))
        answers.Add(PosHost.InPos(Sub(f)
                                      Dim line As dsSpxs.POS销售商品Row = PosHost.Lines(f)(0)
                                      seen("line") = PosHost.Lines(f).Count & "|" & line.商品操作ID & "|" & line.商品名称 & "|" & line.销售单价.ToString(CultureInfo.InvariantCulture)
                                      seen("total") = PosHost.Money(PosHost.Text(f, "lblJe"))
                                  End Sub))
        answers.AddRange(PosHost.Quit(saleOpen:=True))
        Pos.Run(answers.ToArray())

        Assert.Equal(barcode & "|未知|0.0", CStr(seen("dialog")))
        Assert.Equal("1|" & barcode & "|散装糖果|7.5", CStr(seen("line")))
        Assert.Equal(7.5D, CDec(seen("total")))
        ' The new goods in ydsale.mdb, its 操作ID the barcode (InsertLocalSpxx).
        Dim goods As DataRowCollection = Pos.Local("select * from 商品信息 where 商品条码='" & barcode & "'")
        Assert.Equal(1, goods.Count)
        Assert.Equal(barcode, CStr(goods(0)("操作ID")))
        Assert.Equal("散装糖果", CStr(goods(0)("商品名称")))
        Assert.Equal(7.5D, CDec(goods(0)("预设售价")))
        Assert.Equal("10009", CStr(goods(0)("操作员")))
    End Sub

    <Fact>
    Public Sub GoodsWithoutAPriceArePricedAtTheTill()
        Dim barcode As String = "6" & LibDb.Digits(12)
        Assert.Equal(1, Pos.LocalSpxx().InsertLocalSpxx("10009", barcode, "称重苹果", "0"))
        Dim seen As New Dictionary(Of String, Object)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f) PosHost.Scan(f, barcode)))
        answers.Add(UiDriver.Window(Of frmSP_SPXX_Spxx)(Sub(d)
                                                            Dim txtSpbm As TextBox = PosHost.Part(Of TextBox)(d, "txtSpbm")
                                                            Dim txtSPMC As TextBox = PosHost.Part(Of TextBox)(d, "txtSPMC")
                                                            seen("dialog") = txtSpbm.Text & "|" & txtSPMC.Text & "|" & txtSpbm.Enabled & "|" & txtSPMC.Enabled
                                                            PosHost.TypeInto(PosHost.Part(Of TextBox)(d, "txtDj"), "9.9")
                                                            PosHost.Press(PosHost.Part(Of Button)(d, "btnOk"))
                                                        End Sub))
        answers.Add(PosHost.InPos(Sub(f)
                                      Dim line As dsSpxs.POS销售商品Row = PosHost.Lines(f)(0)
                                      seen("line") = PosHost.Lines(f).Count & "|" & line.商品名称 & "|" & line.销售单价.ToString(CultureInfo.InvariantCulture)
                                      seen("total") = PosHost.Money(PosHost.Text(f, "lblJe"))
                                  End Sub))
        answers.AddRange(PosHost.Quit(saleOpen:=True))
        Pos.Run(answers.ToArray())

        Assert.Equal(barcode & "|称重苹果|False|False", CStr(seen("dialog")))
        Assert.Equal("1|称重苹果|9.9", CStr(seen("line")))
        Assert.Equal(9.9D, CDec(seen("total")))
        ' The price is kept: the goods' 预设售价, and a 商品调价 record from 0 to 9.9 by this till.
        Assert.Equal(9.9D, CDec(Pos.Local("select 预设售价 from 商品信息 where 商品条码='" & barcode & "'")(0)(0)))
        Dim change As DataRowCollection = Pos.Local("select * from 商品调价 where 商品条码='" & barcode & "'")
        Assert.Equal(1, change.Count)
        Assert.Equal(9.9D, CDec(change(0)("预设售价")))
        Assert.Equal(0D, CDec(change(0)("原先售价")))
        Assert.Equal("10009", CStr(change(0)("门市编号")))
        Assert.Equal(0, CInt(change(0)("删除标志")))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCurrentLineAndEndClearsTheSale()
        Dim seen As New Dictionary(Of String, String)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("czid") = PosHost.Text(f, "lblCzid")
                                      PosHost.Scan(f, "99001")
                                      PosHost.Scan(f, "99002")
                                      PosHost.Scan(f, "99003")
                                      PosHost.Press(f, Keys.Up)            ' to 纯牛奶
                                      PosHost.Press(f, Keys.Delete)
                                      seen("delete1") = Shown(f)
                                      PosHost.Press(f, Keys.Delete)        ' 可乐, the line current after a delete
                                      seen("delete2") = Shown(f)
                                      PosHost.Press(f, Keys.End)
                                  End Sub))
        answers.Add(UiDriver.Message("是否清除全部销售记录?", DialogResult.No))
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("kept") = Shown(f)
                                      PosHost.Press(f, Keys.End)
                                  End Sub))
        answers.Add(UiDriver.Message("是否清除全部销售记录?", DialogResult.Yes))
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("cleared") = Shown(f)
                                      seen("czid2") = PosHost.Text(f, "lblCzid")
                                      seen("status") = PosHost.Part(Of StatusBarPanel)(f, "sbpStatus").Text
                                      PosHost.Press(f, Keys.Delete)        ' nothing left to delete
                                      seen("empty") = Shown(f)
                                  End Sub))
        answers.AddRange(PosHost.Quit())                                   ' no sale left to save
        Pos.Run(answers.ToArray())

        Assert.Equal("矿泉水,可乐 = 4", seen("delete1"))
        Assert.Equal("矿泉水 = 1.5", seen("delete2"))
        Assert.Equal("矿泉水 = 1.5", seen("kept"))
        Assert.Equal(" = 0", seen("cleared"))
        Assert.NotEqual(seen("czid"), seen("czid2"))
        Assert.Equal(" = 0", seen("empty"))
        Assert.Equal("销售状态:待销售状态", seen("status"))
        Assert.Equal(0, Pos.Local("select * from POS销售单").Count)
    End Sub

    <Fact>
    Public Sub ASaleIsHeldAndRecalled()
        Dim seen As New Dictionary(Of String, String)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("czid") = PosHost.Text(f, "lblCzid")
                                      PosHost.Scan(f, "99001")
                                      PosHost.Scan(f, "99003")
                                      PosHost.Press(f, Keys.PageUp)        ' 挂单
                                      seen("held") = Shown(f) & "; files " & File.Exists("dsGdd.xml") & " " & File.Exists("dsGdsp.xml")
                                      seen("czid2") = PosHost.Text(f, "lblCzid")
                                      PosHost.Press(f, Keys.Home)          ' 解挂
                                  End Sub))
        answers.Add(UiDriver.Window(Of DisKeep)(Sub(d)
                                                    Dim t As DataTable = PosHost.Part(Of DataSet)(d, "dsXsd").Tables("tblXsd")
                                                    seen("list") = t.Rows.Count & " " & CStr(t.Rows(0)("CZID")) & " " & CStr(t.Rows(0)("USER")) & " " & Num(CDec(t.Rows(0)("ZJE")))
                                                    UiDriver.Click(d, "btnOk")
                                                End Sub))
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("recalled") = Shown(f) & "; files " & File.Exists("dsGdd.xml") & " " & File.Exists("dsGdsp.xml")
                                      seen("czid3") = PosHost.Text(f, "lblCzid")
                                      PosHost.Press(f, Keys.Home)          ' a sale is open again
                                  End Sub))
        answers.Add(UiDriver.Message("当前处理销售状态,不能解挂"))
        answers.Add(PosHost.InPos(Sub(f) PosHost.Press(f, Keys.F5)))
        answers.Add(UiDriver.Window(Of frmSP_POS_Pay)(Sub(d) PosHost.Press(d, Keys.F5)))   ' the amount due, as offered
        answers.AddRange(PosHost.Quit())
        Pos.Run(answers.ToArray())

        Dim czid As String = seen("czid")
        Assert.Equal(" = 0; files True True", seen("held"))
        Assert.NotEqual(czid, seen("czid2"))
        Assert.Equal("1 " & czid & " 10009 4", seen("list"))
        Assert.Equal("矿泉水,可乐 = 4; files False False", seen("recalled"))
        Assert.Equal(czid, seen("czid3"))
        ' The recalled sale is paid under its own number, with both lines.
        Assert.Equal(1, Pos.Local("select * from POS销售单 where 操作ID='" & czid & "'").Count)
        Assert.Equal(2, Pos.Local("select * from POS销售商品 where 销售操作ID='" & czid & "'").Count)
        Assert.Equal(0, Pos.Local("select * from POS销售单 where 操作ID='" & seen("czid2") & "'").Count)
    End Sub

    <Fact>
    Public Sub F4ShowsTheDaysSalesByGoodsWithTotals()
        ' Two sales today, one yesterday, written as the till writes them (InsertSpxs).
        Dim sp As clsTSpxx = Pos.LocalSpxx()
        Dim tNow As DateTime = DateTime.Now
        tNow = tNow.AddTicks(-(tNow.Ticks Mod TimeSpan.TicksPerSecond))
        sp.InsertSpxs(Sale(tNow, {Id99001, "矿泉水", 1.5D, 1D, 2D}, {"311260101120000030", "可乐", 2.5D, 1D, 1D}))
        sp.InsertSpxs(Sale(tNow, {Id99001, "矿泉水", 1.5D, 0.8D, 1D}))
        sp.InsertSpxs(Sale(Today.AddDays(-1).AddHours(12), {Id99001, "矿泉水", 1.5D, 1D, 5D}))
        Dim seen As New Dictionary(Of String, Object)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f) PosHost.Press(f, Keys.F4)))
        answers.Add(UiDriver.Window(Of frmSP_TJ_POS)(Sub(d)
                                                         Dim panels As StatusBar.StatusBarPanelCollection = UiDriver.Find(Of StatusBar)(d, "StatusBar1").Panels
                                                         Dim texts As New List(Of String)
                                                         For Each p As StatusBarPanel In panels
                                                             texts.Add(p.Text)
                                                         Next
                                                         seen("status") = texts
                                                         seen("goods") = PosHost.Part(Of DataSet)(d, "dsSpxs1").Tables("POS销售商品").Copy()
                                                         PosHost.Part(Of TabControl)(d, "tcSpxs").SelectedIndex = 1
                                                         seen("lines") = PosHost.Part(Of DataSet)(d, "dsSpxs_d").Tables("POS销售商品").Rows.Count
                                                         d.Close()
                                                     End Sub))
        answers.AddRange(PosHost.Quit())
        Pos.Run(answers.ToArray())

        Dim goods As DataTable = CType(seen("goods"), DataTable)
        ' 矿泉水 2 + 1 today (3.00 + 1.20), 可乐 1 (2.50), then the totals row: 2 goods, 4 pieces, 6.70.
        Assert.Equal(3, goods.Rows.Count)
        Dim water As DataRow = goods.Select("商品条码='99001'")(0)
        Assert.Equal(3D, CDec(water("商品数量")))
        Assert.Equal(4.2D, CDec(water("商品金额")))
        Dim cola As DataRow = goods.Select("商品条码='99003'")(0)
        Assert.Equal(1D, CDec(cola("商品数量")))
        Assert.Equal(2.5D, CDec(cola("商品金额")))
        Dim total As DataRow = goods.Rows(2)
        Assert.Equal("合计：", CStr(total("商品条码")))
        Assert.Equal("2", CStr(total("商品名称")))
        Assert.Equal(4D, CDec(total("商品数量")))
        Assert.Equal(6.7D, CDec(total("商品金额")))
        Dim status As List(Of String) = CType(seen("status"), List(Of String))
        Assert.Contains(status, Function(s) s.StartsWith("总数量:") AndAlso CDec(s.Substring(4)) = 4D)
        Assert.Contains(status, Function(s) s.StartsWith("总金额:") AndAlso CDec(s.Substring(4)) = 6.7D)
        ' The second tab: today's three sale lines.
        Assert.Equal(3, CInt(seen("lines")))
    End Sub

    <Fact>
    Public Sub F11DownloadsAndUploadsTheDaysGoods()
        ' A category of this test's own: in the local code table, on goods on the remote server and in ydsale.mdb.
        Dim category As String = LibDb.Unique("类别")
        Dim csb As New clsTCsb
        csb.init(EnumDbType.Access, Pos.Db.Mdb())
        Dim code As dsCsb.参数表Row = New dsCsb().参数表.New参数表Row()
        code.CS_TypeCode = "01"
        code.CS_TypeName = "商品类别"
        code.CS_ParaCode = "99"
        code.CS_ParaName = category
        code.CS_Memo = ""
        Assert.Equal(1, csb.InsertCsb(code))
        Dim onRemote As dsSpxx.商品信息Row = SpxxTests.NewGoods(category, 6D)
        Assert.Equal(1, Pos.LocalSpxx().InsertRemoteSpxx(onRemote))
        Dim onLocal As dsSpxx.商品信息Row = SpxxTests.NewGoods(category, 4D)
        Assert.Equal(1, Pos.LocalSpxx().InsertSpxx(onLocal))
        ' Goods of a category the list does not show: only 全部 fetches them.
        Dim unlisted As dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 7D)
        Assert.Equal(1, Pos.LocalSpxx().InsertRemoteSpxx(unlisted))

        ' The upload credits the member at the till once per goods uploaded (sp_add_grade: REMAIN 100 → 99).
        Dim strMember As String = LibDb.Unique("会员")
        Assert.Equal(1, LibDb.Remote().ExecuteSQL("insert into VVUSERS (VV_NAME, GRADE, REMAIN) values ('" & strMember & "', 0, 100)"))
        Dim member As Decimal = CDec(PosHost.Remote("select VV_ID from VVUSERS where VV_NAME='" & strMember & "'")(0)(0))

        Dim seen As New Dictionary(Of String, Object)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      PosHost.PubValue(Of libReg.dsVVUser.VVUSERSRow)("gVvUserInfo").VV_ID = member
                                      PosHost.Press(f, Keys.F11)
                                  End Sub))
        answers.Add(UiDriver.Window(Of frmSP_SPXZ)(Sub(d)
                                                       Dim list As CheckedListBox = UiDriver.Find(Of CheckedListBox)(d, "CheckedListBox1")
                                                       Dim items As New List(Of String)
                                                       For Each o As Object In list.Items
                                                           items.Add(list.GetItemText(o))
                                                       Next
                                                       seen("categories") = items
                                                       list.SetItemChecked(list.FindStringExact(category), True)
                                                       UiDriver.Click(d, "btnDown")
                                                   End Sub))
        answers.Add(UiDriver.Message("已完成数据下载！商品品种增加1条"))
        answers.Add(UiDriver.Window(Of frmSP_SPXZ)(Sub(d)
                                                       seen("maxId") = UiDriver.ExeConfig.Read("SpxxDownloadMaxId")
                                                       Dim list As CheckedListBox = UiDriver.Find(Of CheckedListBox)(d, "CheckedListBox1")
                                                       list.SetItemChecked(list.FindStringExact(category), False)
                                                       list.SetItemChecked(list.FindStringExact("全部"), True)
                                                       UiDriver.Click(d, "btnDown")
                                                   End Sub))
        answers.Add(UiDriver.Message("已完成数据下载！商品品种增加"))
        answers.Add(UiDriver.Window(Of frmSP_SPXZ)(Sub(d) UiDriver.Click(d, "btnUpload")))
        answers.Add(UiDriver.Message("已完成数据上传！上传商品品种增加1条"))
        answers.Add(UiDriver.Window(Of frmSP_SPXZ)(Sub(d) UiDriver.Click(d, "btnExit")))
        answers.AddRange(PosHost.Quit())
        Pos.Run(answers.ToArray())

        ' The code table was loaded before the POS window opened, so the category is listed.
        Assert.Contains(category, CType(seen("categories"), List(Of String)))
        Assert.Equal(6D, CDec(Pos.Local("select 预设售价 from 商品信息 where 操作ID='" & onRemote.操作ID & "'")(0)(0)))
        Assert.Equal(7D, CDec(Pos.Local("select 预设售价 from 商品信息 where 操作ID='" & unlisted.操作ID & "'")(0)(0)))
        Assert.Equal(onLocal.商品名称, CStr(PosHost.Remote("select 商品名称 from 商品信息 where 操作ID='" & onLocal.操作ID & "'")(0)(0)))
        Assert.Equal(onRemote.操作ID, seen("maxId"))
        Assert.Equal(99, CInt(PosHost.Remote("select REMAIN from VVUSERS where VV_ID=" & member)(0)(0)))
    End Sub

    <Fact>
    Public Sub F7SavesTheConfigWindowsSettingsWhenNoSaleIsOpen()
        File.Copy(Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "POS", "src", "App.config")),
                  Path.Combine(Pos.Folder, "POS.exe.config"), True)
        Dim seen As New Dictionary(Of String, String)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f) PosHost.Press(f, Keys.F7)))
        answers.Add(UiDriver.Window(Of Config)(Sub(d)
                                                   seen("read") = UiDriver.Find(Of RadioButton)(d, "rbUpStepHour").Checked & "|" & UiDriver.Find(Of NumericUpDown)(d, "UpTimeH1").Value
                                                   UiDriver.Find(Of RadioButton)(d, "rbUpTime").Checked = True
                                                   UiDriver.Find(Of NumericUpDown)(d, "UpTimeH1").Value = 10
                                                   UiDriver.Find(Of NumericUpDown)(d, "UpTimeM1").Value = 30
                                                   UiDriver.Find(Of NumericUpDown)(d, "UpStepHour").Value = 3
                                                   UiDriver.Click(d, "btnOK")
                                               End Sub))
        answers.Add(UiDriver.Message("需要重启才能生效", DialogResult.No))
        answers.Add(PosHost.InPos(Sub(f)
                                      PosHost.Scan(f, "99001")
                                      PosHost.Press(f, Keys.F7)
                                  End Sub))
        answers.Add(UiDriver.Message("当前处理销售状态,不能进行参数配置"))
        answers.AddRange(PosHost.Quit(saleOpen:=True))
        Dim res As UiDriver.Result = Pos.Run(answers.ToArray())

        Assert.Equal("True|9", seen("read"))
        Dim doc As New Xml.XmlDocument()
        doc.Load(Path.Combine(Pos.Folder, "POS.exe.config"))
        Dim value As Func(Of String, String) = Function(key) CType(doc.SelectSingleNode("/configuration/appSettings/add[@key='" & key & "']"), Xml.XmlElement).GetAttribute("value")
        Assert.Equal("True", value("rbUpTime.Checked"))
        Assert.Equal("False", value("rbUpStepHour.Checked"))
        Assert.Equal("10", value("UpTimeH1.Value"))
        Assert.Equal("30", value("UpTimeM1.Value"))
        Assert.Equal("3", value("UpStepHour.Value"))
        Assert.Equal("13", value("UpTimeH2.Value"))
        Assert.Equal(1, res.Windows.FindAll(Function(w) w.StartsWith("Config ")).Count)
    End Sub

    <Fact>
    Public Sub F10OpensTheWebSiteInTheBrowser()
        Dim strLog As String = Path.Combine(Pos.Folder, "browser.log")
        Pos.SetEnv("BROWSER_LOG", strLog)
        Pos.SetEnv("PATH", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "browser")) &
                   Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f) PosHost.Press(f, Keys.F10)))
        answers.AddRange(PosHost.Quit())
        Pos.Run(answers.ToArray())
        ' The browser runs on its own; give it a moment.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        While Not (File.Exists(strLog) AndAlso File.ReadAllText(strLog).Contains("http://www.evletec.example")) AndAlso DateTime.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Assert.True(File.Exists(strLog), "the browser stand-in was not started")
        Assert.Equal("http://www.evletec.example", File.ReadAllText(strLog).Trim())
    End Sub

    <Fact>
    Public Sub EscWithASaleOpenAsksToLeaveAndToSave()
        Dim seen As New Dictionary(Of String, String)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("czid") = PosHost.Text(f, "lblCzid")
                                      PosHost.Scan(f, "99002")
                                      PosHost.Press(f, Keys.Escape)
                                  End Sub))
        answers.Add(UiDriver.Message("确定退出POS系统?", DialogResult.No))               ' stays
        answers.Add(PosHost.InPos(Sub(f) PosHost.Press(f, Keys.Escape)))
        answers.Add(UiDriver.Message("确定退出POS系统?", DialogResult.Yes))
        answers.Add(UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.Cancel))  ' stays
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("still") = Names(f)
                                      PosHost.Press(f, Keys.Escape)
                                  End Sub))
        answers.Add(UiDriver.Message("确定退出POS系统?", DialogResult.Yes))
        answers.Add(UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.Yes))     ' pays, then leaves
        answers.Add(UiDriver.Window(Of frmSP_POS_Pay)(Sub(d) PosHost.Press(d, Keys.F5)))
        Dim res As UiDriver.Result = Pos.Run(answers.ToArray())

        Assert.Equal("纯牛奶", seen("still"))
        Assert.Equal(1, Pos.Local("select * from POS销售单 where 操作ID='" & seen("czid") & "'").Count)
        Assert.Equal(1, Pos.Local("select * from POS销售商品 where 销售操作ID='" & seen("czid") & "'").Count)
        Assert.Contains("流水号:" & seen("czid"), Pos.Lpt1Text())
    End Sub

    <Fact>
    Public Sub ASaleThatCannotBeStoredIsShownAndStaysOpen()
        ' ydsale.mdb without its receipt table: the sale's insert fails.
        Pos.Db.Mdb().ExecuteSQL("drop table POS销售单")
        Dim seen As New Dictionary(Of String, String)
        Dim answers As New List(Of UiDriver.Answer)
        answers.Add(PosHost.InPos(Sub(f)
                                      PosHost.Scan(f, "99002")
                                      PosHost.Press(f, Keys.F5)
                                  End Sub))
        answers.Add(UiDriver.Window(Of frmSP_POS_Pay)(Sub(d) PosHost.Press(d, Keys.F5)))
        answers.Add(UiDriver.Message("销售单没有保存"))
        answers.Add(PosHost.InPos(Sub(f)
                                      seen("still") = Names(f)
                                      PosHost.Press(f, Keys.Escape)
                                  End Sub))
        answers.Add(UiDriver.Message("确定退出POS系统?", DialogResult.Yes))
        answers.Add(UiDriver.Message("所选商品没有保存,是否保存?", DialogResult.No))
        Pos.Run(answers.ToArray())
        Assert.Equal("纯牛奶", seen("still"))
    End Sub

    ''' <summary>A number without trailing zeros: 4.00 as "4", 1.50 as "1.5".</summary>
    Private Shared Function Num(ByVal d As Decimal) As String
        Return d.ToString("0.####", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>What frmSP_POS shows of the open sale: its lines' names and 总计金额, "矿泉水,可乐 = 4".</summary>
    Private Shared Function Shown(ByVal f As frmSP_POS) As String
        Return Names(f) & " = " & Num(PosHost.Money(PosHost.Text(f, "lblJe")))
    End Function

    ''' <summary>The names of the open sale's lines, in order, joined by commas.</summary>
    Private Shared Function Names(ByVal f As frmSP_POS) As String
        Dim list As New List(Of String)
        For Each row As dsSpxs.POS销售商品Row In PosHost.Lines(f)
            list.Add(row.商品名称)
        Next
        Return String.Join(",", list)
    End Function

    ''' <summary>A sale as frmSP_POS makes one (AddXsxx, AddNewRow, SaveXsxx), at the given time; each line {goods 操作ID, name, price, rate, quantity}.</summary>
    Private Shared Function Sale(ByVal at As DateTime, ByVal ParamArray lines()() As Object) As dsSpxs
        Dim ds As New dsSpxs
        Dim czid As String = LibDb.Comm.GetCZID("XSD")
        Dim dSum As Decimal = 0
        Dim i As Integer = 0
        For Each l() As Object In lines
            Dim row As dsSpxs.POS销售商品Row = ds.POS销售商品.NewPOS销售商品Row()
            row.操作ID = LibDb.Comm.GetCZID("XSP", i)
            row.商品操作ID = CStr(l(0))
            row.商品名称 = CStr(l(1))
            row.销售单价 = CDec(l(2))
            row.打折率 = CDec(l(3))
            row.折后金额 = row.销售单价 * row.打折率
            row.销售数量 = CDec(l(4))
            row.销售总金额 = row.折后金额 * row.销售数量
            row.销售操作ID = czid
            row.操作员 = "10009"
            row.操作时间 = at
            ds.POS销售商品.AddPOS销售商品Row(row)
            dSum += row.销售总金额
            i += 1
        Next
        Dim head As dsSpxs.POS销售单Row = ds.POS销售单.NewPOS销售单Row()
        head.操作ID = czid
        head.操作员 = "10009"
        head.会员操作ID = ""
        head.操作时间 = at
        head.应付金额 = dSum
        head.备注 = ""
        head.销售日期 = at
        head.实付金额 = dSum
        ds.POS销售单.AddPOS销售单Row(head)
        Return ds
    End Function
End Class
