' Labels each segment of closed slab polylines with its length. The user picks symbol texts of one
' layer and height; each closed polyline on the slab layer, found over the screen area, that
' contains one of those texts is chosen, and each slab is chosen at most once. Earlier label texts
' whose extents touch a chosen slab's edges are erased. Then one "L<n>:<length>" text is centred
' on each segment midpoint, all in one transaction. The erased ids go to ReclaimMemory only after
' the commit, and the command reports how many labels it wrote.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
Public Class cQa45
    Inherits MelteLorCommand
    ''' <summary>
    ''' These heights, layers and the colour are used both to create labels and to filter
    ''' selections, so labels written by Run are the ones GetInformTextAtScreen finds and erases on
    ''' the next run.
    ''' </summary>
    Private _Symbol_TextHeight As Double
    Private _Symbol_LayerName As String
    Private _Inform_TextHeight As Double
    Private _Inform_LayerName As String
    Private _Inform_ColorIndex As Integer
    Public Sub New()
        ' An empty stored value falls back to 200 for symbols and 50 for labels. Val yields 0 for
        ' text that does not start with a number. The selection filters compare heights exactly,
        ' so texts of any other height are never offered.
        Dim fh As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If fh.Length = 0 Then fh = "200"
        _Symbol_TextHeight = Val(fh)
        _Symbol_LayerName = "!솔규격"
        fh = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
        If fh.Length = 0 Then fh = "50"
        _Inform_TextHeight = Val(fh)
        _Inform_LayerName = "!임시텍스트"
        _Inform_ColorIndex = 6
    End Sub
    Public Overrides Sub Run()
        Dim QaCmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        ' Every Exit Sub below passes through Finally, which disposes the uncommitted transaction.
        ' An exception is reported and then rolled back the same way, including any erasures,
        ' because Commit is never reached.
        Try
            '----------------------------------------------------------------------------------
            '마감 레이어에 문자 선택하기
            '----------------------------------------------------------------------------------
            Dim SymbolTextSS As SelectionSet = GetSymbolTextUserSelection(Editor)
            If SymbolTextSS Is Nothing Then Exit Sub
            '----------------------------------------------------------------------------------
            '화면에서 슬라브 선택하기
            '----------------------------------------------------------------------------------
            Dim SlabSS As SelectionSet = GetSlabAtScreen(Editor)
            If SlabSS Is Nothing Then Exit Sub
            Dim SlabList As New List(Of cPolyline)
            For Each acSSObj As SelectedObject In SlabSS
                ' The filter admits only LWPolyline entities, so the cast to Polyline holds. Open
                ' polylines are dropped and never labelled.
                Dim pl As Polyline = CType(Trans.GetObject(acSSObj.ObjectId, OpenMode.ForRead), Polyline)
                If pl.Closed Then
                    Dim SolPline As New cPolyline(pl)
                    SlabList.Add(SolPline)
                End If
            Next
            If SlabList.Count = 0 Then Exit Sub
            '----------------------------------------------------------------------------------
            '화면에서 마감 명칭 선택하기
            '----------------------------------------------------------------------------------
            Dim SelectedTexts As New List(Of cPolyline)
            For Each acSSObj As SelectedObject In SymbolTextSS
                Dim AcText As DBText = CType(Trans.GetObject(acSSObj.ObjectId, OpenMode.ForRead), DBText)
                Dim InsertPoint As Point3d = AcText.Position
                ' Each text claims the first slab, scanning from the end of the list, that
                ' contains its insertion point. Removing that slab means two texts in one slab
                ' still label it only once. A text outside every slab is ignored.
                For i As Integer = SlabList.Count - 1 To 0 Step -1
                    Dim sp As cPolyline = SlabList(i)
                    If sp.IsContain(InsertPoint) Then
                        SelectedTexts.Add(sp)
                        SlabList.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next
            If SelectedTexts.Count = 0 Then Exit Sub
            '----------------------------------------------------------------------------------
            '화면에서 이전에 작성된 실 면적 삭제 후 지우개 명령(PURGE)으로 데이터베이스에서 영구적으로 삭제 명령 실행
            '----------------------------------------------------------------------------------
            Dim DeleteIds As ObjectIdCollection = DeleteOldInformText(Editor, Trans, SelectedTexts)
            Dim CurrentSpace As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            ' The layer table is opened for write so CreateLayer can add the label layer. Labels
            ' go into whichever space is current.
            Dim LayerTable As LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            Call Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, _Inform_LayerName)
            Dim SolArialId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
            ' TextWidth is a per-character width for the label height in this style. Below, it is
            ' multiplied by gfLenH of the string to estimate the label's length.
            Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_Inform_TextHeight, SolArialId)
            Dim IsnertExtAt As Point3d, cnt As Integer = 0
            Dim DecPoint As Integer = Admin.AutoCad.Formula.GetDecCurrent()
            For Each solSlab As cPolyline In SelectedTexts
                Dim idx As Integer = 1
                Dim SegmentPoint As Point3d() = solSlab.GetCenterOnPointArray
                ' Entry i of the centre-point array and of the length array must describe the same
                ' segment, because both are read with one index.
                Dim SegmentLengthAry As Decimal() = solSlab.GetSegmentPerLengthArray(DecPoint)
                For i As Integer = 0 To SegmentPoint.Length - 1
                    IsnertExtAt = SegmentPoint(i)
                    ' idx restarts at 1 for every slab, so each slab's labels read L1, L2 and so
                    ' on in segment order.
                    Dim StrText As String = "L" & idx.ToString & ":" & SegmentLengthAry(i).ToString
                    Dim TextLength As Double = TextWidth * Prinevik.PrinevikGeneral.gfLenH(StrText)
                    ' Shifting left by half the estimated length and down by half the height
                    ' centres the label on the midpoint. Example: with height 50, TextWidth 40 and
                    ' gfLenH returning 6, midpoint (1000, 2000) places the text at (880, 1975).
                    Dim TextPosition As New Point3d(IsnertExtAt.X - TextLength / 2, IsnertExtAt.Y - _Inform_TextHeight / 2, IsnertExtAt.Z)
                    Dim InformText As New DBText()
                    InformText.TextString = StrText
                    InformText.Layer = _Inform_LayerName
                    InformText.Height = _Inform_TextHeight
                    InformText.ColorIndex = _Inform_ColorIndex
                    InformText.Position = TextPosition
                    Call Common.AutoCad.Version.SetTextStyleId(InformText, SolArialId)
                    Call CurrentSpace.AppendEntity(InformText)
                    ' Registering the text with the transaction lets Commit keep it, and lets
                    ' Dispose discard it if an exception occurs first.
                    Call Trans.AddNewlyCreatedDBObject(InformText, True)
                    cnt += 1
                    idx += 1
                Next
            Next
            Trans.Commit()
            ' ReclaimMemory runs only after a successful Commit, so it sees only erasures that
            ' were saved. On an exception it is skipped.
            Common.AutoCad.Erase.ReclaimMemory(Editor, DeleteIds)
            Editor.WriteMessage(ControlChars.Lf & QaCmdText & " 완료! (" & cnt.ToString & " 개)")
        Catch ex As System.Exception
            Call Admin.AutoCad.Editor.WriteMessageError(Editor, QaCmdText, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' 화면에서 삭제되어야 할 정보 문자를 찾아 삭제 후 지우개 명령(PURGE)으로 데이터베이스에서 영구적으로 삭제하기 위해 ObjectId Array을 반환
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <param name="Trans"></param>
    ''' <param name="SlabList"></param>
    Private Function DeleteOldInformText(ByRef Editor As Editor, ByRef Trans As Transaction, ByRef SlabList As List(Of cPolyline)) As ObjectIdCollection
        ' Returns an empty collection, never Nothing, when no label is found, so Run can hand the
        ' result straight to ReclaimMemory.
        Dim idc As New ObjectIdCollection
        ' Candidates are only texts within the GetCADScreenSize area that match the label layer,
        ' height and colour. Labels outside that area stay untouched.
        Dim ss As SelectionSet = Me.GetInformTextAtScreen(Editor)
        If ss Is Nothing Then Return idc
        '----------------------------------------------------------------------------------
        '화면에서 실 면적 문자 배열로 넣기
        '----------------------------------------------------------------------------------
        Dim InformTextList As New List(Of _InformText)
        For Each acSSObj As SelectedObject In ss
            Dim InformText As DBText = CType(Trans.GetObject(acSSObj.ObjectId, OpenMode.ForRead), DBText)
            ' The extents are read once per text, so the box tests in GetInformTextAtSlab need no
            ' further database reads.
            Dim InformTextEx As New _InformText(InformText)
            InformTextList.Add(InformTextEx)
        Next
        If InformTextList.Count = 0 Then Return idc
        '----------------------------------------------------------------------------------
        '삭제할 실면적 문자 ObjectId 배열에 담기
        '----------------------------------------------------------------------------------
        For Each sp As cPolyline In SlabList
            ' GetInformTextAtSlab removes matched texts from InformTextList. A label touching two
            ' slabs is therefore erased once, and its id is added once.
            Dim Result As List(Of _InformText) = Me.GetInformTextAtSlab(InformTextList, sp)
            If Not Result Is Nothing Then
                For Each InformText As _InformText In Result
                    Dim ObjectId As ObjectId = InformText.ObjectId
                    ' The text is reopened for write because it was read ForRead. The erase stays
                    ' pending until Run commits.
                    Dim acText As DBText = CType(Trans.GetObject(ObjectId, OpenMode.ForWrite), DBText)
                    Call acText.Erase()
                    idc.Add(ObjectId)
                Next
            End If
        Next
        Return idc
    End Function
    ''' <summary>
    ''' 실 면적 문자 NOTE: NCLD-033
    ''' </summary>
    ''' <param name="InformTextList"></param>
    ''' <param name="Slab"></param>
    Private Function GetInformTextAtSlab(ByRef InformTextList As List(Of _InformText), ByRef Slab As cPolyline) As List(Of _InformText)
        ' A label belongs to the slab when its axis-aligned extents box crosses a slab edge or
        ' contains an edge endpoint. A box lying wholly inside the slab and touching no edge is
        ' not matched. Labels centred on segment midpoints straddle an edge, so they match.
        Dim SelectedTexts As New List(Of _InformText)
        '----------------------------------------------------------------------------------
        '슬라브 바운더리 생성
        '----------------------------------------------------------------------------------
        Dim SlabPoints() As Point3d = Slab.GetPointArray
        Dim VertCount As Integer = SlabPoints.Length
        Dim LastVertIndex As Integer = VertCount - 1
        '----------------------------------------------------------------------------------
        '슬라브 백운더리에 벗어난 실면적 제거, 포함된 실면적만 선택
        '----------------------------------------------------------------------------------
        For i As Integer = InformTextList.Count - 1 To 0 Step -1
            Dim InformText As _InformText = InformTextList(i)
            Dim TextBoundPoint1 As Point3d = InformText.MinPoint
            Dim TextBoundPoint2 As Point3d = InformText.MaxPoint
            For j As Integer = 0 To LastVertIndex
                ' Mod wraps the last vertex back to the first so the closing edge is also tested.
                ' With 4 vertices, j = 3 gives the edge from vertex 3 to vertex 0.
                Dim v1idx As Integer = (j + 1) Mod VertCount
                Dim Vertex1 As Point3d = SlabPoints(j)
                Dim Vertex2 As Point3d = SlabPoints(v1idx)
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(TextBoundPoint1, TextBoundPoint2, Vertex1, Vertex2) OrElse
                             RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TextBoundPoint1, TextBoundPoint2, Vertex1) OrElse
                             RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TextBoundPoint1, TextBoundPoint2, Vertex2) Then
                    SelectedTexts.Add(InformText)
                    InformTextList.RemoveAt(i)
                    Exit For
                End If
            Next
        Next
        ' Nothing, rather than an empty list, signals no match, and DeleteOldInformText checks for
        ' it.
        If SelectedTexts.Count = 0 Then
            Return Nothing
        Else
            Return SelectedTexts
        End If
    End Function
    Private Function GetSymbolTextUserSelection(ByRef Editor As Editor) As SelectionSet
        ' The filter requires the layer, single-line Text and the exact symbol height together.
        ' The function returns Nothing on cancel or an empty pick, which makes Run stop.
        Dim filList(4) As TypedValue
        filList.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        filList.SetValue(New TypedValue(DxfCode.LayerName, _Symbol_LayerName), 1)
        filList.SetValue(New TypedValue(DxfCode.Start, "Text"), 2)
        filList.SetValue(New TypedValue(DxfCode.TxtSize, _Symbol_TextHeight), 3)
        filList.SetValue(New TypedValue(DxfCode.Operator, "and>"), 4)
        Dim Opts As New PromptSelectionOptions
        Opts.MessageForAdding = ControlChars.Lf & "'" & _Symbol_LayerName & "'레이어 문자(크기: " & _Symbol_TextHeight & ") 선택: "
        Dim SelFil As New SelectionFilter(filList)
        Dim Res As PromptSelectionResult = Editor.GetSelection(Opts, SelFil)
        If Res.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf Res.Value.Count = 0 Then
            Return Nothing
        Else
            Return Res.Value
        End If
    End Function
    ''' <summary>
    ''' 화면에서 슬라브 선택하기
    ''' </summary>
    ''' <param name="Editor"></param>
    Private Function GetSlabAtScreen(ByRef Editor As Editor) As SelectionSet
        ' There is no prompt: a crossing window over the area from GetCADScreenSize collects
        ' lightweight polylines on the fixed slab layer. It returns Nothing when none are found.
        Dim filList(3) As TypedValue
        filList.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        filList.SetValue(New TypedValue(DxfCode.LayerName, "-0004"), 1)
        filList.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
        filList.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)
        Dim SelFil As New SelectionFilter(filList)
        Dim UserArea As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim Res As PromptSelectionResult = Editor.SelectCrossingWindow(UserArea.MinPoint, UserArea.MaxPoint, SelFil)
        If Res.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf Res.Value.Count = 0 Then
            Return Nothing
        Else
            Return Res.Value
        End If
    End Function
    ''' <summary>
    ''' 화면에서 정보 문자 선택하기
    ''' </summary>
    ''' <param name="Editor"></param>
    Private Function GetInformTextAtScreen(ByRef Editor As Editor) As SelectionSet
        ' Adds a colour condition to the label criteria, so only texts with colour index 6, as Run
        ' writes them, are found.
        Dim filList(5) As TypedValue
        filList.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        filList.SetValue(New TypedValue(DxfCode.LayerName, _Inform_LayerName), 1)
        filList.SetValue(New TypedValue(DxfCode.Start, "Text"), 2)
        filList.SetValue(New TypedValue(DxfCode.TxtSize, _Inform_TextHeight), 3)
        filList.SetValue(New TypedValue(DxfCode.Color, _Inform_ColorIndex), 4)
        filList.SetValue(New TypedValue(DxfCode.Operator, "and>"), 5)

        Dim SelFil As New SelectionFilter(filList)
        Dim UserArea As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim Res As PromptSelectionResult = Editor.SelectCrossingWindow(UserArea.MinPoint, UserArea.MaxPoint, SelFil)
        If Res.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf Res.Value.Count = 0 Then
            Return Nothing
        Else
            Return Res.Value
        End If
    End Function
    ''' <summary>
    ''' Holds a label's id and the corners of its geometric extents, captured when the label was
    ''' selected.
    ''' </summary>
    Private Class _InformText
        Public ObjectId As ObjectId
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Sub New(ByRef InformText As DBText)
            Me.ObjectId = InformText.ObjectId
            Me.MinPoint = InformText.GeometricExtents.MinPoint
            Me.MaxPoint = InformText.GeometricExtents.MaxPoint
        End Sub
    End Class
End Class
End Namespace
