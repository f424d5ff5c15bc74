' Adds drawing commands that read selected polylines, lines, arcs, circles, ellipses, texts and
' block references in the active drawing. Each object is wrapped together with the entry value and
' extension dictionary read from it, and the resulting lists go to writer methods that place
' results at a point the user picks. The interactive commands share one order: get a selection,
' prompt for an insertion point, then open one transaction in which objects are read, written and
' committed. Cancelling either prompt ends the command before the transaction opens, and an
' exception inside it is reported through the shared error writer without a commit.
' LineLengthMakeExcelUseSolProp instead returns comma-separated rows built from the caller's
' transaction and selection, and shares GetAllLineAndBlockList with LineLengthMakeUseSolProp.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
    Partial Friend Class cCmd_WriteTextLineOnRectCenter
        ''' <summary>
        ''' Collects polylines and lines as _Line items, plus text on the "!임시텍스트" layer, then
        ''' writes interior-wall results at the picked point. UseSolProp chooses between the two
        ''' writer methods. Text on other layers and every other entity type is ignored.
        ''' </summary>
        Public Sub InteriorWall(ByVal CommandClassName As String, UseSolProp As Boolean)
            Dim CommandDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)

            Dim CLS_ED As Editor = DocumentManager.MdiActiveDocument.Editor
            ' A Nothing result covers both a cancelled prompt and an empty selection, so the
            ' command stops with a message before any transaction exists.
            Dim Sels As SelectionSet = GetLineAndTextSolType2UserSelection(CLS_ED)
            If Sels Is Nothing Then
                CLS_ED.WriteMessage(vbLf & CommandDescription & " 선택 없음")
                Exit Sub
            End If

            Dim pr As PromptPointResult = CLS_ED.GetPoint(vbLf & "삽입점 : ")
            ' Cancel or any other non-OK status ends the command silently, without the completion
            ' message.
            If pr.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim PickPoint As Point3d = pr.Value

            ' Read once here and passed to the writer, so every value written in this run uses the
            ' same number of decimal places.
            Dim DecPoint As Integer = Admin.AutoCad.Formula.GetDecCurrent

            Dim CurrentDB As Database = CLS_ED.Document.Database
            ' Disposing the transaction without reaching Commit aborts it, so an exception thrown
            ' by the writers leaves the drawing unchanged.
            Using TR As Transaction = CurrentDB.TransactionManager.StartTransaction
                Try
                    Dim TextLines As New List(Of DBText)
                    Dim TextDisps As New List(Of DBText)
                    Dim BLines As New List(Of _Line)

                    For Each TS As SelectedObject In Sels
                        Dim DWGObj As Entity = TR.GetObject(TS.ObjectId, OpenMode.ForRead)

                        ' Swit stays True, so each comparison is True exactly when the entity is
                        ' of the named type. This gives a type switch in which the first matching
                        ' branch wins.
                        Dim Swit = True
                        If Swit = TypeOf DWGObj Is Polyline Then
                            BLines.Add(New _Line(DirectCast(DWGObj, Polyline), Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))

                        ElseIf Swit = TypeOf DWGObj Is Line Then
                            BLines.Add(New _Line(DirectCast(DWGObj, Line), Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))

                        ElseIf Swit = TypeOf DWGObj Is DBText Then
                            If DWGObj.Layer = "!임시텍스트" Then
                                TextLines.Add(DirectCast(DWGObj, DBText))
                            End If

                        End If

                    Next

                    Dim CNT As Integer
                    ' With no lines the writers are skipped and CNT stays 0. The transaction is
                    ' still committed, so the message reports 0.
                    If BLines.Count > 0 Then
                        ' Runs on the gathered lines and the layer-filtered texts before either
                        ' writer receives BLines.
                        SetIntersectWindowText(BLines, TextLines)

                        If UseSolProp Then
                            CNT = WriteInteriorWallInsertPointBySolProp(CLS_ED, CurrentDB, TR, BLines, PickPoint, DecPoint)
                        Else
                            CNT = WriteInteriorWallInsertPoint(CLS_ED, CurrentDB, TR, BLines, PickPoint, DecPoint)
                        End If
                    End If
                    TR.Commit()
                    CLS_ED.WriteMessage(vbLf & CommandDescription & " 완료! (" & CNT.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(CLS_ED, CommandDescription, ex)

                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Computes line lengths and writes them at a picked point. IsElectrics widens the
        ''' selection to all entities and admits circles, ellipses, numeric texts and block
        ''' references. Otherwise only polylines, lines and arcs go into BLines, and closed
        ''' polylines are left out.
        ''' </summary>
        Public Sub LineLengthMake(ByVal IsElectrics As Boolean)
            Dim CommandDescription As String = "선 길이 산출"

            Dim CLS_ED As Editor = DocumentManager.MdiActiveDocument.Editor
            Dim Sels As SelectionSet
            If IsElectrics Then
                Sels = GetAllUserSelection(CLS_ED)
            Else
                Sels = GetPolylineLineBlockUserSelection(CLS_ED)
            End If

            If Sels Is Nothing Then
                CLS_ED.WriteMessage(vbLf & CommandDescription & " 선택 없음")
                Exit Sub
            End If

            Dim pr As PromptPointResult = CLS_ED.GetPoint(vbLf & "삽입점 : ")
            If pr.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim PickPoint As Point3d = pr.Value

            ' Both options are read from the VB registry settings. With nothing stored, the sort
            ' method is "0" and the start-point box option is on, because its default is "1". Only
            ' the exact value "1" turns the box option on, and it matters only in electrics mode.
            Dim SortMethod As _SortMethod = GetSetting("SOLNETAPI", "Config", "ElecLineLengthSort", "0")      '정렬방법
            Dim UseStartPointBox As Boolean = (GetSetting("SOLNETAPI", "Config", "ElecLineLengthUseStartPointBox", "1") = "1")

            Dim DecPoint As Integer = Admin.AutoCad.Formula.GetDecCurrent

            Dim CurrentDB As Database = CLS_ED.Document.Database
            Using TR As Transaction = CurrentDB.TransactionManager.StartTransaction
                Try
                    Dim LayerEntry As New Dictionary(Of String, String)
                    Dim BLines As New List(Of _LineAndBlock)
                    Dim BlockRefs As New List(Of BlockReference)
                    Dim BoxObjects As New List(Of cPolyline)

                    For Each TS As SelectedObject In Sels
                        Dim DWGObj As Entity = TR.GetObject(TS.ObjectId, OpenMode.ForRead)

                        Dim Swit = True
                        If Swit = TypeOf DWGObj Is Polyline Then
                            Dim DWGPolyline As Polyline = DWGObj
                            If IsElectrics Then
                                '전기박스형 폴리라인 객체 리스트 구하기.
                                If UseStartPointBox AndAlso DWGPolyline.Closed Then
                                    Try
                                        Dim BoxObject As New cPolyline(DWGPolyline)
                                        BoxObjects.Add(BoxObject)
                                        Continue For
                                    Catch
                                        Continue For
                                    End Try
                                End If
                            End If

                            ' Reached by open polylines in either mode. Closed polylines reach it
                            ' only in electrics mode, when the box option is off.
                            If Not DWGPolyline.Closed OrElse IsElectrics Then
                                Dim Entp As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj)
                                BLines.Add(New _LineAndBlock(DWGPolyline, Entp, Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))
                                If IsElectrics Then
                                    Dim k As String = DWGObj.Layer
                                    ' Only the first entry seen on each layer is kept. For
                                    ' example, polylines on layer "A" with entries "E1" and then
                                    ' "E2" leave LayerEntry("A") = "E1".
                                    If Not LayerEntry.ContainsKey(DWGObj.Layer) Then LayerEntry.Add(k, Entp)
                                End If
                            End If

                        ElseIf Swit = TypeOf DWGObj Is Line Then
                            Dim DWGLine As Line = DWGObj
                            BLines.Add(New _LineAndBlock(DWGLine, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))

                        ElseIf Swit = TypeOf DWGObj Is Arc Then
                            Dim DWGArc As Arc = DWGObj
                            BLines.Add(New _LineAndBlock(DWGArc, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))

                        ElseIf Swit = TypeOf DWGObj Is Circle Then
                            If IsElectrics Then
                                Dim DWGCircle As Circle = DWGObj
                                BLines.Add(New _LineAndBlock(DWGCircle, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))
                            End If

                        ElseIf Swit = TypeOf DWGObj Is Ellipse Then
                            If IsElectrics Then
                                Dim DWGEllipse As Ellipse = DWGObj
                                BLines.Add(New _LineAndBlock(DWGEllipse, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))
                            End If

                        ElseIf Swit = TypeOf DWGObj Is DBText Then
                            If IsElectrics Then
                                Dim DbText As DBText = DWGObj
                                ' Only text whose string passes IsNumeric joins the list, so a
                                ' text such as "12.5" is kept and "12m" is skipped.
                                If IsNumeric(DbText.TextString) Then
                                    BLines.Add(New _LineAndBlock(DbText, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, DWGObj), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, DWGObj)))
                                End If
                            End If

                        ElseIf Swit = TypeOf DWGObj Is BlockReference Then
                            If IsElectrics Then
                                Dim BlockRef As BlockReference = DWGObj
                                BlockRefs.Add(BlockRef)
                            End If
                        End If
                    Next

                    '전기블록 계산식 찾아서 입력
                    For Each s As BlockReference In BlockRefs
                        If IsElectrics Then
                            AddLineList(TR, s, LayerEntry, BLines, DecPoint)
                        End If

                        BLines.Add(New _LineAndBlock(s, Admin.AutoCad.ExtDict.GetEntityValue_Entry(TR, s), Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(TR, s)))
                    Next

                    Dim CNT As Integer
                    ' The box variant also receives BoxObjects. With no lines at all, CNT stays 0
                    ' and the transaction still commits.
                    If BLines.Count > 0 Then
                        If IsElectrics Then
                            If UseStartPointBox Then
                                CNT = WriteLineLengthForElectricsUseStartPointBox(CLS_ED, CurrentDB, TR, BLines, PickPoint, DecPoint, BoxObjects, SortMethod)
                            Else
                                CNT = WriteLineLengthForElectrics(CLS_ED, CurrentDB, TR, BLines, PickPoint, DecPoint, SortMethod)
                            End If
                        Else
                            CNT = WriteLineLength(CLS_ED, CurrentDB, TR, BLines, PickPoint, DecPoint)
                        End If
                    End If
                    TR.Commit()
                    CLS_ED.WriteMessage(vbLf & CommandDescription & " 완료! (" & CNT.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(CLS_ED, CommandDescription, ex)

                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Wraps each block picked through the '-####' layer filter, together with the transaction,
        ''' and writes them at the picked point. Unlike the length commands, it reads no decimal
        ''' places.
        ''' </summary>
        Public Sub BlockMakeUseSolProp(ByVal CommandClassName As String)
            Dim CommandDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)

            Dim CLS_ED As Editor = DocumentManager.MdiActiveDocument.Editor

            Admin.AutoCad.Editor.WriteMessage(CLS_ED, CommandDescription)
            Dim Sels As SelectionSet = GetBlockUserSelection(CLS_ED)
            If Sels Is Nothing Then
                CLS_ED.WriteMessage(vbLf & CommandDescription & " 선택 없음")
                Exit Sub
            End If

            Dim pr As PromptPointResult = CLS_ED.GetPoint(vbLf & "삽입점 : ")
            If pr.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim PickPoint As Point3d = pr.Value

            Dim CurrentDB As Database = CLS_ED.Document.Database

            Using TR As Transaction = CurrentDB.TransactionManager.StartTransaction
                Try
                    Dim ALLBlocks As New List(Of _AllLineAndBlock)
                    For Each TS As SelectedObject In Sels
                        Dim DWGObj As Entity = TR.GetObject(TS.ObjectId, OpenMode.ForRead)
                        ' There is no type or layer check here, because the selection filter
                        ' already limits picks to block inserts on matching layers.
                        ALLBlocks.Add(New _AllLineAndBlock(DWGObj, TR))
                    Next

                    Dim CNT As Integer = WriteBlockBySolProp(CLS_ED, CurrentDB, TR, ALLBlocks, PickPoint)
                    TR.Commit()
                    CLS_ED.WriteMessage(vbLf & CommandDescription & " 완료! (" & CNT.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(CLS_ED, CommandDescription, ex)

                End Try
            End Using
        End Sub

        ''' <summary>
        ''' The layer pattern uses AutoCAD wildcards, where '#' matches one digit. Names such as
        ''' "-1234" match, while "-12A4" and "-123" do not. Returns Nothing when the prompt is not
        ''' OK or the set is empty.
        ''' </summary>
        Private Function GetBlockUserSelection(ByVal Editor As Editor) As SelectionSet
            Dim Filters As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Operator, "<and"),
                New TypedValue(DxfCode.LayerName, "-####"),
                New TypedValue(DxfCode.Start, "Insert"),
                New TypedValue(DxfCode.Operator, "and>")
            }

            Dim Options As New PromptSelectionOptions With {
                .MessageForAdding = vbLf & "'-####' 레이어 블록 선택: "
            }
            Dim Filter As New SelectionFilter(Filters.ToArray())

            Dim prSSet As PromptSelectionResult = Editor.GetSelection(Options, Filter)

            If prSSet.Status <> PromptStatus.OK Then Return Nothing
            If prSSet.Value.Count = 0 Then Return Nothing

            Return prSSet.Value
        End Function

        ''' <summary>
        ''' Keeps only entities on layers accepted by IsSolTypeLayer that are one of the six curve
        ''' and block types. Each kept entity is wrapped as _AllLineAndBlock in selection order, and
        ''' an empty list means nothing qualified.
        ''' </summary>
        Private Function GetAllLineAndBlockList(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As List(Of _AllLineAndBlock)
            Dim SolEntitites As New List(Of Entity)
            For Each TS As SelectedObject In Sels
                Dim DWGObj As Entity = Trans.GetObject(TS.ObjectId, OpenMode.ForRead)
                If Admin.AutoCad.Layer.IsSolTypeLayer(DWGObj.Layer) Then
                    Dim Swit = True
                    If Swit = TypeOf DWGObj Is Polyline OrElse
                       Swit = TypeOf DWGObj Is Line OrElse
                       Swit = TypeOf DWGObj Is Arc OrElse
                       Swit = TypeOf DWGObj Is Circle OrElse
                       Swit = TypeOf DWGObj Is Ellipse OrElse
                       Swit = TypeOf DWGObj Is BlockReference Then
                        SolEntitites.Add(DWGObj)
                    End If
                End If
            Next

            Dim Returns As New List(Of _AllLineAndBlock)
            For Each Entity As Entity In SolEntitites
                Returns.Add(New _AllLineAndBlock(Entity, Trans))
            Next
            Return Returns
        End Function

        ''' <summary>
        ''' Uses the caller's transaction and selection and writes nothing to the drawing. Each
        ''' returned string is one comma-separated row, with six fields when IsNameSizeUnit is set
        ''' and three otherwise.
        ''' </summary>
        Public Function LineLengthMakeExcelUseSolProp(ByVal ED As Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal CommandDescription As String, ByVal DecPoint As Integer, ByVal IsNameSizeUnit As Boolean) As List(Of String)
            Dim Returns As New List(Of String)

            Dim BlockList = GetAllLineAndBlockList(Trans, Sels)
            If BlockList.Count = 0 Then Return Returns

            Dim SolPropLineTexts As New List(Of _LayerSolPropText)
            For Each _tt As _AllLineAndBlock In BlockList
                Dim SegDecs = _tt.GetSegmentPerLengthArray(DecPoint)
                Dim SegInnerDecText As String
                ' A single segment is written as is. Several segments are joined with '+', giving
                ' a sum expression such as "3.5+2".
                If SegDecs.Length = 1 Then
                    SegInnerDecText = SegDecs(0).ToString
                Else
                    SegInnerDecText = String.Join("+", SegDecs)
                End If

                Dim LayerSolPropText As _LayerSolPropText
                Dim Value = Sol.SolGlobal.gCalc.Evaluate(_tt.GetValue("VALUE"))
                ' AwayFromZero rounding turns 2.5 into 3 at zero decimals, where the default
                ' rounding would give 2.
                Dim Multiply = Math.Round(Value, DecPoint, MidpointRounding.AwayFromZero)
                Dim PropertyText As String
                ' A multiplier that rounds to 0 is dropped rather than zeroing the total. For
                ' example, segments {3.5, 2} with VALUE 2 give "(3.5+2)*2", which evaluates to 11.
                ' With VALUE 0 the formula stays "3.5+2" and evaluates to 5.5.
                If Multiply = 0 Then
                    PropertyText = SegInnerDecText
                Else
                    PropertyText = "(" & SegInnerDecText & ")*" & CStr(Multiply)
                End If
                ' The formula text itself is evaluated and rounded, so ValueText always matches
                ' the PropertyText stored beside it in the row.
                Dim ValueText = CStr(Math.Round(Sol.SolGlobal.gCalc.Evaluate(PropertyText), DecPoint, MidpointRounding.AwayFromZero))
                LayerSolPropText = New _LayerSolPropText(_tt.Layer, _tt.Entry, _tt.ExtensionVars, ValueText, PropertyText)

                SolPropLineTexts.Add(LayerSolPropText)
            Next

            ' Sorted in place before output, so row order follows SortByLayerEntry rather than
            ' selection order.
            SortByLayerEntry(SolPropLineTexts)

            For Each p In SolPropLineTexts
                If IsNameSizeUnit Then
                    Returns.Add(p.Entry & "," & p.Name & "," & p.Size & "," & p.Unit & "," & p.Value & "," & p.Formula)
                Else
                    Returns.Add(p.Entry & "," & p.Value & "," & p.Formula)
                End If
            Next

            Return Returns
        End Function

        ''' <summary>
        ''' Prompts with the '-####' layer filter, rebuilds the list through GetAllLineAndBlockList,
        ''' and writes lengths at the picked point. Decimal places are read inside the transaction,
        ''' just before writing.
        ''' </summary>
        Public Sub LineLengthMakeUseSolProp(ByVal CommandClassName As String)
            Dim CommandDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)

            Dim CLS_ED As Editor = DocumentManager.MdiActiveDocument.Editor

            Admin.AutoCad.Editor.WriteMessage(CLS_ED, CommandDescription)
            Dim Sels As SelectionSet = GetAllLineAndBlockUserSelection(CLS_ED, CommandDescription)
            If Sels Is Nothing Then
                CLS_ED.WriteMessage(vbLf & CommandDescription & " - 선택 없음")
                Exit Sub
            End If

            Dim pr As PromptPointResult = CLS_ED.GetPoint(vbLf & "삽입점 : ")
            If pr.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim PickPoint As Point3d = pr.Value

            Dim CurrentDB As Database = CLS_ED.Document.Database

            Using TR As Transaction = CurrentDB.TransactionManager.StartTransaction
                Try
                    Dim BlockList = GetAllLineAndBlockList(TR, Sels)
                    ' The unchanged transaction is committed, and leaving through Exit Sub still
                    ' disposes it through the Using block. The message here differs from the
                    ' empty-selection one above.
                    If BlockList.Count = 0 Then
                        TR.Commit()
                        CLS_ED.WriteMessage(vbLf & CommandDescription & " - 작업 대상이 없습니다")
                        Exit Sub
                    End If

                    Dim _dp As Integer = Admin.AutoCad.Formula.GetDecCurrent
                    Dim CNT As Integer = WriteLineLengthBySolProp(CLS_ED, CurrentDB, TR, BlockList, PickPoint, _dp)
                    TR.Commit()
                    CLS_ED.WriteMessage(vbLf & CommandDescription & " 완료! (" & CNT.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(CLS_ED, CommandDescription, ex)

                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Uses the same layer pattern as GetBlockUserSelection, nested with an OR over six DXF
        ''' type names. LWPolyline matches lightweight polylines only, so old-style 2D and 3D
        ''' polylines are not offered. Message is used as the prompt text.
        ''' </summary>
        Public Function GetAllLineAndBlockUserSelection(ByVal Editor As Editor, ByVal Message As String) As SelectionSet
            Dim Filters As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Operator, "<and"),
                New TypedValue(DxfCode.LayerName, "-####"),
                New TypedValue(DxfCode.Operator, "<or"),
                New TypedValue(DxfCode.Start, "LWPolyline"),
                New TypedValue(DxfCode.Start, "Line"),
                New TypedValue(DxfCode.Start, "Arc"),
                New TypedValue(DxfCode.Start, "Circle"),
                New TypedValue(DxfCode.Start, "Ellipse"),
                New TypedValue(DxfCode.Start, "Insert"),
                New TypedValue(DxfCode.Operator, "or>"),
                New TypedValue(DxfCode.Operator, "and>")
            }

            Dim Options As New PromptSelectionOptions With {
                .MessageForAdding = vbLf & Message & " 선택: "
            }
            Dim Filter As New SelectionFilter(Filters.ToArray())

            Dim prSSet As PromptSelectionResult = Editor.GetSelection(Options, Filter)

            If prSSet.Status <> PromptStatus.OK Then Return Nothing
            If prSSet.Value.Count = 0 Then Return Nothing

            Return prSSet.Value
        End Function
    End Class
End Namespace
