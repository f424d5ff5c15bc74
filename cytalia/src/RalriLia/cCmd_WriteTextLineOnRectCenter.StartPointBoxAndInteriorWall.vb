' Turns lists of drawn lines into quantity text, added to the current AutoCAD space inside the
' caller's transaction; nothing here commits it. The electrics routine counts repeated rounded
' lengths per layer with AddLengthDict. It merges in the per-layer lines returned by
' SeekLayerPerLine for the start-point polygons. It then draws one row per layer with entry, layer
' number, total and formula columns. The two interior-wall routines build an arithmetic expression
' per wall from segment lengths, thickness and any window text, evaluate it with gCalc, and pass
' the results to WriteGridECNSNQF to draw.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
    Partial Friend Class cCmd_WriteTextLineOnRectCenter

        Private Function WriteLineLengthForElectricsUseStartPointBox(ByVal ED As Editor,
                               ByVal CadDB As Database,
                               ByVal Trans As Transaction,
                               ByVal LineList As List(Of _LineAndBlock),
                               ByVal InsertPoint As Point3d, ByVal DecPoint As Integer,
                                ByVal StartPointPolygonList As List(Of cPolyline),
                               ByVal ElecLineLengthSort As _SortMethod) As Integer

            ' Opened for write because every text entity below is appended to it.
            Dim CurrSpace As BlockTableRecord = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

            ' Opened for write so Layer.CreateLayer can add the output layers.
            Dim LayerTable As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

            Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            ' Width of one character at _TextHeight in the created style; every column width and
            ' gap below is a multiple of it.
            Dim SPLWidth As Double = SolTextStyle.GetWidth(_TextHeight, TextStyleId)

            ' Per layer, maps each distinct rounded length to how many times it occurs.
            Dim LayerLengthDict As New Dictionary(Of String, Dictionary(Of Decimal, Integer))
            ' Keeps the first non-empty entry seen for each layer; later entries on the same layer
            ' are ignored.
            Dim LayerEntryDict As New Dictionary(Of String, String)
            Dim LayerProperty As New Dictionary(Of String, Dictionary(Of String, ExtDict.KeyValue))

            Dim LayerLineDict As New Dictionary(Of String, List(Of _LayerLine))

            Dim NonDiagonalLineList As New List(Of _LineAndBlock)

            ' Still zero throughout the first loop, because it is only incremented in the drawing
            ' loop at the end.
            Dim LineThickness As Integer = 0

            For Each t As _LineAndBlock In LineList
                Dim LayerName As String = t.Layer
                ' Empty entries never reach the dictionary, so such layers later fall back to
                ' String.Empty and get no entry text.
                If String.IsNullOrEmpty(t.Entry) = False Then
                    If LayerEntryDict.ContainsKey(LayerName) = False Then
                        LayerEntryDict.Add(LayerName, t.Entry)
                    End If
                End If
                ' The extension variables of the first item on each layer are the ones used for
                ' that layer's output.
                If LayerProperty.ContainsKey(LayerName) = False Then
                    LayerProperty.Add(LayerName, t.ExtensionVars)
                End If

                ' Only CalcType.Line items are split into segments and checked against the
                ' polygons; every other item is counted by its segment lengths alone.
                If t.CalcType = CalcType.Line Then

                    '대각선이 아니라면

                    Dim LineSegments As cPolyline.PolylineSegment() = t.GetSegmentArray
                    For Each LineSegment As cPolyline.PolylineSegment In LineSegments
                        ' Length is divided by Unit.Length, then rounded away from zero, so a
                        ' quotient of 2.345 at DecPoint 2 becomes 2.35 rather than 2.34.
                        Dim nLength As Decimal = CDec(Math.Round(LineSegment.Length / Unit.Length, DecPoint, MidpointRounding.AwayFromZero))
                        ' Endpoints go through RoundDown so matching against the polygons uses the
                        ' same coarsened coordinates.
                        Dim StartPointP As Point3d = RoundDown(LineSegment.StartPoint, LineThickness)
                        Dim EndPointP As Point3d = RoundDown(LineSegment.EndPoint, LineThickness)

                        If LayerLineDict.ContainsKey(LayerName) = True Then
                            LayerLineDict(LayerName).Add(New _LayerLine(t.Layer, nLength, StartPointP, EndPointP))
                        Else
                            LayerLineDict.Add(LayerName, New List(Of _LayerLine) From {New _LayerLine(t.Layer, nLength, StartPointP, EndPointP)})
                        End If
                    Next
                Else

                    '대각선방식이면

                    NonDiagonalLineList.Add(t)
                End If
            Next

            '레이어 라인 체크하여 겹치는 부분 찾기

            Dim LayerLineList As Dictionary(Of String, List(Of _LayerLine)) = SeekLayerPerLine(StartPointPolygonList, LayerLineDict)
            ' Counts every segment gathered above, grouped by layer, into LayerLengthDict.
            For Each t As KeyValuePair(Of String, List(Of _LayerLine)) In LayerLineDict
                Dim LayerName As String = t.Key
                Dim Lines As List(Of _LayerLine) = t.Value
                For Each ln As _LayerLine In Lines
                    If LayerLengthDict.ContainsKey(LayerName) = True Then
                        Dim LengthDict As Dictionary(Of Decimal, Integer) = LayerLengthDict(LayerName)
                        ' Passing a one-element array lets AddLengthDict apply its rounding and
                        ' zero-skipping to each segment.
                        AddLengthDict(LengthDict, {ln.Length}, DecPoint)
                    Else
                        Dim LengthDict As New Dictionary(Of Decimal, Integer)()
                        AddLengthDict(LengthDict, {ln.Length}, DecPoint)
                        LayerLengthDict.Add(LayerName, LengthDict)
                    End If
                Next
            Next

            For Each ll As _LineAndBlock In NonDiagonalLineList
                Dim LayerName As String = ll.Layer
                ' Lengths come from the item's own segment array at DecPoint and are tallied like
                ' the segments above.
                Dim Lengths As Decimal() = ll.GetSegmentPerLengthArray(DecPoint)
                If LayerLengthDict.ContainsKey(LayerName) = True Then
                    Dim LengthDict As Dictionary(Of Decimal, Integer) = LayerLengthDict(LayerName)
                    AddLengthDict(LengthDict, Lengths, DecPoint)
                Else
                    Dim LengthDict As New Dictionary(Of Decimal, Integer)()
                    AddLengthDict(LengthDict, Lengths, DecPoint)
                    LayerLengthDict.Add(LayerName, LengthDict)
                End If
            Next

            Dim LayerLengthTexts As New Dictionary(Of String, _LayerLengthText)

            For Each t As KeyValuePair(Of String, Dictionary(Of Decimal, Integer)) In LayerLengthDict
                Dim LayerName As String = t.Key
                Dim Entry As String = If(LayerEntryDict.ContainsKey(LayerName), LayerEntryDict(LayerName), String.Empty)
                Dim ExtVars As Dictionary(Of String, ExtDict.KeyValue) = If(LayerProperty.ContainsKey(LayerName), LayerProperty(LayerName), Nothing)

                Dim ln As New List(Of Decimal)
                ' Keys are copied into a list so they can be ordered without touching the count
                ' dictionary.
                ln.AddRange(t.Value.Keys.ToList)

                If ElecLineLengthSort = _SortMethod.Ascending Then
                    ln.Sort(Function(ByVal a As Decimal, ByVal b As Decimal)
                                Return a.CompareTo(b)
                            End Function)
                Else
                    ' Negating the comparison gives descending order for any method other than
                    ' Ascending.
                    ln.Sort(Function(ByVal a As Decimal, ByVal b As Decimal)
                                Return -(a.CompareTo(b))
                            End Function)
                End If

                Dim LengthSum As Decimal = 0D
                Dim LengthStringList As New List(Of String)
                For Each LengthKey As Decimal In ln
                    Dim LCount As Integer = t.Value(LengthKey)
                    ' The total counts each repetition, e.g. counts {1:3, 2.5:1, 4:2} give 3 + 2.5
                    ' + 8 = 13.5.
                    LengthSum += LengthKey * LCount
                    If LCount = 1 Then
                        LengthStringList.Add(LengthKey)
                    Else
                        ' A length of 1 repeated n times is written as just n, since 1*n equals n;
                        ' with the counts above in ascending order the formula is "3+2.5+4*2".
                        If LengthKey = 1 Then
                            LengthStringList.Add(LCount)
                        Else
                            LengthStringList.Add(LengthKey & "*" & LCount)
                        End If

                    End If
                Next

                '식
                Dim LengthFormula As String = String.Join("+", LengthStringList)
                '문자열
                LayerLengthTexts.Add(LayerName, New _LayerLengthText(LayerName, Entry, ExtVars, LengthSum, LengthFormula))
            Next


            ' Lines returned by SeekLayerPerLine are listed one by one, not grouped by count.
            For Each t As KeyValuePair(Of String, List(Of _LayerLine)) In LayerLineList
                Dim LayerName As String = t.Key
                Dim Entry As String = If(LayerEntryDict.ContainsKey(LayerName), LayerEntryDict(LayerName), String.Empty)
                Dim ExtVars As Dictionary(Of String, ExtDict.KeyValue) = If(LayerProperty.ContainsKey(LayerName), LayerProperty(LayerName), Nothing)


                Dim Lines As List(Of _LayerLine) = t.Value
                ' Sum of the individual lengths, e.g. 2 and 3.5 give 5.5 with formula "2+3.5".
                Dim LengthSum As Decimal = Lines.Sum(Function(ByVal a As _LayerLine) a.Length)

                Dim StrList As List(Of String) = (From ln In Lines Select S = ln.Length.ToString).ToList
                Dim LengthFormula As String = String.Join("+", StrList)

                ' When the layer already has a grouped text, the totals are added and these
                ' lengths are placed in front of its formula, e.g. "2+3.5+3+2.5+4*2".
                If LayerLengthTexts.ContainsKey(LayerName) = True Then
                    LengthSum += LayerLengthTexts(LayerName).Length
                    LengthFormula &= "+" & LayerLengthTexts(LayerName).LengthFormula

                    LayerLengthTexts(LayerName) = New _LayerLengthText(LayerName, Entry, ExtVars, LengthSum, LengthFormula)
                Else
                    LayerLengthTexts.Add(LayerName, New _LayerLengthText(LayerName, Entry, ExtVars, LengthSum, LengthFormula))
                End If

            Next


            Dim LinesLayerTexts As List(Of _LayerLengthText) = LayerLengthTexts.Values.ToList

            Dim EWidth As Double = 0D
            Dim LWidth As Double = 0D
            Dim TempWidth As Double = 0D
            For Each t As _LayerLengthText In LinesLayerTexts
                ' Length column width is the widest total, measured by gfLenH and scaled by
                ' SPLWidth.
                TempWidth = SPLWidth * Prinevik.PrinevikGeneral.gfLenH(CStr(t.Length))
                If LWidth < TempWidth Then
                    LWidth = TempWidth
                End If
                ' Entry column width is the widest entry among all layers.
                TempWidth = SPLWidth * Prinevik.PrinevikGeneral.gfLenH(t.Entry)
                If EWidth < TempWidth Then
                    EWidth = TempWidth
                End If
            Next

            ' Fixed room of four character widths for the layer-number column.
            Dim maxOrderWidth As Double = SPLWidth * 4

            If LWidth < TempWidth Then
                LWidth = TempWidth
            End If


            ' The shared text layer must exist before any text is placed on it.
            Call Layer.CreateLayer(Trans, CadDB, LayerTable, "!솔규격", 255)

            Dim InsertPointX As Double = InsertPoint.X
            ' With no entries at all the entry column takes no space. Example with SPLWidth 2,
            ' EWidth 6, LWidth 10: entry at X, layer number at X+8, total at X+18, formula at
            ' X+30.
            Dim EntryInsertPointX As Double = InsertPoint.X + If(EWidth = 0, 0, EWidth + SPLWidth)

            Dim LayerNameInsertPointX As Double = EntryInsertPointX + maxOrderWidth + SPLWidth
            Dim LengthInsertPointX As Double = LayerNameInsertPointX + LWidth + SPLWidth

            ' The first row sits one text height below the picked point.
            Dim InsertPointY As Double = InsertPoint.Y - _TextHeight

            ' Rows are drawn in the order this call leaves the list.
            Call SortByLayerEntry(LinesLayerTexts)

            For Each t As _LayerLengthText In LinesLayerTexts

                ' Entry text is only drawn when the layer has a non-empty entry; the other columns
                ' are always drawn.
                If t.Entry.Length > 0 Then

                    Dim EntryText As New DBText
                    EntryText.TextString = t.Entry
                    EntryText.Layer = "!솔규격"
                    EntryText.Height = _TextHeight
                    ' Entries use fixed colour index 3, while the other texts follow their layer.
                    EntryText.ColorIndex = 3
                    EntryText.Position = New Point3d(InsertPointX, InsertPointY, InsertPoint.Z)
                    Version.SetTextStyleId(EntryText, TextStyleId)
                    CurrSpace.AppendEntity(EntryText)
                    Trans.AddNewlyCreatedDBObject(EntryText, True)
                End If

                Dim LayerNumText As New DBText
                Dim LayerNumPos As New Point3d(EntryInsertPointX, InsertPointY, InsertPoint.Z)
                LayerNumText.TextString = Layer.GetNumberStringBySolTypeLayerName(t.Layer)
                LayerNumText.Layer = "!솔규격"
                LayerNumText.Height = _TextHeight
                LayerNumText.ColorIndex = gCAD_COLOR_BYLAYER
                LayerNumText.Position = LayerNumPos
                Version.SetTextStyleId(LayerNumText, TextStyleId)
                CurrSpace.AppendEntity(LayerNumText)
                Trans.AddNewlyCreatedDBObject(LayerNumText, True)

                Dim LengthText As New DBText
                Dim LengthPos As New Point3d(LayerNameInsertPointX, InsertPointY, InsertPoint.Z)
                ' The decimal total is converted to its default string form.
                LengthText.TextString = t.Length
                LengthText.Layer = "!솔규격"
                LengthText.Height = _TextHeight
                LengthText.ColorIndex = gCAD_COLOR_BYLAYER
                LengthText.Position = LengthPos
                Version.SetTextStyleId(LengthText, TextStyleId)
                CurrSpace.AppendEntity(LengthText)
                Trans.AddNewlyCreatedDBObject(LengthText, True)

                ' The formula goes on the measured layer itself, so that layer is created with the
                ' item's colour before the text is assigned to it.
                Call Layer.CreateLayer(Trans, CadDB, LayerTable, t.Layer, t.Color)

                Dim FormulaText As New DBText
                Dim FormulaPos As New Point3d(LengthInsertPointX, InsertPointY, InsertPoint.Z)
                FormulaText.TextString = t.LengthFormula
                FormulaText.Layer = t.Layer
                FormulaText.Height = _TextHeight
                FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
                FormulaText.Position = FormulaPos
                Version.SetTextStyleId(FormulaText, TextStyleId)
                CurrSpace.AppendEntity(FormulaText)
                Trans.AddNewlyCreatedDBObject(FormulaText, True)

                ' Only the formula text is passed to ExtDict.InheritSolProp with the layer's entry
                ' and extension variables.
                ExtDict.InheritSolProp(Trans, FormulaText, t.Entry, t.ExtensionVars)

                ' Rows are spaced two text heights apart.
                InsertPointY -= _TextHeight * 2
                LineThickness += 1
            Next


            ' Result is the number of layers written, which equals the number of rows drawn.
            WriteLineLengthForElectricsUseStartPointBox = LayerLengthTexts.Count
        End Function

        ''' <summary>
        ''' Adds each length to a count dictionary keyed by its rounded value, so lengths that
        ''' differ only past DecimalPoint share one key.
        ''' </summary>
        Private Sub AddLengthDict(ByVal LengthDict As Dictionary(Of Decimal, Integer), ByVal Lengths As Decimal(), ByVal DecimalPoint As Integer)
            For Each t As Decimal In Lengths
                ' Rounding away from zero, e.g. at two places 1.234 becomes 1.23 and 1.235 becomes
                ' 1.24.
                Dim nt As Decimal = Math.Round(t, DecimalPoint, MidpointRounding.AwayFromZero)
                ' Lengths that round to zero are dropped and never appear in a formula or total.
                If nt = 0 Then Continue For
                If LengthDict.ContainsKey(nt) = True Then
                    LengthDict(nt) += 1
                Else
                    LengthDict.Add(nt, 1)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds one quantity per wall as length times thickness plus any window text, and passes
        ''' the list to WriteGridECNSNQF.
        ''' </summary>
        Private Function WriteInteriorWallInsertPoint(ByVal ED As Editor,
                               ByVal CadDB As Database,
                               ByVal Trans As Transaction,
                               ByVal LineList As List(Of _Line),
                               ByVal InsertPoint As Point3d, ByVal DecPoint As Integer) As Integer

            Dim LayerSolPropList As New List(Of _LayerSolPropText)

            For Each ln As _Line In LineList

                Dim Lengths As Decimal() = ln.CPolyline.GetSegmentPerLengthArray(DecPoint)


                Dim LenStr As String

                ' A single segment stays bare, and several segments are bracketed so the
                ' multiplication applies to their sum, e.g. "(3+2)".
                If Lengths.Length = 1 Then
                    LenStr = Lengths(0).ToString
                Else
                    LenStr = "(" & String.Join("+", Lengths) & ")"
                End If

                ' Thickness is scaled by Unit.Length and rounded with the same DecPoint rule as
                ' the lengths.
                Dim ThStr As String = Math.Round(ln.CPolyline.BasePolyline.Thickness / Unit.Length, DecPoint, MidpointRounding.AwayFromZero).ToString

                Dim ValueText As String = LenStr & "*" & ThStr
                If ln.IsThereWindowText = True Then
                    ' Window text is appended as-is, so it becomes part of the expression that
                    ' gets evaluated.
                    ValueText &= ln.GetFullWindowText
                End If

                ' The shown formula is the same expression that is evaluated, e.g. "(3+2)*2.4"
                ' shows that text and computes 12.
                Dim DisplayText As String = ValueText

                Dim CalcValueText As String = CStr(Math.Round(gCalc.Evaluate(DisplayText), DecPoint, MidpointRounding.AwayFromZero))

                Dim LayerSolProp As New _LayerSolPropText(ln.Layer, ln.Entry, ln.ExtensionVars, CalcValueText, DisplayText)
                LayerSolPropList.Add(LayerSolProp)
            Next

            ' The result is whatever WriteGridECNSNQF returns for the collected rows.
            Return WriteGridECNSNQF(CadDB, Trans, LayerSolPropList, InsertPoint)

        End Function


        ''' <summary>
        ''' Same expression as WriteInteriorWallInsertPoint, but scaled by the wall's own VALUE
        ''' property when it evaluates to a non-zero number.
        ''' </summary>
        Private Function WriteInteriorWallInsertPointBySolProp(ByVal ED As Editor,
                               ByVal CadDB As Database,
                               ByVal Trans As Transaction,
                               ByVal LineList As List(Of _Line),
                               ByVal InsertPoint As Point3d, ByVal DecPoint As Integer) As Integer

            Dim LayerSolPropList As New List(Of _LayerSolPropText)

            For Each ln As _Line In LineList

                Dim Lengths As Decimal() = ln.CPolyline.GetSegmentPerLengthArray(DecPoint)

                Dim LenStr As String

                If Lengths.Length = 1 Then
                    LenStr = Lengths(0).ToString
                Else
                    LenStr = "(" & String.Join("+", Lengths) & ")"
                End If

                'Thickness에 창문 넓이가 들어가면 안됨

                Dim ThStr As String = Math.Round(ln.CPolyline.BasePolyline.Thickness / Unit.Length, DecPoint, MidpointRounding.AwayFromZero).ToString

                Dim ValueText As String = LenStr & "*" & ThStr
                If ln.IsThereWindowText = True Then
                    ValueText &= ln.GetFullWindowText
                End If
                ' VALUE is evaluated as an expression and rounded to DecPoint before use as a
                ' multiplier.
                Dim ValueMultiplier As Double = Math.Round(gCalc.Evaluate(ln.GetValue("VALUE")), DecPoint, MidpointRounding.AwayFromZero)

                Dim CalcText As String
                ' A multiplier of zero means no scaling, so the wall keeps its unscaled quantity
                ' rather than becoming zero.
                If ValueMultiplier = 0 Then
                    CalcText = ValueText
                Else
                    ' The whole base expression is bracketed, e.g. "(3+2)*2.4" with VALUE 0.5
                    ' becomes "((3+2)*2.4)*0.5" and evaluates to 6.
                    CalcText = "(" & ValueText & ")" & "*" & ValueMultiplier
                End If

                Dim CalcValueText As String = CStr(Math.Round(gCalc.Evaluate(CalcText), DecPoint, MidpointRounding.AwayFromZero))

                ' Unlike the plain routine, the displayed formula includes the multiplier.
                Dim LayerSolProp As New _LayerSolPropText(ln.Layer, ln.Entry, ln.ExtensionVars, CalcValueText, CalcText)
                LayerSolPropList.Add(LayerSolProp)
            Next

            Return WriteGridECNSNQF(CadDB, Trans, LayerSolPropList, InsertPoint)

        End Function

    End Class
End Namespace
