' Clears the region tied to each symbol text. For every symbol it finds the boxes whose upper-left
' corner matches a 2-unit square around the text position, then erases each box together with the
' text inside it (and, in entity mode, the enclosed polylines too). The symbol itself is erased as
' well when asked. Both public methods read the candidate boxes once with SelectAll, cache them as
' _SanBox snapshots, and then run the same per-symbol loop. All reads and erasures go through the
' Transaction given to the constructor, so nothing is final until the caller commits it.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.RalriLia.RalriLiaGeometry
Namespace Admin.AutoCad.Util
    Friend Class DeleteSymbolTextBoxNordatoText
        ''' <summary>
        ''' Editor used for the whole-drawing box query and for the window-polygon selections inside
        ''' each box.
        ''' </summary>
        Dim _ED As Autodesk.AutoCAD.EditorInput.Editor
        ''' <summary>
        ''' Caller-owned transaction; every GetObject and Erase goes through it, so it must stay
        ''' open for the object's whole lifetime.
        ''' </summary>
        Dim _Trans As Transaction
        ''' <summary>
        ''' Class Init
        ''' </summary>
        ''' <param name="Editor"></param>
        ''' <param name="TR"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal TR As Transaction)
            _ED = Editor
            _Trans = TR
        End Sub

        ''' <summary>
        ''' Takes DBText objects the caller has already opened. ElementTextHeight only acts as a
        ''' switch: 0 removes enclosed text only, any other value also removes enclosed polylines.
        ''' </summary>
        Public Sub DeleteBySymbolText(ByVal SymbolTexts As DBText(), ByVal NordatoTextHeight As Double, ByVal ElementTextHeight As Double, ByVal IsDeleteSymbolText As Boolean)
            ' An empty array returns before the drawing-wide box query runs.
            If SymbolTexts.Length = 0 Then Exit Sub
            ' Boxes are read once up front; boxes erased later in the loop stay in this cache and
            ' are skipped through IsErased.
            Dim SolBoxObjectIds As SelectionSet = GetSolBoxAll(_ED)
            Dim SanBox As New List(Of _SanBox)
            If SolBoxObjectIds IsNot Nothing Then
                For Each SolBox As SelectedObject In SolBoxObjectIds
                    Dim ObjectSanBox As Polyline = _Trans.GetObject(SolBox.ObjectId, OpenMode.ForRead)
                    SanBox.Add(New _SanBox(ObjectSanBox))
                Next
            End If

            For Each SymbolText As DBText In SymbolTexts
                ' The search window is the symbol position ±1 in X and Y. For example, a symbol at
                ' (10,20) gives the window (9,19)-(11,21).
                Dim MinPoint As New Point3d(SymbolText.Position.X - 1, SymbolText.Position.Y - 1, SymbolText.Position.Z)
                Dim MaxPoint As New Point3d(SymbolText.Position.X + 1, SymbolText.Position.Y + 1, SymbolText.Position.Z)
                '심볼에 해당하는 솔박스에 Find
                Dim FindSolBoxObjectIds As ObjectId() = FindSolBox(SanBox, MinPoint, MaxPoint)
                If FindSolBoxObjectIds Is Nothing Then Continue For
                '심볼에 해당하는 솔박스를 찾으면 
                For Each SymbolSolBoxObjectId As ObjectId In FindSolBoxObjectIds
                    ' One box can match several symbols, so a box erased for an earlier symbol is
                    ' skipped here.
                    If SymbolSolBoxObjectId.IsErased Then Continue For
                    Dim FindSolBoxPL As Polyline = _Trans.GetObject(SymbolSolBoxObjectId, OpenMode.ForWrite)
                    '해당솔박스의 Entity 범위 포인트를 구한다
                    Dim FindSanBox_MinPoint As Point3d = FindSolBoxPL.GeometricExtents.MinPoint
                    Dim FindSanBox_MaxPoint As Point3d = FindSolBoxPL.GeometricExtents.MaxPoint
                    Dim FindPointCollection As New Point3dCollection
                    FindPointCollection.Add(FindSanBox_MinPoint)
                    FindPointCollection.Add(New Point3d(FindSanBox_MinPoint.X, FindSanBox_MaxPoint.Y, FindSanBox_MinPoint.Z))
                    FindPointCollection.Add(FindSanBox_MaxPoint)
                    FindPointCollection.Add(New Point3d(FindSanBox_MaxPoint.X, FindSanBox_MinPoint.Y, FindSanBox_MaxPoint.Z))
                    '찾은 솔박스의 좌표열 반환 Obj
                    Dim FindPointColleciton As Point3dCollection = FindPointCollection
                    '찾은 솔박스 좌표열로 범위내의 모든 Text읽는다
                    Dim ResultObjectID As SelectionSet
                    ' 0 picks the text-only filter; any other height also collects LWPolylines on
                    ' the two listed layers.
                    If ElementTextHeight = 0 Then
                        ResultObjectID = GetSolBoxInnerTextAtScreen(FindPointColleciton)
                    Else
                        ResultObjectID = GetSolBoxInnerEntityAtScreen(FindPointColleciton)
                    End If
                    ' The contents are selected first, while the box's extents define the polygon,
                    ' and only then is the box erased.
                    FindSolBoxPL.Erase()

                    If ResultObjectID Is Nothing = False Then
                        For Each SelectObject As SelectedObject In ResultObjectID
                            ' The symbol text is excluded so it is only removed by the
                            ' IsDeleteSymbolText step. Entities already erased through an earlier
                            ' box are also skipped, since erasing them twice would fail.
                            If SymbolText.ObjectId <> SelectObject.ObjectId AndAlso Not SelectObject.ObjectId.IsErased Then
                                Dim SelectEntity As Autodesk.AutoCAD.DatabaseServices.Entity
                                SelectEntity = _Trans.GetObject(SelectObject.ObjectId, OpenMode.ForWrite)
                                SelectEntity.Erase()
                            End If
                        Next
                    End If
                Next
                '심볼텍스트 제거.
                If IsDeleteSymbolText Then
                    Dim SymbolTextObjectId As ObjectId = SymbolText.ObjectId
                    ' The text may be open only for read (DeleteSymbolAll opens it ForRead), so it
                    ' is upgraded before Erase.
                    SymbolText.UpgradeOpen()
                    SymbolText.Erase()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same flow as DeleteBySymbolText, but it takes ObjectIds and opens each symbol text
        ''' itself through the shared transaction.
        ''' </summary>
        Public Sub DeleteSymbolAll(ByVal SymbolTextObjectIds As ObjectId(), ByVal ElementTextHeight As Double, ByVal IsDeleteSymbolText As Boolean)
            If SymbolTextObjectIds.Length = 0 Then Exit Sub
            Dim SolBoxObjectIds As SelectionSet = GetSolBoxAll(_ED)
            Dim SanBox As New List(Of _SanBox)
            If SolBoxObjectIds IsNot Nothing Then
                For Each SolBox As SelectedObject In SolBoxObjectIds
                    Dim ObjectSanBox As Polyline = _Trans.GetObject(SolBox.ObjectId, OpenMode.ForRead)
                    SanBox.Add(New _SanBox(ObjectSanBox))
                Next
            End If


            For Each SymbolTextObjectId As ObjectId In SymbolTextObjectIds
                ' Opened ForRead for its position; it is upgraded later only if the symbol is to
                ' be erased.
                Dim SymbolText As DBText = _Trans.GetObject(SymbolTextObjectId, OpenMode.ForRead)
                Dim MinPoint As New Point3d(SymbolText.Position.X - 1, SymbolText.Position.Y - 1, SymbolText.Position.Z)
                Dim MaxPoint As New Point3d(SymbolText.Position.X + 1, SymbolText.Position.Y + 1, SymbolText.Position.Z)
                '심볼에 해당하는 솔박스에 Find
                Dim FindSolBoxObjectIds As ObjectId() = FindSolBox(SanBox, MinPoint, MaxPoint)
                If FindSolBoxObjectIds Is Nothing Then Continue For
                '심볼에 해당하는 솔박스를 찾으면 
                For Each SymbolSolBoxObjectId As ObjectId In FindSolBoxObjectIds
                    If SymbolSolBoxObjectId.IsErased Then Continue For
                    Dim FindSolBoxPL As Polyline = _Trans.GetObject(SymbolSolBoxObjectId, OpenMode.ForWrite)

                    '해당솔박스의 Entity 범위 포인트를 구한다
                    Dim FindSanBox_MinPoint As Point3d = FindSolBoxPL.GeometricExtents.MinPoint
                    Dim FindSanBox_MaxPoint As Point3d = FindSolBoxPL.GeometricExtents.MaxPoint
                    Dim FindPointCollection As New Point3dCollection
                    FindPointCollection.Add(FindSanBox_MinPoint)
                    FindPointCollection.Add(New Point3d(FindSanBox_MinPoint.X, FindSanBox_MaxPoint.Y, FindSanBox_MinPoint.Z))
                    FindPointCollection.Add(FindSanBox_MaxPoint)
                    FindPointCollection.Add(New Point3d(FindSanBox_MaxPoint.X, FindSanBox_MinPoint.Y, FindSanBox_MaxPoint.Z))
                    '찾은 솔박스의 좌표열 반환 Obj
                    Dim FindPointColleciton As Point3dCollection = FindPointCollection
                    '찾은 솔박스 좌표열로 범위내의 모든 Text읽는다
                    Dim ResultObjectID As SelectionSet
                    If ElementTextHeight = 0 Then
                        ResultObjectID = GetSolBoxInnerTextAtScreen(FindPointColleciton)
                    Else
                        ResultObjectID = GetSolBoxInnerEntityAtScreen(FindPointColleciton)
                    End If
                    FindSolBoxPL.Erase()

                    If ResultObjectID Is Nothing = False Then
                        For Each SelectObject As SelectedObject In ResultObjectID
                            If SymbolText.ObjectId <> SelectObject.ObjectId AndAlso Not SelectObject.ObjectId.IsErased Then
                                Dim SelectEntity As Autodesk.AutoCAD.DatabaseServices.Entity
                                SelectEntity = _Trans.GetObject(SelectObject.ObjectId, OpenMode.ForWrite)
                                SelectEntity.Erase()
                            End If
                        Next
                    End If
                Next
                '심볼텍스트 제거.
                If IsDeleteSymbolText Then
                    Dim SymbolTextId As ObjectId = SymbolText.ObjectId
                    SymbolText.UpgradeOpen()
                    SymbolText.Erase()
                End If
            Next
        End Sub

#Region "Function"
        ''' <summary>
        ''' Sol-BIM 박스 전체를 읽는다
        ''' </summary>
        ''' <param name="Editor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSolBoxAll(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            ' Filters the whole drawing, not just the current view, for LWPolylines on the given
            ' layer with color index 190. A failed or cancelled query and an empty result both
            ' return Nothing, which callers treat as "no boxes".
            Dim FilterType As New List(Of TypedValue)
            FilterType.Add(New TypedValue(DxfCode.Operator, "<and"))
            FilterType.Add(New TypedValue(DxfCode.LayerName, "!솔박스"))
            FilterType.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            FilterType.Add(New TypedValue(DxfCode.Color, 190))
            FilterType.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim SelectResult As PromptSelectionResult = Editor.SelectAll(New SelectionFilter(FilterType.ToArray))
            If SelectResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf SelectResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return SelectResult.Value
            End If
        End Function

        ''' <summary>
        ''' 솔박스 내부의 SymbolText를 읽는다.
        ''' </summary>
        ''' <param name="PointColleciton">박스 꼭지점 콜렉션</param>
        ''' <returns>Selection Set</returns>
        ''' <remarks></remarks>
        Private Function GetSolBoxInnerTextAtScreen(ByVal PointColleciton As Point3dCollection) As SelectionSet
            ' Window-polygon selection only takes entities wholly inside the polygon and works on
            ' what the editor currently displays. Only Text entities on either of the two listed
            ' layers qualify.
            Dim FilterValues As TypedValue() = New TypedValue() _
            {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.LayerName, "!솔박스"),
            New TypedValue(DxfCode.LayerName, "-Sol-BIM"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")
            }
            Dim Filter As New SelectionFilter(FilterValues)
            Dim SelectResult As PromptSelectionResult = _ED.SelectWindowPolygon(PointColleciton, Filter)
            If SelectResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf SelectResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return SelectResult.Value
            End If
        End Function

        ''' <summary>
        ''' Same window-polygon selection as GetSolBoxInnerTextAtScreen, but the filter ORs two
        ''' groups: Text on the two text layers, or LWPolylines on the two box layers. This lets
        ''' nested boxes be erased along with the text.
        ''' </summary>
        Private Function GetSolBoxInnerEntityAtScreen(ByVal PointColleciton As Point3dCollection) As SelectionSet
            Dim FilterValues As TypedValue() = New TypedValue() _
           {
        New TypedValue(DxfCode.Operator, "<or"),
        New TypedValue(DxfCode.Operator, "<and"),
        New TypedValue(DxfCode.Start, "Text"),
        New TypedValue(DxfCode.Operator, "<or"),
        New TypedValue(DxfCode.LayerName, "!솔박스"),
        New TypedValue(DxfCode.LayerName, "-Sol-BIM"),
        New TypedValue(DxfCode.Operator, "or>"),
        New TypedValue(DxfCode.Operator, "and>"),
        New TypedValue(DxfCode.Operator, "<and"),
        New TypedValue(DxfCode.Start, "LWPolyline"),
        New TypedValue(DxfCode.Operator, "<or"),
        New TypedValue(DxfCode.LayerName, "!솔박스"),
        New TypedValue(DxfCode.LayerName, "!솔추가변수박스"),
        New TypedValue(DxfCode.Operator, "or>"),
        New TypedValue(DxfCode.Operator, "and>"),
        New TypedValue(DxfCode.Operator, "or>")
        }
            Dim Filter As New SelectionFilter(FilterValues)
            Dim SelectResult As PromptSelectionResult = _ED.SelectWindowPolygon(PointColleciton, Filter)
            If SelectResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf SelectResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return SelectResult.Value
            End If
        End Function
        ''' <summary>
        ''' Scans the cached boxes from last to first and passes the symbol window and each box's
        ''' stored upper-left corner to gfIsContainBoxPoint_Round. Every box it accepts is
        ''' collected. When nothing matches it returns Nothing rather than an empty array, and both
        ''' callers check for that.
        ''' </summary>
        Private Function FindSolBox(ByVal SanBoxList As List(Of _SanBox), ByVal FindMinPoint As Point3d, ByVal FindMaxPoint As Point3d) As ObjectId()
            Dim SanBoxObjectIds As New List(Of ObjectId)
            For i As Integer = SanBoxList.Count - 1 To 0 Step -1
                Dim SanBox As _SanBox = SanBoxList(i)
                If gfIsContainBoxPoint_Round(FindMinPoint, FindMaxPoint, SanBox.Point) Then
                    SanBoxObjectIds.Add(SanBox.ObjectId)
                End If
            Next
            If SanBoxObjectIds.Count = 0 Then
                Return Nothing
            Else
                Return SanBoxObjectIds.ToArray
            End If
        End Function
#End Region

        ''' <summary>
        ''' Snapshot of a box taken when it was read: its ObjectId and the upper-left corner of its
        ''' extents (min X, max Y, min Z). The snapshot is never refreshed, which is why callers
        ''' re-check IsErased.
        ''' </summary>
        Private Class _SanBox
            Public Sub New(ByVal Polyline As Polyline)
                ObjectId = Polyline.ObjectId
                ' For example, extents (5,5)-(30,20.5) store the corner (5,20.5), the point
                ' matched against a symbol's ±1 window.
                Point = New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
            End Sub
            Public ObjectId As ObjectId
            Public Point As Point3d
        End Class

    End Class
End Namespace
