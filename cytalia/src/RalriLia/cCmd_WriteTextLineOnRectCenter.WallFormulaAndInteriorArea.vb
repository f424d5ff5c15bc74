' Turns selected AutoCAD entities and slab or pillar data into quantity text. Numeric values are
' read from a block's extension dictionary, window text is matched to wall polylines, old text is
' erased, and formula and value text is written into the current space. Every formula is evaluated
' with SolGlobal.gCalc and rounded away from zero to DecPoint digits. The result is then passed to
' WriteGridECNSNQF, drawn around a pillar centroid, or joined into comma-separated rows.
' WallFormula is the command path: select, open a transaction, erase old intersecting text, write,
' commit, and only then reclaim the erased objects.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad.AutoDraw
Imports cytalia.Sol

Namespace RalriLia
    Partial Friend Class cCmd_WriteTextLineOnRectCenter

        ''' <summary>
        ''' Reads extension-dictionary keys X1 through X19 of the block and adds one entry to
        ''' LineList for each key whose evaluated value is non-zero.
        ''' </summary>
        Private Sub AddLineList(Trans As Transaction, Block As BlockReference, LineLayerEntryDict As Dictionary(Of String, String), LineList As List(Of _LineAndBlock), DecPoint As Integer)
            For i As Integer = 1 To 19
                Dim Key As String = "X" & i
                Dim KeyValue As Admin.AutoCad.ExtDict.KeyValue = Admin.AutoCad.ExtDict.GetEntityValue(Trans, Block, Key)
                If Not String.IsNullOrEmpty(KeyValue.Value) Then
                    ' The stored text is cleaned by gfRemoveForCalc before evaluation, then
                    ' rounded away from zero: 12.25 with DecPoint 1 becomes 12.3, and -2.5 with
                    ' DecPoint 0 becomes -3.
                    Dim Value As Double = Math.Round(SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(KeyValue.Value)), DecPoint, MidpointRounding.AwayFromZero)
                    ' Values that round to zero are skipped, so 0.004 with DecPoint 2 produces no
                    ' entry.
                    If Value <> 0 Then
                        Dim LayerName As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(i)
                        Dim Entry As String
                        ' The layer comes from the key number, and a mapped entry name overrides
                        ' the default label.
                        If LineLayerEntryDict.ContainsKey(LayerName) Then
                            Entry = LineLayerEntryDict(LayerName)
                        Else
                            ' Fallback label built from the key number, so key X7 on an unmapped
                            ' layer gives "x 7".
                            Entry = "x " & i
                        End If
                        LineList.Add(New _LineAndBlock(LayerName, Entry, Nothing, Value))
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Attaches each non-blank window text to every wall it crosses, so one text can be added
        ''' to several walls.
        ''' </summary>
        Private Sub SetIntersectWindowText(WallList As List(Of _Line), WindowTextList As List(Of DBText))
            For Each WindowText As DBText In WindowTextList
                If Not String.IsNullOrWhiteSpace(WindowText.TextString) Then
                    ' The text box corners and plane are computed once per text and reused for
                    ' every wall.
                    Dim TextBoxPoints() As Point3d = Admin.AutoCad.Geometry.GetTextBoxPoints(WindowText)
                    Dim TextPlane As Plane = WindowText.GetPlane()
                    For Each Wall As _Line In WallList
                        ' A fresh collection for each wall keeps intersection points from a
                        ' previous wall from counting.
                        Dim Points As New Point3dCollection
                        Wall.CPolyline.BasePolyline.IntersectWith(WindowText, Intersect.OnBothOperands, TextPlane, Points, IntPtr.Zero, IntPtr.Zero)
                        ' Both tests must pass: a real geometric intersection in the text plane,
                        ' and IsIntersectAngleRect accepting the text box against the wall
                        ' polyline.
                        If Points.Count > 0 AndAlso Admin.AutoCad.Geometry.IsIntersectAngleRect(TextBoxPoints, Wall.CPolyline) Then
                            Wall.AddWindowText(WindowText)
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Records each text's ObjectId and erases the text, returning the ids so they can be
        ''' reclaimed after the transaction commits. The texts must still be open in an active
        ''' transaction.
        ''' </summary>
        Private Function DeleteText(WallTextList As List(Of DBText)) As ObjectIdCollection
            Dim DelIds As New ObjectIdCollection
            For Each WallText As DBText In WallTextList
                Common.AutoCad.Erase.Add(DelIds, WallText.ObjectId)
                ' The texts arrive opened for read, and erasing requires write access.
                WallText.UpgradeOpen()
                WallText.Erase()
            Next
            Return DelIds
        End Function

        ''' <summary>
        ''' Command entry that rewrites formula text for the selected walls.
        ''' </summary>
        Public Sub WallFormula()
            Const Msg As String = "벽체 수식 작성하기"

            Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Dim Sset As SelectionSet = GetLineUserSelection(Ed)
            ' A Nothing selection ends the command before any transaction is started.
            If Sset Is Nothing Then Exit Sub

            Dim CadDB As Database = Ed.Document.Database

            Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
                Try
                    Dim WallList As List(Of _Line) = New List(Of _Line)
                    For Each Sel As SelectedObject In Sset
                        Dim Entity As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                        ' Select Case True takes the first matching type; selected entities that
                        ' are neither polylines nor lines are ignored.
                        Select Case True
                            Case TypeOf Entity Is Polyline
                                WallList.Add(New _Line(CType(Entity, Polyline), String.Empty, Nothing))
                            Case TypeOf Entity Is Line
                                WallList.Add(New _Line(CType(Entity, Line), String.Empty, Nothing))
                        End Select
                    Next
                    ' Leaving the Using block without Commit disposes the transaction and aborts
                    ' it, so the drawing is left unchanged.
                    If WallList.Count = 0 Then Exit Sub

                    ' Old text on the wall text layer that intersects these walls is erased before
                    ' writing, so rerunning the command does not stack duplicate labels.
                    Dim DelIds As ObjectIdCollection = DeleteOldLineIntersectText(Ed, Trans, WallList, _WallTextLayerName)

                    Dim WriteCount As Integer = WriteWall(Ed, CadDB, Trans, WallList)

                    Trans.Commit()

                    ' Reclaiming happens only after Commit, because the erasures are final only
                    ' once the transaction is committed.
                    Common.AutoCad.Erase.ReclaimMemory(Ed, DelIds)

                    Ed.WriteMessage(vbLf & Msg & " 완료! (" & WriteCount & " 개)")
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Ed, Msg, ex)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Evaluates each slab's AreaFormula unchanged and hands the value and formula pairs to
        ''' WriteGridECNSNQF, returning its result.
        ''' </summary>
        Private Function WriteInteriorAreaInsertPoint(CadDB As Database, Trans As Transaction, SlabList As List(Of Slab), InsertPoint As Point3d, DecPoint As Integer) As Integer
            Dim List As New List(Of _LayerSolPropText)
            For Each Slab As Slab In SlabList
                Dim AreaFormula As String = Slab.AreaFormula

                ' CStr formats with the current culture, so the decimal separator follows system
                ' settings.
                Dim AreaValue As String = CStr(Math.Round(SolGlobal.gCalc.Evaluate(AreaFormula), DecPoint, MidpointRounding.AwayFromZero))

                Dim _LayerSolPropText As New _LayerSolPropText(Slab.Layer, Slab.Entry, Slab.ExtensionVars, AreaValue, AreaFormula)
                List.Add(_LayerSolPropText)
            Next

            Return WriteGridECNSNQF(CadDB, Trans, List, InsertPoint)
        End Function

        ''' <summary>
        ''' Same as WriteInteriorAreaInsertPoint, except that the slab's VALUE entry, when non-zero,
        ''' multiplies the whole formula.
        ''' </summary>
        Private Function WriteInteriorAreaInsertPointBySolProp(CadDB As Database, Trans As Transaction, SlabList As List(Of Slab), InsertPoint As Point3d, DecPoint As Integer) As Integer
            Dim List As New List(Of _LayerSolPropText)
            For Each Slab As Slab In SlabList
                'Extension Dictionary VALUE 
                Dim ValueMultiplier As Double = Math.Round(SolGlobal.gCalc.Evaluate(Slab.GetValue("VALUE")), DecPoint, MidpointRounding.AwayFromZero)

                Dim AreaFormula As String
                ' A VALUE that is empty-evaluated to zero or that rounds to zero, such as 0.004
                ' with DecPoint 2, leaves the formula unscaled rather than zeroing the area.
                If ValueMultiplier = 0 Then
                    AreaFormula = Slab.AreaFormula
                Else
                    ' The parentheses make the multiplier scale the whole formula: "3+4" with
                    ' VALUE 2 becomes "(3+4)*2" = 14, not 11. ValueMultiplier is already rounded, so VALUE
                    ' 1.235 with DecPoint 2 is written as 1.24.
                    AreaFormula = "(" & Slab.AreaFormula & ")" & "*" & CStr(ValueMultiplier)
                End If

                Dim AreaValue As String = CStr(Math.Round(SolGlobal.gCalc.Evaluate(AreaFormula), DecPoint, MidpointRounding.AwayFromZero))

                Dim _LayerSolPropText As New _LayerSolPropText(Slab.Layer, Slab.Entry, Slab.ExtensionVars, AreaValue, AreaFormula)
                List.Add(_LayerSolPropText)
            Next

            Return WriteGridECNSNQF(CadDB, Trans, List, InsertPoint)
        End Function

        ''' <summary>
        ''' X and Width are parallel arrays giving each column's left edge and width, and every box
        ''' in the row shares Y and Height. Width must have at least as many items as X.
        ''' </summary>
        Private Sub WriteBoxRows(Trans As Transaction, BlockRecord As BlockTableRecord, X() As Double, Y As Double, Width() As Double, Height As Double)
            For i As Integer = 0 To X.Length - 1
                Dim _X As Double = X(i)
                Dim _Width As Double = Width(i)
                Admin.AutoCad.TextBoxGrid.WriteTextBox(Trans, BlockRecord, _X, Y, _Width, Height)
            Next
        End Sub

        ''' <summary>
        ''' Builds the same VALUE-scaled formulas as WriteInteriorAreaInsertPointBySolProp but draws
        ''' nothing. After sorting, it returns one row per slab: entry, name, size, unit, value and
        ''' formula joined by commas.
        ''' </summary>
        Public Function GetInteriorAreaInsertPointByLayerTextExcelBySolProp(SlabList As List(Of Slab), DecPoint As Integer) As List(Of String)
            Dim List As New List(Of _LayerSolPropText)
            For Each Slab As Slab In SlabList
                'Extension Dictionary VALUE 
                Dim ValueMultiplier As Double = Math.Round(SolGlobal.gCalc.Evaluate(Slab.GetValue("VALUE")), DecPoint, MidpointRounding.AwayFromZero)

                Dim AreaFormula As String
                If ValueMultiplier = 0 Then
                    AreaFormula = Slab.AreaFormula
                Else
                    AreaFormula = "(" & Slab.AreaFormula & ")" & "*" & CStr(ValueMultiplier)
                End If

                Dim AreaValue As String = CStr(Math.Round(SolGlobal.gCalc.Evaluate(AreaFormula), DecPoint, MidpointRounding.AwayFromZero))

                Dim _LayerSolPropText As New _LayerSolPropText(Slab.Layer, Slab.Entry, Slab.ExtensionVars, AreaValue, AreaFormula)
                List.Add(_LayerSolPropText)
            Next

            ' Sorting runs after every value is computed, so the row order follows
            ' SortByLayerEntry rather than the selection order.
            SortByLayerEntry(List)

            Dim LayerEntryList As New List(Of String)
            For Each SlabLayerPropText As _LayerSolPropText In List
                LayerEntryList.Add(SlabLayerPropText.Entry & "," & SlabLayerPropText.Name & "," & SlabLayerPropText.Size &
                                   "," & SlabLayerPropText.Unit & "," & SlabLayerPropText.Value & "," & SlabLayerPropText.Formula)
            Next

            Return LayerEntryList
        End Function

        ''' <summary>
        ''' Returns one row per slab of entry, area and area formula. The area comes from _LayerText
        ''' built with the slab thickness and DecPoint, and no VALUE multiplier is applied.
        ''' </summary>
        Public Function GetInteriorAreaInsertPointByLayerTextExcel(SlabList As List(Of Slab), DecPoint As Integer) As List(Of String)
            Dim List As New List(Of _LayerText)
            For Each Slab As Slab In SlabList
                Dim LayerText As New _LayerText(Slab.Layer, Slab.Entry, Slab.ExtensionVars, String.Empty, Slab.AreaFormula,
                                                Convert.ToDouble(Slab.Thickness), Nothing, DecPoint)
                List.Add(LayerText)
            Next

            SortByLayerEntry(List)

            Dim LayerEntryList As New List(Of String)
            For Each SlabLayerText As _LayerText In List
                LayerEntryList.Add(SlabLayerText.Entry & "," & SlabLayerText.Area & "," & SlabLayerText.AreaFormula)
            Next

            Return LayerEntryList
        End Function


        ''' <summary>
        ''' Writes pillar text at the given point when IsInsertPoint is set, otherwise centered on
        ''' each pillar's centroid.
        ''' </summary>
        Private Function WritePillarSkeleton(CadDB As Database, Trans As Transaction,
                                             GroupPolygonList As List(Of Pillar), IsInsertPoint As Boolean,
                                             InsertPoint As Point3d, DecPoint As Integer) As Integer
            If IsInsertPoint Then
                Return WritePillarSkeletonInsertPoint(CadDB, Trans, GroupPolygonList, InsertPoint, DecPoint)
            Else
                Return WritePillarSkeletonCenter(CadDB, Trans, GroupPolygonList, DecPoint)
            End If
        End Function

        ''' <summary>
        ''' For each pillar, writes four texts around its centroid in two rows. Each row holds a
        ''' label on "!솔규格" with color 255 and a formula on its own layer with ByLayer color. The
        ''' length and area formulas are each wrapped in parentheses and multiplied by the
        ''' thickness. Returns the number of pillars written, not the number of texts.
        ''' </summary>
        Private Function WritePillarSkeletonCenter(CadDB As Database, Trans As Transaction, PillarList As List(Of Pillar), DecPoint As Integer) As Integer
            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            ' The text style and label layer are prepared once, before the loop, and shared by
            ' every pillar.
            Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)

            Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, TextStyleId)

            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "!솔규격")

            Dim WriteTextCount As Integer
            For Each Pillar As Pillar In PillarList
                Dim _LayerText As New _LayerText(Pillar.Layer, Pillar.Entry, Nothing, Pillar.FormulaLength,
                                                 Pillar.FormulaArea, Convert.ToDouble(Pillar.Thickness), Nothing, DecPoint)
                Dim _WriteTextLength As New _WriteText("-1003", _LayerText.Color1003, _LayerText.Entry, "(" & _LayerText.LengthFormula & ")*" &
                                                       CStr(_LayerText.Thickness), String.Empty, DecPoint)
                Dim _WriteTextArea As New _WriteText("-2415", _LayerText.Color2415, _LayerText.Entry, "(" & _LayerText.AreaFormula & ")*" &
                                                     CStr(_LayerText.Thickness), String.Empty, DecPoint)

                Dim BoxCenter As Point3d = Pillar.Centroid

                Dim LengthLength As Integer = Prinevik.PrinevikGeneral.gfLenH(_WriteTextLength.Length)
                Dim LengthArea As Integer = Prinevik.PrinevikGeneral.gfLenH(_WriteTextArea.Length)

                ' The label column is as wide as the longer of the two labels measured by gfLenH,
                ' times the per-character width; the formula column is sized the same way on the
                ' next lines.
                Dim BoxWidthEntry As Double = TextWidth * Math.Max(LengthLength, LengthArea)

                LengthLength = Prinevik.PrinevikGeneral.gfLenH(_WriteTextLength.LengthFormula)
                LengthArea = Prinevik.PrinevikGeneral.gfLenH(_WriteTextArea.LengthFormula)

                Dim BoxWidthFormula As Double = TextWidth * Math.Max(LengthLength, LengthArea)

                ' With TextWidth 1, label width 5 and formula width 10, the total is 16. The first
                ' row then starts at centroid X minus 8 and half a text height above the centroid.
                Dim TotalWidth As Double = BoxWidthEntry + TextWidth + BoxWidthFormula
                Dim TextInsertName As New Point3d(BoxCenter.X - TotalWidth / 2, BoxCenter.Y + _TextHeight / 2, BoxCenter.Z)
                ' The area row sits two text heights below the length row.
                Dim TextInsertArea As New Point3d(TextInsertName.X, TextInsertName.Y - _TextHeight * 2, TextInsertName.Z)

                ' The formula column starts after the label width plus one character of gap, 6
                ' units to the right in the example above.
                Dim TextInsertFormula As New Point3d(TextInsertName.X + BoxWidthEntry + TextWidth, TextInsertName.Y, TextInsertName.Z)
                Dim TextInsertAreaFormula As New Point3d(TextInsertName.X + BoxWidthEntry + TextWidth, TextInsertName.Y - _TextHeight * 2, TextInsertName.Z)

                Dim DbText1 As New DBText
                DbText1.TextString = _WriteTextLength.Length
                DbText1.Layer = "!솔규격"
                DbText1.Height = _TextHeight
                DbText1.ColorIndex = 255
                DbText1.Position = TextInsertName
                Common.AutoCad.Version.SetTextStyleId(DbText1, TextStyleId)

                BlockRecord.AppendEntity(DbText1)
                Trans.AddNewlyCreatedDBObject(DbText1, True)

                ' The formula layer is created with its color before DbText2 is assigned to it.
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, _WriteTextLength.Layer, _WriteTextLength.Color)

                Dim DbText2 As New DBText
                DbText2.TextString = _WriteTextLength.LengthFormula
                DbText2.Layer = _WriteTextLength.Layer
                DbText2.Height = _TextHeight
                DbText2.ColorIndex = gCAD_COLOR_BYLAYER
                DbText2.Position = TextInsertFormula

                Common.AutoCad.Version.SetTextStyleId(DbText2, TextStyleId)

                BlockRecord.AppendEntity(DbText2)
                Trans.AddNewlyCreatedDBObject(DbText2, True)

                Dim DbText3 As New DBText
                DbText3.TextString = _WriteTextArea.Length
                DbText3.Layer = "!솔규격"
                DbText3.Height = _TextHeight
                DbText3.ColorIndex = 255
                DbText3.Position = TextInsertArea
                Common.AutoCad.Version.SetTextStyleId(DbText3, TextStyleId)

                BlockRecord.AppendEntity(DbText3)
                Trans.AddNewlyCreatedDBObject(DbText3, True)

                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, _WriteTextArea.Layer, _WriteTextArea.Color)

                Dim DbText4 As New DBText
                DbText4.TextString = _WriteTextArea.LengthFormula
                DbText4.Layer = _WriteTextArea.Layer
                DbText4.Height = _TextHeight
                DbText4.ColorIndex = gCAD_COLOR_BYLAYER
                DbText4.Position = TextInsertAreaFormula

                Common.AutoCad.Version.SetTextStyleId(DbText4, TextStyleId)

                BlockRecord.AppendEntity(DbText4)
                Trans.AddNewlyCreatedDBObject(DbText4, True)

                ' Counts once per pillar, although four texts are written.
                WriteTextCount += 1
            Next

            Return WriteTextCount
        End Function

    End Class
End Namespace
