' Builds a quantity table in the drawing from a filtered selection. The selection holds curves and
' block references on layers whose name is a dash followed by four digits. Block references are
' grouped by layer number and block name, and each block in a group is classified by how many
' distinct curves touch it. Run drives the whole flow inside one transaction: GetUserSelection
' supplies the selection, BlockDraw places a scaled copy of each group's first block in the middle
' column, and the nested TextWriter adds the header, number and count texts. The table layer must
' exist before any text is written, and nothing is kept unless Run reaches its Commit.
Namespace RalriLia
    '--------------------------------------------------------------------------------
    ' 【품명】   cQa448
    ' 【기능】   물량산출표 작성
    ' 【인수】   
    ' 【헤더】
    ' 【작성】   2026-04-30
    ' 【수정】   
    '--------------------------------------------------------------------------------
    Public Class cQa448
        Inherits MelteLorCommand

        ''' <summary>
        ''' Minimum width of the middle column that holds the block picture. Run widens it to four
        ''' text widths when that is larger.
        ''' </summary>
        Private Const ObjectWidth As Double = 1000

        Public Sub New()
        End Sub

        '--------------------------------------------------------------------------------
        ' 【品名】：Run() 
        ' 【機能】：コマンド実行
        ' 【引数】：
        ' 【戻値】
        ' 【備考】
        ' 【作成】：
        ' 【変更】：
        '--------------------------------------------------------------------------------
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor =
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' The display text is looked up by this class's type name and echoed before any
            ' prompt.
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

            ' 객체 선택
            Dim SelectSet As Autodesk.AutoCAD.EditorInput.SelectionSet =
                Me.GetUserSelection(Editor, String.Empty)
            ' A cancelled prompt, a failed prompt and an empty selection all come back as Nothing
            ' from GetUserSelection, so the command ends before anything is opened.
            If SelectSet Is Nothing Then
                Return
            End If

            ' 삽입점 입력
            Dim PromptPointResult As Autodesk.AutoCAD.EditorInput.PromptPointResult =
                Editor.GetPoint(vbLf & "삽입점을 지정하세요")
            ' Any status other than OK ends the command. The picked point is the left edge of the
            ' table, which grows to the right and downward from it.
            If Not (PromptPointResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then
                Return
            End If

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            ' All reads and all new entities share this transaction. An early Return or an
            ' exception disposes it without Commit, so the drawing is left unchanged.
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction =
                Database.TransactionManager.StartTransaction()

                Try
                    ' 객체 분류
                    Dim Lines As New List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
                    ' The key is the number string taken from the entity's layer, a comma, and the
                    ' block name. The output loop later splits on the comma to get the number
                    ' back.
                    Dim Blocks As New Dictionary(Of String, List(Of cBlock))
                    ' Holds each key once, in first-seen order, so the rows can be sorted apart
                    ' from the dictionary.
                    Dim BlockNames As New List(Of String)
                    For Each Obj As Autodesk.AutoCAD.EditorInput.SelectedObject In SelectSet
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Obj.ObjectId,
                                                                                                Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                        ' Select Case True runs the first Case whose type test holds.
                        Select Case True
                            ' Lines and arcs are both collected as curves whose end points are
                            ' tested against each block.
                            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                                Lines.Add(Entity)

                            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Arc
                                Lines.Add(Entity)

                            ' Only open polylines count as connecting curves; closed ones are
                            ' dropped.
                            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                                Dim CurrentPoly As Autodesk.AutoCAD.DatabaseServices.Polyline =
                                    CType(Entity, Autodesk.AutoCAD.DatabaseServices.Polyline)
                                If Not CurrentPoly.Closed Then
                                    Lines.Add(Entity)
                                End If

                            ' Each block reference is wrapped in a cBlock, which supplies the base
                            ' block and the containment and intersection tests used below.
                            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.BlockReference
                                Dim CurrentBlock As New cBlock(CType(Entity,
                                                                     Autodesk.AutoCAD.DatabaseServices.BlockReference))
                                Dim Key As String = Admin.AutoCad.Layer.GetNumberStringBySolTypeLayerName(Entity.Layer) & "," &
                                                    CurrentBlock.BaseBlock.BlockName

                                ' A repeated key appends to the existing group, so a group's first
                                ' element is always the first reference seen.
                                If Blocks.ContainsKey(Key) Then
                                    Blocks(Key).Add(CurrentBlock)
                                Else
                                    BlockNames.Add(Key)
                                    Blocks.Add(Key, New List(Of cBlock) From {CurrentBlock})
                                End If

                            ' Entities of any other type are ignored.
                            Case Else
                        End Select
                    Next

                    ' Curves alone produce no table. With no block reference the command reports
                    ' that there is nothing to write and returns, which aborts the transaction.
                    If Blocks.Count = 0 Then
                        Editor.WriteMessage(vbLf & CommandName & " - 작성할 내용이 없습니다")
                        Return
                    End If

                    ' 객체 개수
                    Dim Counts As New Dictionary(Of String, String)
                    ' For each group, blocks touched by exactly one curve and blocks touched by
                    ' two or more are counted separately.
                    For Each Pair As KeyValuePair(Of String, List(Of cBlock)) In Blocks
                        Dim CountLine1 As Integer = 0
                        Dim CountLine2 As Integer = 0

                        For Each Block As cBlock In Pair.Value
                            ' A fresh id set for each block lets one curve count for several
                            ' blocks, but only once for the same block.
                            Dim ObjectIds As New Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId,
                                                              Boolean)
                            For Each Line As Autodesk.AutoCAD.DatabaseServices.Curve In Lines
                                ' A curve counts for a block when its start or end point passes
                                ' IsContainBox and it also passes IsIntersectWith.
                                If (Block.IsContainBox(Line.StartPoint) OrElse
                                    Block.IsContainBox(Line.EndPoint)) AndAlso
                                    Block.IsIntersectWith(Line) AndAlso
                                    Not ObjectIds.ContainsKey(Line.ObjectId) Then
                                    ObjectIds.Add(Line.ObjectId, True)
                                End If
                            Next

                            ' Blocks with no touching curve are counted in neither total.
                            Select Case ObjectIds.Count
                                Case 0
                                Case 1
                                    CountLine1 += 1
                                Case Else
                                    CountLine2 += 1
                            End Select
                        Next

                        ' Example: a group of four blocks touched by 1, 1, 3 and 0 curves gives
                        ' "2+1".
                        Counts.Add(Pair.Key, CountLine1 & "+" & CountLine2)
                    Next

                    ' 블록명 정렬
                    BlockNames.Sort()

                    ' Text height comes from a stored setting.
                    Dim Val As String =
                        Admin.AutoCad.ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                    ' An empty setting falls back to 200.
                    If Val.Length = 0 Then
                        Val = 200.0
                    End If
                    ' Val reads only the leading number, so text that does not start with a number
                    ' gives 0.
                    Dim TextHeight As Double = Microsoft.VisualBasic.Val(Val)

                    ' 스타일
                    Dim TextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId =
                        Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans,
                                                                       Database.TextStyleTableId)
                    ' The width of one character in this style at this height is the unit for all
                    ' column offsets.
                    Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(TextHeight,
                                                                                  TextStyleId)
                    ' Column offsets, measured in text widths: the number column is 2+4 = 6 widths
                    ' wide, and the count column starts 2 widths after the picture cell.
                    Dim CountOneDigit As Integer = 2
                    Dim CountTwoDigit As Integer = 4
                    Const SideAjust As Double = 4
                    ' Example: with TextWidth 180, four widths make 720, so the picture cell stays
                    ' 1000 wide; with TextWidth 300 it becomes 1200.
                    Dim ObjectAdjust As Double = Math.Max(ObjectWidth, SideAjust * TextWidth)
                    ' The layer table is opened for write so that CreateLayer can add the table
                    ' layer.
                    Dim LayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable =
                        Trans.GetObject(Database.LayerTableId,
                                        Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                    ' New entities go into the current space.
                    Dim BlockRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord =
                        Trans.GetObject(Database.CurrentSpaceId,
                                        Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                    ' This must run before any Writer.Write call, because Write assigns this layer
                    ' name to every text it creates.
                    Admin.AutoCad.Layer.CreateLayer(Trans,
                                                    Database,
                                                    LayerTable,
                                                    "!솔규격")

                    ' 출력
                    Dim InsertPoint As Autodesk.AutoCAD.Geometry.Point3d = PromptPointResult.Value
                    Dim Writer As New TextWriter(Trans,
                                                 BlockRecord,
                                                 TextHeight,
                                                 TextStyleId)
                    Dim PointX1 As Double = InsertPoint.X
                    ' Example with TextWidth 180 and ObjectAdjust 1000: X2 = X1+1080, X3 =
                    ' X2+(1000-720)/2 = X2+140, X4 = X2+1000+360 = X2+1360.
                    Dim PointX2 As Double = PointX1 + (CountTwoDigit + CountOneDigit) * TextWidth
                    Dim PointX3 As Double = PointX2 + (ObjectAdjust - (SideAjust * TextWidth)) / 2
                    Dim PointX4 As Double = PointX2 + ObjectAdjust + (CountOneDigit * TextWidth)
                    ' Data rows use only these three columns. X3 is used only to place the header
                    ' of the picture column.
                    Dim Points() As Double = {PointX1, PointX2, PointX4}
                    Dim CountPoint As Integer = Points.Length - 1
                    ' The header baseline sits one text height below the picked point.
                    Dim PointY1 As Double = InsertPoint.Y - TextHeight
                    Dim PointZ As Double = 0
                    Dim Point As Autodesk.AutoCAD.Geometry.Point3d
                    Point = New Autodesk.AutoCAD.Geometry.Point3d(PointX1, PointY1, PointZ)
                    Writer.Write("번호", Point)
                    Point = New Autodesk.AutoCAD.Geometry.Point3d(PointX3, PointY1, PointZ)
                    Writer.Write("객체", Point)
                    Point = New Autodesk.AutoCAD.Geometry.Point3d(PointX4, PointY1, PointZ)
                    Writer.Write("수량", Point)
                    ' Each row is two text heights below the previous one.
                    PointY1 -= (TextHeight * 2)

                    ' 길이 문자열
                    For Each Key As String In BlockNames
                        Dim Block As cBlock = Blocks(Key)(0)
                        Prinevik.PrinevikGeneral.gfLenH(Counts(Key))
                    Next

                    ' 출력
                    For Each Key As String In BlockNames
                        ' The number part before the comma is printed in the first column.
                        Dim NumberString As String = Key.Split(",")(0)
                        ' The copied block is placed on the layer named by a dash and the number.
                        Dim LayerName As String = "-" & NumberString
                        ' The first reference of the group is the one drawn.
                        Dim Block As cBlock = Blocks(Key)(0)
                        Dim CurrentPoint As Autodesk.AutoCAD.Geometry.Point3d

                        ' 번호 출력
                        CurrentPoint = New Autodesk.AutoCAD.Geometry.Point3d(Points(0), PointY1, PointZ)
                        Writer.Write(NumberString, CurrentPoint)

                        ' 블록 출력
                        Dim Box As New Autodesk.AutoCAD.DatabaseServices.Extents3d(
                                                                New Autodesk.AutoCAD.Geometry.Point3d(
                                                                    Points(1), PointY1, PointZ),
                                                                New Autodesk.AutoCAD.Geometry.Point3d(
                                                                    Points(1) + ObjectAdjust, PointY1 + TextHeight, PointZ))
                        ' The picture cell is ObjectAdjust wide and one text height tall, with its
                        ' bottom on the row's baseline. BlockDraw scales and centers the copy
                        ' inside it.
                        BlockDraw(Trans,
                                  BlockRecord,
                                  Block.BaseBlock,
                                  LayerName,
                                  Box)

                        ' 수량 출력
                        Dim Length As String = Counts(Key)
                        CurrentPoint = New Autodesk.AutoCAD.Geometry.Point3d(Points(2), PointY1, PointZ)
                        ' Prints the "a+b" count string built in the counting loop.
                        Writer.Write(Length, CurrentPoint)
                        PointY1 -= (TextHeight * 2)
                    Next

                    ' Commit is reached only after every row is written, so a failure on any row
                    ' leaves no partial table.
                    Trans.Commit()
                    Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

                Catch ex As Exception
                    ' Any exception is reported with the command name, and the Using disposes the
                    ' transaction without committing it.
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                Finally
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' 블록 그리기
        ''' </summary>
        ''' <param name="Trans">트렌젝션</param>
        ''' <param name="BlockRecord">블록 테이블 레코드</param>
        ''' <param name="Block">블록 참조</param>
        ''' <param name="LayerName">레이어 이름</param>
        ''' <param name="Box">출력 영역</param>
        Private Sub BlockDraw(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                              BlockRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord,
                              Block As Autodesk.AutoCAD.DatabaseServices.BlockReference,
                              LayerName As String,
                              Box As Autodesk.AutoCAD.DatabaseServices.Extents3d)
            ' 중앙점
            Dim BoxWidth As Double = Box.MaxPoint.X - Box.MinPoint.X
            ' The height allowed for the picture is 1.6 times the cell height, so a block may
            ' extend above and below the text row. The vertical center still uses the real cell
            ' height.
            Dim BoxHeight As Double = (Box.MaxPoint.Y - Box.MinPoint.Y) * 1.6
            Dim CenterX As Double = Box.MinPoint.X + (BoxWidth / 2)
            Dim CenterY As Double = Box.MinPoint.Y + ((Box.MaxPoint.Y - Box.MinPoint.Y) / 2)
            ' The center of the cell is the target for the copy's visual center.
            Dim CenterPoint As New Autodesk.AutoCAD.Geometry.Point3d(CenterX, CenterY, Box.MinPoint.Z)

            ' 블록 복사
            Dim CloneBlock As Autodesk.AutoCAD.DatabaseServices.BlockReference =
                Block.Clone()
            ' The copy is reset to zero rotation so its extents align with the cell.
            CloneBlock.Layer = LayerName
            CloneBlock.Rotation = 0
            ' Placing the copy at the center is only a first guess; it is moved again after
            ' scaling.
            CloneBlock.Position = CenterPoint

            ' 블록 영역 산출
            Dim CloneBox As Autodesk.AutoCAD.DatabaseServices.Extents3d =
                Common.AutoCad.Geometry.GeometryExtentsBestFit(CloneBlock)
            ' Extents are measured at the copy's original scale.
            Dim CloneWidth As Double = CloneBox.MaxPoint.X - CloneBox.MinPoint.X
            Dim CloneHeight As Double = CloneBox.MaxPoint.Y - CloneBox.MinPoint.Y

            ' 배율 산출
            Dim WidthScale As Double = BoxWidth / CloneWidth * CloneBlock.ScaleFactors.X
            ' Each factor is the scale at which that side would fill the cell. Multiplying by the
            ' current X or Y scale turns the fit ratio into an absolute scale.
            Dim HeightScale As Double = BoxHeight / CloneHeight * CloneBlock.ScaleFactors.Y
            Dim BoxRate As Double = BoxWidth / BoxHeight
            Dim BlockRate As Double = CloneWidth / CloneHeight
            Dim ScaleFactor As Double
            ' Example: cell 1000 by 320 has ratio 3.125, and block extents 500 by 100 have ratio
            ' 5. The block is relatively wider, so width decides and the scale becomes 2 times the
            ' current X scale.
            If BoxRate < BlockRate Then
                ScaleFactor = WidthScale
            Else
                ScaleFactor = HeightScale
            End If
            ' One factor for all axes keeps the block's proportions.
            CloneBlock.ScaleFactors =
                New Autodesk.AutoCAD.Geometry.Scale3d(ScaleFactor,
                                                      ScaleFactor,
                                                      ScaleFactor)

            ' 배율 변경 후 위치 산출
            CloneBox = Common.AutoCad.Geometry.GeometryExtentsBestFit(CloneBlock)
            CloneWidth = CloneBox.MaxPoint.X - CloneBox.MinPoint.X
            CloneHeight = CloneBox.MaxPoint.Y - CloneBox.MinPoint.Y
            Dim OrgX As Double = CloneBox.MinPoint.X + (CloneWidth / 2)
            Dim OrgY As Double = CloneBox.MinPoint.Y + (CloneHeight / 2)
            ' The insertion point need not be the geometric center, so the copy is shifted by the
            ' offset between its new extents center and its position. That puts the extents center
            ' on CenterPoint.
            Dim AddX As Double = CenterPoint.X - (OrgX - CloneBlock.Position.X)
            Dim AddY As Double = CenterPoint.Y - (OrgY - CloneBlock.Position.Y)
            CloneBlock.Position =
                New Autodesk.AutoCAD.Geometry.Point3d(AddX,
                                                      AddY,
                                                      CenterPoint.Z)

            ' 출력
            BlockRecord.AppendEntity(CloneBlock)
            ' The copy becomes part of the drawing only if Run commits the transaction.
            Trans.AddNewlyCreatedDBObject(CloneBlock, True)
        End Sub

        ''' <summary>
        ''' 객체 선택
        ''' </summary>
        ''' <param name="Editor">에디터</param>
        ''' <param name="SelectionMessage">선택 메세지</param>
        ''' <returns>객체 선택셋</returns>
        Private Function GetUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                          SelectionMessage As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' Keeps only entities whose layer matches a dash and four digits (# matches one digit)
            ' and whose type is line, lightweight polyline, arc or block insert.
            Dim TypeValues As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From
                {
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                                                     "<and"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                                                     "-####"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                                                     "<or"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                                                     "Line"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                                                     "LWPolyline"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                                                     "Arc"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                                                     "Insert"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                                                     "or>"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                                                     "and>")
                }
            Dim SelectionFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypeValues.ToArray())

            ' 객체 선택 조건에 일치하는 객체 선택
            Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult
            ' Run passes an empty message, so the default selection prompt is used.
            If SelectionMessage.Length > 0 Then
                Dim PromptSelectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
                PromptSelectionOptions.MessageForAdding = vbLf & SelectionMessage
                PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
            Else
                PromptSelectionResult = Editor.GetSelection(SelectionFilter)
            End If
            If Not (PromptSelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then
                Return Nothing
            End If
            ' An empty selection is treated like a cancel, so callers check only for Nothing.
            If PromptSelectionResult.Value.Count = 0 Then
                Return Nothing
            End If

            Return PromptSelectionResult.Value
        End Function

        ''' <summary>
        ''' 표 작성 보조 클래스
        ''' </summary>
        Private Class TextWriter
            ''' <summary>트렌젝션</summary>
            Private Trans As Autodesk.AutoCAD.DatabaseServices.Transaction

            ''' <summary>블록 테이블 레코드</summary>
            Private BlockRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord

            ''' <summary>문자 높이</summary>
            Private TextHeight As Double

            ''' <summary>문자 스타일</summary>
            Private TextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId

            ''' <summary>
            ''' The writer borrows Run's transaction and target record and keeps one height and
            ''' style for every text it creates.
            ''' </summary>
            Public Sub New(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                           ByVal BlockRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord,
                           ByVal TextHeight As Double,
                           ByVal TextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId)
                Me.Trans = Trans
                Me.BlockRecord = BlockRecord
                Me.TextHeight = TextHeight
                Me.TextStyleId = TextStyleId
            End Sub

            ''' <summary>
            ''' 문자 출력
            ''' </summary>
            ''' <param name="TextString">문자</param>
            ''' <param name="Position">시작점</param>
            Public Sub Write(TextString As String, Position As Autodesk.AutoCAD.Geometry.Point3d)
                ' Creates a text on the table layer with fixed color index 255. The layer must
                ' already exist in the drawing.
                Dim Text As New Autodesk.AutoCAD.DatabaseServices.DBText()
                Text.TextString = TextString
                Text.Layer = "!솔규격"
                Text.Height = Me.TextHeight
                Text.ColorIndex = 255
                Text.Position = Position
                ' The style is applied through a helper rather than set directly.
                Common.AutoCad.Version.SetTextStyleId(Text, TextStyleId)

                Me.BlockRecord.AppendEntity(Text)
                Me.Trans.AddNewlyCreatedDBObject(Text, True)
            End Sub

            ''' <summary>
            ''' 번호 출력
            ''' </summary>
            ''' <param name="TextString">문자</param>
            ''' <param name="Position">시작점</param>
            ''' <param name="LayerName">레이어 이름</param>
            Public Sub WriteNumber(TextString As String, Position As Autodesk.AutoCAD.Geometry.Point3d, LayerName As String)
                ' Differs from Write only in taking the layer from the caller and using the
                ' gCAD_COLOR_BYLAYER color value.
                Dim Text As New Autodesk.AutoCAD.DatabaseServices.DBText()
                Text.TextString = TextString
                Text.Layer = LayerName
                Text.Height = Me.TextHeight
                Text.ColorIndex = gCAD_COLOR_BYLAYER
                Text.Position = Position
                Common.AutoCad.Version.SetTextStyleId(Text, TextStyleId)

                Me.BlockRecord.AppendEntity(Text)
                Me.Trans.AddNewlyCreatedDBObject(Text, True)
            End Sub
        End Class
    End Class
End Namespace
