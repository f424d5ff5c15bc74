' Stand-in for the AutoCAD host program (not AutoCAD itself): loads a plug-in dll by reflection, calls every
' IExtensionApplication.Initialize, registers every CommandMethod, opens a drawing (the stand-in's text format) and runs
' commands read from text lines; prompts take the following lines as answers. Input forms: see README.md.
Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Public Class Host
    ''' <summary>Registered commands by global name (case-insensitive).</summary>
    Public ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Applications As New List(Of IExtensionApplication)
    Public Property Plugin As Assembly
    ' instance methods: one object of the command class per document
    Private ReadOnly _instances As New Dictionary(Of Document, Dictionary(Of Type, Object))
    ' modal forms (dialogs, message boxes) are found by this timer, which ticks inside their modal loops
    Private WithEvents _watch As Timer
    Private ReadOnly _driven As New HashSet(Of Form)

    ''' <summary>At the end of input a modal form still up is closed (the host program); else it is left open (tests).</summary>
    Public Property CloseFormsAtEnd As Boolean

    ''' <summary>Where messages and prompts go (standard output by default).</summary>
    Public Property Output As TextWriter
        Get
            Return HostIO.Output
        End Get
        Set(value As TextWriter)
            HostIO.Output = value
            HostIO.AtLineStart = True
        End Set
    End Property

    ''' <summary>Whether a prompt's answer is printed after it (on for piped input, so the transcript reads whole).</summary>
    Public Property Echo As Boolean
        Get
            Return HostIO.Echo
        End Get
        Set(value As Boolean)
            HostIO.Echo = value
        End Set
    End Property

    Public ReadOnly Property Document As Document
        Get
            Return Application.DocumentManager.MdiActiveDocument
        End Get
    End Property

    ''' <summary>Opens a drawing file as the active document.</summary>
    Public Function Open(drawingPath As String) As Document
        Return Application.DocumentManager.Open(drawingPath)
    End Function

    ''' <summary>Loads the plug-in: Initialize of every IExtensionApplication (an exception is printed, loading goes on),
    ''' then every CommandMethod registered. An empty drawing is opened first when none is.</summary>
    Public Sub Load(dllPath As String)
        If Document Is Nothing Then Application.DocumentManager.Add("")
        ' The plug-in's own references (resource readers, packages) are found in its folder, as AutoCAD finds them.
        Dim folder = Path.GetDirectoryName(Path.GetFullPath(dllPath))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim candidate = Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(File.Exists(candidate), Assembly.LoadFrom(candidate), Nothing)
            End Function
        Plugin = Assembly.LoadFrom(Path.GetFullPath(dllPath))
        Dim types As Type()
        Try
            types = Plugin.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        For Each t In types.Where(Function(x) GetType(IExtensionApplication).IsAssignableFrom(x) AndAlso x.IsClass AndAlso Not x.IsAbstract)
            Try
                Dim app = CType(Activator.CreateInstance(t), IExtensionApplication)
                Applications.Add(app)
                app.Initialize()
            Catch ex As System.Exception
                Say("Exception in " & t.FullName & ".Initialize: " & Unwrap(ex).ToString())
            End Try
        Next
        For Each t In types
            Try
                For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                    For Each a As CommandMethodAttribute In m.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                        If Not Commands.ContainsKey(a.GlobalName) Then Commands.Add(a.GlobalName, m)
                    Next
                Next
            Catch ex As System.Exception
                Say("Commands of " & t.FullName & " not registered: " & Unwrap(ex).Message)
            End Try
        Next
    End Sub

    ''' <summary>Calls Terminate of every IExtensionApplication (as at the host's exit).</summary>
    Public Sub Unload()
        For Each app In Applications
            Try
                app.Terminate()
            Catch ex As System.Exception
                Say("Exception in " & app.GetType().FullName & ".Terminate: " & Unwrap(ex).ToString())
            End Try
        Next
    End Sub

    ''' <summary>A line of the host's own on the command line.</summary>
    Private Shared Sub Say(text As String)
        HostIO.Write(vbLf & text & vbLf)
    End Sub

    Private Shared Function Unwrap(ex As System.Exception) As System.Exception
        While TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing
            ex = ex.InnerException
        End While
        Return ex
    End Function

    ''' <summary>Reads lines to the end: each is run by RunLine; prompts of a running command read the following lines.</summary>
    Public Sub Run(input As TextReader)
        HostIO.Input = input
        ' without a display (run without xvfb-run) no form can come up, and no timer can run
        Dim watching = Environment.OSVersion.Platform <> PlatformID.Unix OrElse Environment.GetEnvironmentVariable("DISPLAY") <> ""
        If watching Then
            If _watch Is Nothing Then _watch = New Timer With {.Interval = 100}
            _watch.Start()
        End If
        Do
            Dim line = HostIO.ReadLine()
            If line Is Nothing Then Exit Do
            RunLine(line)
            ' between commands the host's message loop runs: a modeless form a command showed gets its Load/Shown events
            If watching Then System.Windows.Forms.Application.DoEvents()
        Loop
        If watching Then _watch.Stop()
    End Sub

    Private Sub Watch(sender As Object, e As EventArgs) Handles _watch.Tick
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso _driven.Add(f) Then
                AddHandler f.FormClosed, Sub() _driven.Remove(f)
                ' this timer is busy until the form is done: a fresh one drives a message box the form opens
                _watch = New Timer With {.Interval = 100} : _watch.Start()
                DriveForm(f)
                CType(sender, Timer).Dispose()
            End If
        Next
    End Sub

    ''' <summary>While a modal form is up, input lines act on it: ":set control value", ":click control", ":close".
    ''' Controls are found by Name, else by their text (message box buttons: OK, Yes, No, Cancel…).</summary>
    Private Sub DriveForm(form As Form)
        Dim msg = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Say("[" & If(msg Is Nothing, form.Name, "MessageBox") & "] " & form.Text & If(msg Is Nothing, "", ": " & CStr(msg.GetValue(form))) &
            " (" & String.Join(" ", AllControls(form).OfType(Of Button)().Select(Function(b) If(b.Name <> "", b.Name, b.Text.Replace("&", "")))) & ")")
        Do While form.Visible AndAlso form.DialogResult = DialogResult.None
            Dim line = HostIO.ReadLine()
            If line Is Nothing Then
                If CloseFormsAtEnd Then form.Close()
                Exit Do
            End If
            If Echo Then HostIO.Write(line & vbLf)
            FormLine(form, line)
            System.Windows.Forms.Application.DoEvents()
        Loop
        ' Mono only: a modal form that disposes itself while closing (Dispose in its FormClosed) leaves ShowDialog waiting
        ' for a quit message (.NET ends the dialog): one is posted to the toolkit's hidden window.
        Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        If form.IsDisposed AndAlso x11 IsNot Nothing Then
            Dim bf = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
            GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethods(bf).First(Function(p) p.Name = "PostMessage" AndAlso p.GetParameters().Length = 4).Invoke(Nothing,
                {x11.GetField("FosterParent", bf).GetValue(Nothing), [Enum].ToObject(GetType(Form).Assembly.GetType("System.Windows.Forms.Msg"), &H12), IntPtr.Zero, IntPtr.Zero})
        End If
    End Sub

    ''' <summary>One line acting on a form: ":set control value", ":click control", ":close".</summary>
    Private Sub FormLine(form As Form, line As String)
        Dim w = line.Trim().Split(New Char() {" "c}, 3)
        Dim name = If(w.Length > 1, w(1), "")
        Dim c = AllControls(form).FirstOrDefault(Function(x) x.Name = name)
        If c Is Nothing Then c = AllControls(form).FirstOrDefault(Function(x) String.Equals(x.Text.Replace("&", ""), name, StringComparison.OrdinalIgnoreCase))
        Dim v = If(w.Length > 2, w(2), "")
        ' tool-bar and menu items are no controls: found by Name in the form's tool strips and their drop-downs (":click"
        ' presses them; Mono's Items.Find does not look into drop-down items)
        Dim item = If(c Is Nothing, AllControls(form).OfType(Of ToolStrip)().SelectMany(Function(ts) AllItems(ts.Items)).FirstOrDefault(Function(x) x.Name = name), Nothing)
        Select Case w(0).ToLowerInvariant()
            Case ":close", "*cancel*" : form.Close()
            Case ":file"
                ' host behaviour: a file dialog answered as a user types a file name: its file-name box (Mono: a nameless
                ' editable ComboBox) takes the path, then its OK/Open button (the form's AcceptButton) is pressed
                AllControls(form).First(Function(x) x.GetType() Is GetType(ComboBox) AndAlso CType(x, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = line.Trim().Substring(5).Trim()
                CType(form.AcceptButton, Button).PerformClick()
            Case ":click", ":set"
                If item IsNot Nothing Then
                    item.PerformClick()
                ElseIf c Is Nothing Then
                    Say("no control " & name)
                ElseIf TypeName(c) = "C1FlexGridClassic" AndAlso w(0) = ":set" AndAlso Text.RegularExpressions.Regex.IsMatch(v, "^\d+,\d+( |$)") Then
                    ' a grid cell "row,col value" is typed into as a user does: the cursor moves there, F2 opens its editor,
                    ' each character is typed into it and Enter ends the edit, so the grid raises its edit events
                    Dim parts = v.Split({" "c}, 2), at = parts(0).Split(","c)
                    CObj(c).Select(CInt(at(0)), CInt(at(1)))
                    Key(c, Keys.F2)
                    Dim editor = c.Controls.OfType(Of TextBox)().FirstOrDefault(Function(x) x.Visible)
                    If editor IsNot Nothing Then
                        If parts.Length = 1 Then Key(editor, Keys.Delete)
                        For Each ch In If(parts.Length = 2, parts(1), "")
                            Key(editor, If(AscW(ch) < 128 AndAlso (Char.IsLetterOrDigit(ch) OrElse ch = " "c), CType(AscW(Char.ToUpperInvariant(ch)), Keys), Keys.ProcessKey), ch)
                        Next
                        Key(editor, Keys.Enter)
                    End If
                ElseIf TypeOf c Is Button AndAlso w(0) = ":click" Then
                    CType(c, Button).PerformClick()
                ElseIf TypeOf c Is CheckBox Then
                    CType(c, CheckBox).Checked = If(w(0) = ":click", Not CType(c, CheckBox).Checked, v = "1" OrElse v.ToLowerInvariant() = "true")
                ElseIf TypeOf c Is RadioButton Then
                    CType(c, RadioButton).Checked = True
                ElseIf TypeOf c Is NumericUpDown Then
                    CType(c, NumericUpDown).Value = CDec(Val(v))
                ElseIf TypeOf c Is ComboBox AndAlso CType(c, ComboBox).FindStringExact(v) >= 0 Then
                    CType(c, ComboBox).SelectedIndex = CType(c, ComboBox).FindStringExact(v)
                ElseIf TypeOf c Is ListBox AndAlso CType(c, ListBox).FindStringExact(v) >= 0 Then
                    CType(c, ListBox).SelectedIndex = CType(c, ListBox).FindStringExact(v)
                Else
                    c.Text = v
                End If
            Case Else : Say("a form is open: :set <control> <value> | :click <control> | :close")
        End Select
    End Sub

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>A key pressed on the control, as its window procedure gets it: WM_KEYDOWN, WM_CHAR with the character it types
    ''' (if any), WM_KEYUP. (Mono drops every WM_CHAR after a key-down whose handler suppressed its key press.)</summary>
    Private Shared Sub Key(c As Control, k As Keys, Optional ch As Char = Nothing)
        For Each m In {Message.Create(c.Handle, &H100, New IntPtr(k), IntPtr.Zero), Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero), Message.Create(c.Handle, &H101, New IntPtr(k), IntPtr.Zero)}
            If m.Msg <> &H102 OrElse ch <> Nothing Then c.WindowTarget.OnMessage(m)
        Next
    End Sub

    Private Shared Function AllItems(items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return items.Cast(Of ToolStripItem)().SelectMany(Function(x) {x}.Concat(If(TypeOf x Is ToolStripDropDownItem, AllItems(CType(x, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ''' <summary>One command-level line: a command name, a host line (":select …", ":save …", ":open …"), "#" comment or empty.</summary>
    Public Sub RunLine(line As String)
        Dim t = line.Trim()
        If t = "" OrElse t.StartsWith("#") Then Return
        If t.StartsWith(":") Then
            HostLine(t.Substring(1))
        Else
            RunCommand(t)
        End If
    End Sub

    Private Sub HostLine(t As String)
        Dim sp = t.IndexOf(" "c)
        Dim word = If(sp < 0, t, t.Substring(0, sp)).ToLowerInvariant()
        Dim rest = If(sp < 0, "", t.Substring(sp + 1).Trim())
        Select Case word
            Case "select"
                Dim found = Document.Editor.EntitiesFor(rest)
                If found Is Nothing Then
                    Say("*Invalid selection*")
                Else
                    Document.Editor.SetImpliedSelection(found.Select(Function(e) e.ObjectId).Distinct().ToArray())
                    Say(found.Count & " selected")
                End If
            Case "save"
                Document.Database.SaveAs(rest, DwgVersion.Current)
                Say("Saved " & rest)
            Case "open"
                Open(rest)
            Case "set", "click", "close"
                ' no modal form is up: the line acts on the modeless form a command left open (the last shown)
                Dim form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not f.Modal)
                If form Is Nothing Then
                    Say("no form is open")
                Else
                    ' an exception in the form's handler is reported as the host program's event loop would, and input goes on
                    Try
                        FormLine(form, ":" & t) : System.Windows.Forms.Application.DoEvents()
                    Catch ex As System.Exception
                        Say("Unhandled exception in " & form.Name & ": " & Unwrap(ex).ToString())
                    End Try
                End If
            Case Else
                Say("Unknown host line "":" & t & """")
        End Select
    End Sub

    ''' <summary>Runs a registered command on the active document. Without UsePickSet the pick-first set is cleared first;
    ''' a pick-first set the command did not replace is used up by it.</summary>
    Public Sub RunCommand(name As String)
        Say("Command: " & name)
        Dim m As MethodInfo = Nothing
        If Not Commands.TryGetValue(name.TrimStart("_"c, "."c, "'"c), m) Then
            If BuiltIn(name.TrimStart("_"c, "."c, "'"c)) Then Return
            Say("Unknown command """ & name.ToUpperInvariant() & """.")
            Return
        End If
        Dim doc = Document
        Dim ed = doc.Editor
        Dim flags = CType(m.GetCustomAttributes(GetType(CommandMethodAttribute), False)(0), CommandMethodAttribute).Flags
        If (flags And CommandFlags.UsePickSet) = 0 Then ed.Implied = New ObjectId() {}
        Dim before = ed.Implied
        HostIO.CommandActive += 1
        Try
            Dim target As Object = Nothing
            If Not m.IsStatic Then
                Dim perDoc As Dictionary(Of Type, Object) = Nothing
                If Not _instances.TryGetValue(doc, perDoc) Then perDoc = New Dictionary(Of Type, Object) : _instances(doc) = perDoc
                If Not perDoc.TryGetValue(m.DeclaringType, target) Then target = Activator.CreateInstance(m.DeclaringType, True) : perDoc(m.DeclaringType) = target
            End If
            Using doc.LockDocument()
                m.Invoke(target, Nothing)
            End Using
        Catch ex As System.Exception
            Say("Unhandled exception in command " & name & ": " & Unwrap(ex).ToString())
        Finally
            HostIO.CommandActive -= 1
            If ed.Implied Is before Then ed.Implied = New ObjectId() {}
            HostIO.CommandEnded()
        End Try
        Output.Flush()
    End Sub

    ''' <summary>AutoCAD's own COPY and MOVE, which plug-ins send (SendStringToExecute); kept small, the stand-in has no other
    ''' built-in commands: select objects, base point, second point (COPY repeats it until Enter), through the Editor.
    ''' BLOCKICON (preview pictures of blocks) takes its block names and draws nothing: the host has no renderer.</summary>
    Private Function BuiltIn(name As String) As Boolean
        If name.Equals("BLOCKICON", StringComparison.OrdinalIgnoreCase) Then Document.Editor.GetString(vbLf & "Enter block names <*>: ") : Return True
        Dim copy = name.Equals("COPY", StringComparison.OrdinalIgnoreCase)
        If Not copy AndAlso Not name.Equals("MOVE", StringComparison.OrdinalIgnoreCase) Then Return False
        Dim ed = Document.Editor
        HostIO.CommandActive += 1
        Try
            Dim sel = ed.GetSelection()
            If sel.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return True
            Dim bp = ed.GetPoint(vbLf & "Specify base point: ")
            If bp.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return True
            Do
                Dim sp = ed.GetPoint(New Autodesk.AutoCAD.EditorInput.PromptPointOptions(vbLf & "Specify second point: ") With {.UseBasePoint = True, .BasePoint = bp.Value})
                If sp.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return True
                Dim move = Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(sp.Value - bp.Value)
                Using docLock = Document.LockDocument(), tr = Document.Database.TransactionManager.StartTransaction()
                    For Each id In sel.Value.GetObjectIds()
                        Dim e = CType(tr.GetObject(id, OpenMode.ForWrite), Entity)
                        If copy Then
                            Dim owner = CType(tr.GetObject(e.OwnerId, OpenMode.ForWrite), BlockTableRecord)
                            e = CType(e.Clone(), Entity)
                            owner.AppendEntity(e)
                            tr.AddNewlyCreatedDBObject(e, True)
                        End If
                        e.TransformBy(move)
                    Next
                    tr.Commit()
                End Using
            Loop While copy
        Finally
            HostIO.CommandActive -= 1
            HostIO.CommandEnded()
        End Try
        Return True
    End Function
End Class

Public Module Program
    ''' <summary>AcadHost.exe plugin.dll [drawing.txt]: opens the drawing, loads the plug-in, runs standard input.
    ''' AutoCAD is a native program, so a plug-in sees no managed entry assembly (My.Application.Info then names the
    ''' plug-in's own folder): the host runs in a second application domain, which has none either.</summary>
    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim domain = AppDomain.CreateDomain("AutoCAD", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Dim r = CType(domain.CreateInstanceFromAndUnwrap(GetType(Runner).Assembly.Location, GetType(Runner).FullName), Runner)
        Return r.Run(args)
    End Function
End Module

Public Class Runner
    Inherits MarshalByRefObject

    Public Function Run(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: AcadHost.exe plugin.dll [drawing.txt] < input")
            Return 2
        End If
        Console.InputEncoding = New System.Text.UTF8Encoding(False)
        Console.OutputEncoding = New System.Text.UTF8Encoding(False)
        Dim h As New Host With {.Echo = Console.IsInputRedirected, .Output = Console.Out, .CloseFormsAtEnd = True}
        If args.Length > 1 AndAlso Not File.Exists(args(1)) Then
            Console.Error.WriteLine("drawing not found: " & args(1))
            Return 1
        End If
        If args.Length > 1 Then h.Open(args(1))
        h.Load(args(0))
        h.Run(Console.In)
        h.Unload()
        HostIO.Write(vbLf)
        Console.Out.Flush()
        Return 0
    End Function
End Class
