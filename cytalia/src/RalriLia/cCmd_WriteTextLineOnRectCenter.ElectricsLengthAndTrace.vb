' Writes a per-layer length table into the current drawing space and gathers connected lines that
' start inside given polygons. WriteLineLengthForElectrics groups segment lengths by layer into a
' length-to-count map, turns each map into a total and a "+"-joined formula, then writes one row
' of DBText per layer: entry, layer number, total length and formula. SeekLayerPerLine walks the
' polygons from top to bottom, finds line endpoints inside each one through FindStartPointList,
' and follows connected lines with the recursive FindTrace. Lines it collects are removed from the
' shared LayerLineDict, so a later polygon cannot claim them again.
Imports Autodesk.AutoCAD.EditorInput
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports ICSharpCode.SharpZipLib.Zip
Imports acadnet = Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Linq
Imports yaong.Drawing
Imports yaong.data.Strings
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.DataStruct
Imports cytalia.Sol
Imports Point2D = yaong.Drawing.Point2D

Namespace RalriLia
Partial Class cCmd_WriteTextLineOnRectCenter

#Region "블럭의 정보와 계산서에서 제외될 도면레이어를 받아 함수를 실행"

    ''' <summary>
    ''' Returns the number of rows written, which is one per distinct layer in LineList. Every text
    ''' is placed relative to InsertPoint, and the rows grow downward from it.
    ''' </summary>
    Private Function WriteLineLengthForElectrics(ED As Editor, CadDB As Database, Trans As Transaction, LineList As List(Of _LineAndBlock), InsertPoint As Point3d, DecPoint As Integer, ElecLineLengthSort As _SortMethod) As Integer
        ' The current space is opened for write because every row appends new DBText entities to
        ' it.
        Dim BTBR As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        ' The layer table is opened for write so that CreateLayer can add the "!솔규격" layer and
        ' each data layer.
        Dim LAYERT As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

        '======== 스타일 만들기 
        Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        ' TextWidth is the unit for all column widths and gaps below; the layer column is fixed at
        ' four of these units.
        Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, TextStyleId)

        '-----------------------------
        '레이어별 길이 추출
        '-----------------------------
        Dim LayerLengthDict As New Dictionary(Of String, Dictionary(Of Decimal, Integer))
        ' These two lookups feed Entry and KeyValueDict per layer; a layer missing from them keeps
        ' an empty entry and a Nothing dictionary.
        Dim LayerAndEntryCaseDict As New Dictionary(Of String, String)
        Dim LayerAndKeyValueDict As New Dictionary(Of String, Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue))
        For Each LNB As _LineAndBlock In LineList
            Dim LayerName As String = LNB.Layer
            Dim LenArr As Decimal() = LNB.GetSegmentPerLengthArray(DecPoint)

            ' The first line met on a layer creates that layer's map; later lines on the same
            ' layer are merged into it.
            If LayerLengthDict.ContainsKey(LayerName) Then
                AddLengthDict(LayerLengthDict(LayerName), LenArr, DecPoint)
            Else
                Dim MainDict As New Dictionary(Of Decimal, Integer)
                AddLengthDict(MainDict, LenArr, DecPoint)
                LayerLengthDict.Add(LayerName, MainDict)
            End If
        Next

        '-----------------------------
        '길이 구하기
        '-----------------------------
        Dim LayerBoxWidth As Double = TextWidth * 4
        Dim LengthBoxWidth, LengthTextBoxWidth, EntryBoxWidth As Double
        '-----
        Dim LengthDataList As New List(Of _LayerLengthText)
        ' Each layer becomes one _LayerLengthText holding its total and formula.
        For Each LayerKeyValue In LayerLengthDict
            Dim LayerName As String = LayerKeyValue.Key
            Dim Entry As String = String.Empty
            If LayerAndEntryCaseDict.ContainsKey(LayerName) Then Entry = LayerAndEntryCaseDict(LayerName)
            Dim KeyValueDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue) = Nothing
            If LayerAndKeyValueDict.ContainsKey(LayerName) Then KeyValueDict = LayerAndKeyValueDict(LayerName)

            Dim Keys As New List(Of Decimal)
            Keys.AddRange(LayerKeyValue.Value.Keys.ToList)

            ' Any value other than Ascending sorts the lengths in descending order, by negating
            ' the comparison.
            If ElecLineLengthSort = _SortMethod.Ascending Then
                Keys.Sort(Function(a, b) a.CompareTo(b))
            Else
                Keys.Sort(Function(a, b) 0 - a.CompareTo(b))
            End If

            '계산서로 보낼 타입, 길이로 변환
            Dim FormulaList As New List(Of String)
            Dim TotalLength As Decimal = Decimal.Zero
            ' Example in ascending order with counts {1→4, 1.5→2, 3→1}: the formula is "4+1.5*2+3"
            ' and TotalLength = 4 + 3 + 3 = 10.
            For Each KeyValue As Decimal In Keys
                Dim LengthCount As Integer = LayerKeyValue.Value(KeyValue)
                TotalLength += KeyValue * LengthCount

                ' A count of 1 writes the bare length; a length of exactly 1 writes the bare
                ' count; any other pair writes "length*count".
                If LengthCount = 1 Then
                    FormulaList.Add(KeyValue) 'LengthCount가 1이면 길이만 기록
                ElseIf KeyValue = Decimal.One Then
                    FormulaList.Add(LengthCount) 'KeyValue가 1이면 횟수만 기록
                Else
                    FormulaList.Add(KeyValue & "*" & LengthCount)
                End If
            Next

            ' An empty key list would give an empty formula and a total of zero, but each layer
            ' gets at least one AddLengthDict call.
            Dim LengthFormula As String = String.Join("+", FormulaList)
            LengthDataList.Add(New _LayerLengthText(LayerName, Entry, KeyValueDict, TotalLength, LengthFormula))
        Next

        For Each LLD In LengthDataList
            ' The length and entry column widths become the widest text in their column, measured
            ' as TextWidth times the value that gfLenH returns for that text.
            LengthTextBoxWidth = TextWidth * Prinevik.PrinevikGeneral.gfLenH(LLD.Length)
            If LengthBoxWidth < LengthTextBoxWidth Then LengthBoxWidth = LengthTextBoxWidth

            LengthTextBoxWidth = TextWidth * Prinevik.PrinevikGeneral.gfLenH(LLD.Entry)
            If EntryBoxWidth < LengthTextBoxWidth Then EntryBoxWidth = LengthTextBoxWidth
        Next
        If LengthBoxWidth < LengthTextBoxWidth Then LengthBoxWidth = LengthTextBoxWidth

        '-----------------------------
        '지금 부터 한 줄에 적는다.
        '-----------------------------
        Dim Count As Integer
        ' This layer must exist before the entry, layer-number and length texts are assigned to it
        ' below.
        Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LAYERT, "!솔규격", 255)

        '-----------------------------
        'x, y 좌표 산정
        '-----------------------------
        Dim EntryPointX As Double = InsertPoint.X
        ' The entry column takes space only if some row has a non-empty entry. Otherwise the layer
        ' column starts at InsertPoint.X.
        Dim LayerPointX As Double = InsertPoint.X + If(EntryBoxWidth = 0, 0, EntryBoxWidth + TextWidth)
        ' Example with TextWidth 2, EntryBoxWidth 10 and LengthBoxWidth 6: the layer column starts
        ' at X+12, the length column at X+22 and the formula column at X+30.
        Dim LengthPointX As Double = LayerPointX + LayerBoxWidth + TextWidth
        Dim FormulaPointX As Double = LengthPointX + LengthBoxWidth + TextWidth
        ' The first row's baseline is one text height below the insertion point.
        Dim PointY As Double = InsertPoint.Y - _TextHeight

        '-----------------------------
        '데이터 표시
        '-----------------------------
        SortByLayerEntry(LengthDataList)

        ' Rows are written in the order left by SortByLayerEntry, each on its own baseline.
        For Each C In LengthDataList
            '정보 없으면 패스
            If C.Entry.Length > 0 Then
                '규격 기입
                '==============================
                Dim EntryText As New DBText
                EntryText.TextString = C.Entry
                EntryText.Layer = "!솔규격"
                EntryText.Height = _TextHeight
                ' This colour is fixed; the texts below are ByLayer.
                EntryText.ColorIndex = 3
                ' Every text in a row shares the same PointY and InsertPoint.Z, so only X
                ' separates the columns.
                EntryText.Position = New Point3d(EntryPointX, PointY, InsertPoint.Z)
                EntryText.SetTextStyleId(TextStyleId)
                BTBR.AppendEntity(EntryText)
                Trans.AddNewlyCreatedDBObject(EntryText, True)
            End If
            '레이어넘버 삽입
            '==============================
            Dim LayerText As New DBText
            Dim pt6 As New Point3d(LayerPointX, PointY, InsertPoint.Z)
            ' The layer column shows a number string derived from the layer name, not the name
            ' itself.
            LayerText.TextString = Admin.AutoCad.Layer.GetNumberStringBySolTypeLayerName(C.Layer)
            LayerText.Layer = "!솔규격"
            LayerText.Height = _TextHeight
            LayerText.ColorIndex = gCAD_COLOR_BYLAYER
            LayerText.Position = pt6
            LayerText.SetTextStyleId(TextStyleId)
            BTBR.AppendEntity(LayerText)
            Trans.AddNewlyCreatedDBObject(LayerText, True)

            '길이 삽입
            '==============================
            Dim LengthText As New DBText
            Dim pt7 As New Point3d(LengthPointX, PointY, InsertPoint.Z)
            LengthText.TextString = C.Length
            LengthText.Layer = "!솔규격"
            LengthText.Height = _TextHeight
            LengthText.ColorIndex = gCAD_COLOR_BYLAYER
            LengthText.Position = pt7
            LengthText.SetTextStyleId(TextStyleId)
            BTBR.AppendEntity(LengthText)
            Trans.AddNewlyCreatedDBObject(LengthText, True)

            '도면레이어 생성
            '==============================
            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LAYERT, C.Layer, C.Color)

            '수식 삽입
            '==============================
            Dim FormulaText As New DBText
            Dim pt8 As New Point3d(FormulaPointX, PointY, InsertPoint.Z)
            FormulaText.TextString = C.LengthFormula
            FormulaText.Layer = C.Layer
            FormulaText.Height = _TextHeight
            FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
            FormulaText.Position = pt8
            FormulaText.SetTextStyleId(TextStyleId)
            BTBR.AppendEntity(FormulaText)
            Trans.AddNewlyCreatedDBObject(FormulaText, True)

            ' This is called after the formula text is appended and registered with the
            ' transaction, passing the row's entry and extension values.
            Admin.AutoCad.ExtDict.InheritSolProp(Trans, FormulaText, C.Entry, C.ExtensionVars)

            '길이와 집계식을 한줄에 적은 경우도, y 좌표값은 OBJECT의 높이만 사용하면 겹쳐져서 출력된다.
            PointY -= _TextHeight * 2
            Count += 1
        Next

        Return Count
    End Function

#End Region

#Region "단면 이동 테이블 작성"

    ''' <summary>
    ''' LayerLineDict is changed in place: every line that is traced is removed from it. The
    ''' returned dictionary holds only layers that had traced lines.
    ''' </summary>
    Private Function SeekLayerPerLine(StartPointPolygonList As List(Of cPolyline), LayerLineDict As Dictionary(Of String, List(Of _LayerLine))) As Dictionary(Of String, List(Of _LayerLine))
        'y 값이 큰 순서대로
        StartPointPolygonList.Sort(Function(a, b)
                                       ' Polygons with equal tops are ordered left to right by the
                                       ' X of their left edge. Otherwise the higher top comes
                                       ' first.
                                       If a.BasePolyline.GeometricExtents.MaxPoint.Y = b.BasePolyline.GeometricExtents.MaxPoint.Y Then
                                           Return a.BasePolyline.GeometricExtents.MinPoint.X.CompareTo(b.BasePolyline.GeometricExtents.MinPoint.X)
                                       Else
                                           Return 0 - a.BasePolyline.GeometricExtents.MaxPoint.Y.CompareTo(b.BasePolyline.GeometricExtents.MaxPoint.Y)
                                       End If
                                   End Function)

        Dim LayerLineListDict As New Dictionary(Of String, List(Of _LayerLine))
        ' Each polygon's start points are computed only from lines that earlier polygons have not
        ' already removed.
        For Each StartPointPolygon In StartPointPolygonList
            '1. 폴리라인 내부에 있는 라인 끝점 찾기
            Dim LayerWithStartPointDict As Dictionary(Of String, Dictionary(Of Point2D, Boolean)) = FindStartPointList(StartPointPolygon, LayerLineDict)

            '2. 레이어에서 해당 선을 찾고, 해당 범위에서 이어지는 선 찾기
            For Each LayerWithStartPointData As KeyValuePair(Of String, Dictionary(Of Point2D, Boolean)) In LayerWithStartPointDict
                Dim Layer As String = LayerWithStartPointData.Key
                Dim StartPointDict As Dictionary(Of Point2D, Boolean) = LayerWithStartPointData.Value
                ' The endpoint map is rebuilt from the current list for each layer and polygon, so
                ' its indexes match the list after earlier removals.
                Dim LayerLineList As List(Of _LayerLine) = LayerLineDict(Layer)

                '2-1. Trace 하기 전 미리 연결된 선 찾아놓기
                Dim pPointPerLineDict As New Dictionary(Of Point2D, HashSet(Of Integer))
                ' Endpoints are connected only when they map to the same Point2D key, so lines
                ' whose ends differ in coordinates are not joined.
                For n As Integer = 0 To LayerLineList.Count - 1
                    Dim LayerLine As _LayerLine = LayerLineList(n)

                    'Point
                    Dim p1 As New Point2D(LayerLine.StartPoint.X, LayerLine.StartPoint.Y)
                    If pPointPerLineDict.ContainsKey(p1) = False Then pPointPerLineDict.Add(p1, New HashSet(Of Integer))
                    If pPointPerLineDict(p1).Contains(n) = False Then pPointPerLineDict(p1).Add(n)

                    'Point2
                    Dim p2 As New Point2D(LayerLine.EndPoint.X, LayerLine.EndPoint.Y)
                    If pPointPerLineDict.ContainsKey(p2) = False Then pPointPerLineDict.Add(p2, New HashSet(Of Integer))
                    If pPointPerLineDict(p2).Contains(n) = False Then pPointPerLineDict(p2).Add(n)
                Next

                '2-2. Trace
                Dim FindIndexDict As New Dictionary(Of Integer, Boolean)
                ' FindIndexDict collects every line index reached from this polygon's start points
                ' on this layer.
                FindTrace(Layer, StartPointDict.Keys.ToList, pPointPerLineDict, FindIndexDict, LayerLineDict)

                '2-3. Trace에 걸리는 선의 레이어를 추출한다. - 이동목록에 추가
                Dim Indexes = FindIndexDict.Keys.ToList
                For Each Index In Indexes
                    ' Indexes are read here before any removal, so they still point at the right
                    ' lines.
                    Dim LayerLine As _LayerLine = LayerLineDict(Layer)(Index)

                    If LayerLineListDict.ContainsKey(Layer) Then
                        LayerLineListDict(Layer).Add(LayerLine)
                    Else
                        LayerLineListDict.Add(Layer, New List(Of _LayerLine) From {LayerLine})
                    End If
                Next

                '2-4. 선 삭제
                Indexes.Sort(Function(a, b) 0 - a.CompareTo(b)) '내림차순 정렬 후 아래부터 지워야 위에꺼 Index가 변하지 않는다.
                For Each Index In Indexes
                    LayerLineDict(Layer).RemoveAt(Index)
                Next
            Next
        Next

        Return LayerLineListDict
    End Function

    ''' <summary>
    ''' This is a depth-first walk. Each line index is marked in FindIndexDict before recursing into
    ''' its far endpoint, which stops cycles and shared junctions from visiting a line twice.
    ''' </summary>
    Private Sub FindTrace(Layer As String, PointList As List(Of Point2D), PointPerLineDict As Dictionary(Of Point2D, HashSet(Of Integer)), FindIndexDict As Dictionary(Of Integer, Boolean), LayerLineDict As Dictionary(Of String, List(Of _LayerLine)))

        '첫 검색 방법은 StartPoint로 부터 Line을 찾는데, Y값이 높은 순서에 따라 검색한다. 
        '그래야 검색 결과도 Y값이 높은 순서에 따라 Sort가 된다.
        PointList.Sort(Function(a, b)
                           If a.Y = b.Y Then
                               Return a.X.CompareTo(b.X)
                           Else
                               Return 0 - a.Y.CompareTo(b.Y)
                           End If
                       End Function)

        For Each Point In PointList
            '해당 Point가 Dictionary에 있는지 체크. 
            'Polyline의 시작점과 끝점이 일치할 경우 한번도 Trace를 못했는데도 지워버리는 문제가 있었다.
            If PointPerLineDict.ContainsKey(Point) = False Then Continue For

            ' At a junction every line touching the point is followed, so branches are collected
            ' as well as single chains.
            Dim LineIndexes As HashSet(Of Integer) = PointPerLineDict(Point)
            For Each LindIndex In LineIndexes
                If FindIndexDict.ContainsKey(LindIndex) Then
                    Continue For
                Else
                    FindIndexDict.Add(LindIndex, True) 'Find완료. 차후 처리할 것
                    Dim LayerLine As _LayerLine = LayerLineDict(Layer)(LindIndex)
                    Dim Point1 As New Point2D(LayerLine.StartPoint.X, LayerLine.StartPoint.Y)
                    Dim Point2 As New Point2D(LayerLine.EndPoint.X, LayerLine.EndPoint.Y)

                    ' The walk continues from whichever end of the line is not the current point.
                    ' For a line whose two ends coincide, the recursion finds only lines that are
                    ' already marked.
                    If Point.Equals(Point1) Then
                        FindTrace(Layer, {Point2}.ToList, PointPerLineDict, FindIndexDict, LayerLineDict)
                    ElseIf Point.Equals(Point2) Then
                        FindTrace(Layer, {Point1}.ToList, PointPerLineDict, FindIndexDict, LayerLineDict)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns, for each layer, the distinct line endpoints that lie inside the polygon. Layers
    ''' with no such point are left out, and the Boolean values only mark presence.
    ''' </summary>
    Private Function FindStartPointList(StartPointPolygon As cPolyline, LayerLineDict As Dictionary(Of String, List(Of _LayerLine))) As Dictionary(Of String, Dictionary(Of Point2D, Boolean))
        Dim StartPointWithLayerDict As New Dictionary(Of String, Dictionary(Of Point2D, Boolean))
        For Each LayerLineKVP As KeyValuePair(Of String, List(Of _LayerLine)) In LayerLineDict
            Dim Layer As String = LayerLineKVP.Key
            Dim LineList As List(Of _LayerLine) = LayerLineKVP.Value

            For Each Line In LineList
                'StartPoint체크
                If StartPointPolygon.IsContain(Line.StartPoint) Then
                    If StartPointWithLayerDict.ContainsKey(Layer) = False Then StartPointWithLayerDict.Add(Layer, New Dictionary(Of Point2D, Boolean))
                    Dim Point As New Point2D(Line.StartPoint.X, Line.StartPoint.Y)
                    If StartPointWithLayerDict(Layer).ContainsKey(Point) = False Then StartPointWithLayerDict(Layer).Add(Point, True)
                End If

                'EndPoint체크
                If StartPointPolygon.IsContain(Line.EndPoint) Then
                    If StartPointWithLayerDict.ContainsKey(Layer) = False Then StartPointWithLayerDict.Add(Layer, New Dictionary(Of Point2D, Boolean))
                    Dim Point As New Point2D(Line.EndPoint.X, Line.EndPoint.Y)
                    If StartPointWithLayerDict(Layer).ContainsKey(Point) = False Then StartPointWithLayerDict(Layer).Add(Point, True)
                End If
            Next
        Next

        Return StartPointWithLayerDict
    End Function

    ''' <summary>
    ''' Moves out of LayerLineDict every line with either endpoint inside the polygon and returns
    ''' those lines, without following connections.
    ''' </summary>
    Private Function GetStartPointLineList(StartPointPolygon As cPolyline, LayerLineDict As Dictionary(Of String, List(Of _LayerLine))) As List(Of _LayerLine)
        Dim LineList As New List(Of _LayerLine)
        For Each LayerLineKVP As KeyValuePair(Of String, List(Of _LayerLine)) In LayerLineDict
            Dim Layer As String = LayerLineKVP.Key
            Dim pLayerLineList As List(Of _LayerLine) = LayerLineKVP.Value

            ' The loop runs backward so that RemoveAt does not shift the indexes of lines still to
            ' be checked.
            For n As Integer = pLayerLineList.Count - 1 To 0 Step -1
                Dim Line As _LayerLine = pLayerLineList(n)

                'Start,End 둘 중에 Poly안에 하나라도 들어오면
                If StartPointPolygon.IsContain(Line.StartPoint) OrElse StartPointPolygon.IsContain(Line.EndPoint) Then
                    LineList.Add(Line)
                    pLayerLineList.RemoveAt(n)
                End If
            Next
        Next

        Return LineList
    End Function

#End Region

End Class
End Namespace
