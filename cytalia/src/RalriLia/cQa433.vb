' Counts rebar anchorages and splices for the lines, arcs and lightweight polylines the user
' selects, grouped by layer, and writes the totals as a text table at a picked point. Run first
' reads the splice length setting into the shared _BeamConnectDistance, then builds one _Item per
' layer, and each Add call adds one entity's anchorage count and splice counts. Layer names are
' sorted, and column widths are sized from the longest strings. Two sections, anchorage then
' splice, are written through TextWriter inside one transaction. Each row's formula text is built
' lazily by _Item from its per-value tallies.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad.Version
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Editor
Imports cytalia.Admin.Structure
Imports cytalia.Sol
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line


Namespace RalriLia
Public Class cQa433
    Inherits MelteLorCommand

    ''' <summary>
    ''' Accumulates anchorage and splice totals for all selected entities on one layer. It also
    ''' tallies how often each per-entity count occurs, so a formula can be shown next to each
    ''' total.
    ''' </summary>
    Private Class _Item

#Region "고정"

        Public ReadOnly LayerNumber As String '도면층 번호 (무조건 있음 체크했음)

        Private _LayerName As String '문자열과 도면층 매칭용

        ''' <summary>
        ''' Set by Add and cleared by CalcFormula, so the formula properties rebuild only after new
        ''' entities have been added.
        ''' </summary>
        Private _Changed As Boolean
        Private _Count As Integer

        Private _Anchorage As Double '실제 정착길이
        Private _Splice As Double '실제 이음길이

        Private _FormulaAnchorage As String '정착 산식
        Private _FormulaSplice As String '이음 산식

        ''' <summary>
        ''' Maps a per-entity count to how many times it occurred; the value lists below hold each
        ''' distinct count once, to order the formula terms.
        ''' </summary>
        Private FormulaAnchorageDict As Dictionary(Of Double, Integer)
        Private FormulaSpliceDict As Dictionary(Of Double, Integer)

        Private FormulaAnchorageValueList As List(Of Double)
        Private FormulaSpliceValueList As List(Of Double)

#End Region '고정

#Region "읽기전용속성"


        Public ReadOnly Property LayerName As String
            Get
                Return _LayerName
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _Count
            End Get
        End Property

        Public ReadOnly Property Anchorage As Double
            Get
                Return _Anchorage
            End Get
        End Property

        Public ReadOnly Property Splice As Double
            Get
                Return _Splice
            End Get
        End Property


        Public ReadOnly Property FormulaAnchorage As String
            Get
                If _Changed Then CalcFormula()
                Return _FormulaAnchorage
            End Get
        End Property

        Public ReadOnly Property FormulaSplice As String
            Get
                If _Changed Then CalcFormula()
                Return _FormulaSplice
            End Get
        End Property

        ''' <summary>
        ''' 배열 및 합
        ''' </summary>
        Default Public ReadOnly Property Values(ByVal Index As Integer) As Decimal
            Get
                ' Index 0 is the anchorage total and 1 is the splice total, matching the section
                ' order in Run; any other index gives 0.
                Select Case Index
                    Case 0 : Return Anchorage
                    Case 1 : Return Splice
                    Case Else : Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' 배열 및 합의 산식
        ''' </summary>
        Public ReadOnly Property Formulas(ByVal Index As Integer) As String
            Get
                ' Uses the same index order as Values; an out-of-range index gives the text "0".
                Select Case Index
                    Case 0 : Return FormulaAnchorage
                    Case 1 : Return FormulaSplice
                    Case Else : Return 0D
                End Select
            End Get
        End Property

#End Region '읽기전용속성

        ''' <summary>
        ''' True when the constructor got an entity other than a Line, Arc or Polyline; such an item
        ''' has no tallies, and Run skips it.
        ''' </summary>
        Public ReadOnly IsNull As Boolean

        ''' <param name="Entity">
        ''' - Line
        ''' - Arc
        ''' - Polyline
        ''' </param>
        Public Sub New(ByVal Entity As Entity)
            ' Select Case True runs the first Case whose type test holds. The three supported
            ' types do nothing here, and any other type is flagged and returns before the tallies
            ' are created.
            Select Case True
                Case TypeOf Entity Is Line
                Case TypeOf Entity Is Arc
                Case TypeOf Entity Is Polyline
                Case Else
                    Me.IsNull = True
                    Exit Sub
            End Select

            FormulaAnchorageDict = New Dictionary(Of Double, Integer)
            FormulaSpliceDict = New Dictionary(Of Double, Integer)

            FormulaAnchorageValueList = New List(Of Double)
            FormulaSpliceValueList = New List(Of Double)

            _LayerName = Entity.Layer
            ' The layer number is derived from the layer name once and stays fixed for the item's
            ' lifetime.
            LayerNumber = Layer.GetNumberStringBySolTypeLayerName(_LayerName)

            ' The constructing entity is counted as well, so a new item starts with one entity.
            Add(Entity)
        End Sub

        ''' <summary>
        ''' Adds one entity's counts. It relies on Run having set _BeamConnectDistance before any
        ''' item is built; a curve shorter than that distance adds no splice entry at all.
        ''' </summary>
        Public Sub Add(ByVal Entity As Entity)
            _Changed = True
            _Count += 1

            Dim Anchorage As Integer
            Dim Splices As New List(Of Integer)

            Select Case True
                Case TypeOf Entity Is Line
                    Dim Line = CType(Entity, Line)

                    ' Lines, arcs and open polylines count 2 anchorages, and closed polylines
                    ' count 4.
                    Anchorage = 2
                    If Line.Length >= _BeamConnectDistance Then
                        Splices.Add(Rebar.GetSpliceCount(Line.Length, _BeamConnectDistance))
                    End If

                Case TypeOf Entity Is Arc
                    Dim Arc = CType(Entity, Arc)

                    Anchorage = 2
                    If Arc.Length >= _BeamConnectDistance Then
                        Splices.Add(Rebar.GetSpliceCount(Arc.Length, _BeamConnectDistance))
                    End If

                Case TypeOf Entity Is Polyline
                    Dim Polyline = CType(Entity, Polyline)
                    ' A closed polyline uses the long and short side lengths from
                    ' Admin.Rule.GetLongShortSide, each checked separately, so it can add zero,
                    ' one or two splice entries.
                    If Polyline.Closed Then
                        Anchorage = 4
                        Dim LongShort = Admin.Rule.GetLongShortSide(Polyline)
                        If LongShort.LongLength >= _BeamConnectDistance Then
                            Splices.Add(Rebar.GetSpliceCount(LongShort.LongLength, _BeamConnectDistance))
                        End If
                        If LongShort.ShortLength >= _BeamConnectDistance Then
                            Splices.Add(Rebar.GetSpliceCount(LongShort.ShortLength, _BeamConnectDistance))
                        End If
                    Else
                        Anchorage = 2
                        If Polyline.Length >= _BeamConnectDistance Then
                            Splices.Add(Rebar.GetSpliceCount(Polyline.Length, _BeamConnectDistance))
                        End If
                    End If
            End Select

            ' Example: a line and a closed polyline give _Anchorage 2 + 4 = 6 and the tallies
            ' {2:1, 4:1}.
            _Anchorage += Anchorage

            ' A repeated count only bumps its tally, so the value list keeps distinct values only.
            If FormulaAnchorageDict.ContainsKey(Anchorage) Then
                FormulaAnchorageDict(Anchorage) += 1
            Else
                FormulaAnchorageDict.Add(Anchorage, 1)
                FormulaAnchorageValueList.Add(Anchorage)
            End If

            ' Each splice entry adds to the splice total and to its own tally, independent of the
            ' anchorage tally.
            For Each Splice As Integer In Splices
                _Splice += Splice
                If FormulaSpliceDict.ContainsKey(Splice) Then
                    FormulaSpliceDict(Splice) += 1
                Else
                    FormulaSpliceDict.Add(Splice, 1)
                    FormulaSpliceValueList.Add(Splice)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds both formula strings from the tallies, largest value first; a value that occurred
        ''' more than once is written as value*count.
        ''' </summary>
        Public Sub CalcFormula()
            FormulaAnchorageValueList.Sort()
            FormulaAnchorageValueList.Reverse()

            FormulaSpliceValueList.Sort()
            FormulaSpliceValueList.Reverse()

            Dim StringBuilder As New Text.StringBuilder

            For Each Value As Double In FormulaAnchorageValueList
                ' Values go through Decimal for the truth test and the text. A zero value tests
                ' false and is left out of the formula, though it stays in the tally.
                Dim Item = CDec(Value)
                If Item Then
                    Dim Count = FormulaAnchorageDict(Item)
                    If Count = 1 Then
                        ' Example: the tallies {4:3, 2:1} build "+4*3+2", and the leading plus is
                        ' cut below, leaving "4*3+2".
                        StringBuilder.Append("+" & Item)
                    Else
                        StringBuilder.Append("+" & Item & "*" & Count.ToString)
                    End If
                End If
            Next

            _FormulaAnchorage = StringBuilder.ToString

            ' Length is used as a Boolean: a nonzero length strips the leading "+" of the first
            ' term, and an empty string is left as it is.
            If _FormulaAnchorage.Length Then _FormulaAnchorage = _FormulaAnchorage.Remove(0, 1)

            ' The builder is reused for the splice formula, so it must be emptied first.
            StringBuilder.Clear()

            For Each Value As Double In FormulaSpliceValueList
                Dim Item = CDec(Value)
                If Item Then
                    Dim Count = FormulaSpliceDict(Item)
                    If Count = 1 Then
                        StringBuilder.Append("+" & Item)
                    Else
                        StringBuilder.Append("+" & Item & "*" & Count.ToString)
                    End If
                End If
            Next

            _FormulaSplice = StringBuilder.ToString

            If _FormulaSplice.Length Then _FormulaSplice = _FormulaSplice.Remove(0, 1)

            ' Reset only after both strings are rebuilt, so later reads reuse them.
            _Changed = False
        End Sub

    End Class

    ''' <summary>
    ''' Writes single-line texts into the current space within the caller's transaction, using a
    ''' fixed height and text style.
    ''' </summary>
    Private Class TextWriter
        Private Trans As Transaction
        Private BlockRecord As BlockTableRecord
        Private TextHeight As Double
        Private TextStyleId As ObjectId

        Public Sub New(ByVal Trans As Transaction, _
                       ByVal BlockRecord As BlockTableRecord, _
                       ByVal TextHeight As Double, _
                       ByVal TextStyleId As ObjectId)
            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.TextHeight = TextHeight
            Me.TextStyleId = TextStyleId
        End Sub

        ''' <summary>
        ''' Puts label and value texts on the "!솔규격" layer with an explicit color index; Run creates
        ''' that layer before any write.
        ''' </summary>
        Public Sub Write(ByVal TextString As String, ByVal Position As Point3d, ByVal ColorIndex As Integer)
            Dim DBText = New DBText

            DBText.TextString = TextString
            DBText.Layer = "!솔규격"
            DBText.Height = TextHeight
            DBText.ColorIndex = ColorIndex
            DBText.Position = Position

            SetTextStyleId(DBText, TextStyleId)

            ' The text must be both appended to the block record and registered with the
            ' transaction, so that it is saved on Commit.
            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)
        End Sub

        ''' <summary>
        ''' Puts the layer number text on the item's own layer with color ByLayer, so its color
        ''' follows that layer.
        ''' </summary>
        Public Sub WriteNumber(ByVal TextString As String, ByVal Position As Point3d, ByVal LayerName As String)
            Dim DBText = New DBText

            DBText.TextString = TextString
            DBText.Layer = LayerName
            DBText.Height = TextHeight
            DBText.ColorIndex = gCAD_COLOR_BYLAYER
            DBText.Position = Position

            SetTextStyleId(DBText, TextStyleId)

            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)
        End Sub

    End Class

    ''' <summary>
    ''' Order matters here. Both prompts come before the transaction, the settings are read before
    ''' any item is built, and nothing is committed if a step throws.
    ''' </summary>
    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName = gQACommands.GetCommandText(Me.GetType.Name)
        WriteMessage(Editor, CommandName)

        Dim Selection = GetLineSelection(Editor)

        ' A cancelled or empty selection ends the command, as does a cancelled point prompt below;
        ' both happen before a transaction starts.
        If Selection Is Nothing Then Exit Sub

        Dim PromptResult = Editor.GetPoint(vbLf & "삽입점을 지정하세요")

        If PromptResult.Status <> PromptStatus.OK Then Exit Sub

        Dim Database = Editor.Document.Database
        Dim Trans = Database.TransactionManager.StartTransaction

        Try
            _DecPoint = GetDecCurrent()
            ' The splice threshold comes from the user settings, with a default of 8000; Val turns
            ' the stored text into a number.
            _BeamConnectDistance = Val(GetSetting("SOLNETAPI", "Config", "BeamConnectDistance_Offset", 8000.0))

            '■■■■■■■■■
            '■ 자료리스트
            '■■■■■■■■■
            Dim Dictionary = New Dictionary(Of String, _Item)
            ' Keeps the layer names so they can be sorted into row order; the dictionary itself is
            ' not ordered by key.
            Dim Keys = New List(Of String)

            For Each S As SelectedObject In Selection
                Dim Entity = CType(Trans.GetObject(S.ObjectId, OpenMode.ForRead), Entity)

                ' An item is built for every entity, mainly to test IsNull. When the layer already
                ' has an item, this one is dropped and the entity is added to the existing item.
                Dim Item = New _Item(Entity)

                If Item.IsNull Then Continue For

                Dim LayerName = Entity.Layer

                If Dictionary.ContainsKey(LayerName) Then
                    Dictionary(LayerName).Add(Entity)
                Else
                    Keys.Add(LayerName)
                    Dictionary.Add(LayerName, Item)
                End If
            Next

            ' Returning here still runs Finally, which disposes the uncommitted transaction.
            If Dictionary.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 작성할 내용이 없습니다")
                Exit Sub
            End If

            Keys.Sort()

            '■■■■■■■■■■■■■■■■
            '■ 도면층번호 자릿수, 개소 자릿수 구하기
            '■■■■■■■■■■■■■■■■
            Dim HeaderTexts = New String() {"번호", "개소", "산식"}
            ' Widths start from the header texts, so no column is narrower than its header.
            Dim LayerLength = gfLenH(HeaderTexts(0))
            Dim CountLength = gfLenH(HeaderTexts(1))

            For Each LayerName In Keys
                Dim Item As _Item = Dictionary(LayerName)

                Dim TempLayerLength = gfLenH(Item.LayerNumber)
                If LayerLength < TempLayerLength Then LayerLength = TempLayerLength

                ' Both totals share the count column, so the wider of the two sets its width.
                Dim TempCountLength1 = gfLenH(Item.Anchorage.ToString)
                Dim TempCountLength2 = gfLenH(Item.Splice.ToString)
                If CountLength < TempCountLength1 Then CountLength = TempCountLength1
                If CountLength < TempCountLength2 Then CountLength = TempCountLength2

            Next

            '☆☆☆☆☆☆☆☆☆
            '☆ 레이어
            '☆☆☆☆☆☆☆☆☆
            Dim LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            ' New texts go into whichever space is current.
            Dim BlockRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

            ' This layer must exist before TextWriter.Write assigns it to texts.
            Layer.CreateLayer(Trans, Database, LayerTable, "!솔규격")

            '☆☆☆☆☆☆☆☆☆
            '☆ 문자스타일
            '☆☆☆☆☆☆☆☆☆
            Dim TextHeight = GetTextHeight()
            Dim TextStyleId = SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
            Dim TextWidth = SolTextStyle.GetWidth(TextHeight, TextStyleId)

            ' Gap between columns, in character widths.
            Dim TextGap = 2

            '☆☆☆☆☆☆☆☆☆
            '☆ X 범위 설정
            '☆☆☆☆☆☆☆☆☆
            Dim InsertionPoint = PromptResult.Value
            Dim PositionX1 = InsertionPoint.X
            ' Example: with LayerLength 4, TextGap 2 and TextWidth 50, the second column starts
            ' 300 units right of the insertion point.
            Dim PositionX2 = PositionX1 + (LayerLength + TextGap) * TextWidth
            Dim PositionX3 = PositionX2 + (CountLength + TextGap) * TextWidth

            Dim TextWriter = New TextWriter(Trans, BlockRecord, TextHeight, TextStyleId)

            Dim PositionsX = New Double() {PositionX1, PositionX2, PositionX3}
            Dim LastPositionX = PositionsX.Length - 1

            '◇◇◇◇◇◇◇
            '◇ 작성
            '◇◇◇◇◇◇◇
            Dim PositionY = InsertionPoint.Y - TextHeight
            Dim PositionZ As Double = 0

            Dim TitleTexts = New String() {"정착", "이음"}

            ' Index 0 writes the anchorage section and 1 the splice section, matching the indexes
            ' of Values and Formulas.
            For TitleIndex = 0 To TitleTexts.Length - 1
                Dim TitleText = TitleTexts(TitleIndex)

                ' 타이틀
                Dim TitlePosition = New Point3d(PositionsX(0), PositionY, PositionZ)
                TextWriter.Write(TitleText, TitlePosition, 2)

                ' Every line steps down by twice the text height. With height 100 and insertion Y
                ' 0, the title is at -100, the header at -300 and the first layer row at -500.
                PositionY -= (TextHeight * 2)

                ' 숫자머릿글
                For PositionXIndex = 0 To LastPositionX
                    Dim TextPosition = New Point3d(PositionsX(PositionXIndex), PositionY, PositionZ)
                    TextWriter.Write(HeaderTexts(PositionXIndex), TextPosition, 255)
                Next

                PositionY -= (TextHeight * 2)

                ' 값
                For Each LayerName In Keys
                    Dim Item As _Item = Dictionary(LayerName)

                    ' Values returns a Decimal, which becomes its string form for the total
                    ' column.
                    Dim ItemTexts = New String() {Item.LayerNumber, Item.Values(TitleIndex), Item.Formulas(TitleIndex)}

                    ' Only the number column uses WriteNumber on the item's layer; the total and
                    ' formula columns go on the shared label layer.
                    For PositionXIndex = 0 To 0
                        Dim TextPosition = New Point3d(PositionsX(PositionXIndex), PositionY, PositionZ)
                        TextWriter.WriteNumber(ItemTexts(PositionXIndex), TextPosition, Item.LayerName)
                    Next

                    For PositionXIndex = 1 To LastPositionX
                        Dim TextPosition = New Point3d(PositionsX(PositionXIndex), PositionY, PositionZ)
                        TextWriter.Write(ItemTexts(PositionXIndex), TextPosition, 255)
                    Next

                    PositionY -= (TextHeight * 2)
                Next

                ' The extra step leaves a blank row between the two sections.
                PositionY -= (TextHeight * 2)
            Next

            ' Commit comes only after both sections are written, so a failure leaves no partial
            ' table in the drawing.
            Trans.Commit()

            WriteMessageComplete(Editor, CommandName)
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub

    Private Shared _DecPoint As Integer
    ''' <summary>
    ''' Shared so that the nested _Item class can read it; it is set at the start of each Run.
    ''' </summary>
    Private Shared _BeamConnectDistance As Double

    ''' <summary>
    ''' Text height comes from the user settings, with a default of 100.
    ''' </summary>
    Private Function GetTextHeight() As Double
        Return Val(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))
    End Function

    ''' <summary>
    ''' Filters by DXF codes: -4 carries the and/or grouping, 8 matches the layer name against a
    ''' wildcard pattern, and 0 limits types to lines, lightweight polylines and arcs. Returns
    ''' Nothing on a cancelled or empty selection.
    ''' </summary>
    Private Function GetLineSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim TypedValues = New List(Of TypedValue) From {
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(-4, "<or"),
                New TypedValue(0, "Line"),
                New TypedValue(0, "LWPolyline"),
                New TypedValue(0, "Arc"),
            New TypedValue(-4, "or>"),
            New TypedValue(-4, "and>")
        }

        Dim SelectionFilter = New SelectionFilter(TypedValues.ToArray)
        Dim PromptSelectionResult = Editor.GetSelection(SelectionFilter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value
    End Function

End Class
End Namespace
