' Draws and erases trace lines on the "!추적선" layer so that related objects in the drawing can be
' found by eye. Most Run commands follow one pattern. They open one transaction and gather
' entities through the private filtered selection helpers, which return Nothing when a selection
' is cancelled or empty. They then work out target points, append one Line per target to the
' current space, switch the trace layer on through SetTraceLineLayerFullOn, commit, and report a
' count. RunEraseOther and RunDelete instead erase trace lines that already exist. The nested
' wrapper classes store positions, extents and colors so that the checks can compare them without
' reopening entities. Exceptions go to WriteMessageError, and the Finally block disposes the
' transaction, so leaving before Commit writes nothing.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Namespace RalriLia
Partial Friend Class cCmd_TraceLine

    ''' <summary>
    ''' The user picks summary-sheet rectangles, and every "!솔부호" text in the drawing with the same
    ''' ColorIndex gets a line to each of those rectangles' top-left corners. For example, two
    ''' picked rectangles of color 3 and three color-3 texts give 2 × 3 = 6 lines. A text whose
    ''' color has no rectangle gets none. RunSymbolAtSumBox pairs the same way but swaps which side
    ''' is picked and which is taken from the whole drawing.
    ''' </summary>
    Public Sub RunSumBoxAtSymbol()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "수량집계표 박스로 산출부호 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        ' The transaction is started before any prompt, so every exit path, including the early
        ' Exit Sub calls, passes through the Finally that disposes it.
        Trans = Database.TransactionManager.StartTransaction()
        Try
            ' The rectangles are asked for first; a cancelled or empty pick returns Nothing and
            ' ends the command before anything is opened for write.
            Dim SummarySheetPolylineSelection As SelectionSet = Me.GetSummarySheetPolylineUserSelection(Editor)
            If SummarySheetPolylineSelection Is Nothing Then
                Exit Sub
            End If
            Dim sFontHeightCAD As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If sFontHeightCAD.Length = 0 Then
                sFontHeightCAD = 200.0
            End If
            Dim dFontHeightCAD As Double = Val(sFontHeightCAD)
            ' The texts come from SelectAll with no prompt, so every "!솔부호" text in the drawing
            ' takes part; if there are none the command ends silently.
            Dim SymbolTextSelection As SelectionSet = Me.GetSymbolTextSelectionAll(Editor)
            If SymbolTextSelection Is Nothing Then
                Exit Sub
            End If
            Dim iCount As Integer = 0
            ' Maps a ColorIndex to the top-left corners of all rectangles of that color. Entities
            ' colored ByLayer all report index 256, so they are grouped with one another.
            Dim SumBoxDict As New Dictionary(Of Integer, List(Of Point3d))
            For Each ObjId As SelectedObject In SummarySheetPolylineSelection
                ' GetObject returns a DBObject that is narrowed implicitly to Polyline here; the
                ' selection filter admits only LWPolyline, so the cast holds for every selected
                ' item.
                Dim Polyline As Polyline = Trans.GetObject(ObjId.ObjectId, OpenMode.ForRead)
                Dim ColorIndex As Integer = Polyline.ColorIndex
                ' Builds the rectangle's top-left corner from its extents, taking X from the
                ' minimum and Y from the maximum. For example, extents (0,0)-(500,300) give the
                ' point (0,300).
                Dim Pt As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
                ' The first rectangle of a color creates its list and later ones append to it, so
                ' a color can hold any number of corners.
                If SumBoxDict.ContainsKey(ColorIndex) Then
                    Dim List As List(Of Point3d) = SumBoxDict(ColorIndex)
                    List.Add(Pt)
                    SumBoxDict(ColorIndex) = List
                Else
                    Dim List As New List(Of Point3d)
                    List.Add(Pt)
                    SumBoxDict.Add(ColorIndex, List)
                End If
            Next
            ' The layer table is opened for write so that CreateLayer can add the trace layer. The
            ' current space record is opened for write so that new lines can be appended to it.
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            ' This must run before SetTraceLineLayerFullOn, whose layer-table lookup by name needs
            ' the "!추적선" layer to exist.
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            For Each OBjId As SelectedObject In SymbolTextSelection
                Dim Text As DBText = Trans.GetObject(OBjId.ObjectId, OpenMode.ForRead)
                Dim ColorIndex As Integer = Text.ColorIndex
                ' Texts whose color matches no rectangle are skipped without any message.
                If SumBoxDict.ContainsKey(ColorIndex) Then
                    Dim PointList As List(Of Point3d) = SumBoxDict(ColorIndex)
                    For Each Pt As Point3d In PointList
                        ' Each line runs from the text's insertion point to a rectangle corner.
                        ' Only its layer is set, so its color is left as created.
                        Dim Line As New Line(Text.Position, Pt)
                        Line.Layer = "!추적선"
                        BlockTableRecord.AppendEntity(Line)
                        ' Registering the appended line with the transaction lets Commit write it
                        ' and lets Dispose abort it on failure.
                        Trans.AddNewlyCreatedDBObject(Line, True)
                        iCount = iCount + 1
                    Next
                End If
            Next
            ' The trace layer is turned on after all lines are added and before Commit, so it is
            ' committed together with them.
            SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            ' iCount counts lines drawn, not texts matched, so one text paired with three corners
            ' adds 3.
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Works the other way round from RunSumBoxAtSymbol. The user picks the "!솔부호" texts, and every
    ''' "!임시텍스트" LWPolyline in the drawing supplies the top-left corners that are grouped by
    ''' ColorIndex. Each picked text is then joined to every corner of its own color.
    ''' </summary>
    Public Sub RunSymbolAtSumBox()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "산출부호로 수량집계표 박스 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        ' These are declared outside the Try but are only assigned and used inside it.
        Dim LayerTable As LayerTable
        Dim BlockTableRecord As BlockTableRecord
        Try
            Dim sFontHeightCAD As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If sFontHeightCAD.Length = 0 Then
                sFontHeightCAD = 200.0
            End If
            Dim dFontHeightCAD As Double = Val(sFontHeightCAD)
            ' The texts are picked first. If the drawing then holds no "!임시텍스트" polylines, the
            ' command ends without a message and with nothing written.
            Dim SymbolTextSelection As SelectionSet = Me.GetSymbolTextUserSelection(Editor)
            If SymbolTextSelection Is Nothing Then
                Exit Sub
            End If
            Dim SummarySheetPolylineSelection As SelectionSet = Me.GetSummarySheetPolylineSelectionAll(Editor)
            If SummarySheetPolylineSelection Is Nothing Then
                Exit Sub
            End If
            ' The same color-keyed grouping of top-left corners as in RunSumBoxAtSymbol, built
            ' here from the whole drawing instead of from a user selection.
            Dim SumBoxDict As New Dictionary(Of Integer, List(Of Point3d))
            For Each ObjId As SelectedObject In SummarySheetPolylineSelection
                Dim Polyline As Polyline = Trans.GetObject(ObjId.ObjectId, OpenMode.ForRead)
                Dim ColorIndex As Integer = Polyline.ColorIndex
                Dim Pt As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
                If SumBoxDict.ContainsKey(ColorIndex) Then
                    Dim List As List(Of Point3d) = SumBoxDict(ColorIndex)
                    List.Add(Pt)
                    SumBoxDict(ColorIndex) = List
                Else
                    Dim List As New List(Of Point3d)
                    List.Add(Pt)
                    SumBoxDict.Add(ColorIndex, List)
                End If
            Next
            LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            Dim iCount As Integer = 0
            For Each OBjId As SelectedObject In SymbolTextSelection
                Dim Text As DBText = Trans.GetObject(OBjId.ObjectId, OpenMode.ForRead)
                Dim ColorIndex As Integer = Text.ColorIndex
                ' Picked texts whose ColorIndex has no rectangle add no lines and do not raise
                ' iCount.
                If SumBoxDict.ContainsKey(ColorIndex) Then
                    Dim PointList As List(Of Point3d) = SumBoxDict(ColorIndex)
                    For Each Pt As Point3d In PointList
                        Dim Line As New Line(Text.Position, Pt)
                        Line.Layer = "!추적선"
                        BlockTableRecord.AppendEntity(Line)
                        Trans.AddNewlyCreatedDBObject(Line, True)
                        iCount = iCount + 1
                    Next
                End If
            Next
            SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws one line from a picked point to each selected polyline on layers "-0002" to "-0005"
    ''' for which GetEntityValue_Entry returns a non-empty string. Polylines on "-0002" and "-0004"
    ''' are targeted at the cPolyline centroid, and those on "-0003" and "-0005" at
    ''' GetCenterOnPoint.
    ''' </summary>
    Public Sub RunEntryPGSW()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "엔트리 추적선 만들기(기둥, 보, 슬래브, 옹벽)"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            ' The polylines are selected before the point is asked for. Cancelling either prompt
            ' ends the command with the transaction uncommitted.
            Dim PolylineSelection As SelectionSet = Me.GetPolylineUserSelection(Editor)
            If PolylineSelection Is Nothing Then
                Exit Sub
            End If
            Dim PointOptions As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
            Dim PointResult As PromptPointResult = Editor.GetPoint(PointOptions)
            ' Any status other than OK, such as Esc or a keyword, counts as a cancel.
            If PointResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Point As Point3d = PointResult.Value
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            Dim iCount As Integer = 0
            Dim ResultList As New List(Of Point3d)
            For Each oSlectedObject As SelectedObject In PolylineSelection
                Dim Polyline As Polyline = Trans.GetObject(oSlectedObject.ObjectId, OpenMode.ForRead)
                ' Polylines without an entry value are skipped before they are wrapped, so they
                ' never get a line.
                If Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Polyline).Length = 0 Then Continue For
                Dim Pillar As New cPolyline(Polyline)
                Dim Centroid As Point3d
                ' The target point depends only on the layer name. Case Else skips any polyline
                ' whose layer is none of the four names.
                Select Case Polyline.Layer
                    Case "-0002", "-0004"
                        Centroid = Pillar.GetCentroid
                    Case "-0003", "-0005"
                        Centroid = Pillar.GetCenterOnPoint
                    Case Else
                        Continue For
                End Select
                Dim Line As New Line(Point, Centroid)
                Line.Layer = "!추적선"
                BlockTableRecord.AppendEntity(Line)
                Trans.AddNewlyCreatedDBObject(Line, True)
                ' The count covers only lines actually drawn, so it can be smaller than the number
                ' of selected polylines.
                iCount = iCount + 1
            Next
            SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' For each selected polyline on "-0002" to "-0005", three checks run in order: Thickness
    ''' exactly 0, then an empty entry value, then whether a symbol text of the same color lies on
    ''' or inside the shape. The first check that hits sets an error code, and a line from the
    ''' picked point to the shape's center point gets that code as its ColorIndex. When the third
    ''' check finds no text, the polyline is skipped. For example, a "-0003" polyline with Thickness
    ''' 0 gets a line of color 3.
    ''' </summary>
    Public Sub RunErrorEntity()
        ' These constants are used only as ColorIndex values for the drawn lines, so each check
        ' can be told apart by line color and later filtered with RunEraseOther.
        Dim ShapeDrawItemIsThickDetatil As Integer = 2
        Dim ShapeGirderIsNotInSlab As Integer = 3
        Dim ShapeSlabIsNotInSlab As Integer = 4
        Dim ShapeSlabIsThickdetatil As Integer = 5
        Dim ShapeGirderNotExistsEntry As Integer = 20
        Dim ShapeSlabNotExistsEntry As Integer = 30
        Dim ShapeWallNotExistsEntry As Integer = 40
        Dim ShapeWallIsThickDetatil As Integer = 50
        Dim ShapeWallError As Integer = 6
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "오류 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            Dim PolylineSelection As SelectionSet = Me.GetPolylineUserSelection(Editor)
            If PolylineSelection Is Nothing Then
                Exit Sub
            End If
            Dim sFontHeightCAD As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If sFontHeightCAD.Length = 0 Then
                sFontHeightCAD = 200.0
            End If
            Dim dFontHeightCAD As Double = Val(sFontHeightCAD)
            Dim PointOptions As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
            Dim PointResult As PromptPointResult = Editor.GetPoint(PointOptions)
            If PointResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Point As Point3d = PointResult.Value
            ' The symbol texts come from a crossing window whose corners are supplied by
            ' GetCADScreenSize, and they are optional. With none found the list stays empty, and
            ' any polyline that reaches the third check is skipped.
            Dim SymbolTextSelection As SelectionSet = Me.GetSymbolTextSelectionScreenAll(Editor)
            Dim SymbolTextList As New List(Of _SymbolText)
            If Not SymbolTextSelection Is Nothing Then
                For Each ObjId As SelectedObject In SymbolTextSelection
                    Dim Text As DBText = Trans.GetObject(ObjId.ObjectId, OpenMode.ForRead)
                    ' Each text is wrapped once here, so the checks later compare stored positions
                    ' and colors without reopening the text.
                    Dim SymbolText As New _SymbolText(Text)
                    SymbolTextList.Add(SymbolText)
                Next
            End If
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            Dim iCount As Integer = 0
            Dim ResultList As New List(Of Point3d)
            For Each oSlectedObject As SelectedObject In PolylineSelection
                Dim Polyline As Polyline = Trans.GetObject(oSlectedObject.ObjectId, OpenMode.ForRead)
                Dim Centroid As Point3d
                Dim ErrorCode As Integer
                ' Each case is tested in order, and only one line per polyline can be drawn,
                ' colored by the first check that hits.
                Select Case Polyline.Layer
                    Case "-0002"
                        Dim Pillar As New _Pillar(Polyline)
                        Centroid = Pillar.GetCentroid
                        ' Thickness is compared exactly with 0, so a very small nonzero thickness
                        ' passes this check.
                        If Polyline.Thickness = 0 Then
                            ErrorCode = ShapeDrawItemIsThickDetatil
                        Else
                            If Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Polyline).Length = 0 Then
                                ErrorCode = ShapeGirderNotExistsEntry
                            Else
                                ' Layers "-0002" and "-0004" use the containment test (IsContain);
                                ' "-0003" and "-0005" use the on-outline test (IsOnPoint) through
                                ' the GirderOrWall helper.
                                If IsThereSymbolText_PillarOrSlab(SymbolTextList, Pillar, Polyline.ColorIndex) = False Then
                                    Continue For
                                Else
                                    ErrorCode = ShapeWallError
                                End If
                            End If
                        End If
                    Case "-0003"
                        Dim Girder As New _Girder(Polyline)
                        Centroid = Girder.GetCenterOnPoint
                        If Polyline.Thickness = 0 Then
                            ErrorCode = ShapeGirderIsNotInSlab
                        Else
                            If Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Polyline).Length = 0 Then
                                ErrorCode = ShapeSlabNotExistsEntry
                            Else
                                ' When a same-colored text lies on the outline the line gets
                                ' ShapeWallError (6); when none does, the polyline is skipped.
                                If IsThereSymbolText_GirderOrWall(SymbolTextList, Girder, Polyline.ColorIndex) = False Then
                                    Continue For
                                Else
                                    ErrorCode = ShapeWallError
                                End If
                            End If
                        End If
                    Case "-0004"
                        Dim Slab As New _Slab(Polyline)
                        Centroid = Slab.GetCentroid
                        If Polyline.Thickness = 0 Then
                            ErrorCode = ShapeSlabIsNotInSlab
                        Else
                            If Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Polyline).Length = 0 Then
                                ErrorCode = ShapeWallNotExistsEntry
                            Else
                                If IsThereSymbolText_PillarOrSlab(SymbolTextList, Slab, Polyline.ColorIndex) = False Then
                                    Continue For
                                Else
                                    ErrorCode = ShapeWallError
                                End If
                            End If
                        End If
                    Case "-0005"
                        Dim Wall As New _Wall(Polyline)
                        Centroid = Wall.GetCenterOnPoint
                        If Polyline.Thickness = 0 Then
                            ErrorCode = ShapeSlabIsThickdetatil
                        Else
                            If Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Polyline).Length = 0 Then
                                ErrorCode = ShapeWallIsThickDetatil
                            Else
                                ' _Wall derives from _Girder, which derives from _DrawItem, so it
                                ' can be passed to the helper's _DrawItem parameter.
                                If IsThereSymbolText_GirderOrWall(SymbolTextList, Wall, Polyline.ColorIndex) = False Then
                                    Continue For
                                Else
                                    ErrorCode = ShapeWallError
                                End If
                            End If
                        End If
                    ' Polylines on any other layer get neither a code nor a line.
                    Case Else
                        Continue For
                End Select
                Dim Line As New Line(Point, Centroid)
                Line.Layer = "!추적선"
                ' Setting ColorIndex explicitly overrides the trace layer's color, which is what
                ' lets lines from different checks be told apart.
                Line.ColorIndex = ErrorCode
                BlockTableRecord.AppendEntity(Line)
                Trans.AddNewlyCreatedDBObject(Line, True)
                iCount = iCount + 1
            Next
            SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Scans the list in order and returns True at the first text whose ColorIndex equals the given
    ''' one and whose position satisfies IsOnPoint on the wrapped polyline. It returns False for an
    ''' empty list or when nothing matches. The ByRef parameters are only read, never reassigned.
    ''' </summary>
    Private Function IsThereSymbolText_GirderOrWall(ByRef SymbolTextList As List(Of _SymbolText), ByRef GirderOrSlab As _DrawItem, ByVal ColorIndex As Integer) As Boolean
        For Each SymbolText As _SymbolText In SymbolTextList
            With SymbolText
                If ColorIndex = .ColorIndex Then
                    If GirderOrSlab.IsOnPoint(SymbolText.Position) Then
                        Return True
                    End If
                End If
            End With
        Next
        Return False
    End Function
    ''' <summary>
    ''' Works like IsThereSymbolText_GirderOrWall but tests each same-colored text position with
    ''' IsContain instead of IsOnPoint. The scan stops at the first hit and returns False for an
    ''' empty list.
    ''' </summary>
    Private Function IsThereSymbolText_PillarOrSlab(ByRef SymbolTextList As List(Of _SymbolText), ByRef PillarOrSlab As _DrawItem, ByVal ColorIndex As Integer) As Boolean
        For Each SymbolText As _SymbolText In SymbolTextList
            With SymbolText
                If ColorIndex = .ColorIndex Then
                    If PillarOrSlab.IsContain(SymbolText.Position) Then
                        Return True
                    End If
                End If
            End With
        Next
        Return False
    End Function
    ''' <summary>
    ''' The user picks one text, and its layer and string are passed to gfGetText. A line is then
    ''' drawn from the picked text's position to the position of every text that gfGetText returns.
    ''' </summary>
    Public Sub RunSameLayerText()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "산출텍스트 범례 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            Dim SelectionResult As PromptEntityResult = Common.AutoCad.Selection.GetTextSingleEntity(Editor)
            ' Cancelling the pick ends the command before anything is opened for write.
            If SelectionResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Text As DBText = Trans.GetObject(SelectionResult.ObjectId, OpenMode.ForRead)
            Dim Layer As String = Text.Layer
            Dim sString As String = Text.TextString
            Dim Point As Point3d = Text.Position
            Dim TextSelection As SelectionSet = mAutoCADSelection.gfGetText(Editor, Layer, sString)
            ' When gfGetText finds nothing, only a message is shown. The code still reaches
            ' Commit, but no lines have been added.
            If TextSelection Is Nothing Then
                Editor.WriteMessage(vbLf & TaskName & " - 같은 레이어의 텍스트가 없습니다.")
            Else
                ' The write opens and CreateLayer run only when there is at least one text to draw
                ' to, so the trace layer is not created for an empty result.
                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
                For Each oSelectedObject As SelectedObject In TextSelection
                    Dim Text2 As DBText = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim Line As New Line(Point, Text2.Position)
                    Line.Layer = "!추적선"
                    BlockTableRecord.AppendEntity(Line)
                    Trans.AddNewlyCreatedDBObject(Line, True)
                Next
                Me.SetTraceLineLayerFullOn(Trans, LayerTable)
            End If
            Trans.Commit()
            ' The If operator evaluates only the chosen branch, so Count is never read from a
            ' Nothing selection. Count equals the number of lines, since each selected text adds
            ' one.
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & CStr(If(TextSelection Is Nothing, 0, TextSelection.Count)) & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' The user picks a text, and its string is compared case-insensitively with the entry value of
    ''' every entity on a "-####" layer or LWPolyline on "!솔영역". A line is drawn from the picked
    ''' text to a representative point on each match, chosen by entity type.
    ''' </summary>
    Public Sub RunEntryText()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "엔트리 문자 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            Dim SelectionResult As PromptEntityResult = Common.AutoCad.Selection.GetTextSingleEntity(Editor)
            If SelectionResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Text As DBText = Trans.GetObject(SelectionResult.ObjectId, OpenMode.ForRead)
            ' Both this string and each entity's entry value are upper-cased, so for example "c1"
            ' matches an entry of "C1".
            Dim sString As String = Text.TextString.ToUpper
            Dim Point As Point3d = Text.Position
            ' SelectAll takes the whole drawing without a prompt. An empty result shows a message
            ' and ends the command before anything is opened for write.
            Dim EntitySelection As SelectionSet = Me.GetSolTypeAndAreaSelectionAll(Editor)
            If EntitySelection Is Nothing Then
                Editor.WriteMessage(vbLf & TaskName & " - 없습니다.")
                Exit Sub
            End If
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            Dim iCount As Integer = 0
            For Each oSelectedObject As SelectedObject In EntitySelection
                Dim Entity As Entity = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                ' Entities without an entry value come back as an empty string and are skipped on
                ' the next line.
                Dim Entry As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Entity).ToUpper
                If Entry.Length = 0 Then Continue For
                If sString <> Entry Then Continue For
                Dim TypedPoint As Point3d
                ' Select Case True runs the first branch whose TypeOf test holds. The specific
                ' types come first, and any other Curve (for example a Spline or Ellipse) falls
                ' through to the StartPoint fallback.
                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim Polyline As Polyline = Entity
                        TypedPoint = Polyline.StartPoint
                    Case TypeOf Entity Is Line
                        Dim Line As Line = Entity
                        TypedPoint = Line.StartPoint
                    Case TypeOf Entity Is Arc
                        Dim Arc As Arc = Entity
                        TypedPoint = Arc.StartPoint
                    Case TypeOf Entity Is Circle
                        Dim Circle As Circle = Entity
                        ' A Circle has no separate start vertex; its Curve StartPoint, a point on
                        ' the circumference, is used.
                        TypedPoint = Circle.StartPoint
                    Case TypeOf Entity Is BlockReference
                        Dim BlockRef As BlockReference = Entity
                        TypedPoint = BlockRef.Position
                    Case TypeOf Entity Is Hatch
                        Dim Hatch As Hatch = Entity
                        ' Hatch.Origin is two-dimensional, so Z is set to 0 to make the 3D end
                        ' point.
                        TypedPoint = New Point3d(Hatch.Origin.X, Hatch.Origin.Y, 0)
                    Case TypeOf Entity Is DBText
                        Dim Text2 As DBText = Entity
                        TypedPoint = Text2.Position
                    Case TypeOf Entity Is MText
                        Dim MText As MText = Entity
                        ' For MText the insertion point Location is used.
                        TypedPoint = MText.Location
                    Case Else
                        If TypeOf Entity Is Curve Then
                            Dim Curve As Curve = Entity
                            TypedPoint = Curve.StartPoint
                        Else
                            ' Matched entities that are neither curves nor one of the listed types
                            ' get no line and are not counted.
                            Continue For
                        End If
                End Select
                ' iCount goes up once for each line created just below.
                iCount += 1
                Dim Line2 As New Line(Point, TypedPoint)
                Line2.Layer = "!추적선"
                BlockTableRecord.AppendEntity(Line2)
                Trans.AddNewlyCreatedDBObject(Line2, True)
            Next
            Me.SetTraceLineLayerFullOn(Trans, LayerTable)
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & CStr(iCount) & " 개)")
            Trans.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The user picks sample trace lines, and their colors become the set to keep. Every "!추적선"
    ''' line found in the window from GetCADScreenSize whose ColorIndex is not in that set is
    ''' erased. For example, picking one line of color 3 and one of color 6 after RunErrorEntity
    ''' removes the lines of every other code in that window.
    ''' </summary>
    Public Sub RunEraseOther()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "추적선 남기기(선택한 추적선의 색상만 남기고 삭제)"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Trans As Transaction = Editor.Document().Database.TransactionManager.StartTransaction()
        Try
            ' The sample lines are asked for first, and the window selection runs only after them.
            ' If either returns Nothing, the command ends with nothing erased.
            Dim LayerSelection As SelectionSet = Me.GetTraceLineUserSelection(Editor)
            If LayerSelection Is Nothing Then
                Exit Sub
            End If
            Dim TraceLineSelection As SelectionSet = Me.GetTraceLineScreenAllSelection(Editor)
            If TraceLineSelection Is Nothing Then
                Exit Sub
            End If
            ' Only the keys are used, as a set of colors to keep; the stored 0 is never read.
            Dim LeaveColorDict As New Dictionary(Of Integer, Integer)
            For Each oSelectedObject As SelectedObject In LayerSelection
                Dim Line As Line = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                If LeaveColorDict.ContainsKey(Line.ColorIndex) = False Then
                    LeaveColorDict.Add(Line.ColorIndex, 0)
                End If
            Next
            ' A VB Integer starts at 0, so the count needs no explicit start value.
            Dim iCount As Integer
            Dim EraseIdCollection As New ObjectIdCollection
            For Each oSelectedObject As SelectedObject In TraceLineSelection
                ' Lines are opened for read, and only those about to be erased are upgraded to
                ' write. The picked samples are never erased, because their colors are in the set.
                Dim Line As Line = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                If LeaveColorDict.ContainsKey(Line.ColorIndex) = False Then
                    Line.UpgradeOpen()
                    Line.Erase()
                    iCount += 1
                    EraseIdCollection.Add(oSelectedObject.ObjectId)
                End If
            Next
            ' Commit comes before ReclaimMemory, so the ids it receives belong to lines whose
            ' erasure is already final.
            Trans.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, EraseIdCollection)
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The user picks symbol texts, and each one that has a color-190 "!솔박스" box corner near its
    ''' position is paired with that box. A line is drawn from a picked point to each text left
    ''' without a box. The pairing tests the text's ±1 square (PositionMinPoint to PositionMaxPoint)
    ''' against the box's top-left corner with gfIsContainBoxPoint.
    ''' </summary>
    Public Sub RunSymbolAtNoBox()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "산출박스 없는 부호 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            Dim sFontHeightCAD As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If sFontHeightCAD.Length = 0 Then
                sFontHeightCAD = 200.0
            End If
            Dim dFontHeightCAD As Double = Val(sFontHeightCAD)
            Dim SymbolTextSelection As SelectionSet = Me.GetSymbolTextUserSelection(Editor)
            If SymbolTextSelection Is Nothing Then
                Exit Sub
            End If
            ' The boxes come from the window supplied by GetCADScreenSize. When none are found,
            ' every picked text counts as having no box.
            Dim SymbolBoxSelection As SelectionSet = Me.GetSymbolBoxSelectionScreenAll(Editor)
            Dim SymbolTextList As List(Of _SymbolText)
            If SymbolBoxSelection Is Nothing Then
                SymbolTextList = New List(Of _SymbolText)
                For Each oSelectedObject As SelectedObject In SymbolTextSelection
                    Dim TextType As DBText = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim Text As New _SymbolText(TextType)
                    SymbolTextList.Add(Text)
                Next
            Else
                Dim SymbolTextList2 As New List(Of _SymbolText)
                For Each oSelectedObject As SelectedObject In SymbolTextSelection
                    Dim TextType As DBText = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim Text As New _SymbolText(TextType)
                    SymbolTextList2.Add(Text)
                Next
                Dim SymbolBoxList As New List(Of _SymbolBox)
                For Each oSelectedObject As SelectedObject In SymbolBoxSelection
                    Dim PolylineType As Polyline = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim SymbolBox As New _SymbolBox(PolylineType)
                    SymbolBoxList.Add(SymbolBox)
                Next
                ' Each box can be credited to at most one text: a matched box is removed from
                ' SymbolBoxList, so later texts cannot use it. The order of SymbolTextList2
                ' decides which text takes a contested box.
                SymbolTextList = New List(Of _SymbolText)
                For Each _Text As _SymbolText In SymbolTextList2
                    Dim boxIndex As Integer = SymbolBoxList.Count - 1
                    Dim SelectedIndex As Integer = -1
                    ' Boxes are scanned from the last index down, so when several qualify for one
                    ' text the one latest in the list is taken. Exit For follows RemoveAt, so no
                    ' shifted index is visited.
                    For i As Integer = boxIndex To 0 Step -1
                        Dim SymbolBox As _SymbolBox = SymbolBoxList(i)
                        ' For example, a text at (100,50) has the square (99,49)-(101,51). A box
                        ' whose top-left corner is at (100.4,50.7) falls inside it, so that text
                        ' is matched.
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(_Text.PositionMinPoint, _Text.PositionMaxPoint, SymbolBox.Position) Then
                            SelectedIndex = i
                            SymbolBoxList.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    If SelectedIndex = -1 Then
                        SymbolTextList.Add(_Text)
                    End If
                Next

            End If
            ' When every text found a box, the command ends before asking for the insertion point,
            ' and nothing is written.
            If SymbolTextList.Count = 0 Then
                Editor.WriteMessage(vbLf & TaskName & " - (없음)")
                Exit Sub
            End If
            ' The insertion point is asked for only after it is known that there is at least one
            ' line to draw.
            Dim PointOptions As New PromptPointOptions(vbLf & " 추적선의 삽입점을 선택하세요!")
            Dim PointResult As PromptPointResult = Editor.GetPoint(PointOptions)
            If PointResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Point As Point3d = PointResult.Value
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            For Each SymbolText As _SymbolText In SymbolTextList
                Dim Line As New Line(Point, SymbolText.Position)
                Line.Layer = "!추적선"
                BlockTableRecord.AppendEntity(Line)
                Trans.AddNewlyCreatedDBObject(Line, True)
            Next
            Me.SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & CStr(SymbolTextList.Count) & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The user picks symbol texts and boxes on "!솔박스", "-0003", "-0004" and "-0005", and the
    ''' command flags suspect positions. It flags more than one color-4 text inside a "-0004" shape,
    ''' more than one color-3 text on a "-0003" outline, and more than one color-5 text on a "-0005"
    ''' outline. It also flags any two texts of one color, or any two "!솔박스" boxes, whose extents
    ''' overlap. One line is drawn from a picked point to each distinct flagged position.
    ''' </summary>
    Public Sub RunSanBlockError()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "산출오류 추적선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction
        Trans = Database.TransactionManager.StartTransaction()
        Try
            Dim sFontHeightCAD As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If sFontHeightCAD.Length = 0 Then
                sFontHeightCAD = 200.0
            End If
            Dim dFontHeightCAD As Double = Val(sFontHeightCAD)
            Dim ComplexSelection As SelectionSet = Me.GetComplexUserSelection(Editor)
            If ComplexSelection Is Nothing Then
                Exit Sub
            End If
            ' Used as a set of flagged positions: the key is the position and the value is never
            ' read. A position flagged by several checks therefore still gets only one line.
            Dim BoxDistinctList As New Dictionary(Of Point3d, Integer)
            Dim SymbolTextList As New List(Of _SymbolText)
            Dim SymbolTextList_Entry As New List(Of _SymbolText)
            Dim SymbolTextList_SumBox As New List(Of _SymbolText)
            Dim SymbolBoxList As New List(Of _SymbolBox)
            Dim GirderList As New List(Of _Girder)
            Dim SlabList As New List(Of _Slab)
            Dim WallList As New List(Of _Wall)
            ' Sorts each picked entity into a list by type and then layer or color. Entities in no
            ' branch are ignored.
            For Each oSelectedObject As SelectedObject In ComplexSelection
                Dim Entity As Entity = Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead)
                Dim LayerName As String = Entity.Layer
                Dim ColorIndex As Integer = Entity.ColorIndex
                Select Case True
                    Case TypeOf Entity Is Polyline
                        Select Case LayerName
                            Case "-0003"
                                GirderList.Add(New _Girder(CType(Entity, Polyline)))
                            Case "-0004"
                                SlabList.Add(New _Slab(CType(Entity, Polyline)))
                            Case "-0005"
                                WallList.Add(New _Wall(CType(Entity, Polyline)))
                            ' The selection filter admits LWPolylines only on "!솔박스" and the three
                            ' listed layers, so only "!솔박스" polylines reach this branch.
                            Case Else
                                SymbolBoxList.Add(New _SymbolBox(CType(Entity, Polyline)))
                        End Select
                    Case TypeOf Entity Is DBText
                        ' Texts are split by ColorIndex; texts of any color other than 3, 4 or 5
                        ' take part in no check.
                        Select Case ColorIndex
                            Case 3
                                SymbolTextList.Add(New _SymbolText(CType(Entity, DBText)))
                            Case 4
                                SymbolTextList_Entry.Add(New _SymbolText(CType(Entity, DBText)))
                            Case 5
                                SymbolTextList_SumBox.Add(New _SymbolText(CType(Entity, DBText)))
                        End Select
                End Select
            Next
            ' A slab holding two or more color-4 texts flags all of them; a slab holding exactly
            ' one flags nothing.
            For Each Slab As _Slab In SlabList
                Dim EntryListInSlab As New List(Of Point3d)
                For Each Entry As _SymbolText In SymbolTextList_Entry
                    If Slab.IsContain(Entry.Position) Then
                        EntryListInSlab.Add(Entry.Position)
                    End If
                Next
                ' The count is taken over texts inside this one shape, so the same text can be
                ' flagged again through another shape, and the key check stops a duplicate.
                If EntryListInSlab.Count > 1 Then
                    For Each EntryPosition As Point3d In EntryListInSlab
                        If Not BoxDistinctList.ContainsKey(EntryPosition) Then
                            BoxDistinctList.Add(EntryPosition, Nothing)
                        End If
                    Next
                End If
            Next
            ' Same rule for "-0003" outlines, with color-3 texts tested by IsOnPoint.
            For Each Girder As _Girder In GirderList
                Dim SymbolAreaListInGirder As New List(Of Point3d)
                For Each SymbolArea As _SymbolText In SymbolTextList
                    If Girder.IsOnPoint(SymbolArea.Position) Then
                        SymbolAreaListInGirder.Add(SymbolArea.Position)
                    End If
                Next
                If SymbolAreaListInGirder.Count > 1 Then
                    For Each SymbolArea As Point3d In SymbolAreaListInGirder
                        If Not BoxDistinctList.ContainsKey(SymbolArea) Then
                            BoxDistinctList.Add(SymbolArea, Nothing)
                        End If
                    Next
                End If
            Next
            ' Same rule for "-0005" outlines, with color-5 texts tested by IsOnPoint.
            For Each Wall As _Wall In WallList
                Dim SumBoxListInWall As New List(Of Point3d)
                For Each SumBox As _SymbolText In SymbolTextList_SumBox
                    If Wall.IsOnPoint(SumBox.Position) Then
                        SumBoxListInWall.Add(SumBox.Position)
                    End If
                Next
                If SumBoxListInWall.Count > 1 Then
                    For Each SymbolArea As Point3d In SumBoxListInWall
                        If Not BoxDistinctList.ContainsKey(SymbolArea) Then
                            BoxDistinctList.Add(SymbolArea, Nothing)
                        End If
                    Next
                End If
            Next

            ' Tests every unordered pair once, with j starting above i, so n texts need n(n−1)/2
            ' tests; 4 texts need 6. An empty list gives an upper bound of −1, so the loops do not
            ' run. The test is on text extents, and it flags the insertion positions.
            Dim iCount As Integer = SymbolTextList_Entry.Count - 1
            For i As Integer = 0 To iCount
                Dim Entry1 As _SymbolText = SymbolTextList_Entry(i)
                For j As Integer = i + 1 To iCount
                    Dim Entry2 As _SymbolText = SymbolTextList_Entry(j)
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(Entry1.MinPoint, Entry1.MaxPoint, Entry2.MinPoint, Entry2.MaxPoint) Then
                        If Not BoxDistinctList.ContainsKey(Entry1.Position) Then
                            BoxDistinctList.Add(Entry1.Position, Nothing)
                        End If
                        If Not BoxDistinctList.ContainsKey(Entry2.Position) Then
                            BoxDistinctList.Add(Entry2.Position, Nothing)
                        End If
                    End If
                Next
            Next
            ' The same pairwise overlap test for the color-3 texts, reusing iCount as the last
            ' index.
            iCount = SymbolTextList.Count - 1
            For i As Integer = 0 To iCount
                Dim SymbolText1 As _SymbolText = SymbolTextList(i)
                For j As Integer = i + 1 To iCount
                    Dim SymbolText2 As _SymbolText = SymbolTextList(j)
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(SymbolText1.MinPoint, SymbolText1.MaxPoint, SymbolText2.MinPoint, SymbolText2.MaxPoint) Then
                        If Not BoxDistinctList.ContainsKey(SymbolText1.Position) Then
                            BoxDistinctList.Add(SymbolText1.Position, Nothing)
                        End If
                        If Not BoxDistinctList.ContainsKey(SymbolText2.Position) Then
                            BoxDistinctList.Add(SymbolText2.Position, Nothing)
                        End If
                    End If
                Next
            Next
            ' The same pairwise overlap test for the color-5 texts.
            iCount = SymbolTextList_SumBox.Count - 1
            For i As Integer = 0 To iCount
                Dim SymbolText1 As _SymbolText = SymbolTextList_SumBox(i)
                For j As Integer = i + 1 To iCount
                    Dim SymbolText2 As _SymbolText = SymbolTextList_SumBox(j)
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(SymbolText1.MinPoint, SymbolText1.MaxPoint, SymbolText2.MinPoint, SymbolText2.MaxPoint) Then
                        If Not BoxDistinctList.ContainsKey(SymbolText1.Position) Then
                            BoxDistinctList.Add(SymbolText1.Position, Nothing)
                        End If
                        If Not BoxDistinctList.ContainsKey(SymbolText2.Position) Then
                            BoxDistinctList.Add(SymbolText2.Position, Nothing)
                        End If
                    End If
                Next
            Next

            ' The same pairwise test for the "!솔박스" boxes; what is flagged for a box is its
            ' top-left corner.
            iCount = SymbolBoxList.Count - 1
            For i As Integer = 0 To iCount
                Dim SymbolBox1 As _SymbolBox = SymbolBoxList(i)
                For j As Integer = i + 1 To iCount
                    Dim SymbolBox2 As _SymbolBox = SymbolBoxList(j)
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(SymbolBox1.MinPoint, SymbolBox1.MaxPoint, SymbolBox2.MinPoint, SymbolBox2.MaxPoint) Then
                        If Not BoxDistinctList.ContainsKey(SymbolBox1.Position) Then
                            BoxDistinctList.Add(SymbolBox1.Position, Nothing)
                        End If
                        If Not BoxDistinctList.ContainsKey(SymbolBox2.Position) Then
                            BoxDistinctList.Add(SymbolBox2.Position, Nothing)
                        End If
                    End If
                Next
            Next
            ' Nothing flagged ends the command before asking for the insertion point, so nothing
            ' is written.
            If BoxDistinctList.Count = 0 Then
                Editor.WriteMessage(vbLf & TaskName & " - (없음)")
                Exit Sub
            End If
            Dim PointOptions As New PromptPointOptions(vbLf & " 추적선의 삽입점을 선택하세요!")
            Dim PointResult As PromptPointResult = Editor.GetPoint(PointOptions)
            If PointResult.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim Point As Point3d = PointResult.Value
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            ' One line per distinct flagged position, in the dictionary's enumeration order.
            For Each BoxDistinct As Point3d In BoxDistinctList.Keys
                Dim Line As New Line(Point, BoxDistinct)
                Line.Layer = "!추적선"
                BlockTableRecord.AppendEntity(Line)
                Trans.AddNewlyCreatedDBObject(Line, True)
            Next
            Me.SetTraceLineLayerFullOn(Trans, LayerTable)
            Trans.Commit()
            ' The count reported equals the number of lines drawn, since each key adds one line.
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & CStr(BoxDistinctList.Count) & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Erases every line the user picks on the "!추적선" layer; the selection filter admits only Line
    ''' entities on that layer.
    ''' </summary>
    Public Sub RunDelete()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "추적선 삭제"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)
        Dim Trans As Transaction = Editor.Document().Database.TransactionManager.StartTransaction()
        Try
            Dim LayerSelection As SelectionSet = Me.GetTraceLineUserSelection(Editor)
            If LayerSelection Is Nothing Then
                Exit Sub
            End If
            Dim iCount As Integer = 0
            Dim EraseIDCollection As New ObjectIdCollection
            For Each oSelectedObject As SelectedObject In LayerSelection
                Dim ObjectId As ObjectId = oSelectedObject.ObjectId
                ' Lines are opened for write directly, since every selected line is erased.
                Dim Line As Line = Trans.GetObject(ObjectId, OpenMode.ForWrite)
                Line.Erase()
                iCount += 1
                EraseIDCollection.Add(ObjectId)
            Next
            ' The erasures are committed before ReclaimMemory receives their ids.
            Trans.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, EraseIDCollection)
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' A common base over cPolyline so that the symbol-text helpers take any shape wrapper.
    ''' IsContain, IsOnPoint, GetCentroid and GetCenterOnPoint are inherited from cPolyline.
    ''' </summary>
    Private Class _DrawItem
        Inherits cPolyline
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' A thin wrapper used for "-0002" polylines in RunErrorEntity; it adds nothing to _DrawItem.
    ''' </summary>
    Private Class _Pillar
        Inherits _DrawItem
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' A wrapper used for "-0003" polylines. It is also the base of _Wall, so a _Wall can be passed
    ''' wherever a _Girder is expected.
    ''' </summary>
    Private Class _Girder
        Inherits _DrawItem
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' A wrapper used for "-0005" polylines; it inherits from _Girder, not directly from _DrawItem.
    ''' </summary>
    Private Class _Wall
        Inherits _Girder
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' A wrapper used for "-0004" polylines; the checks call its IsContain to find texts lying
    ''' inside.
    ''' </summary>
    Private Class _Slab
        Inherits _DrawItem
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' Copies a text's position, color and extents at construction, so later comparisons do not
    ''' depend on the DBText staying open.
    ''' </summary>
    Private Class _SymbolText
        Public Position As Point3d
        Public PositionMinPoint As Point3d
        Public PositionMaxPoint As Point3d
        Public ColorIndex As Integer
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Sub New(ByRef Text As DBText)
            Me.Position = Text.Position
            ' PositionMinPoint and PositionMaxPoint bound a 2-unit square around the insertion
            ' point, used for nearby-corner tests. For example, position (10,20) gives (9,19) to
            ' (11,21) with Z unchanged.
            Me.PositionMinPoint = New Point3d(Me.Position.X - 1, Me.Position.Y - 1, Me.Position.Z)
            Me.PositionMaxPoint = New Point3d(Me.Position.X + 1, Me.Position.Y + 1, Me.Position.Z)
            Me.ColorIndex = Text.ColorIndex
            ' The geometric extents are kept separately from the ±1 square and are what the
            ' pairwise overlap tests compare.
            Me.MinPoint = Text.GeometricExtents.MinPoint
            Me.MaxPoint = Text.GeometricExtents.MaxPoint
        End Sub
    End Class
    ''' <summary>
    ''' Copies a polyline's extents and its top-left corner, which is the point flagged and drawn
    ''' to.
    ''' </summary>
    Private Class _SymbolBox
        Public Position As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Sub New(ByRef Polyline As Polyline)
            ' X comes from the minimum extent and Y from the maximum, so Position is the top-left
            ' corner in a Y-up frame.
            Me.Position = New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
            Me.MinPoint = Polyline.GeometricExtents.MinPoint
            Me.MaxPoint = Polyline.GeometricExtents.MaxPoint
        End Sub
    End Class
    ''' <summary>
    ''' Holds a polyline's extents, its top-left Position and its four corners.
    ''' </summary>
    Private Class _AreaBox
        Public ObjectIdString As String
        Public Position As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Points(3) As Point3d
        Public Sub New(ByRef Polyline As Polyline)
            Me.ObjectIdString = Polyline.ObjectId.ToString
            Me.MinPoint = Polyline.GeometricExtents.MinPoint
            Me.MaxPoint = Polyline.GeometricExtents.MaxPoint
            ' The corners are stored in the order top-left, top-right, bottom-right, bottom-left,
            ' which is clockwise in a Y-up frame. Points(0) is the same point as Position.
            Me.Points(0) = New Point3d(Me.MinPoint.X, MaxPoint.Y, Me.MinPoint.Z)
            Me.Points(1) = Me.MaxPoint
            Me.Points(2) = New Point3d(Me.MaxPoint.X, Me.MinPoint.Y, Me.MinPoint.Z)
            Me.Points(3) = Me.MinPoint
            Me.Position = New Point3d(MinPoint.X, MaxPoint.Y, Me.MinPoint.Z)
        End Sub
    End Class
    ''' <summary>
    ''' Holds the same extents and corner data as _AreaBox plus the polyline's ColorIndex.
    ''' </summary>
    Private Class _SumBox
        Public ObjectIdString As String
        Public Position As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Points(3) As Point3d
        Public AreaList As List(Of _AreaBox)
        Public ColorIndex As Integer
        Public Sub New(ByRef Polyline As Polyline)
            Me.ObjectIdString = Polyline.ObjectId.ToString
            Me.MinPoint = Polyline.GeometricExtents.MinPoint
            Me.MaxPoint = Polyline.GeometricExtents.MaxPoint
            Me.Points(0) = New Point3d(Me.MinPoint.X, MaxPoint.Y, Me.MinPoint.Z)
            Me.Points(1) = Me.MaxPoint
            Me.Points(2) = New Point3d(Me.MaxPoint.X, Me.MinPoint.Y, Me.MinPoint.Z)
            Me.Points(3) = Me.MinPoint
            Me.Position = New Point3d(MinPoint.X, MaxPoint.Y, Me.MinPoint.Z)
            Me.ColorIndex = Polyline.ColorIndex
        End Sub
    End Class
    ''' <summary>
    ''' A prompted selection of Line entities on "!추적선". A cancelled pick or an empty result both
    ''' become Nothing, so callers test only for Nothing. The same convention holds for the other
    ''' selection helpers.
    ''' </summary>
    Private Function GetTraceLineUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"), _
              New TypedValue(DxfCode.LayerName, "!추적선"), _
              New TypedValue(DxfCode.Start, "Line"), _
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickOptions As New PromptSelectionOptions
        PickOptions.MessageForAdding = vbLf & "'!추적선' Layer 라인 선택: "
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(PickOptions, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects trace lines without a prompt, using a crossing window whose corners come from
    ''' GetCADScreenSize. A crossing window also takes lines that only partly lie inside it.
    ''' </summary>
    Private Function GetTraceLineScreenAllSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"), _
              New TypedValue(DxfCode.LayerName, "!추적선"), _
              New TypedValue(DxfCode.Start, "Line"), _
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim ScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim PickResult As PromptSelectionResult = Editor.SelectCrossingWindow(ScreenSize.MinPoint, ScreenSize.MaxPoint, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects, without prompting, all LWPolylines on "!임시텍스트" through SelectAll.
    ''' </summary>
    Private Function GetSummarySheetPolylineSelectionAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"), _
              New TypedValue(DxfCode.LayerName, "!임시텍스트"), _
              New TypedValue(DxfCode.Start, "LWPolyline"), _
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' The same filter as GetSummarySheetPolylineSelectionAll, but the user picks the polylines.
    ''' </summary>
    Private Function GetSummarySheetPolylineUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"), _
              New TypedValue(DxfCode.LayerName, "!임시텍스트"), _
              New TypedValue(DxfCode.Start, "LWPolyline"), _
              New TypedValue(DxfCode.Operator, "and>")}
        Dim PickOptions As New PromptSelectionOptions
        PickOptions.MessageForAdding = vbLf & " 폴리선('!임시텍스트'레이어) 선택: "
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(PickOptions, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' The nested OR allows any of the four layers, and the outer AND restricts the result to
    ''' LWPolylines on them.
    ''' </summary>
    Private Function GetPolylineUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.Operator, "<or"),
              New TypedValue(DxfCode.LayerName, "-0002"),
              New TypedValue(DxfCode.LayerName, "-0003"),
              New TypedValue(DxfCode.LayerName, "-0004"),
              New TypedValue(DxfCode.LayerName, "-0005"),
              New TypedValue(DxfCode.Operator, "or>"),
              New TypedValue(DxfCode.Start, "LWPolyline"),
              New TypedValue(DxfCode.Operator, "and>")}
        Dim PickOptions As New PromptSelectionOptions
        PickOptions.MessageForAdding = vbLf & " 폴리선(기둥,보,슬래브,옹벽) 선택: "
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(PickOptions, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects, without prompting, either any entity type on a layer matching "-####", or an
    ''' LWPolyline on "!솔영역". In AutoCAD wildcards "#" matches one digit, so "-0003" matches but
    ''' "-03" and "-A003" do not.
    ''' </summary>
    Private Function GetSolTypeAndAreaSelectionAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<or"),
              New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "-####"),
              New TypedValue(DxfCode.Operator, "and>"),
              New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔영역"),
              New TypedValue(DxfCode.Start, "LWPolyline"),
              New TypedValue(DxfCode.Operator, "and>"),
              New TypedValue(DxfCode.Operator, "or>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' A prompted pick of single-line "Text" entities on "!솔부호"; MText does not pass this filter.
    ''' </summary>
    Private Function GetSymbolTextUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔부호"),
              New TypedValue(DxfCode.Start, "Text"),
              New TypedValue(DxfCode.Operator, "and>")}
        Dim PickOptions As New PromptSelectionOptions
        PickOptions.MessageForAdding = vbLf & " 산출부호('!솔부호' 레이어) 선택: "
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(PickOptions, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Lets one prompt gather both "!솔부호" texts and LWPolylines on "!솔박스", "-0003", "-0004" or
    ''' "-0005". RunSanBlockError sorts them apart afterwards.
    ''' </summary>
    Private Function GetComplexUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<or"),
              New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔부호"),
              New TypedValue(DxfCode.Start, "Text"),
              New TypedValue(DxfCode.Operator, "and>"),
              New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.Operator, "<or"),
              New TypedValue(DxfCode.LayerName, "!솔박스"),
              New TypedValue(DxfCode.LayerName, "-0003"),
              New TypedValue(DxfCode.LayerName, "-0004"),
              New TypedValue(DxfCode.LayerName, "-0005"),
              New TypedValue(DxfCode.Operator, "or>"),
              New TypedValue(DxfCode.Start, "LWPolyline"),
              New TypedValue(DxfCode.Operator, "and>"),
              New TypedValue(DxfCode.Operator, "or>")}

        Dim PickOptions As New PromptSelectionOptions
        PickOptions.MessageForAdding = vbLf & " 산출부호, 산출박스, 슬래브 선택: "
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(PickOptions, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects, without prompting, all "!솔부호" single-line texts through SelectAll.
    ''' </summary>
    Private Function GetSymbolTextSelectionAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔부호"),
              New TypedValue(DxfCode.Start, "Text"),
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim PickResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects "!솔부호" texts through a crossing window whose corners come from GetCADScreenSize, so
    ''' texts outside that window are left out.
    ''' </summary>
    Private Function GetSymbolTextSelectionScreenAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔부호"),
              New TypedValue(DxfCode.Start, "Text"),
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim ScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim PickResult As PromptSelectionResult = Editor.SelectCrossingWindow(ScreenSize.MinPoint, ScreenSize.MaxPoint, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Selects, in the same window, only LWPolylines on "!솔박스" whose color group code equals 190.
    ''' Boxes colored ByLayer do not match this filter.
    ''' </summary>
    Private Function GetSymbolBoxSelectionScreenAll(ByRef Editor As Editor) As SelectionSet
        Dim TypeValue() As TypedValue = _
             {New TypedValue(DxfCode.Operator, "<and"),
              New TypedValue(DxfCode.LayerName, "!솔박스"),
              New TypedValue(DxfCode.Color, 190),
              New TypedValue(DxfCode.Start, "LWPolyline"),
              New TypedValue(DxfCode.Operator, "and>")}
        Dim SelectionFilter As New SelectionFilter(TypeValue)
        Dim ScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim PickResult As PromptSelectionResult = Editor.SelectCrossingWindow(ScreenSize.MinPoint, ScreenSize.MaxPoint, SelectionFilter)
        If PickResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PickResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PickResult.Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Opens the "!추적선" layer record for write and passes it to LayerTool.On. The lookup by name
    ''' needs the layer to exist, which every caller arranges by calling CreateLayer earlier in the
    ''' same transaction.
    ''' </summary>
    Private Sub SetTraceLineLayerFullOn(ByVal Trans As Transaction, ByVal LayerTable As LayerTable)
        Dim LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTable("!추적선"), OpenMode.ForWrite)
        Common.AutoCad.LayerTool.On(Trans, LayerTableRecord, False, False, False)
    End Sub
End Class
End Namespace
