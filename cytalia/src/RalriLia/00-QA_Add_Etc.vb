' Builds a level diagram from a selected table of texts. The user picks texts plus lines and
' lightweight polylines on dash-and-four-digit layers, and MakeTableBox turns the segments and
' texts into a grid. Each row of that grid then becomes one horizontal level line, one leader
' polyline, two Feeder block references and a copy of the row's texts, all drawn to the right of
' the table. Everything runs in one transaction that is committed only after all rows are drawn,
' so any early exit or exception leaves the drawing unchanged. GetSelectionTextAndLine supplies
' the selection, CreateFeederBlock supplies the shared block definition, and cQa237 and cQa238
' only hand off to other tools.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Sol
Imports System.Windows.Forms
Imports cytalia.Common

Namespace RalriLia
    '계통도 만들기
    Public Class cQa236
        Inherits MelteLorCommand

        Public Overrides Sub Run()


            Dim ACED As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.
                    Application.DocumentManager.MdiActiveDocument.Editor
            Dim OpText As String = "계통도 만들기"
            Dim qaText As String = OpText
            ACED.WriteMessage(vbLf & qaText)
            Dim DB As Database = ACED.Document.Database
            Dim TM = DB.TransactionManager
            Dim myT As Transaction = TM.StartTransaction

            Try
                ' Nothing comes back for a cancelled prompt or an empty set; the Exit Sub still
                ' runs the Finally block, which disposes the transaction without a commit.
                Dim SS As SelectionSet = GetSelectionTextAndLine(ACED)

                If SS Is Nothing Then
                    Exit Sub
                End If

                Dim MTB As New Etc.MakeTableBox
                Dim sLine As New List(Of Admin.AutoCad.SimpleLine)
                Dim Texts As New List(Of DBText) '' 선택된 문자

                For Each SSID As SelectedObject In SS
                    Dim ent As Entity = myT.GetObject(SSID.ObjectId, OpenMode.ForRead)

                    Select Case True
                        Case TypeOf ent Is Line
                            Dim wLine As Line = ent
                            sLine.Add(New Admin.AutoCad.SimpleLine(wLine.StartPoint, wLine.EndPoint))
                        Case TypeOf ent Is Polyline
                            Dim pline As Polyline = ent
                            ' A polyline with n vertices becomes n-1 segments, plus one segment
                            ' from the last vertex back to the first when it is closed, so a
                            ' closed four-vertex rectangle yields four segments.
                            Dim points() As Point3d = Common.AutoCad.Geometry.GetPoints(pline)
                            If points Is Nothing = False Then
                                Dim endNumber As Integer = points.Length - 1
                                For i As Integer = 1 To endNumber
                                    Dim st As Point3d = points(i - 1)
                                    Dim ed As Point3d = points(i)
                                    sLine.Add(New Admin.AutoCad.SimpleLine(st, ed))
                                Next

                                If pline.Closed = True Then
                                    Dim st As Point3d = points(endNumber)
                                    Dim ed As Point3d = points(0)
                                    sLine.Add(New Admin.AutoCad.SimpleLine(st, ed))
                                End If
                            End If
                        Case TypeOf ent Is DBText
                            Dim text As DBText = ent
                            Texts.Add(text)
                    End Select
                Next

                If Texts.Count = 0 Then
                    ACED.WriteMessage(vbLf & OpText + " 텍스트가 없습니다")
                    Exit Sub
                End If

                ' Segments are counted, not selected objects, so a single polyline with two or
                ' more segments already passes this check.
                If sLine.Count < 2 Then
                    ACED.WriteMessage(vbLf & OpText & " 선이 부족합니다")
                    Exit Sub
                End If


                ' NumberCol of -1 is treated as nothing to write; otherwise it is the column whose
                ' texts are parsed as level heights in the loop below.
                Dim MyTable As Admin.AutoCad.DBTextTable = MTB.GetDBTextTable(sLine, Texts)
                If MyTable.NumberCol = -1 Then
                    ACED.WriteMessage(vbLf & OpText + ": 작성내용 없음")
                    Exit Sub
                End If


                ' Opened for write because this table is handed to CreateLayer inside the row
                ' loop.
                Dim acLayTbl As LayerTable = myT.GetObject(DB.LayerTableId,
                          OpenMode.ForWrite)
                ' Only read here; CreateFeederBlock upgrades it to write when it has to add the
                ' Feeder definition.
                Dim acBlkTbl As BlockTable = myT.GetObject(DB.BlockTableId, OpenMode.ForRead)
                Dim acBlkTblRec As BlockTableRecord = myT.GetObject(DB.CurrentSpaceId,
                    OpenMode.ForWrite)

                ' The first row's number-column cell is the reference for all geometry: its width
                ' is the spacing between leaders and its bottom edge is the base height.
                Dim cell As Admin.AutoCad.DBTextCell = MyTable.Cells(0, MyTable.NumberCol)

                ' Example: MaxPoint.X 50, Width 10 and Rows 3 give sx 60 and ex 100; the leaders
                ' then sit at 70, 80 and 90, so the (Rows + 1) widths keep every leader inside the
                ' level lines.
                Dim sx As Double = cell.MaxPoint.X + cell.Width
                Dim ex As Double = sx + (MyTable.Rows + 1) * cell.Width

                ' TotalLength accumulates the level heights from this base.
                Dim LeaderBaseY As Double = cell.MinPoint.Y
                Dim LeaderX As Double = sx
                Dim TotalLength As Double = LeaderBaseY

                '최 상단에 선 긋기
                Dim dLine As New Line(New Point3d(sx, TotalLength, 0), New Point3d(ex, TotalLength, 0))
                dLine.Layer = "0"
                dLine.ColorIndex = 6
                acBlkTblRec.AppendEntity(dLine)
                myT.AddNewlyCreatedDBObject(dLine, True)

                ' The dialog offers -5 as the default offset; an empty, cancelled or non-numeric
                ' entry ends the command, and since nothing is committed yet, the top line drawn
                ' above is discarded.
                Dim InputTable As New frmInputBox(frmInputBox.ENUM_FORMTYPE.Normal)
                InputTable.Text = OpText & " 블록 가감 번호"
                InputTable.lblDescription.Text = "블록 가감 번호"
                InputTable.cboInput.Text = -5
                Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(InputTable)
                Dim IText As String = InputTable.ReturnText
                If IText Is Nothing Then
                    IText = ""
                End If
                InputTable.Dispose()

                If IText.Trim.Length = 0 Then
                    Exit Sub
                End If

                If IsNumeric(IText.Trim) = False Then
                    Exit Sub
                End If

                ' IsNumeric also accepts values such as 1.5, which Integer.Parse rejects with an
                ' exception that the Catch block reports.
                Dim Levelskip As Integer = Integer.Parse(IText)

                Dim textStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(myT, DB.TextStyleTableId)

                ' blockCreate makes the Feeder definition be fetched once, using the first row's
                ' text height; CCount counts drawn rows for the final message.
                Dim blockCreate As Boolean
                Dim CCount As Integer
                Dim FeederBlockID As ObjectId

                For r = 0 To MyTable.Rows - 1
                    Dim lCell As Admin.AutoCad.DBTextCell = MyTable.Cells(r, MyTable.NumberCol)
                    ' Each number text is a height step, not an absolute height: with a base of
                    ' 100, Unit.Length of 1 and texts "3" and "2", the level lines land at 103 and
                    ' 105. A non-numeric text makes Double.Parse throw, which aborts the whole
                    ' command.
                    Dim CellLevel As Double = Double.Parse(lCell.DBText.TextString) * Common.AutoCad.Unit.Length
                    Dim CellLayer As String = lCell.DBText.Layer
                    Dim CellColor As Integer = lCell.DBText.ColorIndex
                    ' A number text with color index 1 marks a marker row, which changes how its
                    ' leader is drawn and, on layer 0, gives color 1 instead of 3.
                    Dim CellisMaker As Boolean = (lCell.DBText.ColorIndex = 1)
                    TotalLength += CellLevel
                    LeaderX += cell.Width

                    '선 긋기
                    dLine = New Line(New Point3d(sx, TotalLength, 0), New Point3d(ex, TotalLength, 0))
                    dLine.Layer = "0"
                    dLine.ColorIndex = 6
                    acBlkTblRec.AppendEntity(dLine)
                    myT.AddNewlyCreatedDBObject(dLine, True)

                    Dim cIndex As Integer
                    If CellisMaker Then
                        cIndex = 1
                    Else
                        cIndex = 3
                    End If

                    Dim sp As New Point3d(LeaderX, TotalLength, 0)
                    Dim ep As Point3d
                    Dim ip As Point3d

                    '폴리선 긋기
                    Dim newPline As New Polyline
                    newPline.SetDatabaseDefaults()

                    ' A marker row's leader runs down to the reference cell's bottom and moves
                    ' LeaderBaseY to this row's level. Following rows then start their leaders there
                    ' instead of at the base.
                    If CellisMaker = True Then
                        ep = New Point3d(LeaderX, cell.MinPoint.Y, 0)
                        LeaderBaseY = sp.Y
                    Else
                        ' Example: with a marker row at 103 and a normal row at 105, the marker's
                        ' leader runs from the base 100 up to 103, and the next row's leader runs
                        ' from 103 up to 105.
                        ep = New Point3d(LeaderX, LeaderBaseY, 0)
                    End If

                    ip = New Point3d(sp.X, sp.Y, 0)

                    ' The leader is a two-vertex polyline from its lower end ep up to the row's
                    ' level point ip.
                    newPline.AddVertexAt(0, New Point2d(ep.X, ep.Y), 0, 0, 0)
                    newPline.AddVertexAt(1, New Point2d(ip.X, ip.Y), 0, 0, 0)

                    ' The leader keeps the number text's layer when that is a sol-type layer;
                    ' otherwise it goes on layer 0 with the marker or normal color.
                    If Admin.AutoCad.Layer.IsSolTypeLayer(CellLayer) = True Then
                        newPline.Layer = CellLayer
                    Else
                        newPline.Layer = "0"
                        newPline.ColorIndex = cIndex
                    End If
                    acBlkTblRec.AppendEntity(newPline)
                    myT.AddNewlyCreatedDBObject(newPline, True)

                    '블럭 삽입 
                    If blockCreate = False Then
                        blockCreate = True
                        ' CreateFeederBlock returns an existing Feeder definition unchanged, so
                        ' the text height only sizes the circles when the block is first made in a
                        ' drawing.
                        FeederBlockID = CreateFeederBlock(myT, acBlkTbl, lCell.DBText.Height)
                    End If


                    '(계층+Levelskip) 이 9999 넘으면
                    Dim InsertLayer As String

                    If Admin.AutoCad.Layer.IsSolTypeLayer(newPline.Layer) = True Then
                        '폴리선이 솔타입 레이어일 경우 
                        Dim CLevel As Integer = Integer.Parse(newPline.Layer.Remove(0, 1))
                        Dim AddVal As Integer = CLevel + Levelskip

                        If AddVal < 10000 And AddVal > -1 Then
                            InsertLayer = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CLevel + Levelskip)
                        ElseIf AddVal > 9999 Then
                            InsertLayer = "-9999"
                        Else
                            InsertLayer = "-0000"
                        End If

                        ' Runs before the references below are placed on InsertLayer.
                        Admin.AutoCad.Layer.CreateLayer(myT, DB, acLayTbl, InsertLayer)
                    Else
                        InsertLayer = newPline.Layer
                    End If

                    ' Two references mark both ends of the leader, on the offset layer rather than
                    ' the leader's own layer.
                    Dim TBL As New BlockReference(ep, FeederBlockID)  '테이블에 놓을 블럭
                    TBL.Layer = InsertLayer
                    acBlkTblRec.AppendEntity(TBL)
                    myT.AddNewlyCreatedDBObject(TBL, True)

                    Dim TBL1 As New BlockReference(ip, FeederBlockID)  '테이블에 놓을 블럭
                    TBL1.Layer = InsertLayer
                    acBlkTblRec.AppendEntity(TBL1)
                    myT.AddNewlyCreatedDBObject(TBL1, True)

                    Dim TextX As Double = sp.X
                    ' Copies the row's texts side by side, starting at the leader's X; TextX
                    ' advances by each cell's width even for empty cells, so the copies keep the
                    ' source table's column spacing.
                    For c = 0 To MyTable.Cols - 1
                        'DBText 삽입
                        Dim Ocell As Admin.AutoCad.DBTextCell = MyTable.Cells(r, c)

                        If Ocell.DBText Is Nothing = False Then
                            Dim ot As DBText = Ocell.DBText

                            Dim BText = New DBText
                            BText.Layer = "0"
                            With BText
                                ' The style copied from the source text is overwritten two lines
                                ' below by the style from CreateStyleSolArial, so every copy ends
                                ' up in that style.
                                Common.AutoCad.Version.SetTextStyleId(BText, Common.AutoCad.Version.GetTextStyleId(ot))
                                .ColorIndex = ot.ColorIndex
                                .TextString = ot.TextString
                                .Height = ot.Height
                                .Position = New Point3d(TextX, sp.Y, 0)
                                Common.AutoCad.Version.SetTextStyleId(BText, textStyleId)
                            End With
                            acBlkTblRec.AppendEntity(BText)
                            myT.AddNewlyCreatedDBObject(BText, True)
                        End If
                        TextX += Ocell.Width
                    Next

                    CCount += 1
                Next

                ' Reached only when every row has been drawn; an exception skips it, and the
                ' Finally disposal discards all entities added so far.
                myT.Commit()
                ACED.WriteMessage(vbLf & OpText + " 완료! (" & CCount.ToString & " 개 계층)")

            Catch ex As Exception
                ACED.WriteMessage(vbLf & OpText & vbLf & "오류! " & ex.Message)
            Finally
                myT.Dispose()
            End Try
        End Sub

        Private Class LevelLine
            Public StartPoint As Point3d
            Public EndPoint As Point3d

            Public Sub New(StartPoint As Point3d, EndPoint As Point3d)
                Me.StartPoint = StartPoint
                Me.EndPoint = EndPoint
            End Sub
        End Class

        ''' <summary>
        ''' The filter reads (layer matching "-####" AND (LINE OR LWPOLYLINE)) OR TEXT, where "#"
        ''' matches one digit. Texts may come from any layer, while lines and polylines must sit on
        ''' a layer named with a dash followed by four digits.
        ''' </summary>
        Private Function GetSelectionTextAndLine(ByRef Editor As Editor) As SelectionSet
            Dim acTypValAr(9) As Autodesk.AutoCAD.DatabaseServices.TypedValue
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"), 0)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"), 1)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"), 2)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"), 3)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"), 4)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"), 5)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"), 6)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"), 7)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"), 8)
            acTypValAr.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"), 9)

            Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)

            Dim acPtSlOp As PromptSelectionOptions = New PromptSelectionOptions()
            acPtSlOp.MessageForAdding = vbLf & "문자, 솔타입 선/폴리선  선택: "

            Dim acPtSlRe As PromptSelectionResult
            acPtSlRe = Editor.GetSelection(acPtSlOp, acSelFtr)

            ' A cancelled prompt and an empty set both return Nothing, so the caller treats them
            ' alike.
            If acPtSlRe.Status <> PromptStatus.OK Then
                Return Nothing
            End If

            If acPtSlRe.Value.Count = 0 Then
                Return Nothing
            End If

            Return acPtSlRe.Value
        End Function


        ''' <summary>
        ''' Returns the ObjectId of the block named "Feeder", creating it when the drawing lacks it,
        ''' with two concentric color-2 circles at the origin. Diameter is used as the outer
        ''' circle's radius, and the inner radius is 0.7 of it, so a text height of 2.5 gives radii
        ''' 2.5 and 1.75.
        ''' </summary>
        Private Function CreateFeederBlock(Trans As Transaction, BlockTable As BlockTable,
                               Diameter As Double) As ObjectId

            Dim cDiameter As Double = Diameter * 0.7
            Dim Bname As String = "Feeder"
            If BlockTable.Has(Bname) Then
                ' If the BlockTable already contains the Feeder block
                ' Return its ID
                Return BlockTable(Bname)
            Else
                Dim BlockCircle As New BlockTableRecord()
                BlockCircle.Name = Bname

                ' Open the BlockTable for write
                BlockTable.UpgradeOpen()
                ' Add needs write access, which is why UpgradeOpen comes first: Run opened the
                ' table ForRead.
                BlockTable.Add(BlockCircle)
                Trans.AddNewlyCreatedDBObject(BlockCircle, True)

                Dim circle As New Circle(New Point3d(0, 0, 0),
                        Vector3d.ZAxis, Diameter)
                circle.ColorIndex = 2

                BlockCircle.AppendEntity(circle)
                Trans.AddNewlyCreatedDBObject(circle, True)

                Dim fCircle As New Circle(New Point3d(0, 0, 0),
                        Vector3d.ZAxis, cDiameter)
                fCircle.ColorIndex = 2

                BlockCircle.AppendEntity(fCircle)
                Trans.AddNewlyCreatedDBObject(fCircle, True)

                ' Return the object id of the newly created block
                Return BlockCircle.ObjectId
            End If
        End Function
    End Class

    Public Class cQa237
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            ' Hands the whole command to VarDicWirteByTable.Run.
            Dim VD As New VarDicWirteByTable
            VD.Run()
        End Sub
    End Class

    Public Class cQa238
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            ' Only creates the BlockRotation monitor and starts it.
            Dim BR As New Admin.AutoCad.CadMonitor.BlockRotation
            BR.Start()
        End Sub
    End Class
End Namespace
