' Stand-in for the AutoCAD .NET API (not AutoCAD itself): ApplicationServices (+ .Core) — Application, the document
' collection, documents and their locks, system variables over a table, dialogs shown as the real Windows Forms forms,
' and HostIO, the host's input/output channel that the Editor's prompts and messages go through.
Imports System.IO
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("AcadHost")>

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>The host's side: where prompts read their answers and messages go. The host (stubs/AcadHost) sets these.</summary>
    Friend NotInheritable Class HostIO
        Friend Shared Input As TextReader
        Friend Shared Output As TextWriter = Console.Out
        Friend Shared Echo As Boolean = True
        ''' <summary>Lines waiting to be read before Input (strings sent by SendStringToExecute).</summary>
        Friend Shared ReadOnly Pending As New LinkedList(Of String)
        ''' <summary>Strings sent while a command runs: they run after it ends.</summary>
        Friend Shared ReadOnly Deferred As New List(Of String)
        Friend Shared CommandActive As Integer
        Friend Shared AtLineStart As Boolean = True

        ''' <summary>Writes command-line text: a line feed starts a new line, one leading line feed at a line start is dropped.</summary>
        Friend Shared Sub Write(text As String)
            If String.IsNullOrEmpty(text) Then Return
            text = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            If AtLineStart AndAlso text.StartsWith(vbLf) Then text = text.Substring(1)
            If text = "" Then Return
            Output.Write(text.Replace(vbLf, Environment.NewLine))
            AtLineStart = text.EndsWith(vbLf)
        End Sub

        Friend Shared Function ReadLine() As String
            If Pending.Count > 0 Then
                Dim s = Pending.First.Value
                Pending.RemoveFirst()
                Return s
            End If
            Return If(Input Is Nothing, Nothing, Input.ReadLine())
        End Function

        ''' <summary>A string as typed at the command line: a space or a line end is an Enter.</summary>
        Friend Shared Sub Send(text As String)
            Dim parts = text.Replace(vbCrLf, vbLf).Split(New Char() {ControlChars.Lf, ControlChars.Cr, " "c})
            Dim n = parts.Length
            If n > 0 AndAlso parts(n - 1) = "" Then n -= 1
            Dim target = If(CommandActive > 0, Deferred, New List(Of String))
            target.AddRange(parts.Take(n))
            If CommandActive = 0 Then
                For Each p In target
                    Pending.AddLast(p)
                Next
            End If
        End Sub

        ''' <summary>Called when a command ends: what it sent comes next.</summary>
        Friend Shared Sub CommandEnded()
            For i = Deferred.Count - 1 To 0 Step -1
                Pending.AddFirst(Deferred(i))
            Next
            Deferred.Clear()
        End Sub
    End Class

    Public NotInheritable Class DocumentLock
        Implements IDisposable
        Private ReadOnly _doc As Document
        Friend Sub New(doc As Document)
            _doc = doc
            doc.Locks += 1
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            _doc.Locks -= 1
        End Sub
    End Class

    Public NotInheritable Class Document
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As Editor
        Public ReadOnly Property Name As String
        Public Event ImpliedSelectionChanged As EventHandler
        Friend Locks As Integer

        Friend Sub New(db As Database, name As String)
            Database = db
            Me.Name = name
            Editor = New Editor(Me)
        End Sub

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock(Me)
        End Function

        ''' <summary>Hands the string to the host's command loop, as if typed (after the running command, if any).</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            HostIO.Send(command)
        End Sub

        Private _acad As Autodesk.AutoCAD.Interop.AcadDocument
        ''' <summary>The COM-style document over this document (one per document).</summary>
        Public Function GetAcadDocument() As Object
            If _acad Is Nothing Then _acad = New Autodesk.AutoCAD.Interop.AcadDocument(Me)
            Return _acad
        End Function

        Friend Sub OnImpliedSelectionChanged()
            RaiseEvent ImpliedSelectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class DocumentCollectionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As Document
        Friend Sub New(doc As Document)
            Document = doc
        End Sub
    End Class

    Public Class DocumentActivationChangedEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub DocumentCollectionEventHandler(sender As Object, e As DocumentCollectionEventArgs)

    Public NotInheritable Class DocumentCollection
        Implements IEnumerable
        Private ReadOnly _docs As New List(Of Document)
        Private _active As Document
        Public Event DocumentActivated As DocumentCollectionEventHandler

        Public Property MdiActiveDocument As Document
            Get
                Return _active
            End Get
            Set(value As Document)
                If value Is _active Then Return
                _active = value
                If value IsNot Nothing Then
                    HostApplicationServices.WorkingDatabase = value.Database
                    RaiseEvent DocumentActivated(Me, New DocumentCollectionEventArgs(value))
                End If
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _docs.GetEnumerator()
        End Function

        Private Function Adopt(db As Database, name As String) As Document
            Dim doc As New Document(db, name)
            _docs.Add(doc)
            MdiActiveDocument = doc
            doc.Editor.ZoomExtents()
            Return doc
        End Function

        ''' <summary>Opens a drawing file (the stand-in's text format) as a new active document.</summary>
        Public Function Open(fileName As String) As Document
            Dim db As New Database(False, True)
            db.ReadDwgFile(fileName, FileOpenMode.OpenForReadAndAllShare, True, "")
            Return Adopt(db, Path.GetFullPath(fileName))
        End Function

        ''' <summary>A new empty drawing as the active document.</summary>
        Public Function Add(templateFileName As String) As Document
            Return Adopt(New Database(True, False), "Drawing" & (_docs.Count + 1) & ".dwg")
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices.Core

    Public Class Application
        Protected Sub New()
        End Sub

        Public Shared ReadOnly Property DocumentManager As New DocumentCollection

        Private Shared ReadOnly SysVars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"PICKBOX", CShort(3)}, {"DYNMODE", CShort(3)}, {"OSMODE", CShort(4133)}, {"SNAPMODE", CShort(0)}}

        Private Shared Function Ed() As Editor
            Dim d = DocumentManager.MdiActiveDocument
            Return If(d Is Nothing, Nothing, d.Editor)
        End Function

        ''' <summary>Values from the table; the view ones from the active document's current view.</summary>
        Public Shared Function GetSystemVariable(name As String) As Object
            Dim e = Ed()
            Select Case name.ToUpperInvariant()
                Case "CMDACTIVE" : Return CShort(If(HostIO.CommandActive > 0, 1, 0))
                Case "SCREENSIZE" : Return Editor.ScreenSize
                Case "VIEWSIZE" : If e IsNot Nothing Then Return e.ViewHeight
                Case "VIEWCTR" : If e IsNot Nothing Then Return New Point3d(e.ViewCenter.X, e.ViewCenter.Y, 0)
                Case "VIEWDIR" : If e IsNot Nothing Then Return New Point3d(e.ViewDirection.X, e.ViewDirection.Y, e.ViewDirection.Z)
            End Select
            Dim v As Object = Nothing
            If SysVars.TryGetValue(name, v) Then Return v
            Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, name)
        End Function

        Public Shared Sub SetSystemVariable(name As String, value As Object)
            If Not SysVars.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, name)
            SysVars(name) = If(TypeOf SysVars(name) Is Short, CShort(value), value)
        End Sub

        Public Shared ReadOnly Property MainWindow As IWin32Window = New NativeWindow()

        Public Shared Sub ShowAlertDialog(message As String)
            MessageBox.Show(message, "AutoCAD")
        End Sub

        Public Shared Function ShowModalDialog(formToShow As Form) As DialogResult
            AddHandler formToShow.Load, AddressOf ActivateLoaded
            Return formToShow.ShowDialog()
        End Function

        Public Shared Function ShowModalDialog(owner As IWin32Window, formToShow As Form) As DialogResult
            AddHandler formToShow.Load, AddressOf ActivateLoaded
            Return formToShow.ShowDialog(owner)
        End Function

        ' the loaded modal dialog becomes the active window (no window manager under Xvfb activates it): its Activated event runs, after Load as in Windows
        Private Shared Sub ActivateLoaded(sender As Object, e As EventArgs)
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(sender, {EventArgs.Empty})
        End Sub

        Public Shared Sub UpdateScreen()
        End Sub

        Public Shared Sub ShowModelessDialog(formToShow As Form)
            formToShow.Show()
            ' the shown dialog is the active window (no window manager under Xvfb activates it): its Activated event runs
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(formToShow, {EventArgs.Empty})
        End Sub

        Public Shared Sub ShowModelessDialog(owner As IWin32Window, formToShow As Form)
            formToShow.Show(owner)
        End Sub

    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    ''' <summary>The same application as Core.Application (its shared members are reached through this name too).</summary>
    Public NotInheritable Class Application
        Inherits Autodesk.AutoCAD.ApplicationServices.Core.Application
        Private Sub New()
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Internal

    Public NotInheritable Class Utils
        Private Sub New()
        End Sub
        Public Shared Sub SetFocusToDwgView()
        End Sub
        Public Shared Sub SetUndoMark(begin As Boolean)
        End Sub
    End Class

End Namespace
