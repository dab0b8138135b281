Imports System.Reflection
Imports Cassini2

' Shared fixture: starts Cassini2's main form the way the program does (the My.Forms default
' instance FormMain, its Load run by Show), with cassini2.cfg prepared in Application.StartupPath
' (the tests' folder) so that no dialog blocks: no version check, casver = the running version
' (so neither the first-run wizard offer nor an upgrade prompt shows), settings in the registry.
' Tests run one after another in one process: Start gives each test a fresh FormMain and fresh
' settings; Restart loads a new FormMain over the settings the last one saved.
' Fresh settings leave the program's own proxy (Opt.bUseProxy) off, so clsWebAccess goes through
' WebRequest.DefaultWebProxy, which StubServer points at itself; a test that turns the program's
' proxy on must give it StubServer's port.
Public Class AppHost

    Public Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.FlattenHierarchy

    ''' <summary>The running version as the program writes it (2.9.7.0 gives "2.970").</summary>
    Public Shared ReadOnly Property Version As String
        Get
            Dim v As Version = GetType(FormMain).Assembly.GetName().Version
            Return v.Major & "." & v.Minor & v.Build & v.Revision
        End Get
    End Property

    Public Shared ReadOnly Property CfgPath As String
        Get
            Return Path.Combine(Application.StartupPath, "cassini2.cfg")
        End Get
    End Property

    ''' <summary>The options the program runs with (mod_Cassini2.Opt).</summary>
    Public Shared ReadOnly Property Opt As clsOpt
        Get
            Return mod_Cassini2.Opt
        End Get
    End Property

    ''' <summary>
    ''' Writes cassini2.cfg: settings in the registry, no version check at start, casver the
    ''' running version. Extra lines ("Key=Value") go into the same [Init] section.
    ''' </summary>
    Public Shared Sub WriteCfg(ParamArray extraLines As String())
        Dim lines As New List(Of String) From {"[Init]", "Reg=1", "casver=" & Version, "VersionCheckOnLoad=0"}
        lines.AddRange(extraLines)
        File.WriteAllText(CfgPath, String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    ''' <summary>Deletes the program's registry settings (Mono keeps them under $HOME/.mono/registry).</summary>
    Public Shared Sub ClearRegistry()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\Cassini2", False)
    End Sub

    ' My.Forms of Cassini2 (Friend), reached by reflection.
    Private Shared Function MyForms() As Object
        Dim t As Type = GetType(FormMain).Assembly.GetType("Cassini2.My.MyProject")
        Return t.GetProperty("Forms", AnyMember).GetValue(Nothing)
    End Function

    ''' <summary>The My.Forms default instance of FormMain (created on first use, as in the program).</summary>
    Public Shared Property Form As FormMain
        Get
            Return CType(MyForms().GetType().GetProperty("FormMain").GetValue(MyForms()), FormMain)
        End Get
        Set(value As FormMain)
            MyForms().GetType().GetProperty("FormMain").SetValue(MyForms(), value)
        End Set
    End Property

    ''' <summary>Another form's My.Forms default instance by name, e.g. "FormTimeTagEditor" (created on first use).</summary>
    Public Shared Function DefaultForm(name As String) As Form
        Return CType(MyForms().GetType().GetProperty(name).GetValue(MyForms()), Form)
    End Function

    ''' <summary>My.Application of Cassini2 (Friend), reached by reflection.</summary>
    Public Shared ReadOnly Property MyApplication As Object
        Get
            Dim t As Type = GetType(FormMain).Assembly.GetType("Cassini2.My.MyProject")
            Return t.GetProperty("Application", AnyMember).GetValue(Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Sets what My.Application.CommandLineArgs returns (the switches of this start); otherwise
    ''' FormMain_Load would take the runner's own arguments (Tests.dll, the result file) as files.
    ''' </summary>
    Public Shared Sub SetCommandLine(ParamArray args As String())
        Dim app As Object = MyApplication
        app.GetType().GetProperty("InternalCommandLine", AnyMember).SetValue(app, New ObjectModel.ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>
    ''' A fresh start: drops the current FormMain unsaved, clears the registry settings, writes
    ''' cassini2.cfg and the program's shared state, then creates and loads FormMain with the
    ''' given command-line switches.
    ''' </summary>
    Public Shared Function Start(ParamArray args As String()) As FormMain
        DropForm()
        ClearRegistry()
        WriteCfg()
        Return Restart(args)
    End Function

    ''' <summary>
    ''' Starts again over the settings and cassini2.cfg as they are (as saved by the last
    ''' FormMain's closing): a new FormMain is created and loaded with the given switches.
    ''' </summary>
    Public Shared Function Restart(ParamArray args As String()) As FormMain
        DropForm()
        mod_Cassini2.Opt = New clsOpt
        mod_Cassini2.CmdLine = New clsCmdLine
        mod_Cassini2.bFirstViewMode = False
        mod_Cassini2.bSearching = False
        SetCommandLine(args)
        Dim f As FormMain = Form
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Disposes the current FormMain without its closing handler (nothing saved).</summary>
    Public Shared Sub DropForm()
        Form = Nothing
    End Sub

    ''' <summary>Closes FormMain as the user does (its FormClosing saves the settings).</summary>
    Public Shared Sub CloseForm()
        Form.Close()
        Application.DoEvents()
    End Sub

    ' ---- reflection helpers ----

    Private Shared Function TypeOf_(obj As Object) As Type
        Return If(TypeOf obj Is Type, CType(obj, Type), obj.GetType())
    End Function

    ''' <summary>Calls a method (also Private) of obj, or a Shared one when obj is a Type.</summary>
    Public Shared Function CallPrivate(obj As Object, name As String, ParamArray args As Object()) As Object
        Dim t As Type = TypeOf_(obj)
        Dim target As Object = If(TypeOf obj Is Type, Nothing, obj)
        Dim cands = t.GetMethods(AnyMember).Where(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).ToList()
        If cands.Count = 0 Then Throw New MissingMethodException(t.FullName, name)
        Dim mi As MethodInfo = cands(0)
        If cands.Count > 1 Then
            mi = cands.FirstOrDefault(Function(m) m.GetParameters().Select(Function(p) p.ParameterType).
                Zip(args, Function(pt, a) a Is Nothing OrElse pt.IsInstanceOfType(a) OrElse (pt.IsByRef AndAlso pt.GetElementType().IsInstanceOfType(a))).All(Function(b) b))
            If mi Is Nothing Then mi = cands(0)
        End If
        Try
            Return mi.Invoke(target, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>Reads a field (also Private) of obj, or a Shared one when obj is a Type.</summary>
    Public Shared Function GetField(obj As Object, name As String) As Object
        Dim t As Type = TypeOf_(obj)
        Dim fi As FieldInfo = t.GetField(name, AnyMember)
        If fi IsNot Nothing Then Return fi.GetValue(If(TypeOf obj Is Type, Nothing, obj))
        Return t.GetProperty(name, AnyMember).GetValue(If(TypeOf obj Is Type, Nothing, obj))
    End Function

    ''' <summary>Sets a field (also Private) of obj, or a Shared one when obj is a Type.</summary>
    Public Shared Sub SetField(obj As Object, name As String, value As Object)
        Dim t As Type = TypeOf_(obj)
        Dim fi As FieldInfo = t.GetField(name, AnyMember)
        If fi IsNot Nothing Then
            fi.SetValue(If(TypeOf obj Is Type, Nothing, obj), value)
        Else
            t.GetProperty(name, AnyMember).SetValue(If(TypeOf obj Is Type, Nothing, obj), value)
        End If
    End Sub

    Public Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ' Runs the action, answering each message box with the given button (closed when it has none,
    ' e.g. "") and each input box with the given text (OK); returns the message boxes' texts.
    Public Shared Function Answering(ByVal sButton As String, ByVal sInput As String, ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       Dim sAnswer As String = Nothing
                                       If fm.GetType().Name = "MessageBoxForm" Then
                                           seen.Add(CStr(AppHost.GetField(fm, "msgbox_text")))
                                           sAnswer = sButton
                                       ElseIf AllControls(fm).OfType(Of TextBox).Count = 1 AndAlso fm.Modal AndAlso fm.GetType().Assembly IsNot GetType(FormMain).Assembly Then
                                           AllControls(fm).OfType(Of TextBox).First().Text = sInput
                                           sAnswer = "OK"
                                       End If
                                       If sAnswer IsNot Nothing Then
                                           Dim b As Button = AllControls(fm).OfType(Of Button).FirstOrDefault(Function(x) x.Text = sAnswer)
                                           If b IsNot Nothing Then b.PerformClick() Else fm.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>A control (or menu/toolbar item) of a form by its field name, e.g. "txtTitle", "tbConnect".</summary>
    Public Shared Function Ctl(Of T)(form As Form, name As String) As T
        Return CType(GetField(form, name), T)
    End Function
End Class
