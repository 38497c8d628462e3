Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Drives the programs' windows as a user does, for tests. <see cref="Run"/> runs a piece of UI code (usually
''' one that shows a dialog with ShowDialog) on a thread of its own, while a System.Windows.Forms.Timer on that
''' thread watches the topmost window and answers each window as it comes up with the next <see cref="Answer"/>
''' of a script: fill in a form and press its buttons, or press a button of a message box. The texts of all
''' message boxes are recorded in the <see cref="Result"/>.
''' </summary>
''' <remarks>
''' <para>Mono shows MsgBox and MessageBox.Show as a form of its own, System.Windows.Forms.MessageBox+MessageBoxForm,
''' which is listed in Application.OpenForms: its Text is the caption, its private field msgbox_text the message,
''' and its buttons are plain Buttons captioned OK, Cancel, Yes, No, Abort, Retry, Ignore.</para>
''' <para>Mono's Timer does not tick again while its Tick handler runs, so the handler never acts itself: it posts
''' the answer with BeginInvoke and returns, and the answer (a click that opens a nested modal loop, say) runs
''' from the message loop, where the timer keeps ticking for the windows that come up next.</para>
''' <para>A window that no answer fits within <see cref="UnexpectedAfter"/> is recorded and closed, answers left
''' unused are recorded, and so is every exception in the code run, in the answers or in the windows' event
''' handlers; Run then throws a <see cref="UiDriverException"/> naming them all. One Run at a time per process;
''' test classes that drive windows also join the "UI" collection, so that their settings files and shared
''' state are not touched by two tests at once.</para>
''' </remarks>
Public NotInheritable Class UiDriver
    Private Sub New()
    End Sub

    ''' <summary>How long the topmost window may stay without an answer fitting it before it counts as unexpected.</summary>
    Public Shared UnexpectedAfter As TimeSpan = TimeSpan.FromSeconds(3)
    ''' <summary>How long a Run may take in all.</summary>
    Public Shared RunTimeout As TimeSpan = TimeSpan.FromSeconds(90)

    Private Shared ReadOnly RunLock As New Object

    ''' <summary>One step of the script: which window it is meant for and what the user does there.</summary>
    Public NotInheritable Class Answer
        Public ReadOnly Description As String
        Friend ReadOnly Fits As Func(Of Form, Boolean)
        Friend ReadOnly Act As Action(Of Form)
        Friend ReadOnly ForMessageBox As Boolean

        Friend Sub New(ByVal strDescription As String, ByVal fits As Func(Of Form, Boolean), ByVal act As Action(Of Form), ByVal forMessageBox As Boolean)
            Description = strDescription
            Me.Fits = fits
            Me.Act = act
            Me.ForMessageBox = forMessageBox
        End Sub

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>What a Run saw.</summary>
    Public NotInheritable Class Result
        ''' <summary>The text of each message box, in the order they came up.</summary>
        Public ReadOnly Messages As New List(Of String)
        ''' <summary>The caption of each message box, in the same order.</summary>
        Public ReadOnly Captions As New List(Of String)
        ''' <summary>Every window that came up, message boxes included: "type 'title'".</summary>
        Public ReadOnly Windows As New List(Of String)
        ''' <summary>Windows no answer fitted; they were closed.</summary>
        Public ReadOnly Unexpected As New List(Of String)
        ''' <summary>Answers the run did not get to.</summary>
        Public ReadOnly Unused As New List(Of String)
        ''' <summary>Exceptions, with where they came from.</summary>
        Public ReadOnly Errors As New List(Of KeyValuePair(Of String, Exception))
        Friend TimedOut As Boolean

        ''' <summary>The message texts and windows seen, for assertion messages.</summary>
        Public Overrides Function ToString() As String
            Return "message boxes: [" & String.Join(" | ", Messages) & "]; windows: [" & String.Join(", ", Windows) & "]"
        End Function
    End Class

    ''' <summary>Thrown by Run when a window came up that no answer fitted, an answer was left, or something threw.</summary>
    Public NotInheritable Class UiDriverException
        Inherits Exception
        Public ReadOnly Result As Result
        Friend Sub New(ByVal strMessage As String, ByVal inner As Exception, ByVal res As Result)
            MyBase.New(strMessage, inner)
            Result = res
        End Sub
    End Class

#Region "Answers"
    ''' <summary>Press a button of whatever message box comes up next.</summary>
    Public Shared Function Message(Optional ByVal button As DialogResult = DialogResult.OK) As Answer
        Return New Answer("message box: " & button.ToString(), AddressOf IsMessageBox, Sub(f) PressMessageButton(f, button), True)
    End Function

    ''' <summary>Press a button of the next message box, which must contain the given text (else it is unexpected).</summary>
    Public Shared Function Message(ByVal containing As String, Optional ByVal button As DialogResult = DialogResult.OK) As Answer
        Return New Answer("message box containing '" & containing & "': " & button.ToString(),
                          Function(f) IsMessageBox(f) AndAlso MessageText(f).Contains(containing),
                          Sub(f) PressMessageButton(f, button), True)
    End Function

    ''' <summary>Do something in the next window of type T (a form: fill boxes, press buttons).</summary>
    Public Shared Function Window(Of T As Form)(ByVal act As Action(Of T)) As Answer
        Return New Answer("window " & GetType(T).Name, Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)), False)
    End Function

    ''' <summary>Do something in the next window the predicate accepts.</summary>
    Public Shared Function Window(ByVal description As String, ByVal fits As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As Answer
        Return New Answer(description, fits, act, False)
    End Function
#End Region

#Region "Run"
    ''' <summary>
    ''' Runs action on a new STA thread and answers, in order, the windows that come up while it runs. Returns what
    ''' was seen; throws UiDriverException if anything went other than scripted.
    ''' </summary>
    Public Shared Function Run(ByVal action As Action, ByVal ParamArray answers() As Answer) As Result
        If Not Monitor.TryEnter(RunLock, RunTimeout) Then Throw New TimeoutException("another UiDriver.Run did not end")
        Try
            Dim runner As New Runner(action, answers, RunTimeout)
            Dim t As New Thread(AddressOf runner.ThreadMain)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Name = "UiDriver"
            t.Start()
            If Not t.Join(RunTimeout + TimeSpan.FromSeconds(10)) Then
                runner.Res.TimedOut = True
                runner.Res.Errors.Add(New KeyValuePair(Of String, Exception)("the window thread did not end (blocked outside a message loop)", Nothing))
            End If
            CheckResult(runner.Res)
            Return runner.Res
        Finally
            Monitor.Exit(RunLock)
        End Try
    End Function

    ''' <summary>Shows the form modally (ShowDialog) under Run, disposes it, and gives its DialogResult.</summary>
    Public Shared Function ShowDialog(ByVal form As Form, ByVal ParamArray answers() As Answer) As DialogResult
        Dim r As DialogResult = DialogResult.None
        Run(Sub()
                Try
                    r = form.ShowDialog()
                Finally
                    form.Dispose()
                End Try
            End Sub, answers)
        Return r
    End Function

    Private Shared Sub CheckResult(ByVal res As Result)
        Dim problems As New List(Of String)
        If res.TimedOut Then problems.Add("timed out after " & RunTimeout.TotalSeconds & " s")
        For Each u As String In res.Unexpected
            problems.Add("unexpected window: " & u)
        Next
        For Each u As String In res.Unused
            problems.Add("answer not used: " & u)
        Next
        Dim first As Exception = Nothing
        For Each kv As KeyValuePair(Of String, Exception) In res.Errors
            If kv.Value Is Nothing Then
                problems.Add(kv.Key)
            Else
                problems.Add(kv.Key & ": " & kv.Value.GetType().Name & ": " & kv.Value.Message)
                If first Is Nothing Then first = kv.Value
            End If
        Next
        If problems.Count = 0 Then Return
        ' A single exception (a failed assertion, say) and nothing else: throw it as it is.
        If problems.Count = 1 AndAlso first IsNot Nothing Then ExceptionDispatchInfo.Capture(first).Throw()
        Throw New UiDriverException(String.Join(Environment.NewLine, problems) & Environment.NewLine & res.ToString(), first, res)
    End Sub

    Private NotInheritable Class Runner
        Private ReadOnly _action As Action
        Private ReadOnly _answers As Answer()
        Private _next As Integer
        Friend ReadOnly Res As New Result
        Private ReadOnly _deadline As DateTime
        Private ReadOnly _before As New HashSet(Of Form)
        Private ReadOnly _seen As New HashSet(Of Form)
        Private ReadOnly _all As New HashSet(Of Form)
        Private ReadOnly _answeredBoxes As New HashSet(Of Form)
        Private ReadOnly _busy As New HashSet(Of Form)
        Private ReadOnly _dismissed As New HashSet(Of Form)
        Private _pending As Boolean
        Private _waitTop As Form
        Private _waitSince As DateTime
        Private _timer As System.Windows.Forms.Timer

        Friend Sub New(ByVal action As Action, ByVal answers() As Answer, ByVal timeout As TimeSpan)
            _action = action
            _answers = If(answers, New Answer() {})
            _deadline = DateTime.Now + timeout
        End Sub

        Friend Sub ThreadMain()
            Dim onThreadException As New ThreadExceptionEventHandler(Sub(s, e) AddError("unhandled in an event handler", e.Exception))
            AddHandler Application.ThreadException, onThreadException
            For Each f As Form In Application.OpenForms
                _before.Add(f)
            Next
            _timer = New System.Windows.Forms.Timer()
            _timer.Interval = 50
            AddHandler _timer.Tick, AddressOf OnTick
            _timer.Start()
            Try
                _action()
                ' Windows shown without a loop of their own (Show): keep pumping while answers remain for them.
                While _next < _answers.Length AndAlso OwnForms().Count > 0 AndAlso DateTime.Now < _deadline
                    Application.DoEvents()
                    Thread.Sleep(20)
                End While
            Catch ex As Exception
                AddError("the code run", ex)
            Finally
                _timer.Stop()
                _timer.Dispose()
                For i As Integer = _next To _answers.Length - 1
                    Res.Unused.Add(_answers(i).Description)
                Next
                ' Dispose here, on the thread that made them, every form the run came across (a dialog closed by
                ' ShowDialog is not disposed by it); left to the finalizer, Mono's Form.Dispose lays out controls
                ' on the finalizer thread and crashes the process.
                _all.UnionWith(OwnForms())
                For Each f As Form In _all
                    Try
                        If Not f.IsDisposed Then f.Dispose()
                    Catch ex As Exception
                    End Try
                Next
                RemoveHandler Application.ThreadException, onThreadException
            End Try
        End Sub

        Private Sub AddError(ByVal where As String, ByVal ex As Exception)
            SyncLock Res.Errors
                Res.Errors.Add(New KeyValuePair(Of String, Exception)(where, ex))
            End SyncLock
        End Sub

        ''' <summary>Forms opened during this run and still open, oldest first.</summary>
        Private Function OwnForms() As List(Of Form)
            Dim list As New List(Of Form)
            For Each f As Form In Application.OpenForms
                If Not _before.Contains(f) AndAlso Not f.IsDisposed Then list.Add(f)
            Next
            Return list
        End Function

        Private Function TopWindow() As Form
            Dim top As Form = Nothing
            For Each f As Form In OwnForms()
                If f.Visible AndAlso f.IsHandleCreated Then top = f
            Next
            Return top
        End Function

        Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim own As List(Of Form) = OwnForms()
                _all.UnionWith(own)
                For Each f As Form In own
                    If f.Visible AndAlso _seen.Add(f) Then
                        Res.Windows.Add(Describe(f))
                        If IsMessageBox(f) Then
                            Res.Messages.Add(MessageText(f))
                            Res.Captions.Add(f.Text)
                        End If
                    End If
                Next
                If DateTime.Now > _deadline Then
                    Res.TimedOut = True
                    For Each f As Form In own
                        Dismiss(f)
                    Next
                    Return
                End If
                If _pending Then Return
                Dim top As Form = TopWindow()
                If top Is Nothing OrElse _busy.Contains(top) OrElse _dismissed.Contains(top) Then Return
                If _next < _answers.Length AndAlso Not _answeredBoxes.Contains(top) AndAlso _answers(_next).Fits(top) Then
                    Dim a As Answer = _answers(_next)
                    _next += 1
                    _pending = True
                    _waitTop = Nothing
                    If a.ForMessageBox Then _answeredBoxes.Add(top)
                    top.BeginInvoke(New MethodInvoker(Sub() Apply(a, top)))
                    Return
                End If
                If top IsNot _waitTop Then
                    _waitTop = top
                    _waitSince = DateTime.Now
                ElseIf DateTime.Now - _waitSince > UnexpectedAfter Then
                    Res.Unexpected.Add(Describe(top) & If(_next < _answers.Length, " (next answer: " & _answers(_next).Description & ")", " (no answers left)"))
                    Dismiss(top)
                    _waitTop = Nothing
                End If
            Catch ex As Exception
                AddError("UiDriver", ex)
            End Try
        End Sub

        Private Sub Apply(ByVal a As Answer, ByVal f As Form)
            _pending = False
            _busy.Add(f)
            Try
                a.Act(f)
            Catch ex As Exception
                AddError(a.Description, ex)
            Finally
                _busy.Remove(f)
            End Try
        End Sub

        ''' <summary>Closes a window nobody answered: Cancel (else No, else the first button) on a message box, Cancel and Close on a form.</summary>
        Private Sub Dismiss(ByVal f As Form)
            If Not _dismissed.Add(f) Then Return
            f.BeginInvoke(New MethodInvoker(
                Sub()
                    Try
                        If IsMessageBox(f) Then
                            Dim buttons As List(Of Button) = MessageButtons(f)
                            Dim b As Button = buttons.Find(Function(x) ButtonText(x) = "Cancel")
                            If b Is Nothing Then b = buttons.Find(Function(x) ButtonText(x) = "No")
                            If b Is Nothing AndAlso buttons.Count > 0 Then b = buttons(0)
                            If b IsNot Nothing Then b.PerformClick() Else f.Close()
                        Else
                            If f.Modal Then f.DialogResult = DialogResult.Cancel
                            f.Close()
                        End If
                    Catch ex As Exception
                        AddError("closing " & Describe(f), ex)
                    End Try
                End Sub))
        End Sub
    End Class
#End Region

#Region "Looking at windows and acting in them"
    ''' <summary>True for the form Mono shows for MsgBox and MessageBox.Show.</summary>
    Public Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm"
    End Function

    ''' <summary>The message of a message box (Mono keeps it in the private field msgbox_text); a form's Text otherwise.</summary>
    Public Shared Function MessageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fi Is Nothing Then Return f.Text
        Return CStr(fi.GetValue(f))
    End Function

    Private Shared Function Describe(ByVal f As Form) As String
        If IsMessageBox(f) Then Return "message box '" & f.Text & "': " & MessageText(f).Replace(vbCrLf, " / ").Replace(vbLf, " / ")
        Return f.GetType().Name & " '" & f.Text & "'"
    End Function

    Private Shared Function ButtonText(ByVal b As Button) As String
        Return b.Text.Replace("&", "")
    End Function

    Private Shared Function MessageButtons(ByVal f As Form) As List(Of Button)
        Dim list As New List(Of Button)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Visible Then list.Add(DirectCast(c, Button))
        Next
        Return list
    End Function

    ''' <summary>Presses the message box's button for the given result (OK, Cancel, Yes, No, Abort, Retry, Ignore).</summary>
    Public Shared Sub PressMessageButton(ByVal f As Form, ByVal button As DialogResult)
        Dim b As Button = MessageButtons(f).Find(Function(x) ButtonText(x) = button.ToString())
        If b Is Nothing Then Throw New InvalidOperationException("the message box has no " & button.ToString() & " button: " & MessageText(f))
        b.PerformClick()
    End Sub

    ''' <summary>The control named name (its Name, as the designer sets it) anywhere inside root.</summary>
    Public Shared Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
        Dim found() As Control = root.Controls.Find(name, True)
        For Each c As Control In found
            If TypeOf c Is T Then Return DirectCast(c, T)
        Next
        Throw New ArgumentException(root.GetType().Name & " has no " & GetType(T).Name & " named " & name)
    End Function

    ''' <summary>Moves the focus to the control, as a click or Tab into it does (the one before gets its LostFocus).</summary>
    Public Shared Sub FocusOn(ByVal c As Control)
        If Not c.Focus() Then Throw New InvalidOperationException("cannot focus " & c.Name)
    End Sub

    ''' <summary>Focuses the box named name and types text into it (replacing what it held).</summary>
    Public Shared Sub TypeText(ByVal root As Control, ByVal name As String, ByVal text As String)
        Dim c As Control = Find(Of Control)(root, name)
        FocusOn(c)
        c.Text = text
    End Sub

    ''' <summary>Focuses the combo box named name and picks the item shown as item, which must be in its list.</summary>
    Public Shared Sub Pick(ByVal root As Control, ByVal name As String, ByVal item As String)
        Dim c As ComboBox = Find(Of ComboBox)(root, name)
        FocusOn(c)
        Dim i As Integer = c.FindStringExact(item)
        If i < 0 Then Throw New ArgumentException(name & " does not list '" & item & "'; it lists: " & String.Join(", ", Items(c)))
        c.SelectedIndex = i
    End Sub

    ''' <summary>The texts of a combo box's list.</summary>
    Public Shared Function Items(ByVal c As ComboBox) As String()
        Dim list As New List(Of String)
        For Each o As Object In c.Items
            list.Add(c.GetItemText(o))
        Next
        Return list.ToArray()
    End Function

    ''' <summary>Clicks the button named name.</summary>
    Public Shared Sub Click(ByVal root As Control, ByVal name As String)
        Dim b As Button = Find(Of Button)(root, name)
        If Not (b.Visible AndAlso b.Enabled) Then Throw New InvalidOperationException(name & " cannot be clicked (hidden or disabled)")
        b.PerformClick()
    End Sub

    ''' <summary>Ticks or clears the check box named name, as a click on it does.</summary>
    Public Shared Sub Check(ByVal root As Control, ByVal name As String, ByVal value As Boolean)
        Dim c As CheckBox = Find(Of CheckBox)(root, name)
        If Not c.Enabled Then Throw New InvalidOperationException(name & " is disabled")
        FocusOn(c)
        c.Checked = value
    End Sub

    ''' <summary>Clicks the (first) link of the link label named name: raises its LinkClicked as a click does.</summary>
    Public Shared Sub ClickLink(ByVal root As Control, ByVal name As String)
        Dim l As LinkLabel = Find(Of LinkLabel)(root, name)
        Dim m As MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic)
        m.Invoke(l, New Object() {New LinkLabelLinkClickedEventArgs(l.Links(0))})
    End Sub
#End Region

    ''' <summary>
    ''' The settings file clsTConfig reads and writes: Path.GetFileName(Application.ExecutablePath) &amp; ".config" in the
    ''' current directory. Under the xunit console that is "xunit.console.exe.config" in tests/bin.
    ''' </summary>
    Public NotInheritable Class ExeConfig
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property FilePath As String
            Get
                Return Path.Combine(Environment.CurrentDirectory, Path.GetFileName(Application.ExecutablePath) & ".config")
            End Get
        End Property

        ''' <summary>Writes the file anew with an appSettings section holding the given key/value pairs.</summary>
        Public Shared Sub Write(ByVal ParamArray keysAndValues() As String)
            Dim doc As New XmlDocument()
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            Dim app As XmlElement = doc.CreateElement("appSettings")
            doc.AppendChild(doc.CreateElement("configuration")).AppendChild(app)
            For i As Integer = 0 To keysAndValues.Length - 2 Step 2
                Dim add As XmlElement = doc.CreateElement("add")
                add.SetAttribute("key", keysAndValues(i))
                add.SetAttribute("value", keysAndValues(i + 1))
                app.AppendChild(add)
            Next
            doc.Save(FilePath)
        End Sub

        ''' <summary>A key's value; Nothing if the key or the file is absent.</summary>
        Public Shared Function Read(ByVal key As String) As String
            If Not File.Exists(FilePath) Then Return Nothing
            Dim doc As New XmlDocument()
            doc.Load(FilePath)
            Dim n As XmlElement = CType(doc.SelectSingleNode("/configuration/appSettings/add[@key='" & key & "']"), XmlElement)
            If n Is Nothing Then Return Nothing
            Return n.GetAttribute("value")
        End Function
    End Class
End Class

''' <summary>Test classes that drive windows: not run in parallel with one another.</summary>
<CollectionDefinition("UI")>
Public Class UiCollection
End Class
