' Writes symbol labels as text beside pipe lines and junction blocks in the active AutoCAD
' drawing, one pass for each given work area. Run opens a single transaction, makes sure the
' "!솔부호" layer and a text style exist, and for each area selects entities by window and sorts them
' into four lists by type and layer. RunWorkArea turns these lists into _Line and _Block items.
' Each _Line gets an "L" label. Each _Block chooses a code letter from how many sol-type lines end
' inside its extents, plus their angles and layer numbers. WriteSymbolText then writes every
' item's strings as DBText, and Run reports the total; the class fields hold the database,
' transaction, target record and text height set by Run, so the other methods depend on Run having
' set them.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common.AutoCad
Imports cytalia.Admin.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia.SanInfo
Friend Class WriteSolSymbolPipeAttach

    ''' <summary>
    ''' Snapshot of an existing text's id and insertion point, which the GetEraseText methods use to
    ''' match texts lying near an item's label positions.
    ''' </summary>
    Private Class _DELETETEXT
        Public ObjectId As ObjectId
        Public Position As Point3d
        Public Sub New(ByRef Text As DBText)
            ObjectId = Text.ObjectId
            Position = Text.Position
        End Sub
    End Class

    ''' <summary>
    ''' Lightweight copy of a Line's id, layer and endpoints, so the block classification can scan
    ''' every line without reopening it; Angle stays 0 here and is filled in only in the copies
    ''' GetText makes.
    ''' </summary>
    Private Class _RefLine
        Public ObjectId As ObjectId
        Public LayerName As String
        Public LayerNumber As Integer
        Public StartPoint As Point3d
        Public EndPoint As Point3d
        Public Angle As Integer
        Public Sub New()
        End Sub
        Public Sub New(ByRef Line As Line)
            With Line
                ObjectId = Line.ObjectId
                LayerName = .Layer

                ' LayerNumber is the layer name with its first character dropped, converted by
                ' CInt; a remainder of "12" gives 12. It stays 0 when IsSolTypeLayer rejects the
                ' name, and CInt throws if the remainder is not numeric, which ends the whole Run
                ' through its Catch.
                If Layer.IsSolTypeLayer(LayerName) Then LayerNumber = CInt(LayerName.Remove(0, 1))

                StartPoint = .StartPoint
                EndPoint = .EndPoint
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Stores a block reference's id and best-fit extents; GetEndPointLineIntersectBlockCount tests
    ''' lines against this box.
    ''' </summary>
    Private Class _RefBlock
        Public ObjectId As ObjectId
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Sub New(ByRef Blockreference As BlockReference)
            With Blockreference
                ObjectId = Blockreference.ObjectId
                Dim FaceExtent = Common.AutoCad.Geometry.GeometryExtentsBestFit(Blockreference)
                MinPoint = FaceExtent.MinPoint
                MaxPoint = FaceExtent.MaxPoint
            End With
        End Sub

    End Class

    ''' <summary>
    ''' Shared state for anything that gets a label: bounds, label anchor, label strings, and the
    ''' color and height for the texts. Subclass constructors fill MinPoint, MaxPoint, TextPosition
    ''' and Texts; a Nothing Texts means no label.
    ''' </summary>
    Private Class _Item
        Friend ObjectId As ObjectId
        Friend LayerName As String
        Friend Color As Color
        Friend Texts As String()
        Friend MinPoint As Point3d
        Friend MaxPoint As Point3d
        Friend TextPosition As Point3d
        Friend TextHeight As Double
        Public Sub New(Entity As Entity, LayerColor As Color, TextHeight As Double)
            With Entity
                ObjectId = .ObjectId
                LayerName = .Layer
                Color = LayerColor
                Me.TextHeight = TextHeight
            End With
        End Sub
        ''' <summary>
        ''' Appends one DBText per string in Texts to BlockRecord on the "!솔부호" layer and registers
        ''' it with Trans. Returns how many strings were written, 0 when Texts is Nothing, so
        ''' RunWorkArea can total them.
        ''' </summary>
        Public Function WriteSymbolText(Trans As Transaction, BlockRecord As BlockTableRecord, TextStyleId As ObjectId) As Integer
            If Texts Is Nothing Then
                Return 0
            Else
                If Texts.Length > 1 Then
                    Dim TextPosition = Me.TextPosition
                    Dim LineCount = 0

                    For Each Text As String In Texts
                        LineCount += 1
                        ' Each line after the first moves down by twice the text height. With
                        ' height 200 and anchor Y 1000, three strings land at Y 1000, 600 and 200,
                        ' while X and Z stay at the anchor.
                        If LineCount > 1 Then TextPosition = New Point3d(TextPosition.X, TextPosition.Y - (Me.TextHeight * 2), TextPosition.Z)

                        Dim DBText As New DBText
                        With DBText
                            .TextString = Text
                            .Layer = "!솔부호"
                            .Height = Me.TextHeight
                            .Color = Me.Color
                            .Position = TextPosition
                            Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)
                            BlockRecord.AppendEntity(DBText)
                            ' AddNewlyCreatedDBObject ties the new text to the transaction, so it
                            ' is kept only if Run reaches Commit.
                            Trans.AddNewlyCreatedDBObject(DBText, True)
                        End With
                    Next
                Else
                    ' Single-string case; it places the text exactly at TextPosition, the same
                    ' spot as the first line of the multi-string loop.
                    Dim Text = Me.Texts(0)
                    Dim DBText As New DBText
                    With DBText
                        .TextString = Text
                        .Layer = "!솔부호"
                        .Height = Me.TextHeight
                        .Color = Me.Color
                        .Position = Me.TextPosition
                        Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)
                        BlockRecord.AppendEntity(DBText)
                        Trans.AddNewlyCreatedDBObject(DBText, True)
                    End With
                End If
                Return Me.Texts.Length
            End If
        End Function

    End Class

    ''' <summary>
    ''' Label for a junction block. The constructor measures the block, then classifies the sol-type
    ''' lines that touch it to choose the label code.
    ''' </summary>
    Private Class _Block
        Inherits _Item

        Private BlockLayerType As BlockLayerType
        Public Sub New(ByRef Block As BlockReference, LayerColor As Color, TextHeight As Double, ByRef RefLineList As List(Of _RefLine), ByRef RefTempLineList As List(Of _RefLine), ByRef RefBlockList As List(Of _RefBlock), BlockLayerType As BlockLayerType)
            MyBase.New(Block, LayerColor, TextHeight)

            Dim FaceExtent = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
            MinPoint = FaceExtent.MinPoint
            MaxPoint = FaceExtent.MaxPoint
            ' The label is anchored at the centre of the block's extents.
            TextPosition = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
            Me.BlockLayerType = BlockLayerType
            ' GetText runs last because it reads MinPoint, MaxPoint, BlockLayerType and the base
            ' LayerName set above; run earlier, it would test lines against a box at the origin.
            Texts = GetText(RefLineList, RefTempLineList, RefBlockList)

        End Sub
        ''' <summary>
        ''' Pads a layer number to four digits, so 12 becomes "0012"; numbers with more digits print
        ''' in full.
        ''' </summary>
        Private Function GetLayerFormat(LayerNumber As Integer) As String
            Return Format(LayerNumber, "0000")
        End Function

        ''' <summary>
        ''' Splits every sol-type line whose segment crosses the block box into connected lines (an
        ''' endpoint inside the box) and pass-through lines (no endpoint inside). It then picks a
        ''' code from the number of connected lines, their layer numbers and their angles, and
        ''' returns Nothing when no label should be written.
        ''' </summary>
        Private Function GetText(ByRef RefLineList As List(Of _RefLine), ByRef RefTempLineList As List(Of _RefLine), ByRef RefBlockList As List(Of _RefBlock)) As String()
            Dim IntersectCount As Integer
            Dim ContainCount As Integer
            Dim LineList As New List(Of _RefLine)
            Dim EndPointLineList As New List(Of _RefLine)
            For Each Line As _RefLine In RefLineList
                If gfIsIntersectBoxLine(MinPoint, MaxPoint, Line.StartPoint, Line.EndPoint) Then
                    IntersectCount += 1
                    Dim NewLine As New _RefLine
                    With NewLine
                        .ObjectId = Line.ObjectId
                        .LayerName = Line.LayerName
                        .LayerNumber = Line.LayerNumber
                        .StartPoint = Line.StartPoint
                        .EndPoint = Line.EndPoint
                        ' The CAD angle is rounded to Integer by CInt and compared pairwise below
                        ' by gfIsAngle0Around and gfIsAngle90Around.
                        .Angle = CInt(Common.AutoCad.Geometry.GetAngleCAD(Line.StartPoint, Line.EndPoint))
                    End With

                    ' A line counts as connected when either endpoint falls in the box; more than
                    ' four connected lines leaves the junction unclassified and the block gets no
                    ' label.
                    If gfIsContainBoxPoint_Round(MinPoint, MaxPoint, Line.StartPoint) OrElse gfIsContainBoxPoint_Round(MinPoint, MaxPoint, Line.EndPoint) Then
                        ContainCount += 1
                        If ContainCount > 4 Then Return Nothing
                        LineList.Add(NewLine)
                    Else
                        EndPointLineList.Add(NewLine)
                    End If
                End If

            Next
            ' When no line crosses the box, a block from the -Sol-E1 layer gets nothing, while a
            ' block from a sol-type layer gets "N-" plus its own layer name minus the first
            ' character.
            If IntersectCount = 0 Then
                If BlockLayerType = WriteSolSymbolPipeAttach.BlockLayerType.SolE1Type Then
                    Return Nothing
                Else
                    Return New String() {"N-" + LayerName.Remove(0, 1)}
                End If
            Else
                Dim Result_Text As String() = Nothing
                ' SolType adds a middle part only for blocks on sol-type layers: if the block's
                ' layer name minus its first character is "A", codes read like "C-A-0012". For
                ' -Sol-E1-layer blocks it is empty, giving "C-0012".
                Dim SolType = If(BlockLayerType = WriteSolSymbolPipeAttach.BlockLayerType.SolE1Type, "", LayerName.Remove(0, 1) + "-")

                Select Case LineList.Count
                    ' With no connected line, IntersectCount > 0 guarantees at least one
                    ' pass-through line, so EndPointLineList(0) exists; its layer number goes into
                    ' the "H" code.
                    Case 0 : Result_Text = New String() {"H-" + SolType + GetLayerFormat(EndPointLineList(0).LayerNumber)}
                    ' One connected line gives "C" with that line's layer, so layer number 12
                    ' gives "C-0012".
                    Case 1 : Result_Text = New String() {"C-" + SolType + GetLayerFormat(LineList(0).LayerNumber)}
                    Case 2
                        If LineList(0).LayerNumber = LineList(1).LayerNumber Then
                            Dim LayerName = GetLayerFormat(LineList(0).LayerNumber)
                            ' Two lines on the same layer: "E" when gfIsAngle90Around accepts
                            ' their angles, otherwise "S" when gfIsAngle0Around does. Otherwise
                            ' the choice between "K" and "U" depends on whether a temporary-text
                            ' line ends in the box.
                            If gfIsAngle90Around(LineList(0).Angle, LineList(1).Angle) Then
                                Result_Text = New String() {"E-" + SolType + LayerName + "-" + LayerName}
                            ElseIf gfIsAngle0Around(LineList(0).Angle, LineList(1).Angle) Then
                                Result_Text = New String() {"S-" + SolType + LayerName + "-" + LayerName}
                            Else
                                Dim TempNear As Boolean = False

                                ' TempNear becomes true as soon as any line from the "!임시텍스트"
                                ' layer has an endpoint inside the block box.
                                For Each TempLine In RefTempLineList
                                    If gfIsContainBoxPoint_Round(MinPoint, MaxPoint, TempLine.StartPoint) OrElse gfIsContainBoxPoint_Round(MinPoint, MaxPoint, TempLine.EndPoint) Then
                                        TempNear = True
                                        Exit For
                                    End If
                                Next

                                If TempNear = True Then
                                    Result_Text = New String() {"K-" + SolType + LayerName + "-" + LayerName}
                                Else
                                    Result_Text = New String() {"U-" + SolType + LayerName + "-" + LayerName}
                                End If
                            End If

                        Else
                            ' Two lines on different layers: the larger layer number is written
                            ' first, so layers 5 and 12 give "R-0012-0005", or "K-0012-0005" when
                            ' a temporary-text line ends in the box.
                            Dim MaxLayerNumber As Integer
                            Dim MinLayerNumber As Integer
                            If LineList(0).LayerNumber > LineList(1).LayerNumber Then
                                MaxLayerNumber = LineList(0).LayerNumber
                                MinLayerNumber = LineList(1).LayerNumber
                            Else
                                MaxLayerNumber = LineList(1).LayerNumber
                                MinLayerNumber = LineList(0).LayerNumber
                            End If

                            Dim TempNear As Boolean = False

                            For Each TempLine In RefTempLineList
                                If gfIsContainBoxPoint_Round(MinPoint, MaxPoint, TempLine.StartPoint) OrElse gfIsContainBoxPoint_Round(MinPoint, MaxPoint, TempLine.EndPoint) Then
                                    TempNear = True
                                    Exit For
                                End If
                            Next

                            Dim MaxLayerName = GetLayerFormat(MaxLayerNumber)
                            Dim MinLayerName = GetLayerFormat(MinLayerNumber)

                            If TempNear Then
                                Result_Text = New String() {"K-" + SolType + MaxLayerName + "-" + MinLayerName}
                            Else
                                Result_Text = New String() {"R-" + SolType + MaxLayerName + "-" + MinLayerName}
                            End If
                        End If
                    Case 3
                        ' IsT is set when some pair of the three connected lines passes
                        ' gfIsAngle0Around and the remaining line passes gfIsAngle90Around against
                        ' one line of that pair; the three branches try each line as the odd one
                        ' out.
                        Dim IsT As Boolean = False
                        If gfIsAngle0Around(LineList(0).Angle, LineList(1).Angle) Then
                            If gfIsAngle90Around(LineList(0).Angle, LineList(2).Angle) Then
                                IsT = True
                            End If
                        ElseIf gfIsAngle0Around(LineList(1).Angle, LineList(2).Angle) Then
                            If gfIsAngle90Around(LineList(1).Angle, LineList(0).Angle) Then
                                IsT = True
                            End If
                        ElseIf gfIsAngle0Around(LineList(2).Angle, LineList(0).Angle) Then
                            If gfIsAngle90Around(LineList(2).Angle, LineList(1).Angle) Then
                                IsT = True
                            End If
                        End If

                        ' Finds the largest and smallest layer numbers among the three lines;
                        ' repeats collapse, so layers 5, 12, 5 give max 12 and min 5.
                        Dim MaxLayerNumber = LineList(0).LayerNumber
                        Dim MinLayerNumber = MaxLayerNumber
                        For index As Integer = 1 To LineList.Count - 1
                            Dim item = LineList(index)

                            If MaxLayerNumber < item.LayerNumber Then
                                MaxLayerNumber = item.LayerNumber
                            End If
                            If MinLayerNumber > item.LayerNumber Then
                                MinLayerNumber = item.LayerNumber
                            End If
                        Next

                        Dim MaxLayerName = GetLayerFormat(MaxLayerNumber)
                        Dim MinLayerName = GetLayerFormat(MinLayerNumber)
                        ' A T junction yields two strings, such as "T-0012-0012-0005" and
                        ' "E-0005-0005", which WriteSymbolText stacks as two lines; otherwise a
                        ' single "Y" string is written.
                        If IsT Then
                            Result_Text = New String() {"T-" + SolType + MaxLayerName + "-" + MaxLayerName + "-" + MinLayerName, "E-" + SolType + MinLayerName + "-" + MinLayerName}
                        Else
                            Result_Text = New String() {"Y-" + SolType + MaxLayerName + "-" + MaxLayerName + "-" + MinLayerName}
                        End If
                    Case 4
                        ' Four connected lines use the same max/min scan and always produce three
                        ' strings; the final "D" string leaves out SolType.
                        Dim MaxLayerNumber = LineList(0).LayerNumber
                        Dim MinLayerNumber = MaxLayerNumber
                        For index As Integer = 1 To LineList.Count - 1
                            Dim item = LineList(index)

                            If MaxLayerNumber < item.LayerNumber Then
                                MaxLayerNumber = item.LayerNumber
                            End If
                            If MinLayerNumber > item.LayerNumber Then
                                MinLayerNumber = item.LayerNumber
                            End If
                        Next

                        Dim MaxLayerName = GetLayerFormat(MaxLayerNumber)
                        Dim MinLayerName = GetLayerFormat(MinLayerNumber)

                        Result_Text = New String() {"T-" + SolType + MaxLayerName + "-" + MaxLayerName + "-" + MinLayerName, "T-" + SolType + MinLayerName + "-" + MinLayerName + "-" + MinLayerName, "D-" + MinLayerName}
                End Select

                Return Result_Text

            End If

        End Function

        ''' <summary>
        ''' Gathers the lines of EndPointRefLineList on the given layer number, together with every
        ''' line chained to them by nearby endpoints through FindSameLine. It then counts how many
        ''' distinct blocks in RefBlockList have a box crossed by any gathered line.
        ''' </summary>
        Private Function GetEndPointLineIntersectBlockCount(LayerNumber As Integer, ByRef RefLineList As List(Of _RefLine), ByRef RefBlockList As List(Of _RefBlock), ByRef EndPointRefLineList As List(Of _RefLine)) As Integer

            Dim Result_ResultLineList As New List(Of _RefLine)
            Dim Result_ResultObjectIdHash As New Dictionary(Of ObjectId, Integer)
            For Each Line As _RefLine In EndPointRefLineList
                ' The ObjectId dictionary acts as a visited set, so a line reached from two
                ' starting lines is collected only once.
                If Line.LayerNumber = LayerNumber AndAlso Not Result_ResultObjectIdHash.ContainsKey(Line.ObjectId) Then
                    Result_ResultLineList.Add(Line)
                    Result_ResultObjectIdHash.Add(Line.ObjectId, 0)
                    FindSameLine(Result_ResultObjectIdHash, Result_ResultLineList, Line, RefLineList)
                End If
            Next

            ' The same dictionary is cleared and reused to count each block once, even when
            ' several gathered lines cross it.
            Result_ResultObjectIdHash.Clear()
            Dim MeetBlockCount As Integer
            For Each Line As _RefLine In Result_ResultLineList
                For Each Block In RefBlockList
                    If Not Result_ResultObjectIdHash.ContainsKey(Block.ObjectId) AndAlso gfIsIntersectBoxLine(Block.MinPoint, Block.MaxPoint, Line.StartPoint, Line.EndPoint) Then
                        Result_ResultObjectIdHash.Add(Block.ObjectId, 0)
                        MeetBlockCount += 1
                    End If
                Next
            Next

            Return MeetBlockCount
        End Function

        ''' <summary>
        ''' Recursive flood fill: adds to ResultLineList every unvisited line in RefLineList with an
        ''' endpoint in the window around FindLine's start or end, then continues from that line.
        ''' </summary>
        Private Sub FindSameLine(ByRef ResultObjectIdHash As Dictionary(Of ObjectId, Integer), ByRef ResultLineList As List(Of _RefLine), ByRef FindLine As _RefLine, ByRef RefLineList As List(Of _RefLine))

            ' Square windows of ±1 in X and Y around each end of FindLine; an end at (100, 50)
            ' accepts endpoints from (99, 49) to (101, 51).
            Dim FindMinStartPoint = New Point3d(FindLine.StartPoint.X - 1, FindLine.StartPoint.Y - 1, FindLine.StartPoint.Z)
            Dim FindMaxStartPoint = New Point3d(FindLine.StartPoint.X + 1, FindLine.StartPoint.Y + 1, FindLine.StartPoint.Z)

            Dim FindMinEndPoint = New Point3d(FindLine.EndPoint.X - 1, FindLine.EndPoint.Y - 1, FindLine.EndPoint.Z)
            Dim FindMaxEndPoint = New Point3d(FindLine.EndPoint.X + 1, FindLine.EndPoint.Y + 1, FindLine.EndPoint.Z)

            For Each Line As _RefLine In RefLineList
                If Not ResultObjectIdHash.ContainsKey(Line.ObjectId) Then
                    If gfIsContainBoxPoint(FindMinStartPoint, FindMaxStartPoint, Line.StartPoint) OrElse gfIsContainBoxPoint(FindMinStartPoint, FindMaxStartPoint, Line.EndPoint) Then
                        ResultLineList.Add(Line)
                        ' Marking the line visited before recursing stops the walk from looping
                        ' back through lines it has already collected.
                        ResultObjectIdHash.Add(Line.ObjectId, 0)
                        FindSameLine(ResultObjectIdHash, ResultLineList, Line, RefLineList)
                    ElseIf gfIsContainBoxPoint(FindMinEndPoint, FindMaxEndPoint, Line.StartPoint) OrElse gfIsContainBoxPoint(FindMinEndPoint, FindMaxEndPoint, Line.EndPoint) Then
                        ResultLineList.Add(Line)
                        ResultObjectIdHash.Add(Line.ObjectId, 0)
                        FindSameLine(ResultObjectIdHash, ResultLineList, Line, RefLineList)
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Finds existing texts whose insertion point lies within ±1 in X and Y of one of this
        ''' block's label line positions, stepping down as WriteSymbolText does. The caller shares
        ''' TextHash so each text is claimed by at most one item; returns Nothing when Texts is
        ''' Nothing or nothing matches.
        ''' </summary>
        Private Function GetEraseText(ByRef TextList As List(Of _DELETETEXT), ByRef TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()
            If Me.Texts Is Nothing Then
                Return Nothing
            Else
                Dim SelectTextList As New List(Of ObjectId)
                For Each Text As _DELETETEXT In TextList
                    Dim TextMinPoint = New Point3d(Text.Position.X - 1, Text.Position.Y - 1, Text.Position.Z)
                    Dim TextMaxPoint = New Point3d(Text.Position.X + 1, Text.Position.Y + 1, Text.Position.Z)
                    Dim Position = Me.TextPosition
                    Dim LineCount = 0
                    For Each TextString In Texts
                        LineCount += 1
                        If LineCount > 1 Then Position = New Point3d(Position.X, Position.Y - (Me.TextHeight * 2), Position.Z)

                        If gfIsContainBoxPoint_Round(TextMinPoint, TextMaxPoint, Position) AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then
                            SelectTextList.Add(Text.ObjectId)
                            TextHash.Add(Text.ObjectId, Nothing)
                        End If
                    Next

                Next

                If SelectTextList.Count = 0 Then
                    Return Nothing
                Else
                    Dim Result_List(SelectTextList.Count - 1) As ObjectId
                    SelectTextList.CopyTo(Result_List)
                    Return Result_List
                End If
            End If


        End Function
    End Class

    ''' <summary>
    ''' Label for a single sol-type line, anchored between its MinPoint and MaxPoint, which come
    ''' from the two endpoints.
    ''' </summary>
    Private Class _Line
        Inherits _Item

        Public Sub New(Line As Line, LayerColor As Color, TextHeight As Double)
            MyBase.New(Line, LayerColor, TextHeight)

            With Line
                MinPoint = gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                TextPosition = gfGetPointLineOnPercent(MinPoint, MaxPoint, 0.493)
                ' The label is "L" followed by the layer name minus its first character, so a
                ' remainder of "12" gives "L12"; every line item therefore always has exactly one
                ' string.
                Texts = New String() {"L" + .Layer.Remove(0, 1)}
            End With
        End Sub
        ''' <summary>
        ''' Claims existing texts whose ±1 window around their insertion point is crossed by the
        ''' MinPoint–MaxPoint segment; TextHash keeps a text from being claimed by two items.
        ''' </summary>
        Private Function GetEraseText(ByRef TextList As List(Of _DELETETEXT), ByRef TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()
            Dim SelectTextList As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList
                Dim TextMinPoint = New Point3d(Text.Position.X - 1, Text.Position.Y - 1, Text.Position.Z)
                Dim TextMaxPoint = New Point3d(Text.Position.X + 1, Text.Position.Y + 1, Text.Position.Z)

                If gfIsIntersectBoxLine(TextMinPoint, TextMaxPoint, MinPoint, MaxPoint) AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then
                    SelectTextList.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, Nothing)
                End If
            Next

            If SelectTextList.Count = 0 Then
                Return Nothing
            Else
                Dim Result_List(SelectTextList.Count - 1) As ObjectId
                SelectTextList.CopyTo(Result_List)
                Return Result_List
            End If
        End Function

    End Class


    ''' <summary>
    ''' Label height for every item, read once per Run from the SOLCAD_ENTRY_FONTHEIGHT value.
    ''' </summary>
    Private _EntryTextHeight As Double
    Private _BlockRecord As BlockTableRecord
    Private _CadDB As Database
    ''' <summary>
    ''' Transaction opened by Run and used by GetAllItemClassification and RunWorkArea, so those
    ''' methods need Run to have started it; Run disposes it before returning.
    ''' </summary>
    Private _Trans As Transaction
    ''' <summary>
    ''' Processes every work area in one transaction and returns True after committing. On an error
    ''' it returns False, and nothing added in that call is kept, because the transaction is
    ''' disposed without a commit.
    ''' </summary>
    Public Function Run(WorkAreas() As Admin.AutoCad.SolAreaBox, CommandDescription As String) As Boolean
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim CommandName = "산출부호 쓰기"

        Dim DescriptionTitle As String
        ' With no description, the title is just the command name and it is echoed at once;
        ' otherwise the title is "description - command name".
        If CommandDescription = "" Then
            DescriptionTitle = CommandName
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        Else
            DescriptionTitle = CommandDescription + " - " + CommandName
        End If

        _CadDB = Editor.Document.Database

        _Trans = _CadDB.TransactionManager.StartTransaction()
        Dim PMeter As cytalia.Common.AutoCad.ProgressMeter = Nothing

        Try

            _EntryTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
            ' Val gives 0 for a missing or non-numeric value, and comparing a Double with Nothing
            ' compares with 0, so any zero height falls back to 200.
            If _EntryTextHeight = Nothing Then _EntryTextHeight = 200 '기본 200으로

            '이동되는 대상에 대한 최초 레이어 컬러
            Dim EntityColorDict As Dictionary(Of ObjectId, Color) = New Dictionary(Of ObjectId, Color)()

            ' The layer table is opened for write so that CreateLayer can add "!솔부호" before any
            ' label refers to that layer by name.
            Dim CurrentLayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)
            Dim TempLayerTable As LayerTable = CurrentLayerTable
            Layer.CreateLayer(_Trans, _CadDB, TempLayerTable, "!솔부호", 256)

            ' Labels go into whichever space is current when Run starts.
            _BlockRecord = _Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim AllSymbolTextCount As Integer

            PMeter = New cytalia.Common.AutoCad.ProgressMeter
            PMeter.SetLimit(WorkAreas.Length)
            PMeter.Start(DescriptionTitle)

            ' The text style is created once and shared by all labels in every area.
            Dim TextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(_Trans, _CadDB.TextStyleTableId)
            For Each WorkArea In WorkAreas

                PMeter.MeterProgress()
                Dim SolTypeLineAllList As New List(Of Line)
                Dim TempTextLineAllList As New List(Of Line)
                Dim SolE1BlockAllList As New List(Of BlockReference)
                Dim SolTypeBlockAllList As New List(Of BlockReference)
                '전체지도 그룹과 비교
                If GetAllItemClassification(Editor, WorkArea, SolTypeLineAllList, TempTextLineAllList, SolE1BlockAllList, SolTypeBlockAllList) Then
                    ' GetAllItemClassification returns the selection size, which converts to True
                    ' when nonzero. An area is skipped when it has neither sol-type lines nor
                    ' -Sol-E1-layer blocks, even if blocks on sol-type layers were found.
                    If SolTypeLineAllList.Count = 0 AndAlso SolE1BlockAllList.Count = 0 Then

                    Else
                        AllSymbolTextCount += RunWorkArea(EntityColorDict, SolTypeLineAllList, TempTextLineAllList, SolE1BlockAllList, SolTypeBlockAllList, TextStyleId)
                    End If
                End If
            Next
            PMeter.Stop()
            PMeter.Dispose()
            ' PMeter is cleared so the Catch does not stop and dispose it a second time if Commit
            ' or the message throws.
            PMeter = Nothing

            _Trans.Commit()
            Editor.WriteMessage(vbLf + DescriptionTitle + " 완료!" + " (" + CStr(AllSymbolTextCount) + ")")
            Return True
        Catch e As System.Exception
            If PMeter IsNot Nothing Then
                PMeter.Stop()
                PMeter.Dispose()
            End If
            Editor.WriteMessage(vbLf + DescriptionTitle + " 오류! " + e.Message)
            Return False
        Finally
            ' Dispose always runs; after Commit it only releases the transaction, and before
            ' Commit it discards everything added.
            _Trans.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds the items for one area and writes their labels, returning the number of strings
    ''' written. Every sol-type line becomes a _Line item, while a block becomes a _Block item only
    ''' when its block name is "-Sol-E1" and GetText produced a label.
    ''' </summary>
    Private Function RunWorkArea(LayerColorDict As Dictionary(Of ObjectId, Color), SolTypeLineList As List(Of Line), TempTextLineList As List(Of Line), SolE1BlockList As List(Of BlockReference), SolTypeBlockList As List(Of BlockReference), TextStyleId As ObjectId) As Integer

        Dim ItemList As New List(Of _Item)
        Dim RefLineList As New List(Of _RefLine)
        For Each Line As Line In SolTypeLineList
            RefLineList.Add(New _RefLine(Line))
            ' LayerColorDict goes to Layer.GetFaceColor together with the line's layer id and
            ' color to choose the label color.
            ItemList.Add(New _Line(Line, Layer.GetFaceColor(_Trans, LayerColorDict, Line.LayerId, Line.Color), _EntryTextHeight))
        Next
        Dim RefTempLineList As New List(Of _RefLine)
        For Each Line As Line In TempTextLineList
            RefTempLineList.Add(New _RefLine(Line))
        Next
        Dim RefBlockList As New List(Of _RefBlock)

        ' Blocks are handled only after RefLineList and RefTempLineList are complete, because each
        ' _Block constructor classifies against them.
        For Each Blockreference In SolE1BlockList
            RefBlockList.Add(New _RefBlock(Blockreference))
            ' Every block from the -Sol-E1 layer is recorded in RefBlockList, but only references
            ' whose block name is "-Sol-E1" get a label, classified as SolE1Type.
            If Blockreference.Name = "-Sol-E1" Then
                Dim Color = Layer.GetFaceColor(_Trans, LayerColorDict, Blockreference.LayerId, Blockreference.Color)
                Dim Block = New _Block(Blockreference, Color, _EntryTextHeight, RefLineList, RefTempLineList, RefBlockList, BlockLayerType.SolE1Type)

                If Block.Texts Is Nothing Then
                Else
                    ItemList.Add(Block)
                End If

            End If

        Next
        For Each Blockreference In SolTypeBlockList
            If Blockreference.Name = "-Sol-E1" Then
                Dim Color = Layer.GetFaceColor(_Trans, LayerColorDict, Blockreference.LayerId, Blockreference.Color)
                ' Blocks from sol-type layers are labelled the same way but as SolType, which adds
                ' the layer part to the code and gives "N-" when no line crosses them.
                Dim Block = New _Block(Blockreference, Color, _EntryTextHeight, RefLineList, RefTempLineList, RefBlockList, BlockLayerType.SolType)

                If Block.Texts Is Nothing Then
                Else
                    ItemList.Add(Block)
                End If

            End If

        Next
        If ItemList.Count = 0 Then
            Return 0
        Else
            Dim AllTextCount As Integer
            For Each Item In ItemList
                ' Labels are written in list order: line labels first, then -Sol-E1-layer blocks,
                ' then blocks from sol-type layers.
                Dim writecount = Item.WriteSymbolText(_Trans, _BlockRecord, TextStyleId)
                AllTextCount += writecount
            Next

            Return AllTextCount

        End If

    End Function

    ''' <summary>
    ''' Selects entities inside the work area by window and sorts lines and block references into
    ''' the four lists by layer, ignoring other types and layers. Returns the number of selected
    ''' objects, or 0 if the selection fails or is empty, and needs Run's open transaction.
    ''' </summary>
    Public Function GetAllItemClassification(Editor As Autodesk.AutoCAD.EditorInput.Editor, WorkArea As Admin.AutoCad.SolAreaBox, SolTypeLineAllList As List(Of Line), TempTextLineAllList As List(Of Line), SolE1BlockAllList As List(Of BlockReference), SolTypeBlockAllList As List(Of BlockReference)) As Integer
        '전체지도 그룹과 비교
        Dim AllCount As Integer
        Dim PromptResult As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, WorkArea, Common.AutoCad.Selection.PolygonSelectionMode.Window)
        Dim SelectionResult As SelectionSet
        If PromptResult.Status <> PromptStatus.OK Then
            Return 0
        End If
        SelectionResult = PromptResult.Value
        If SelectionResult Is Nothing Then
            Return 0
        End If
        For Each SelectedObject As SelectedObject In SelectionResult
            ' Opened for write, skipping erased objects, with forceOpenOnLockedLayer set so
            ' entities on locked layers are still read.
            Dim EditObject As Entity = _Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite, False, True)
            Dim LayerName = EditObject.Layer
            ' AllCount counts every selected object, including those put in no list.
            AllCount += 1
            Select Case True
                Case TypeOf EditObject Is Line
                    ' Lines on "!임시텍스트" are checked first, so they go only to the temporary list.
                    If LayerName = "!임시텍스트" Then
                        TempTextLineAllList.Add(EditObject)
                    ElseIf Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                        SolTypeLineAllList.Add(EditObject)
                    End If
                Case TypeOf EditObject Is BlockReference
                    ' Blocks are sorted by layer here; RunWorkArea then filters them again by
                    ' block name.
                    If LayerName = "-Sol-E1" Then
                        SolE1BlockAllList.Add(EditObject)
                    ElseIf Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                        SolTypeBlockAllList.Add(EditObject)
                    End If
            End Select
        Next
        Return AllCount

    End Function

    Public Enum RunOption
        Basic = 0
        TextMulty = 1
        FireEquipment = 2
    End Enum

    ''' <summary>
    ''' Tells _Block.GetText whether the block came from the -Sol-E1 layer or from a sol-type layer.
    ''' </summary>
    Private Enum BlockLayerType
        SolE1Type = 0
        SolType = 1
    End Enum

End Class
End Namespace
