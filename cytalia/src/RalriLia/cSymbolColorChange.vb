' Provides AutoCAD commands that recolor or re-prefix the text symbols on the '!솔부호' layer. Each
' command runs inside one transaction that is committed only when the whole pass succeeds. Run,
' RunFloor and RunByLayerColor work on symbols the user picks. RunReSetByLine and RunByLine also
' gather polylines or lines on '-####' layers, from the whole drawing or the current screen as the
' RunOption passed in chooses, and decide each symbol's color from where it sits relative to that
' geometry. That option is stored in _RunOption before the automatic selection helpers read it,
' and RunByLine keeps its line and symbol lists in fields that its recursive chain search shares.
' On any exception the error is written and the uncommitted transaction is disposed, so the
' drawing is left unchanged.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Namespace RalriLia
Class cSymbolColorChange


    ''' <summary>
    ''' Chooses the scope of the automatic selections in GetLineSelectAll, GetPolylineSelectAll and
    ''' GetSolSymbolAll: All selects across the whole drawing, and ScreenOnly uses a crossing window
    ''' over the current screen area.
    ''' </summary>
    Public Enum RunOption
        ScreenOnly
        All
    End Enum
    ''' <summary>
    ''' Snapshot of a Line used by the chain search in RunByLine. It keeps the endpoints plus a box
    ''' reaching 0.0001 either side in X and Y around each endpoint, so nearly coincident ends still
    ''' count as connected; Z is kept as is.
    ''' </summary>
    Private Class _Line
        Public ObjectId As ObjectId
        Public BasePolyline As cPolyline
        Public StartPoint As Point3d
        Public EndPoint As Point3d
        Public StartMinPoint As Point3d
        Public StartMaxPoint As Point3d
        Public EndMinPoint As Point3d
        Public EndMaxPoint As Point3d
        Public Sub New(ByRef Line As Line)
            ' The cPolyline wrapper supplies IsOnPoint, which GetFindSymbolOnLine uses to test
            ' whether a symbol sits on this line.
            BasePolyline = New cPolyline(Line)
            With Line
                ObjectId = .ObjectId
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                ' Example: a start point of (100, 50) gives the box (99.9999, 49.9999) to
                ' (100.0001, 50.0001).
                StartMinPoint = New Point3d(StartPoint.X - 0.0001, StartPoint.Y - 0.0001, StartPoint.Z)
                StartMaxPoint = New Point3d(StartPoint.X + 0.0001, StartPoint.Y + 0.0001, StartPoint.Z)
                EndMinPoint = New Point3d(EndPoint.X - 0.0001, EndPoint.Y - 0.0001, EndPoint.Z)
                EndMaxPoint = New Point3d(EndPoint.X + 0.0001, EndPoint.Y + 0.0001, EndPoint.Z)
            End With
        End Sub

    End Class
    ''' <summary>
    ''' ColorIndex is not read from the text. It starts at 0, and RunReSetByLine treats 0 as "not
    ''' yet claimed", setting it once a structure matches the symbol.
    ''' </summary>
    Private Class _Symbol
        Public ObjectId As ObjectId
        Public Position As Point3d
        Public ColorIndex As Integer
        Public Sub New(ByRef DBText As DBText)
            With DBText
                ObjectId = .ObjectId
                Position = .Position
            End With
        End Sub
    End Class
    ''' <summary>
    ''' Keeps only a small search box around the corner of the polyline's extents with the largest X
    ''' and smallest Y; RunReSetByLine tests symbol positions against this box. Example: extents (0,
    ''' 0) to (500, 400) give the box (499.9999, -0.0001) to (500.0001, 0.0001).
    ''' </summary>
    Private Class _Pillar
        Public FindMinPoint As Point3d
        Public FindMaxPoint As Point3d
        Public Sub New(ByRef Polyline As Polyline)
            Dim tMin As Point3d = Polyline.GeometricExtents.MinPoint
            Dim tMax As Point3d = Polyline.GeometricExtents.MaxPoint

            FindMinPoint = New Point3d(tMax.X - 0.0001, tMin.Y - 0.0001, tMin.Z)
            FindMaxPoint = New Point3d(tMax.X + 0.0001, tMin.Y + 0.0001, tMin.Z)
        End Sub
    End Class
    ''' <summary>
    ''' _Wall and _Slab add nothing to this class. They exist as separate types so RunReSetByLine
    ''' can hold each layer's polylines in its own list, with its own color and test.
    ''' </summary>
    Private Class _Girder
        Public BasePolyline As cPolyline
        Public Sub New(ByRef Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)

        End Sub
    End Class
    Private Class _Wall
        Inherits _Girder
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    Private Class _Slab
        Inherits _Girder
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class


    ''' <summary>
    ''' Reads the entry text height from the stored file value, falling back to 200 when it is
    ''' empty, and builds the character table that IsStartWithNumber and GetStartWithNumber use.
    ''' </summary>
    Public Sub New()
        Dim sTemp As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If sTemp.Length = 0 Then sTemp = CStr(200.0)
        _Entry_TextHeight = CType(sTemp, Double)
        _NumbersDictionary = New Dictionary(Of String, Integer)
        ' The hyphen is a key too, so GetStartWithNumber keeps hyphens inside a leading run:
        ' '1-2A' yields '1-2'.
        _NumbersDictionary.Add("-", -1)
        For Index As Integer = 0 To 9
            _NumbersDictionary.Add(Index.ToString, Index)
        Next
    End Sub

    ''' <summary>
    ''' Sets one color index on every entity the user picks. Cancelling the selection or leaving the
    ''' prompt empty exits before Commit, so the Dispose in Finally discards the transaction with no
    ''' change.
    ''' </summary>
    Public Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Command As String = "부호 색상 변경"
        Admin.AutoCad.Editor.WriteMessage(Editor, Command)
        Dim Tran As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim tSS As SelectionSet = GetSolSymbolByUser(Editor)
            If tSS Is Nothing Then Exit Sub
            Dim Value As String = InputBox("색상 인덱스를 입력하세요(부호 " & tSS.Count.ToString & "개)", Command, "", -1, -1).Trim
            If Value.Length = 0 Then Exit Sub
            ' Val reads the leading numeric part and gives 0 when there is none, so '7a' sets 7
            ' and 'x' sets 0.
            Dim tColorIndex As Integer = Val(Value)
            Dim Cnt As Integer = 0
            For Each tSO As SelectedObject In tSS
                ' Written through the Entity base type, so any entity type on the symbol layer is
                ' accepted here, unlike the DBText casts in the other commands.
                CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForWrite), Entity).ColorIndex = tColorIndex
                Cnt += 1
            Next
            Tran.Commit()
            Editor.WriteMessage(vbLf & Command & " 완료! (" & Cnt & "개)")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, Command, ex)
        Finally
            Tran.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the number prefix of each selected symbol's text with a floor the user types,
    ''' returning True only after the commit. A Return False inside the Try still runs Finally,
    ''' which disposes the uncommitted transaction.
    ''' </summary>
    Public Function RunFloor() As Boolean
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Command As String = "부호 층 변경"
        Admin.AutoCad.Editor.WriteMessage(Editor, Command)
        Dim Tran As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim tSS As SelectionSet = GetSolSymbolByUser(Editor)
            If tSS Is Nothing Then Return False
            Dim Value As String
            ' Repeats the prompt until the entry is numeric with no decimal point; an empty entry
            ' or a cancel ends the command. IsNumeric also accepts a sign, so '-2' passes and
            ' becomes the prefix '-2'.
            Do
                Value = InputBox("층을 입력하세요(부호 " & tSS.Count.ToString & "개)", Command, "", -1, -1).Trim
                If Value.Length = 0 Then Return False
                If IsNumeric(Value) Then
                    If Value.Contains(".") Then System.Windows.Forms.MessageBox.Show("숫자만 입력가능합니다") Else Exit Do

                Else
                    System.Windows.Forms.MessageBox.Show("숫자만 입력가능합니다")
                End If
            Loop
            Dim tFloor As Integer = Val(Value)
            Dim Cnt As Integer = 0
            For Each tSO As SelectedObject In tSS
                ' The cast assumes every selected entity is a DBText. Any other type on the layer
                ' throws, the Catch reports it, and nothing is committed.
                Dim tDBText As DBText = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForWrite), DBText)
                Dim sTemp As String = tDBText.TextString
                ' Only the exact entry '0' removes the prefix, so '3G1' becomes 'G1'. Text with no
                ' leading number, or text that is only a number such as '12', is left untouched
                ' and not counted.
                If Value = "0" Then
                    If IsStartWithNumber(sTemp) = False Then Continue For
                    Dim Number As String = GetStartWithNumber(sTemp)
                    If sTemp = Number Then Continue For
                    sTemp = sTemp.Remove(0, Number.Length)
                Else
                    ' Any other floor replaces the existing prefix or is prepended. With '5',
                    ' '3G1' becomes '5G1' and 'G1' becomes '5G1'; text that is entirely a number
                    ' is skipped.
                    If IsStartWithNumber(sTemp) Then
                        Dim Number As String = GetStartWithNumber(sTemp)
                        If sTemp = Number Then Continue For
                        ' Replace with start 1 and count 1 changes only the first occurrence,
                        ' which is the prefix because the text begins with it. So '3G3' becomes
                        ' '5G3', not '5G5'.
                        sTemp = Replace(sTemp, Number, Value, 1, 1)
                    Else
                        sTemp = Value & sTemp
                    End If
                End If
                tDBText.TextString = sTemp
                Cnt += 1
            Next
            Tran.Commit()
            Editor.WriteMessage(vbLf & Command & " 완료! (" & Cnt & "개)")
            Return True
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, Command, ex)
            Return False
        Finally
            Tran.Dispose()
        End Try
    End Function
    Private _Entry_TextHeight As Double
    ''' <summary>
    ''' True when the text begins with a digit, or with '-' followed by a digit or another hyphen;
    ''' an empty string or a lone '-' gives False. GetStartWithNumber relies on this check having
    ''' passed, because it reads the first character without testing the length.
    ''' </summary>
    Private Function IsStartWithNumber(ByVal Text As String) As Boolean
        If Text.Length = 0 Then Return False
        If Text.Substring(0, 1) = "-" Then
            Return Text.Length > 1 AndAlso _NumbersDictionary.ContainsKey(Text.Substring(1, 1))
        Else
            Return _NumbersDictionary.ContainsKey(Text.Substring(0, 1))
        End If
    End Function
    ''' <summary>
    ''' Collects the leading run of characters found in _NumbersDictionary. A leading '-' is kept
    ''' only when at least one more table character follows it: '-12B' gives '-12' and '305A' gives
    ''' '305', while '-B' gives an empty string.
    ''' </summary>
    Private Function GetStartWithNumber(ByVal Text As String) As String
        Dim sTemp As String = ""
        Dim Len1 As Integer = Text.Length - 1
        If Text.Substring(0, 1) = "-" Then
            sTemp = "-"
            For Index As Integer = 1 To Len1
                Dim tStr As String = Text.Substring(Index, 1)
                If _NumbersDictionary.ContainsKey(Text.Substring(Index, 1)) = False Then Exit For
                sTemp &= tStr
            Next
            If sTemp = "-" Then sTemp = ""
        Else
            For Index As Integer = 0 To Len1
                Dim tStr As String = Text.Substring(Index, 1)
                If _NumbersDictionary.ContainsKey(Text.Substring(Index, 1)) = False Then Exit For
                sTemp &= tStr
            Next
        End If
        Return sTemp
    End Function
    Private _NumbersDictionary As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Colors each selected symbol by the structural polyline it belongs to: 2 at a pillar corner,
    ''' 3 on a girder line, 5 on a wall line, 4 inside a slab. The passes run in that order and skip
    ''' any symbol already colored, so an earlier category wins when a symbol fits several. Symbols
    ''' that no pass claims keep their current color and are not counted.
    ''' </summary>
    Public Function RunReSetByLine(ByVal RunOption As RunOption) As Boolean
        ' Stored before GetPolylineSelectAll runs, because that helper reads it to choose
        ' whole-drawing or screen scope.
        _RunOption = RunOption

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Command As String = "부호 색상 맞추기"
        Admin.AutoCad.Editor.WriteMessage(Editor, Command)
        Dim Tran As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim tSS As SelectionSet = GetSolSymbolByUser(Editor)
            If tSS Is Nothing Then Return False
            ' If no polyline on a '-####' layer is in scope, the command ends with False even
            ' though symbols were picked.
            Dim LayerSS As SelectionSet = GetPolylineSelectAll(Editor)
            If LayerSS Is Nothing Then Return False

            Dim PillarList As New List(Of _Pillar)
            Dim GirderList As New List(Of _Girder)
            Dim WallList As New List(Of _Wall)
            Dim SlabList As New List(Of _Slab)
            For Each tSO As SelectedObject In LayerSS
                Dim Polyline As Polyline = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForRead), Polyline)
                ' Only these four exact layer names are sorted into lists; polylines on other
                ' layers that match the pattern are ignored.
                Select Case Polyline.Layer
                    Case "-0002"
                        PillarList.Add(New _Pillar(Polyline))
                    Case "-0003"
                        GirderList.Add(New _Girder(Polyline))
                    Case "-0005"
                        WallList.Add(New _Wall(Polyline))
                    Case "-0004"
                        SlabList.Add(New _Slab(Polyline))
                End Select
            Next
            Dim SymbolList As New List(Of _Symbol)
            For Each tSO As SelectedObject In tSS
                Dim DBText As DBText = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForRead), DBText)
                Dim tSymbol As New _Symbol(DBText)
                SymbolList.Add(tSymbol)
            Next
            ' Each pillar claims at most the first unclaimed symbol found in its box, because Exit
            ' For leaves only the symbol loop. The same holds for every pass below.
            For Each tPillar As _Pillar In PillarList
                For Each tSymbol As _Symbol In SymbolList
                    If tSymbol.ColorIndex <> 0 Then Continue For
                    If gfIsContainBoxPoint(tPillar.FindMinPoint, tPillar.FindMaxPoint, tSymbol.Position) Then
                        tSymbol.ColorIndex = 2
                        Exit For
                    End If
                Next
            Next

            For Each tGirder As _Girder In GirderList
                For Each tSymbol As _Symbol In SymbolList
                    If tSymbol.ColorIndex <> 0 Then Continue For
                    ' Girders and walls test whether the position lies on the polyline itself,
                    ' while slabs below test whether it lies inside.
                    If tGirder.BasePolyline.IsOnPoint(tSymbol.Position) Then
                        tSymbol.ColorIndex = 3
                        Exit For
                    End If
                Next
            Next
            For Each tWall As _Wall In WallList
                For Each tSymbol As _Symbol In SymbolList
                    If tSymbol.ColorIndex <> 0 Then Continue For
                    If tWall.BasePolyline.IsOnPoint(tSymbol.Position) Then
                        tSymbol.ColorIndex = 5
                        Exit For
                    End If
                Next
            Next
            For Each tSlab As _Slab In SlabList
                For Each tSymbol As _Symbol In SymbolList
                    If tSymbol.ColorIndex <> 0 Then Continue For
                    If tSlab.BasePolyline.IsContain(tSymbol.Position) Then
                        tSymbol.ColorIndex = 4
                        Exit For
                    End If
                Next
            Next

            Dim Cnt As Integer
            ' Only symbols that received a nonzero color are opened for write, and Cnt counts just
            ' those.
            For Each tSymbol As _Symbol In SymbolList
                If tSymbol.ColorIndex <> 0 Then
                    Dim DBText As DBText = CType(Tran.GetObject(tSymbol.ObjectId, OpenMode.ForWrite), DBText)
                    DBText.ColorIndex = tSymbol.ColorIndex
                    Cnt += 1
                End If
            Next

            Tran.Commit()
            Editor.WriteMessage(vbLf & Command & " 완료! (" & Cnt & "개)")
            Return True
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, Command, ex)
            Return False
        Finally
            Tran.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Lets the user pick lines, then recolors every symbol lying on those lines or on any line
    ''' joined to them end to end, using the color index typed at the prompt. Candidate lines and
    ''' symbols come from the whole drawing or the current screen according to RunOption, which is
    ''' stored before the selection helpers read it.
    ''' </summary>
    Public Function RunByLine(ByVal RunOption As RunOption) As Boolean
        _RunOption = RunOption
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Command As String
        If _RunOption = cSymbolColorChange.RunOption.All Then
            Command = "부호 색상 변경(라인 선택)(전체)"
        Else
            Command = "부호 색상 변경(라인 선택)(현재화면)"
        End If
        Admin.AutoCad.Editor.WriteMessage(Editor, Command)
        Dim Tran As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim tLineSS As SelectionSet = GetLineSelectUser(Editor)
            If tLineSS Is Nothing Then Return False
            Dim tLineAll As SelectionSet = GetLineSelectAll(Editor)
            If tLineAll Is Nothing Then Return False
            Dim tSS As SelectionSet = GetSolSymbolAll(Editor)
            If tSS Is Nothing Then Return False

            ' Reset on each run because LineResultSet and LineResultSetLoop add to these fields,
            ' and the visited table decides which lines are still free.
            _LineListResult = New List(Of _Line)
            _LineListResultHash = New Dictionary(Of ObjectId, Integer)
            _LineList = New List(Of _Line)
            For Each tSO As SelectedObject In tLineAll
                Dim Line As Line = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForRead), Line)
                Dim tLine As New _Line(Line)
                _LineList.Add(tLine)
            Next
            ' Each picked line seeds the chain search. A picked line already reached from an
            ' earlier seed is skipped by the visited check in LineResultSet.
            For Each tSO As SelectedObject In tLineSS
                Dim Line As Line = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForRead), Line)
                Dim tLine As New _Line(Line)
                LineResultSet(tLine)
            Next
            If _LineListResult.Count = 0 Then Return False

            _SymbolList = New List(Of _Symbol)
            For Each tSO As SelectedObject In tSS
                Dim DBText As DBText = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForRead), DBText)
                Dim tSymbol As New _Symbol(DBText)
                _SymbolList.Add(tSymbol)
            Next
            ' Nothing or an empty list means no symbol lies on the chain, so the command stops
            ' before asking for a color.
            _SymbolListResult = GetFindSymbolOnLine()
            If _SymbolListResult Is Nothing Then Return False
            If _SymbolListResult.Count = 0 Then Return False
            Dim Value As String = InputBox("색상 인덱스를 입력하세요(부호 " & _SymbolListResult.Count.ToString & "개)", Command, "", -1, -1).Trim
            If Value.Length = 0 Then Return False
            Dim tColorIndex As Integer = Val(Value)

            Dim Cnt As Integer
            For Each tSymbol As _Symbol In _SymbolListResult
                Dim DBText As DBText = CType(Tran.GetObject(tSymbol.ObjectId, OpenMode.ForWrite), DBText)
                DBText.ColorIndex = tColorIndex
                Cnt += 1
            Next

            Tran.Commit()
            Editor.WriteMessage(vbLf & Command & " 완료! (" & Cnt & "개)")
            Return True
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, Command, ex)
            Return False
        Finally
            Tran.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Shared scope setting, written by RunByLine and RunReSetByLine and read by the three
    ''' automatic selection helpers, which use whatever value was stored last. Until it is set it
    ''' holds ScreenOnly, the enum's zero value.
    ''' </summary>
    Private _RunOption As RunOption
    ''' <summary>
    ''' Sets each selected symbol's color to the value Admin.AutoCad.Layer.GetFaceColor returns for
    ''' its layer, passing the current color along. One dictionary keyed by layer ObjectId is
    ''' created per run and handed to every call.
    ''' </summary>
    Public Function RunByLayerColor() As Boolean
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Command As String = "부호 색상 수정하기(선택)"
        Admin.AutoCad.Editor.WriteMessage(Editor, Command)
        Dim Tran As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim tSS As SelectionSet = GetSolSymbolByUser(Editor)
            If tSS Is Nothing Then Return False
            Dim LayerColorDic As New Dictionary(Of ObjectId, Autodesk.AutoCAD.Colors.Color)
            Dim Cnt As Integer = 0
            For Each tSO As SelectedObject In tSS
                Dim DBText As DBText = CType(Tran.GetObject(tSO.ObjectId, OpenMode.ForWrite), DBText)
                DBText.Color = Admin.AutoCad.Layer.GetFaceColor(Tran, LayerColorDic, DBText.LayerId, DBText.Color)
                Cnt += 1
            Next
            Tran.Commit()
            Editor.WriteMessage(vbLf & Command & " 완료! (" & Cnt & "개)")
            Return True
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, Command, ex)
            Return False
        Finally
            Tran.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' State of one RunByLine pass. _LineList holds every candidate line and _LineListResult holds
    ''' the connected chain. _LineListResultHash holds the ObjectIds already in the chain and serves
    ''' only as a visited set, so its values are always 0.
    ''' </summary>
    Private _LineList As List(Of _Line)
    Private _LineListResult As List(Of _Line)
    Private _LineListResultHash As Dictionary(Of ObjectId, Integer)
    ''' <summary>
    ''' _SymbolList holds every candidate symbol, and _SymbolListResult holds those found on the
    ''' chain.
    ''' </summary>
    Private _SymbolList As List(Of _Symbol)
    Private _SymbolListResult As List(Of _Symbol)
    ''' <summary>
    ''' Returns the candidate symbols whose position lies on at least one chain line, or Nothing
    ''' when none does. Each symbol is added once because the line loop stops at the first hit; the
    ''' line order only affects which line is tested first.
    ''' </summary>
    Private Function GetFindSymbolOnLine() As List(Of _Symbol)
        Dim FindList As New List(Of _Symbol)
        For Each tSymbol As _Symbol In _SymbolList
            For Index As Integer = _LineListResult.Count - 1 To 0 Step -1
                If _LineListResult(Index).BasePolyline.IsOnPoint(tSymbol.Position) Then
                    FindList.Add(tSymbol)
                    Exit For
                End If
            Next
        Next
        If FindList.Count = 0 Then Return Nothing
        Return FindList
    End Function
    ''' <summary>
    ''' Adds a seed line to the chain unless it is already there, then grows the chain from both of
    ''' its endpoints.
    ''' </summary>
    Private Sub LineResultSet(ByRef FindLine As _Line)
        If _LineListResultHash.ContainsKey(FindLine.ObjectId) = False Then
            _LineListResult.Add(FindLine)
            _LineListResultHash.Add(FindLine.ObjectId, 0)
            LineResultSetLoop(FindLine.StartPoint)
            LineResultSetLoop(FindLine.EndPoint)
        End If
    End Sub
    ''' <summary>
    ''' Depth-first walk. An unvisited line whose start box contains FindPoint is added and the walk
    ''' continues from its end; one whose end box contains it continues from its start. The loop
    ''' goes on after each recursive call, so every branch meeting at the same point is followed.
    ''' Example: from a seed (0,0)-(100,0), a line (100,0)-(100,50) continues from (100,50) and a
    ''' line (200,0)-(100,0) continues from (200,0).
    ''' </summary>
    Private Sub LineResultSetLoop(ByVal FindPoint As Point3d)
        For Each tLine As _Line In _LineList
            If _LineListResultHash.ContainsKey(tLine.ObjectId) = False Then
                If gfIsContainBoxPoint_Round(tLine.StartMinPoint, tLine.StartMaxPoint, FindPoint) Then
                    _LineListResult.Add(tLine)
                    ' Marking the line before recursing stops a closed ring of lines from
                    ' returning to it and recursing without end.
                    _LineListResultHash.Add(tLine.ObjectId, 0)

                    LineResultSetLoop(tLine.EndPoint)
                ElseIf gfIsContainBoxPoint_Round(tLine.EndMinPoint, tLine.EndMaxPoint, FindPoint) Then
                    _LineListResult.Add(tLine)
                    _LineListResultHash.Add(tLine.ObjectId, 0)

                    LineResultSetLoop(tLine.StartPoint)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Prompts for Line entities on layers matching the wildcard '-####', where each # stands for
    ''' one digit. A cancel, any other non-OK status, or an empty set returns Nothing.
    ''' </summary>
    Private Function GetLineSelectUser(ByRef Editor As Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Line"),
         New TypedValue(DxfCode.Operator, "and>")
            }
        Dim SelectionFilter As New SelectionFilter(TypeValues)
        Dim PromptSelectionOptions As New PromptSelectionOptions
        PromptSelectionOptions.MessageForAdding = vbLf & "'-####' Type Layer 라인 선택: "
        Dim iPromptSelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
        If iPromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If iPromptSelectionResult.Value.Count = 0 Then Return Nothing
            Return iPromptSelectionResult.Value
        End If
    End Function
    ''' <summary>
    ''' Uses the same filter as GetLineSelectUser but without prompting. It searches the whole
    ''' drawing when _RunOption is All, otherwise a crossing window over the area GetCADScreenSize
    ''' reports, so lines only partly on screen are included too.
    ''' </summary>
    Private Function GetLineSelectAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Line"),
         New TypedValue(DxfCode.Operator, "and>")
            }

        Dim SelectionFilter As New SelectionFilter(TypeValues)
        Dim iPromptSelectionResult As PromptSelectionResult
        If _RunOption = cSymbolColorChange.RunOption.All Then
            iPromptSelectionResult = Editor.SelectAll(SelectionFilter)
        Else
            Dim CADSA As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            iPromptSelectionResult = Editor.SelectCrossingWindow(CADSA.MinPoint, CADSA.MaxPoint, SelectionFilter)
        End If

        If iPromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If iPromptSelectionResult.Value.Count = 0 Then Return Nothing
            Return iPromptSelectionResult.Value
        End If
    End Function
    ''' <summary>
    ''' 'LWPolyline' is the DXF name of the lightweight Polyline class, which is why RunReSetByLine
    ''' can cast each result to Polyline. Scope follows _RunOption, as in GetLineSelectAll.
    ''' </summary>
    Private Function GetPolylineSelectAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
         New TypedValue(DxfCode.Operator, "and>")
            }

        Dim SelectionFilter As New SelectionFilter(TypeValues)
        Dim iPromptSelectionResult As PromptSelectionResult
        If _RunOption = RunOption.All Then
            iPromptSelectionResult = Editor.SelectAll(SelectionFilter)
        Else
            Dim CADSA As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            iPromptSelectionResult = Editor.SelectCrossingWindow(CADSA.MinPoint, CADSA.MaxPoint, SelectionFilter)
        End If

        If iPromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If iPromptSelectionResult.Value.Count = 0 Then Return Nothing
            Return iPromptSelectionResult.Value
        End If
    End Function
    ''' <summary>
    ''' Filters by layer name only, with no entity type, so the callers' casts to DBText assume the
    ''' layer holds text only. Scope follows _RunOption.
    ''' </summary>
    Private Function GetSolSymbolAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!솔부호"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SelectionFilter As New SelectionFilter(TypeValues)
        Dim iPromptSelectionResult As PromptSelectionResult
        If _RunOption = RunOption.All Then
            iPromptSelectionResult = Editor.SelectAll(SelectionFilter)
        Else
            Dim CADSA As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            iPromptSelectionResult = Editor.SelectCrossingWindow(CADSA.MinPoint, CADSA.MaxPoint, SelectionFilter)
        End If

        If iPromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If iPromptSelectionResult.Value.Count = 0 Then Return Nothing
            Return iPromptSelectionResult.Value
        End If
    End Function
    ''' <summary>
    ''' Interactive counterpart of GetSolSymbolAll with the same layer-only filter; it ignores
    ''' _RunOption.
    ''' </summary>
    Private Function GetSolSymbolByUser(ByRef Editor As Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!솔부호"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SelectionFilter As New SelectionFilter(TypeValues)
        Dim PromptSelectionOptions As New PromptSelectionOptions
        PromptSelectionOptions.MessageForAdding = vbLf & " 부호 선택: "
        Dim iPromptSelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)

        If iPromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If iPromptSelectionResult.Value.Count = 0 Then Return Nothing
            Return iPromptSelectionResult.Value
        End If
    End Function

End Class
End Namespace
