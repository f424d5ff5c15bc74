' Adds length labels to selected lines, writes window (창호) text into wall formula text, and lays
' out window outlines. Each public command reads the active document's editor, takes a user
' selection and does all of its work inside one transaction. If the command exits early or throws,
' nothing is committed, so Using disposes the transaction and any layers, styles or text made so
' far are discarded. Where old text is removed, the erased ids are passed to ReclaimMemory only
' after Commit. The label height _TextHeight is loaded once in the constructor and shared by
' LineLength and WriteWindow.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace RalriLia
    Partial Friend Class cCmd_WriteTextLineOnRectCenter



        Private Const _WallTextColorIndex As Integer = 2
        Private Const _WallTextLayerName As String = "-0002"
        Private Const _FloorTextColorIndex As Integer = 6
        Private Const _FloorTextLayerName As String = "-0006"

        ''' <summary>
        ''' Only X and Y go through the Double overload; Z is passed through unchanged.
        ''' </summary>
        Private Function RoundDown(Point As Geometry.Point3d, DecPoint As Integer) As Geometry.Point3d
            Return New Geometry.Point3d(RoundDown(Point.X, DecPoint), RoundDown(Point.Y, DecPoint), Point.Z)
        End Function

        Private Function RoundDown(Value As Double, DecPoint As Integer) As Double
            ' The actual rounding is left to Common.MathF.Round in RoundDown mode, with DecPoint
            ' as the number of decimals.
            Return Common.MathF.Round(Value, DecPoint, Common.MathF.RoundMode.RoundDown)
        End Function

        Public Sub New()
            ' GetSetting reads the stored RoomInfo_TextHeight value for this application and falls
            ' back to "100" when none is saved, so a new user gets a height of 100.
            _TextHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")
        End Sub

        ''' <summary>
        ''' PerSector True writes one label per segment at that segment's centre; False writes one
        ''' label for the whole length at the centre point GetCenterIndex picks.
        ''' </summary>
        Public Sub LineLength(CommandDescription As String, PerSector As Boolean)

            Dim ed As EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim db As Database = ed.Document.Database

            Using tran As Transaction = db.TransactionManager.StartTransaction

                Try

                    Dim oSs = GetLineUserSelection(ed)
                    ' Exit Sub inside Using disposes the uncommitted transaction, so leaving here
                    ' changes nothing.
                    If oSs Is Nothing Then Exit Sub

                    Dim LayerName As String = "!솔규격"
                    ' Labels take their colour from the "!솔규격" layer instead of a fixed colour.
                    Dim TextColorIndex As Integer = gCAD_COLOR_BYLAYER

                    Dim Index As Integer = 0
                    Dim qBtr As BlockTableRecord = tran.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                    Dim qLt As LayerTable = tran.GetObject(db.LayerTableId, OpenMode.ForWrite)

                    ' The layer must exist before any DBText has its Layer set to it below.
                    Admin.AutoCad.Layer.CreateLayer(tran, db, qLt, LayerName)

                    Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(tran, db.TextStyleTableId)
                    ' Widths are estimated as a per-letter width times a letter count, so
                    ' TextWidthPerLetter has to use the same height and style as the text written
                    ' later.
                    Dim TextWidthPerLetter As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, TextStyleId)

                    Dim LineList = New List(Of _Line)
                    Dim _Entity_ As Entity

                    For Each _SelectObject_ As EditorInput.SelectedObject In oSs
                        _Entity_ = tran.GetObject(_SelectObject_.ObjectId, OpenMode.ForRead)

                        ' Only Polyline and Line entities are wrapped; any other selected entity
                        ' is skipped.
                        Select Case True
                            Case TypeOf _Entity_ Is Polyline
                                LineList.Add(New cCmd_WriteTextLineOnRectCenter._Line(CType(_Entity_, Polyline), String.Empty, Nothing))
                            Case TypeOf _Entity_ Is Line
                                LineList.Add(New cCmd_WriteTextLineOnRectCenter._Line(CType(_Entity_, Line), String.Empty, Nothing))
                            Case Else
                                Continue For
                        End Select
                    Next


                    ' Returning here disposes the transaction without a commit, so the layer and
                    ' text style created above are also rolled back.
                    If LineList.Count = 0 Then Exit Sub

                    ' Earlier labels on this layer are erased before new ones are added, so
                    ' running the command twice does not leave duplicates; the ids are kept for
                    ' reclaiming after commit.
                    Dim DeletedIds = DeleteOldLineIntersectText(ed, tran, LineList, LayerName)

                    ' Dec sets the number of decimals for every length written by this run.
                    Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent

                    For Each _Line As _Line In LineList

                        Dim PointArray() As Point3d, LenthArray() As Decimal

                        Select Case PerSector
                            Case True
                                PointArray = _Line.CPolyline.GetCenterOnPointArray
                                LenthArray = _Line.CPolyline.GetSegmentPerLengthArray(Dec)
                            Case Else
                                Dim _Lenth = _Line.CPolyline.GetCenterOnPointArray()(_Line.CPolyline.GetCenterIndex)

                                PointArray = New Point3d() {_Lenth}

                                ' The total polyline length is divided by
                                ' Common.AutoCad.Unit.Length and rounded half away from zero, so a
                                ' quotient of 2.125 with Dec = 2 is written as 2.13.
                                LenthArray = New Decimal() {Math.Round(_Line.CPolyline.BasePolyline.Length / Common.AutoCad.Unit.Length, Dec, MidpointRounding.AwayFromZero)}

                        End Select

                        ' The loop runs over the length array and takes the point at the same
                        ' index, so each point lines up with its length.
                        For i = 0 To LenthArray.Length - 1

                            Dim TextPoint As Point3d = PointArray(i)
                            Dim TextString As String = LenthArray(i).ToString

                            Dim TextWidth As Double = TextWidthPerLetter * Prinevik.PrinevikGeneral.gfLenH(TextString)

                            ' The text is centred on the point: for example, a height of 100 and
                            ' an estimated width of 240 put the insertion point 120 left of and 50
                            ' below the centre.
                            Dim NewPoint As New Point3d(TextPoint.X - TextWidth / 2, TextPoint.Y - _TextHeight / 2, TextPoint.Z)

                            Dim NewText As New DBText
                            NewText.TextString = TextString
                            NewText.Layer = LayerName
                            NewText.Height = _TextHeight
                            NewText.ColorIndex = TextColorIndex
                            NewText.Position = NewPoint
                            Common.AutoCad.Version.SetTextStyleId(NewText, TextStyleId)

                            qBtr.AppendEntity(NewText)
                            tran.AddNewlyCreatedDBObject(NewText, True)

                            ' Index counts labels written, not lines, so a four-segment polyline
                            ' in PerSector mode adds four.
                            Index += 1
                        Next

                    Next

                    tran.Commit()

                    ' Erased objects are reclaimed only after Commit has made the deletion final.
                    Common.AutoCad.Erase.ReclaimMemory(ed, DeletedIds)

                    ed.WriteMessage(vbLf & CommandDescription & " 완료! (" & Index.ToString & " 개)")

                Catch ex As Exception
                    ' No commit happens on this path, so all changes are rolled back when Using
                    ' disposes the transaction.
                    Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
                End Try
            End Using

        End Sub

        Public Sub MinusWindowText()

            Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim cmd = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

            Admin.AutoCad.Editor.WriteMessage(ed, cmd)

            Using tran As Transaction = ed.Document.Database.TransactionManager.StartTransaction
                Try
                    ' The filter accepts text on layers matching "-####" or on "!임시텍스트"; formula
                    ' text and window text are told apart afterwards.
                    Dim oSs = New Admin.AutoCad.SolSelect().GetTextUserSelection(ed, New String() {"-####", "!임시텍스트"}, "벽체 수식 문자(솔타입)와 창호 문자(!임시텍스트) 선택: ")
                    If oSs Is Nothing Then Exit Sub

                    ' Only the keys are used; the dictionary gathers the window texts, and the
                    ' Boolean values are never read.
                    Dim hs As New Dictionary(Of DBText, Boolean)
                    Dim Index As Integer
                    Dim Ent As DBText = Nothing

                    For Each id As EditorInput.SelectedObject In oSs
                        Dim txt As DBText = tran.GetObject(id.ObjectId, OpenMode.ForRead)

                        If Not String.IsNullOrEmpty(txt.TextString) Then

                            ' Text on a sol-type layer counts as the formula to edit; all other
                            ' non-empty text counts as window text.
                            Select Case Admin.AutoCad.Layer.IsSolTypeLayer(txt.Layer)
                                Case True
                                    Index += 1
                                    ' When more than one formula is selected, Ent keeps the last
                                    ' one, but the Index check below rejects that case.
                                    Ent = txt
                                Case False
                                    hs.Add(txt, True)
                            End Select
                        End If
                    Next

                    ' Exactly one formula text is required: zero or more than one ends the command
                    ' before anything is changed.
                    Select Case Index
                        Case 0
                            ed.WriteMessage(vbLf & cmd & ": 벽체 수식 문자(솔타입)를 선택해야 합니다")
                            Exit Sub
                        Case Is > 1
                            ed.WriteMessage(vbLf & cmd & ": 벽체 수식 문자(솔타입)는 하나만 선택하세요!")
                            Exit Sub
                    End Select

                    ' Identical converted window strings are merged into one entry with a count.
                    Dim sd As New Dictionary(Of String, Integer)

                    For Each hsd In hs.Keys
                        Dim wt As String = Admin.AutoCad.Formula.ConvertWindowText(hsd.TextString)
                        If sd.ContainsKey(wt) Then
                            sd(wt) += 1
                        Else
                            sd.Add(wt, 1)
                        End If

                    Next

                    ' Each group is appended as a subtraction, so formula "W" with converted
                    ' windows "A", "A", "B" becomes "W-(A*2)-(B)".
                    Dim NewText As String = Ent.TextString.Trim

                    For Each _Value As KeyValuePair(Of String, Integer) In sd
                        If _Value.Value = 1 Then
                            NewText &= "-(" & _Value.Key & ")"
                        Else
                            NewText &= "-(" & _Value.Key & "*" & _Value.Value & ")"
                        End If
                    Next

                    ' Ent was opened ForRead during the scan, so it has to be upgraded before
                    ' TextString can be set.
                    Ent.UpgradeOpen()
                    Ent.TextString = NewText


                    tran.Commit()

                    Admin.AutoCad.Editor.WriteMessageComplete(ed, cmd)


                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(ed, cmd, ex)
                End Try
            End Using

        End Sub

        Public Sub Wall()

            Dim cmd As String = "벽체 수식 + 창호 문자 대입"

            Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
            ' The selection may mix lines, polylines and text; it is sorted by type in the loop
            ' below.
            Dim oSs = GetLineAndTextSolType2UserSelection(ed)

            If oSs Is Nothing Then
                ed.WriteMessage(vbLf & cmd & " 선택 없음")
                Exit Sub
            End If

            Dim db = ed.Document.Database

            Using tran As Transaction = db.TransactionManager.StartTransaction
                Try
                    Dim tList = New List(Of DBText)
                    Dim wList = New List(Of DBText)
                    Dim lList = New List(Of _Line)

                    For Each id As EditorInput.SelectedObject In oSs

                        Dim ent As Entity = tran.GetObject(id.ObjectId, OpenMode.ForRead)

                        Select Case True
                            Case TypeOf ent Is Polyline
                                lList.Add(New cCmd_WriteTextLineOnRectCenter._Line(CType(ent, Polyline), String.Empty, Nothing))
                            Case TypeOf ent Is Line
                                lList.Add(New cCmd_WriteTextLineOnRectCenter._Line(CType(ent, Line), String.Empty, Nothing))
                            Case TypeOf ent Is DBText
                                ' Text on "!임시텍스트" is window text to be matched against lines; all
                                ' other selected text is old wall text to be replaced.
                                Select Case ent.Layer
                                    Case "!임시텍스트"
                                        wList.Add(ent)
                                    Case Else
                                        tList.Add(ent)
                                End Select
                            Case Else
                                Continue For
                        End Select
                    Next

                    ' Old wall text is deleted even when no lines were selected, and that deletion
                    ' is still committed below with a count of 0.
                    Dim DeletedIds = DeleteText(tList)

                    Dim Index As Integer
                    If lList.Count > 0 Then

                        ' Window text has to be matched to the lines before WriteWall runs, so the
                        ' wall text it writes can include it.
                        SetIntersectWindowText(lList, wList)

                        Index = WriteWall(ed, db, tran, lList)
                    End If

                    tran.Commit()

                    Common.AutoCad.Erase.ReclaimMemory(ed, DeletedIds)

                    ed.WriteMessage(vbLf & cmd & " 완료! (" & Index.ToString & " 개)")

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(ed, cmd, ex)
                End Try
            End Using

        End Sub

        Public Sub WriteWindow()

            Dim cmd As String = "창호 그리기"

            Dim ed As EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim oSs = GetWindowTextUserSelection(ed)

            If oSs Is Nothing Then
                ed.WriteMessage(vbLf & cmd & " 선택 없음")
                Exit Sub
            End If

            Dim r As EditorInput.PromptPointResult = ed.GetPoint(vbLf & "삽입점 : ")

            ' If the point prompt is cancelled, the command ends silently without opening a
            ' transaction.
            If r.Status = EditorInput.PromptStatus.OK Then

                Dim Pt As Point3d = r.Value
                Dim db = ed.Document.Database

                Using tran As Transaction = db.TransactionManager.StartTransaction

                    Try
                        Dim WindowList = New List(Of Admin.AutoCad.Window)

                        For Each id As EditorInput.SelectedObject In oSs

                            Dim DBText As DBText = tran.GetObject(id.ObjectId, OpenMode.ForRead)
                            ' The label shown above each outline comes from the text's extension
                            ' dictionary entry, not from its visible string.
                            Dim Entry As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(tran, DBText)
                            Dim Hv As Admin.Structure.HoriVert = Admin.AutoCad.Formula.GetHoriVertByWindowText(DBText.TextString)

                            ' Text whose string gives no horizontal/vertical size is skipped;
                            ' sizes are scaled by Common.AutoCad.Unit.Length into drawing units.
                            If Not Hv.IsNull Then
                                WindowList.Add(New Admin.AutoCad.Window(Entry, Hv.Hori * Common.AutoCad.Unit.Length, Hv.Vert * Common.AutoCad.Unit.Length, DBText.Layer))
                            End If
                        Next

                        If WindowList.Count = 0 Then
                            ed.WriteMessage(vbLf & cmd & " 작성 대상 없음")
                            Exit Sub
                        End If

                        ' Windows are grouped by Entry, and within one Entry the smaller Area
                        ' comes first, so the layout reads left to right in that order.
                        WindowList.Sort(Function(a As Admin.AutoCad.Window, b As Admin.AutoCad.Window)

                                            If a.Entry = b.Entry Then
                                                Return a.Area.CompareTo(b.Area)
                                            Else
                                                Return a.Entry.CompareTo(b.Entry)
                                            End If

                                        End Function)


                        Dim cBtr As BlockTableRecord = tran.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                        Dim cLt As LayerTable = tran.GetObject(db.LayerTableId, OpenMode.ForWrite)

                        ' Outlines and labels all go on "!임시텍스트", created here with 255 passed as
                        ' its colour.
                        Admin.AutoCad.Layer.CreateLayer(tran, db, cLt, "!임시텍스트", 255)


                        Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(tran, db.TextStyleTableId)
                        Dim TextWidthPerLetter As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, TextStyleId)

                        Dim Index As Integer
                        ' PolylinePoint is the moving insertion point; it starts at the picked
                        ' point and moves right after each window.
                        Dim PolylinePoint As New Point3d(Pt.X, Pt.Y, Pt.Z)

                        For Each Window As Admin.AutoCad.Window In WindowList

                            Dim newPolyline As Polyline = Window.GetNewPolylineByInsertPoint(PolylinePoint)
                            newPolyline.Layer = "!임시텍스트"

                            cBtr.AppendEntity(newPolyline)
                            tran.AddNewlyCreatedDBObject(newPolyline, True)

                            ' Windows with an empty Entry get an outline but no label.
                            If Not String.IsNullOrEmpty(Window.Entry) Then

                                Dim TextWidth As Double = TextWidthPerLetter * Prinevik.PrinevikGeneral.gfLenH(Window.Entry)

                                ' The label is centred over the outline and raised one text height
                                ' above the insertion point; for example, a window 900 wide
                                ' inserted at X = 0 has its label centred on X = 450.
                                Dim TextPoint As New Point3d(PolylinePoint.X + (Window.HoriOrLong / 2) - TextWidth / 2, PolylinePoint.Y + _TextHeight, PolylinePoint.Z)
                                Dim NewText As New DBText

                                NewText.TextString = Window.Entry
                                NewText.Layer = "!임시텍스트"
                                NewText.Height = _TextHeight
                                NewText.ColorIndex = gCAD_COLOR_BYLAYER
                                NewText.Position = TextPoint
                                Common.AutoCad.Version.SetTextStyleId(NewText, TextStyleId)

                                cBtr.AppendEntity(NewText)
                                tran.AddNewlyCreatedDBObject(NewText, True)

                            End If

                            ' The next window starts where this one ends, so windows are placed
                            ' edge to edge with no gap: after a 900-wide window at X = 0 the next
                            ' starts at 900.
                            PolylinePoint = New Point3d(PolylinePoint.X + Window.HoriOrLong, PolylinePoint.Y, PolylinePoint.Z)

                            ' Index counts outlines drawn, whether or not a label was added.
                            Index += 1
                        Next

                        tran.Commit()

                        ed.WriteMessage(vbLf & cmd & " 완료! (" & Index.ToString & " 개)")

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ed, cmd, ex)
                    End Try

                End Using

            End If

        End Sub

    End Class
End Namespace
