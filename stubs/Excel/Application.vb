' Stand-in for Microsoft Excel (not Excel): the application object that the plug-in makes late-bound with
' CreateObject("Excel.Application"), its workbooks and windows. Cells live in memory; SaveAs writes them as text.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class ApplicationClass
        ''' <summary>Every application made in this process, so a host or a test can read what a run wrote.</summary>
        Public Shared ReadOnly Instances As New List(Of ApplicationClass)

        Public Sub New()
            Workbooks = New Workbooks(Me)
            SyncLock Instances
                Instances.Add(Me)
            End SyncLock
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property SheetsInNewWorkbook As Integer = 1
        Public Property Calculation As Integer = XlCalculation.xlCalculationAutomatic
        Public Property Cursor As Integer = XlMousePointer.xlDefault
        Public Property WindowState As Integer = -4143
        Public Property StatusBar As Object = False
        ''' <summary>
        ''' Always 0 here; Excel gives the handle of its main window.
        ''' </summary>
        Public ReadOnly Property Hwnd As Integer = 0
        Public Property ActiveWorkbook As Workbook

        Public ReadOnly Property Application As ApplicationClass
            Get
                Return Me
            End Get
        End Property

        Friend ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.Window)
            End Get
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Return If(ActiveSheet Is Nothing, Nothing, ActiveSheet.Selection)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim S = Selection
                Return If(S Is Nothing, Nothing, S.Cells(1, 1))
            End Get
        End Property

        Public Function InchesToPoints(Inches As Double) As Double
            Return Inches * 72
        End Function

        Public Sub [Goto](Optional Reference As Object = Nothing, Optional Scroll As Object = Nothing)
            Dim R As Range = TryCast(Reference, Range)
            ' Only a Range is acted on: a name or address string does nothing here, where Excel
            ' goes to the cell or named range it refers to. Scroll is ignored.
            If R Is Nothing Then Exit Sub
            R.Worksheet.Activate()
            R.Select()
        End Sub

        ''' <summary>
        ''' The user answers in a modal input box (the host drives it like any dialog), which shows Default.
        ''' With Type 8 the answer is a cell address of the active sheet and gives that Range (a bad address asks
        ''' again); cancel or an empty answer gives False. Other types give the typed text, or Default when empty.
        ''' </summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing,
                                 Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing,
                                 Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim D As String = If(TypeOf [Default] Is String, CStr([Default]), "")
            Do
                Dim A = Interaction.InputBox(Prompt, If(Title Is Nothing, "Microsoft Excel", CStr(Title)), D).Trim()
                If Type Is Nothing OrElse CInt(Type) <> 8 Then Return If(A.Length > 0, A, D)
                If A.Length = 0 OrElse ActiveSheet Is Nothing Then Return False
                Try
                    Return ActiveSheet.Range(A)
                Catch ex As Exception
                End Try
            Loop
        End Function

        Public Sub Quit()
            ' Unsaved workbooks are dropped without a prompt even when DisplayAlerts is True,
            ' where Excel asks whether to save them.
            Workbooks.Items.Clear()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)
        Private ReadOnly _App As ApplicationClass

        Friend Sub New(App As ApplicationClass)
            _App = App
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>For a host or a test reading a run's output (Excel's own member; the plug-in only counts and adds).</summary>
        Default Public ReadOnly Property Item(Index As Integer) As Workbook
            Get
                Return Items(Index - 1)
            End Get
        End Property

        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim WB As New Workbook(_App, "Book" & (Items.Count + 1))
            For i As Integer = 1 To Math.Max(1, _App.SheetsInNewWorkbook)
                WB.Worksheets.Add(After:=If(WB.Worksheets.Count = 0, Nothing, WB.Worksheets(WB.Worksheets.Count)))
            Next
            WB.Worksheets(1).Activate()
            Items.Add(WB)
            _App.ActiveWorkbook = WB
            Return WB
        End Function

        ''' <summary>Opens a file in the text form that Workbook.SaveAs writes.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim Lines = IO.File.ReadAllLines(Filename)
            Dim WB As New Workbook(_App, IO.Path.GetFileName(Filename))
            Dim WS As Worksheet = Nothing, Row As Integer = 0
            For Each L As String In Lines
                If L.StartsWith("[") AndAlso L.EndsWith("]") Then
                    WS = WB.Worksheets.Add(After:=If(WB.Worksheets.Count = 0, Nothing, WB.Worksheets(WB.Worksheets.Count)))
                    WS.Name = L.Substring(1, L.Length - 2) : Row = 0
                ElseIf WS IsNot Nothing AndAlso L.Length > 0 Then
                    Row += 1
                    Dim V = L.Split(ControlChars.Tab)
                    For c As Integer = 0 To V.Length - 1
                        If V(c).Length > 0 Then WS.SetValue(Row, c + 1, V(c))
                    Next
                ElseIf WS IsNot Nothing Then
                    Row += 1
                End If
            Next
            If WB.Worksheets.Count = 0 Then Throw New COMException("'" & Filename & "' 파일 형식이 올바르지 않습니다.")
            WB.Worksheets(1).Activate()
            Items.Add(WB)
            _App.ActiveWorkbook = WB
            Return WB
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _App As ApplicationClass
        Friend SheetCounter As Integer

        Friend Sub New(App As ApplicationClass, Name As String)
            _App = App : Me.Name = Name
            Worksheets = New Sheets(Me)
            Window = New Window()
            VBProject = New VBProject()
            VBProject.VBComponents.Items.Add(New VBComponent("ThisWorkbook"))
        End Sub

        Public Property Name As String
        Public ReadOnly Property Worksheets As Sheets
        Public ReadOnly Property Window As Window
        Public ReadOnly Property VBProject As VBProject
        Public Property ActiveSheet As Worksheet

        Public ReadOnly Property Parent As ApplicationClass
            Get
                Return _App
            End Get
        End Property

        Public Sub Activate()
            _App.ActiveWorkbook = Me
        End Sub

        ''' <summary>Closes the workbook without saving (the plug-in passes SaveChanges False); the last one left becomes active.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' SaveChanges and Filename are ignored, so SaveChanges True writes nothing here,
            ' unlike Excel, which saves the workbook before closing it.
            _App.Workbooks.Items.Remove(Me)
            If _App.ActiveWorkbook Is Me Then _App.ActiveWorkbook = _App.Workbooks.Items.LastOrDefault()
        End Sub

        ''' <summary>Writes every sheet: a line [sheet name], then its rows from row 1 with the values tab-separated.</summary>
        Public Sub SaveAs(Filename As String)
            Dim Sb As New Text.StringBuilder
            For Each WS As Worksheet In Worksheets
                Sb.Append("[").Append(WS.Name).Append("]").Append(vbLf)
                Dim Used = WS.UsedBounds()
                For r As Integer = 1 To Used.Item1
                    For c As Integer = 1 To Used.Item2
                        If c > 1 Then Sb.Append(ControlChars.Tab)
                        Sb.Append(Convert.ToString(WS.GetValue(r, c), Globalization.CultureInfo.InvariantCulture))
                    Next
                    Sb.Append(vbLf)
                Next
                Sb.Append(vbLf)
            Next
            IO.File.WriteAllText(Filename, Sb.ToString(), New Text.UTF8Encoding(False))
            Name = IO.Path.GetFileName(Filename)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Worksheet)
        Private ReadOnly _WB As Workbook

        Friend Sub New(WB As Workbook)
            _WB = WB
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>By 1-based position or by sheet name, as Excel takes it.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim Found = Items.Find(Function(S) String.Equals(S.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If Found Is Nothing Then Throw New COMException("아래 첨자 사용이 잘못되었습니다.")
                    Return Found
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > Items.Count Then Throw New COMException("아래 첨자 사용이 잘못되었습니다.")
                Return Items(i - 1)
            End Get
        End Property

        ''' <summary>Without Before or After the new sheet goes before the active one. The new sheet becomes active.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Worksheet
            _WB.SheetCounter += 1
            Dim WS As New Worksheet(_WB, "Sheet" & _WB.SheetCounter)
            Dim At As Integer
            If After IsNot Nothing Then
                At = Items.IndexOf(CType(After, Worksheet)) + 1
            ElseIf Before IsNot Nothing Then
                At = Items.IndexOf(CType(Before, Worksheet))
            Else
                At = If(_WB.ActiveSheet Is Nothing, Items.Count, Items.IndexOf(_WB.ActiveSheet))
            End If
            Items.Insert(At, WS)
            _WB.VBProject.VBComponents.Items.Add(New VBComponent(WS.CodeName))
            WS.Activate()
            Return WS
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Window
        Public Property DisplayZeros As Boolean = True
        Public Property FreezePanes As Boolean
        Public Property View As Integer = 1
        Public Property Zoom As Object = 100
        Public Property Visible As Boolean = True
    End Class

    Public Class VBProject
        Public ReadOnly Property VBComponents As New VBComponents
        Public ReadOnly Property VBE As New VBE
    End Class

    Public Class VBE
        Public ReadOnly Property MainWindow As New Window
    End Class

    Public Class VBComponents
        Friend ReadOnly Items As New List(Of VBComponent)
        Private _Modules As Integer, _Classes As Integer

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>Type 1 is a standard module, 2 a class module.</summary>
        Public Function Add(ComponentType As Integer) As VBComponent
            Dim Name As String
            If ComponentType = 2 Then
                _Classes += 1 : Name = "Class" & _Classes
            Else
                _Modules += 1 : Name = "Module" & _Modules
            End If
            Dim C As New VBComponent(Name)
            Items.Add(C)
            Return C
        End Function

        Public Function Item(Index As Object) As VBComponent
            If TypeOf Index Is String Then
                Dim Found = Items.Find(Function(C) String.Equals(C.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If Found Is Nothing Then Throw New COMException("아래 첨자 사용이 잘못되었습니다.")
                Return Found
            End If
            ' An index outside 1 to Count throws ArgumentOutOfRangeException here, not the
            ' COMException that a bad name gives; Excel raises a subscript-out-of-range error for
            ' both.
            Return Items(CInt(Index) - 1)
        End Function
    End Class

    Public Class VBComponent
        Friend Sub New(Name As String)
            Me.Name = Name
        End Sub
        Public Property Name As String
        Public ReadOnly Property CodeModule As New CodeModule
    End Class

    Public Class CodeModule
        ''' <summary>The module's code, one entry a line.</summary>
        Public ReadOnly Lines As New List(Of String)

        Public Sub AddFromFile(FileName As String)
            Lines.AddRange(IO.File.ReadAllLines(FileName))
        End Sub

        Public Sub AddFromString(Code As String)
            Lines.AddRange(Code.Replace(vbCrLf, vbLf).Split(ControlChars.Lf))
        End Sub

        ''' <summary>Adds an empty event procedure and returns the line number (1-based) of its Sub line.</summary>
        Public Function CreateEventProc(EventName As String, ObjectName As String) As Integer
            ' Only SelectionChange gets an argument list; Excel writes each event's own arguments,
            ' such as Target for a worksheet's Change event.
            Dim Args As String = If(EventName = "SelectionChange", "ByVal Target As Range", "")
            Lines.Add("Private Sub " & ObjectName & "_" & EventName & "(" & Args & ")")
            Lines.Add("End Sub")
            Return Lines.Count - 1
        End Function

        Public Sub InsertLines(Line As Integer, Code As String)
            Lines.InsertRange(Line - 1, Code.Replace(vbCrLf, vbLf).Split(ControlChars.Lf))
        End Sub
    End Class

End Namespace
