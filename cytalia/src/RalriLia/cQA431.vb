' Tabulates selected 3D solids by layer. Solids are grouped into _Item accumulators, one per
' layer, and each sums the solid count, volume, surface area and largest face area. The command
' then writes three tables of DBText into the current space at a picked point, one table per
' quantity. Run must set the shared _DecPoint before any _Item is built, because _Item.Add rounds
' every solid's values with it. The first three column widths are measured over all rows before
' drawing. All reads and writes share one transaction, which is committed only after every text
' has been appended.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Util
Imports cytalia.Sol
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
Public Class cQa431
    Inherits MelteLorCommand

    ''' <summary>
    ''' Collects every solid of one layer. Each Add grows the totals and records per-value counts,
    ''' and the formula strings are rebuilt from those counts only when they are read.
    ''' </summary>
    Private Class _Item

#Region "Class Field"

        Private _LayerName As String
        Public ReadOnly Property LayerName As String
            Get
                Return _LayerName
            End Get
        End Property

        ''' <summary>
        ''' Add sets this flag and CalcFormula clears it. Each formula getter rebuilds only when the
        ''' flag is set, so reading after more Adds never returns an outdated string.
        ''' </summary>
        Private _Changed As Boolean

        Private _Count As Integer
        Public ReadOnly Property Count As Integer
            Get
                Return _Count
            End Get
        End Property

        Private _Volume As Decimal
        Public ReadOnly Property Volume As Decimal
            Get
                Return MathUtil.DecimalG29(_Volume)
            End Get
        End Property
        Private _Area As Decimal
        Public ReadOnly Property Area As Decimal
            Get
                Return MathUtil.DecimalG29(_Area)
            End Get
        End Property
        Private _BiggestArea As Decimal
        Public ReadOnly Property BiggestArea As Decimal
            Get
                Return MathUtil.DecimalG29(_BiggestArea)
            End Get
        End Property

        Private _FormulaVolume As String
        Public ReadOnly Property FormulaVolume As String
            Get
                If _Changed Then CalcFormula()
                Return _FormulaVolume
            End Get
        End Property
        Private _FormulaArea As String
        Public ReadOnly Property FormulaArea As String
            Get
                If _Changed Then CalcFormula()
                Return _FormulaArea
            End Get
        End Property
        Protected _FormulaBiggestArea As String
        Public ReadOnly Property FormulaBiggestArea As String
            Get
                If _Changed Then CalcFormula()
                Return _FormulaBiggestArea
            End Get
        End Property

        ''' <summary>
        ''' Default property indexed by table: 0 is volume, 1 is area and 2 is biggest area,
        ''' matching the order of CategoryText in Run. Any other index yields 0.
        ''' </summary>
        Default Public ReadOnly Property Values(Index As Integer) As Decimal
            Get
                Select Case Index
                    Case 0
                        Return Volume
                    Case 1
                        Return Area
                    Case 2
                        Return BiggestArea
                    Case Else
                        Return 0D
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Uses the same index mapping as Values. An out-of-range index returns the string form of
        ''' zero.
        ''' </summary>
        Public ReadOnly Property Formulas(Index As Integer) As String
            Get
                Select Case Index
                    Case 0
                        Return FormulaVolume
                    Case 1
                        Return FormulaArea
                    Case 2
                        Return FormulaBiggestArea
                    Case Else
                        Return CStr(0D)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Each dictionary maps a rounded per-solid value to the number of solids that produced it.
        ''' The matching list holds each distinct value once, in first-seen order, until CalcFormula
        ''' sorts it.
        ''' </summary>
        Private FormulaVolumeDict As New Dictionary(Of Decimal, Integer)
        Private FormulaAreaDict As New Dictionary(Of Decimal, Integer)
        Private FormulaBiggestAreaDict As New Dictionary(Of Decimal, Integer)

        Private FormulaVolumeValueList As New List(Of Decimal)
        Private FormulaAreaValueList As New List(Of Decimal)
        Private FormulaBiggestAreaValueList As New List(Of Decimal)

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The layer is taken from the first solid. Run adds later solids to this item only when
        ''' their layer matches.
        ''' </summary>
        Public Sub New(Solid3 As Solid3d)
            _LayerName = Solid3.Layer
            Add(Solid3)
        End Sub

#End Region

#Region "Class Function"

        Public Sub Add(Solid3 As Solid3d)

            _Changed = True
            _Count += 1

            Dim MassProperties = Solid3.MassProperties
            ' Each solid's value is divided by the Unit factor and rounded to _DecPoint places,
            ' away from zero, before it is summed. The total is therefore the sum of the same
            ' rounded terms the formula lists. For example, with _DecPoint 2, volumes 1.236 and
            ' 2.004 become 1.24 and 2.00, for a total of 3.24.
            Dim Volume_ As Decimal = Math.Round(MassProperties.Volume / Unit.Volume, _DecPoint, MidpointRounding.AwayFromZero)
            _Volume = _Volume + Volume_

            Dim Area_ As Decimal = Math.Round(Solid3.Area / Unit.Area, _DecPoint, MidpointRounding.AwayFromZero)
            _Area = _Area + Area_

            ' This is the largest single face of this solid, not a sum of faces. _BiggestArea
            ' totals these maxima across the layer's solids.
            Dim BiggestArea_ As Decimal = Math.Round(GetBiggestArea({Solid3.ObjectId}) / Unit.Area, _DecPoint, MidpointRounding.AwayFromZero)
            _BiggestArea += +BiggestArea_

            ' A repeated rounded value only increments its count, so it appears once in the
            ' formula with a multiplier.
            If FormulaVolumeDict.ContainsKey(Volume_) Then
                FormulaVolumeDict(Volume_) += 1
            Else
                FormulaVolumeDict.Add(Volume_, 1)
                FormulaVolumeValueList.Add(Volume_)
            End If

            If FormulaAreaDict.ContainsKey(Area_) Then
                FormulaAreaDict(Area_) += 1
            Else
                FormulaAreaDict.Add(Area_, 1)
                FormulaAreaValueList.Add(Area_)
            End If

            If FormulaBiggestAreaDict.ContainsKey(BiggestArea_) Then
                FormulaBiggestAreaDict(BiggestArea_) += 1
            Else
                FormulaBiggestAreaDict.Add(BiggestArea_, 1)
                FormulaBiggestAreaValueList.Add(BiggestArea_)
            End If

        End Sub

        ''' <summary>
        ''' Walks the distinct values largest first and skips zeros. A value seen once is written as
        ''' "+v" and a repeated value as "+v*n", and the leading plus is dropped at the end. For
        ''' example, volumes 2.5, 1.2 and 2.5 give counts {2.5:2, 1.2:1} and the string 2.5*2+1.2.
        ''' If every value is zero, the formula is empty.
        ''' </summary>
        Public Sub CalcFormula()

            ' Sort followed by Reverse puts the values in descending order.
            FormulaVolumeValueList.Sort() : FormulaVolumeValueList.Reverse()
            FormulaAreaValueList.Sort() : FormulaAreaValueList.Reverse()
            FormulaBiggestAreaValueList.Sort() : FormulaBiggestAreaValueList.Reverse()

            Dim Sb As New Text.StringBuilder

            For Each AreaValue In FormulaVolumeValueList
                If AreaValue = 0 Then Continue For
                Dim Count = FormulaVolumeDict(AreaValue)
                If Count = 1 Then
                    Sb.Append("+" & AreaValue)
                Else
                    Sb.Append("+" & AreaValue & "*" & Count.ToString)
                End If
            Next
            _FormulaVolume = Sb.ToString
            If _FormulaVolume.Length > 0 Then _FormulaVolume = _FormulaVolume.Remove(0, 1)

            Sb.Clear()
            For Each AreaValue In FormulaAreaValueList
                If AreaValue = 0 Then Continue For
                Dim Count = FormulaAreaDict(AreaValue)
                If Count = 1 Then
                    Sb.Append("+" & AreaValue)
                Else
                    Sb.Append("+" & AreaValue & "*" & Count.ToString)
                End If
            Next
            _FormulaArea = Sb.ToString
            If _FormulaArea.Length > 0 Then _FormulaArea = _FormulaArea.Remove(0, 1)

            Sb.Clear()
            For Each AreaValue In FormulaBiggestAreaValueList
                If AreaValue = 0 Then Continue For
                Dim Count = FormulaBiggestAreaDict(AreaValue)
                If Count = 1 Then
                    Sb.Append("+" & AreaValue)
                Else
                    Sb.Append("+" & AreaValue & "*" & Count.ToString)
                End If
            Next
            _FormulaBiggestArea = Sb.ToString
            If _FormulaBiggestArea.Length > 0 Then _FormulaBiggestArea = _FormulaBiggestArea.Remove(0, 1)

            _Changed = False
        End Sub

        ''' <summary>
        ''' Returns the area of the largest face in the solid's boundary representation, or 0 when
        ''' it has no faces.
        ''' </summary>
        Private Function GetBiggestArea(ObjectIds As ObjectId()) As Decimal
            Dim BiggestArea = 0D
            ' A Null subentity id makes the path refer to the whole solid rather than to one face
            ' or edge.
            Dim SubentityPath = New FullSubentityPath(ObjectIds,
                                                  New SubentityId(SubentityType.Null, IntPtr.Zero))
            ' Using disposes the Brep once the faces have been scanned.
            Using brep = New Autodesk.AutoCAD.BoundaryRepresentation.Brep(SubentityPath)

                Dim Count = 0
                For Each Face In brep.Faces
                    Count += 1
                    Dim Area = Face.GetArea
                    If BiggestArea < Area Then BiggestArea = Area
                Next
            End Using
            Return BiggestArea
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Appends single-line texts to one block table record inside the caller's transaction. All
    ''' texts share one height and one style and go on the _LayerName layer.
    ''' </summary>
    Private Class TextWriter

        Private Trans As Transaction
        Private BlockRecord As BlockTableRecord
        Private TextHeight As Double
        Private TextStyleId As ObjectId

        Public Sub New(Trans As Transaction,
                       BlockRecord As BlockTableRecord,
                       TextHeight As Double,
                       TextStyleId As ObjectId)
            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.TextHeight = TextHeight
            Me.TextStyleId = TextStyleId
        End Sub

        Public Sub Write(TextString As String, Position As Point3d, ColorIndex As Integer)
            Dim DBText = New DBText
            DBText.TextString = TextString
            ' _LayerName resolves to the outer class constant, so every text lands on that layer.
            ' Run creates the layer before any write.
            DBText.Layer = _LayerName
            DBText.Height = TextHeight
            DBText.ColorIndex = ColorIndex
            DBText.Position = Position
            Version.SetTextStyleId(DBText, TextStyleId)
            BlockRecord.AppendEntity(DBText)
            ' The new text must be registered with the transaction so that it is committed or
            ' discarded together with it.
            Trans.AddNewlyCreatedDBObject(DBText, True)

        End Sub


    End Class

    ''' <summary>
    ''' Number of decimal places used for rounding. It is shared so that _Item instances can read
    ''' it, and Run sets it before any item is built.
    ''' </summary>
    Private Shared _DecPoint As Integer

    ''' <summary>
    ''' Prompts for solids and an insertion point, groups the solids by layer, measures column
    ''' widths and writes the tables. If an exception occurs, it is reported and the transaction is
    ''' disposed without a commit, so no partial table is kept.
    ''' </summary>
    Public Overloads Overrides Sub Run()

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText = gQACommands.GetCommandText(Me.GetType.Name)

        Editor.WriteMessage(CommandText)

        Dim SelectionSet = Get3DSolidSelection(Editor)
        ' A cancelled or empty selection ends the command before the point prompt.
        If SelectionSet Is Nothing Then Exit Sub

        Dim PromptPointResult = Editor.GetPoint(vbLf & "삽입점을 지정하세요")
        ' Leaving here also happens before any transaction is opened.
        If PromptPointResult.Status <> PromptStatus.OK Then Exit Sub

        Dim Database = Editor.Document.Database
        Using Trans = Database.TransactionManager.StartTransaction

            Try
                ' Must run before the grouping loop below, since each _Item.Add call rounds with
                ' this value.
                _DecPoint = RalriLia.RalriLiaGlobal.gDecCurrent

                'Collect Data - BEGIN
                Dim ItemDict As New Dictionary(Of String, _Item)
                Dim LayerList As New List(Of String)

                ' The first solid of a layer creates its _Item and records the layer name. Later
                ' solids on that layer are added to the existing item.
                For Each SelectedObject As SelectedObject In SelectionSet
                    Dim Solid3 = CType(Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead), Solid3d)
                    Dim LayerName = Solid3.Layer

                    If ItemDict.ContainsKey(LayerName) Then
                        ItemDict(LayerName).Add(Solid3)
                    Else
                        LayerList.Add(LayerName)
                        ItemDict.Add(LayerName, New _Item(Solid3))
                    End If

                Next

                'Collect Data - END

                If ItemDict.Count > 0 Then

                    ' Layers appear in alphabetical order in the output, regardless of selection
                    ' order.
                    LayerList.Sort()

                    '내용 길이 측정
                    Dim Contents = {"레이어", "개소", "값", "산식"}
                    ' Each column width starts at its header text and is widened to the longest
                    ' layer name, count or value. The formula column is last, so its width never
                    ' affects a position.
                    Dim ContentsLenH1 = gfLenH(Contents(0))
                    Dim ContentsLenH2 = gfLenH(Contents(1))
                    Dim ContentsLenH3 = gfLenH(Contents(2))

                    For Each LayerName In LayerList

                        Dim Item = ItemDict(LayerName)

                        Dim Len = gfLenH(LayerName)
                        If Len > ContentsLenH1 Then ContentsLenH1 = Len

                        With Item
                            Dim TotalCount As Integer = .Count
                            Dim Len2 = gfLenH(TotalCount.ToString)
                            If Len2 > ContentsLenH2 Then ContentsLenH2 = Len2

                            Dim Volume As Decimal = .Volume
                            Dim Len3 = gfLenH(Volume.ToString)

                            Dim Area As Decimal = .Area
                            Dim Len4 = gfLenH(Area.ToString)

                            Dim BiggestArea As Decimal = .BiggestArea
                            Dim Len5 = gfLenH(BiggestArea.ToString)

                            ' One shared width covers all three quantities because the value
                            ' column sits at the same X in every table.
                            If ContentsLenH3 < Len3 Then ContentsLenH3 = Len3
                            If ContentsLenH3 < Len4 Then ContentsLenH3 = Len4
                            If ContentsLenH3 < Len5 Then ContentsLenH3 = Len5
                        End With

                    Next

                    '-------------------------------------------------------
                    'Text Write - BEGIN - Set Position
                    Dim BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    Dim LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                    ' Makes sure the output layer exists before any text references it.
                    Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, _LayerName)

                    Dim TextHeight As Double = GetTextHeight()
                    Dim TextStyleSolArial = SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
                    Dim TextWidth = SolTextStyle.GetWidth(TextHeight, TextStyleSolArial)

                    Dim Space = 2

                    Dim StartPoint = PromptPointResult.Value

                    Dim Pos1 = StartPoint.X
                    ' Each column starts after the previous column's widest entry plus two
                    ' characters. For example, widths 6, 4 and 8 with TextWidth 50 and X=0 put the
                    ' columns at 0, 400, 700 and 1200.
                    Dim Pos2 = Pos1 + (ContentsLenH1 + Space) * TextWidth
                    Dim Pos3 = Pos2 + (ContentsLenH2 + Space) * TextWidth
                    Dim Pos4 = Pos3 + (ContentsLenH3 + Space) * TextWidth

                    Dim TextWriter = New TextWriter(Trans, BlockTableRecord, TextHeight, TextStyleSolArial)

                    '첫 번째 열
                    Dim PosXList = {Pos1, Pos2, Pos3, Pos4}

                    Dim LastIndex = PosXList.Length - 1

                    ' The first baseline sits one text height below the picked point, and every
                    ' later row steps down twice the text height. Z is fixed at 0.
                    Dim PosY = StartPoint.Y - TextHeight
                    Dim PosZ = 0

                    Dim CategoryText = {"체적", "표면적", "큰면적"}

                    '카테고리 열
                    For ColumnIndex = 0 To 2

                        Dim Category = CategoryText(ColumnIndex)

                        Dim Position = New Point3d(PosXList(0), PosY, PosZ)
                        ' Table titles use color 2, while headers and data rows use color 255.
                        TextWriter.Write(Category, Position, 2)

                        PosY = PosY - TextHeight * 2

                        '컨텐츠 열
                        For RowIndex = 0 To LastIndex

                            Dim Position2 = New Point3d(PosXList(RowIndex), PosY, PosZ)
                            TextWriter.Write(Contents(RowIndex), Position2, 255)

                        Next

                        PosY = PosY - TextHeight * 2

                        '내용 열 1
                        For Each LayerName In LayerList

                            Dim Item = ItemDict(LayerName)

                            ' Count and the value are converted implicitly to strings when they
                            ' are placed in this String array. ColumnIndex chooses which quantity
                            ' and formula fill this table.
                            Dim Values As String() = {Item.LayerName,
                                          Item.Count,
                                          Item(ColumnIndex),
                                          Item.Formulas(ColumnIndex)}

                            For i = 0 To LastIndex
                                Dim Position2 = New Point3d(PosXList(i), PosY, PosZ)
                                TextWriter.Write(Values(i), Position2, 255)
                            Next

                            PosY = PosY - TextHeight * 2
                        Next

                        ' Adds an extra gap between one table and the next.
                        PosY = PosY - TextHeight * 2

                    Next

                    'Set Position - END
                    'Text Write - END
                    '-------------------------------------------------------
                    Trans.Commit()

                    Editor.WriteMessageComplete(CommandText)

                Else
                    ' Reached when no solid was grouped. The transaction is then disposed without
                    ' a commit.
                    Editor.WriteMessage(vbLf & CommandText & " - 작성할 내용이 없습니다")
                End If

            Catch ex As Exception
                ' Reports the failure. Because Commit was never reached, disposing the transaction
                ' discards every text already appended.
                Editor.WriteMessageError(CommandText, ex)
            End Try

        End Using

    End Sub
    Private Function GetTextHeight() As Double

        ' The height is read from a stored setting and defaults to 100. Val yields 0 when the
        ' stored text does not start with a number.
        Dim TextHeight = Val(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))

        Return TextHeight
    End Function

    Private Const _LayerName As String = "!솔규격"

    ''' <summary>
    ''' The selection is filtered to entities whose DXF type is 3dSolid, so each selected object
    ''' matches the Solid3d cast in Run.
    ''' </summary>
    Private Function Get3DSolidSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet

        Dim FilterlList = New List(Of TypedValue) From {
            New TypedValue(DxfCode.Start, "3dSolid")
            }

        Dim SelectionFilter = New SelectionFilter(FilterlList.ToArray())

        Dim Prompt_SelectionResult = Editor.GetSelection(SelectionFilter)

        ' Returns Nothing for a cancelled prompt or an empty set, and Run stops in either case.
        If Not Prompt_SelectionResult.Status = PromptStatus.OK Then
            Return Nothing
        ElseIf Prompt_SelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return Prompt_SelectionResult.Value
        End If

    End Function

End Class

End Namespace
