' Builds quantity tables as DBText entities in the current space, inside a transaction the caller
' supplies. WriteLineLength groups line segments by layer into length-to-count tallies. It turns
' each layer into a total and a "length*count" formula, and writes one text row per layer in
' columns sized to their text. WriteLineLengthBySolProp and WriteBlockBySolProp turn each item
' into a value and formula row and pass the rows to WriteGridECNSNQF, which draws a fixed-width
' boxed grid with a sum row closing each run of one layer. Labels go on the "!솔규격" layer, while
' each formula text goes on its item's own layer and receives that item's entry and extension
' values.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Common.AutoCad.Version
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Sol.SolGlobal

Namespace RalriLia

    Partial Class cCmd_WriteTextLineOnRectCenter

        ''' <summary>
        ''' Returns the number of layer rows written. Every object is appended to the current space
        ''' and registered with Trans, so nothing persists unless the caller commits. DecPoint is
        ''' passed through to segment extraction and to AddLengthDict.
        ''' </summary>
        Private Function WriteLineLength(ByVal ED As Editor, ByVal CadDB As Database, Trans As Transaction, LineList As List(Of _LineAndBlock), InsertPoint As Point3d, DecPoint As Integer) As Integer
            Dim Count As Integer
            Dim Space As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim Layers As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            Dim PTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            Dim PTextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, PTextStyleId)
            ' Three per-layer maps keyed by layer name: the length-to-quantity tally, the first
            ' non-empty entry seen, and the extension values of the first line seen on that layer.
            ' A later line on the same layer never replaces the stored entry or extension values.
            Dim LayerDictionary As New Dictionary(Of String, Dictionary(Of Decimal, Integer))
            Dim LayerEntryDict As New Dictionary(Of String, String)
            Dim LayerSolProp As New Dictionary(Of String, Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue))
            For Each il In LineList
                Dim aLayerName As String = il.Layer
                If Not String.IsNullOrEmpty(il.Entry) Then
                    If Not LayerEntryDict.ContainsKey(aLayerName) Then
                        LayerEntryDict.Add(aLayerName, il.Entry)
                    End If
                End If
                If Not LayerSolProp.ContainsKey(aLayerName) Then
                    LayerSolProp.Add(aLayerName, il.ExtensionVars)
                End If
                Dim 길이배열 As Decimal() = il.GetSegmentPerLengthArray(DecPoint)
                ' AddLengthDict merges into the layer's existing map or into a fresh one, so all
                ' lines on one layer share a single length-to-quantity tally.
                If LayerDictionary.ContainsKey(aLayerName) Then
                    Dim LayerKind As Dictionary(Of Decimal, Integer) = LayerDictionary.Item(aLayerName)
                    AddLengthDict(LayerKind, 길이배열, DecPoint)
                Else
                    Dim LayerKind As New Dictionary(Of Decimal, Integer)
                    AddLengthDict(LayerKind, 길이배열, DecPoint)
                    LayerDictionary.Add(aLayerName, LayerKind)
                End If
            Next

            ' Fixed width of four characters reserved for the layer number column.
            Dim LayerFormula As Double = (PTextWidth * 4)
            Dim LayerEntry As Double
            Dim LayerLength As Double
            Dim TitleMaxLength As Double
            Dim LayerValue As Double
            Dim ListLayerLengthSting As New List(Of _LayerLengthText)

            For Each kvp As KeyValuePair(Of String, Dictionary(Of Decimal, Integer)) In LayerDictionary
                Dim aLayer As String = kvp.Key
                Dim aEntry As String = String.Empty
                If LayerEntryDict.ContainsKey(aLayer) Then aEntry = LayerEntryDict.Item(aLayer)

                Dim ExtVars As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue) = Nothing
                If LayerSolProp.ContainsKey(aLayer) Then ExtVars = LayerSolProp.Item(aLayer)

                Dim LayerSegmentList As New List(Of Decimal)
                LayerSegmentList.AddRange(kvp.Value.Keys.ToList)
                ' The negated comparison sorts lengths largest first, so each formula reads from
                ' the longest segment down.
                LayerSegmentList.Sort(Function(a, b) -a.CompareTo(b))
                Dim LengthFormula As New List(Of String)
                Dim Length As Decimal = 0
                ' Example: a tally {2.5→3, 1→4, 0.75→1} gives Length 7.5+4+0.75 = 12.25 and the
                ' formula "2.5*3+4+0.75". A quantity of 1 shows only the length, and a length of
                ' exactly 1 shows only the quantity.
                For Each aLength As Decimal In LayerSegmentList
                    Dim aQuantity As Integer = kvp.Value.Item(aLength)
                    Length += (aLength * aQuantity)
                    If aQuantity = 1 Then
                        LengthFormula.Add(aLength)
                    ElseIf CDbl(aLength) = 1 Then
                        LengthFormula.Add(aQuantity)
                    Else
                        LengthFormula.Add(aLength & "*" & aQuantity)
                    End If
                Next

                ListLayerLengthSting.Add(New _LayerLengthText(aLayer, aEntry, ExtVars, Length, String.Join("+", LengthFormula)))
            Next


            ' Finds the widest length text and the widest entry text, each as PTextWidth times
            ' gfLenH of the text. The grand total of all lengths is summed only so that its text
            ' width can also widen the length column; the total itself is not written.
            For Each il In ListLayerLengthSting
                TitleMaxLength += CDbl(il.Length)
                LayerValue = PTextWidth * gfLenH(il.Length)
                If LayerLength < LayerValue Then LayerLength = LayerValue
                LayerValue = PTextWidth * gfLenH(il.Entry)
                If LayerEntry < LayerValue Then LayerEntry = LayerValue
            Next
            LayerValue = PTextWidth * gfLenH(CStr(TitleMaxLength))
            If LayerLength < LayerValue Then LayerLength = LayerValue

            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, Layers, "!솔규격", 255)

            Dim RowLengthX As Double = InsertPoint.X
            ' The entry column gets zero width when no layer has an entry, so the layer number
            ' column then starts at InsertPoint.X. Each later column starts after the previous
            ' width plus a gap of one character. Example: PTextWidth 2, LayerEntry 10 and X 0 give
            ' RowEntryX 12 and RowLayerX 12+8+2 = 22; with LayerLength 12, RowLengthFormulaX is
            ' 36.
            Dim RowEntryX As Double = InsertPoint.X + If(LayerEntry = 0, 0, (LayerEntry + PTextWidth))
            Dim RowLayerX As Double = RowEntryX + LayerFormula + PTextWidth
            Dim RowLengthFormulaX As Double = RowLayerX + LayerLength + PTextWidth
            ' The first baseline sits one text height below the insert point, and each row steps
            ' down two text heights.
            Dim RowY As Double = InsertPoint.Y - _TextHeight


            SortByLayerEntry(ListLayerLengthSting)
            Dim PLayerBlockName As String = ListLayerLengthSting(0).Layer
            For Each il In ListLayerLengthSting

                ' Entry is String.Empty for layers without one, so those rows get no entry text.
                ' An entry is drawn in colour 3 at the leftmost column, RowLengthX.
                If il.Entry.Length > 0 Then
                    Dim LayerEntryTextt As New DBText
                    LayerEntryTextt.TextString = il.Entry
                    LayerEntryTextt.Layer = "!솔규격"
                    LayerEntryTextt.Height = _TextHeight
                    LayerEntryTextt.ColorIndex = 3
                    LayerEntryTextt.Position = New Point3d(RowLengthX, RowY, InsertPoint.Z)
                    SetTextStyleId(LayerEntryTextt, PTextStyleId)
                    Space.AppendEntity(LayerEntryTextt)
                    Trans.AddNewlyCreatedDBObject(LayerEntryTextt, True)
                End If

                Dim LayerSolTextt As New DBText
                Dim LayerSolTextInsertPoint As New Point3d(RowEntryX, RowY, InsertPoint.Z)
                ' The layer number text comes from GetNumberStringBySolTypeLayerName and is placed
                ' at RowEntryX.
                LayerSolTextt.TextString = Admin.AutoCad.Layer.GetNumberStringBySolTypeLayerName(il.Layer)
                LayerSolTextt.Layer = "!솔규격"
                LayerSolTextt.Height = _TextHeight
                LayerSolTextt.ColorIndex = gCAD_COLOR_BYLAYER
                LayerSolTextt.Position = LayerSolTextInsertPoint
                SetTextStyleId(LayerSolTextt, PTextStyleId)
                Space.AppendEntity(LayerSolTextt)
                Trans.AddNewlyCreatedDBObject(LayerSolTextt, True)

                Dim LayerSolTextLength As New DBText
                Dim LayerSolTextLengthInsertPoint As New Point3d(RowLayerX, RowY, InsertPoint.Z)
                LayerSolTextLength.TextString = il.Length
                LayerSolTextLength.Layer = "!솔규격"
                LayerSolTextLength.Height = _TextHeight
                LayerSolTextLength.ColorIndex = gCAD_COLOR_BYLAYER
                LayerSolTextLength.Position = LayerSolTextLengthInsertPoint
                SetTextStyleId(LayerSolTextLength, PTextStyleId)
                Space.AppendEntity(LayerSolTextLength)
                Trans.AddNewlyCreatedDBObject(LayerSolTextLength, True)

                ' The item's layer is created with its colour before the formula text is assigned
                ' to it.
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, Layers, il.Layer, il.Color)

                Dim LayerSolFormulaLength As New DBText
                Dim LayerSolFormularLengthInsertPoint As New Point3d(RowLengthFormulaX, RowY, InsertPoint.Z)
                LayerSolFormulaLength.TextString = il.LengthFormula
                LayerSolFormulaLength.Layer = il.Layer
                LayerSolFormulaLength.Height = _TextHeight
                LayerSolFormulaLength.ColorIndex = gCAD_COLOR_BYLAYER
                LayerSolFormulaLength.Position = LayerSolFormularLengthInsertPoint
                SetTextStyleId(LayerSolFormulaLength, PTextStyleId)
                Space.AppendEntity(LayerSolFormulaLength)
                Trans.AddNewlyCreatedDBObject(LayerSolFormulaLength, True)
                ' Copies the layer's entry and extension values onto the formula text, so the text
                ' carries the same properties as its source lines.
                Admin.AutoCad.ExtDict.InheritSolProp(Trans, LayerSolFormulaLength, il.Entry, il.ExtensionVars)
                RowY -= _TextHeight * 2
                Count += 1
            Next
            Return Count
        End Function

        ''' <summary>
        ''' Returns the count of item rows, not counting sum rows. LayerTextList must hold at least
        ''' one item, because its first element's layer seeds the grouping.
        ''' </summary>
        Private Function WriteGridECNSNQF(CadDB As Database, Trans As Transaction, LayerTextList As List(Of _LayerSolPropText), InsertPoint As Point3d) As Integer

            Dim LayerTextHeight As Double = 200
            Dim Space As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim Layers As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            Dim PTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            Dim PTextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(LayerTextHeight, PTextStyleId)

            ' The entry column is included only if at least one item has a non-blank entry.
            Dim EntryHave As Boolean = False
            For Each lr In LayerTextList
                If Not String.IsNullOrWhiteSpace(lr.Entry) Then
                    EntryHave = True
                    Exit For
                End If
            Next

            ' Each cell is 2.25 text heights tall: 200*2+50 = 450. That leaves dy = (450-200)/2 =
            ' 125 on either side of the 200-high text, so the text sits vertically centred.
            Dim BoxTextHeight As Double = LayerTextHeight * 2 + LayerTextHeight / 4
            Dim dy As Double = (BoxTextHeight - LayerTextHeight) / 2
            Dim dx1 As Double = InsertPoint.X
            ' Column boundaries are in drawing units. With entries they fall at X, X+1880, X+3760,
            ' X+8435, X+13110, X+14180 and X+15773. Without entries, dx2 equals dx1, so the code
            ' column starts at the insert point.
            Dim dx2 As Double = If(EntryHave, dx1 + 1880, dx1)
            Dim dx3 As Double = dx2 + 1880
            Dim dx4 As Double = dx3 + 4675
            Dim dx5 As Double = dx4 + 4675
            Dim dx6 As Double = dx5 + 1070
            Dim dx7 As Double = dx6 + 1593

            ' Each text is inset by one character width from its column boundary.
            Dim tx1 As Double = dx1 + PTextWidth
            Dim tx2 As Double = dx2 + PTextWidth
            Dim tx3 As Double = dx3 + PTextWidth
            Dim tx4 As Double = dx4 + PTextWidth
            Dim tx5 As Double = dx5 + PTextWidth
            Dim tx6 As Double = dx6 + PTextWidth
            Dim tx7 As Double = dx7 + PTextWidth

            ' The widths and start positions must stay paired element by element: seven columns
            ' with entries, six without. The last column, 9350 wide, holds the formula.
            Dim BoxTextWidth() As Double = If(EntryHave, {1880R, 1880, 4675, 4675, 1070, 1593, 9350}, {1880R, 4675, 4675, 1070, 1593, 9350})
            Dim dx() As Double = If(EntryHave, {dx1, dx2, dx3, dx4, dx5, dx6, dx7},
                                                           {dx2, dx3, dx4, dx5, dx6, dx7})

            Dim TextY As Double
            Dim BoxY As Double = InsertPoint.Y
            Dim Count As Integer

            ' The first baseline is 325 below BoxY, which is the text height plus dy.
            TextY = BoxY - LayerTextHeight - dy
            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, Layers, "!임시텍스트", 256)
            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, Layers, "!솔규격", 255)

            Dim SumValue As Double
            ' A sum row is emitted only when the layer changes between consecutive items. A
            ' layer's items are therefore summed together only if the sort leaves them adjacent.
            SortByLayerEntry(LayerTextList)
            Dim PLayerBlockName As String = LayerTextList(0).Layer
            For Each lr In LayerTextList

                ' On a layer change, the previous group is closed first. One extra box row is
                ' drawn, the sum is written under the name and quantity columns, and the sum is
                ' reset, all one row above the current item.
                If Not PLayerBlockName = lr.Layer Then
                    Call WriteBoxRows(Trans, Space, dx, BoxY, BoxTextWidth, BoxTextHeight)
                    Call WriteSumByFieldName(Trans, Space, PTextStyleId, TextY, tx3, tx6, SumValue)

                    SumValue = 0
                    PLayerBlockName = lr.Layer
                    BoxY -= BoxTextHeight
                    TextY -= BoxTextHeight
                End If

                ' Value is the numeric string built by the callers, and CDbl parses it for the
                ' running sum.
                SumValue += CDbl(lr.Value)
                Call WriteBoxRows(Trans, Space, dx, BoxY, BoxTextWidth, BoxTextHeight)

                ' Non-blank entries exist only when EntryHave is true, so tx1 always falls inside
                ' a drawn entry column.
                If Not String.IsNullOrWhiteSpace(lr.Entry) Then
                    Dim EntryText As New DBText
                    EntryText.TextString = lr.Entry
                    EntryText.Layer = "!솔규격"
                    EntryText.Height = LayerTextHeight
                    EntryText.ColorIndex = 3
                    EntryText.Position = New Point3d(tx1, TextY, InsertPoint.Z)
                    SetTextStyleId(EntryText, PTextStyleId)
                    Space.AppendEntity(EntryText)
                    Trans.AddNewlyCreatedDBObject(EntryText, True)
                End If

                Dim CodeText As New DBText
                CodeText.TextString = lr.Code
                CodeText.Layer = "!솔규격"
                CodeText.Height = LayerTextHeight
                CodeText.ColorIndex = gCAD_COLOR_BYLAYER
                CodeText.Position = New Point3d(tx2, TextY, InsertPoint.Z)
                SetTextStyleId(CodeText, PTextStyleId)
                Space.AppendEntity(CodeText)
                Trans.AddNewlyCreatedDBObject(CodeText, True)


                Dim NameText As New DBText
                NameText.TextString = lr.Name
                NameText.Layer = "!솔규격"
                NameText.Height = LayerTextHeight
                NameText.ColorIndex = gCAD_COLOR_BYLAYER
                NameText.Position = New Point3d(tx3, TextY, InsertPoint.Z)
                SetTextStyleId(NameText, PTextStyleId)
                Space.AppendEntity(NameText)
                Trans.AddNewlyCreatedDBObject(NameText, True)

                Dim SizeText As New DBText
                SizeText.TextString = lr.Size
                SizeText.Layer = "!솔규격"
                SizeText.Height = LayerTextHeight
                SizeText.ColorIndex = gCAD_COLOR_BYLAYER
                SizeText.Position = New Point3d(tx4, TextY, InsertPoint.Z)
                SetTextStyleId(SizeText, PTextStyleId)
                Space.AppendEntity(SizeText)
                Trans.AddNewlyCreatedDBObject(SizeText, True)

                Dim UnitText As New DBText
                UnitText.TextString = lr.Unit
                UnitText.Layer = "!솔규격"
                UnitText.Height = LayerTextHeight
                UnitText.ColorIndex = gCAD_COLOR_BYLAYER
                UnitText.Position = New Point3d(tx5, TextY, InsertPoint.Z)
                SetTextStyleId(UnitText, PTextStyleId)
                Space.AppendEntity(UnitText)
                Trans.AddNewlyCreatedDBObject(UnitText, True)


                Dim QuantityText As New DBText
                Dim QuantityTextInsertPoint As New Point3d(tx6, TextY, InsertPoint.Z)
                QuantityText.TextString = lr.Value
                QuantityText.Layer = "!솔규격"
                QuantityText.Height = LayerTextHeight
                QuantityText.ColorIndex = gCAD_COLOR_BYLAYER
                QuantityText.Position = QuantityTextInsertPoint
                SetTextStyleId(QuantityText, PTextStyleId)
                Space.AppendEntity(QuantityText)
                Trans.AddNewlyCreatedDBObject(QuantityText, True)

                ' The item's layer must exist with its colour before the formula text is placed on
                ' it.
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, Layers, lr.Layer, lr.Color)

                Dim FormulaText As New DBText
                Dim FormulaTextInsertPoint As New Point3d(tx7, TextY, InsertPoint.Z)
                FormulaText.TextString = lr.Formula
                FormulaText.Layer = lr.Layer
                FormulaText.Height = LayerTextHeight
                FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
                FormulaText.Position = FormulaTextInsertPoint
                SetTextStyleId(FormulaText, PTextStyleId)
                Space.AppendEntity(FormulaText)
                Trans.AddNewlyCreatedDBObject(FormulaText, True)
                ' Attaches the item's entry and extension values to the formula text.
                Admin.AutoCad.ExtDict.InheritSolProp(Trans, FormulaText, lr.Entry, lr.ExtensionVars)

                BoxY -= BoxTextHeight
                TextY -= BoxTextHeight
                Count += 1

            Next
            ' The last group has no following layer change, so its box and sum row are written
            ' after the loop.
            Call WriteBoxRows(Trans, Space, dx, BoxY, BoxTextWidth, BoxTextHeight)
            Call WriteSumByFieldName(Trans, Space, PTextStyleId, TextY, tx3, tx6, SumValue)
            Return Count

        End Function

        ''' <summary>
        ''' Builds one grid row per line from its segment lengths and its VALUE multiplier, then
        ''' returns the grid's row count.
        ''' </summary>
        Private Function WriteLineLengthBySolProp(ED As Editor, CadDB As Database, Trans As Transaction, LineList As List(Of _AllLineAndBlock), InsertPoint As Point3d, DecPoint As Integer) As Integer

            Dim LayerTextList As New List(Of _LayerSolPropText)

            For Each lLine In LineList
                Dim 길이배열() As Decimal = lLine.GetSegmentPerLengthArray(DecPoint)
                ' A single segment gives a plain number, and several segments are joined with "+".
                Dim Length As String = If(길이배열.Length = 1, 길이배열(0).ToString, String.Join("+", 길이배열))
                ' VALUE is evaluated by gCalc and rounded to DecPoint places, with halves rounded
                ' away from zero.
                Dim 수량 As Double = Math.Round(gCalc.Evaluate(lLine.GetValue("VALUE")), DecPoint, MidpointRounding.AwayFromZero)

                Dim LineFormula As String
                ' A zero multiplier is treated as no multiplier, so the row shows the plain length
                ' sum rather than zero. Example: segments 1.2 and 3.4 with VALUE "2" give
                ' "(1.2+3.4)*2" and Value 9.2; with VALUE "0" they give "1.2+3.4" and 4.6.
                If 수량 = 0 Then
                    LineFormula = Length
                Else
                    LineFormula = "(" & Length & ")" & "*" & 수량
                End If
                ' The formula string itself is evaluated for the row value, so the displayed
                ' formula and the value always come from the same text.
                Dim Value As String = CStr(Math.Round(gCalc.Evaluate(LineFormula), DecPoint, MidpointRounding.AwayFromZero))
                Dim LTBSolP As New _LayerSolPropText(lLine.Layer, lLine.Entry, lLine.ExtensionVars, Value, LineFormula)
                LayerTextList.Add(LTBSolP)
            Next
            Return WriteGridECNSNQF(CadDB, Trans, LayerTextList, InsertPoint)
        End Function

        ''' <summary>
        ''' The VALUE text of each block serves directly as the formula. Its evaluated result is
        ''' rounded to a fixed three places, with halves away from zero, instead of to a
        ''' caller-given precision.
        ''' </summary>
        Private Function WriteBlockBySolProp(ED As Editor, CadDB As Database, Trans As Transaction, BlockList As List(Of _AllLineAndBlock), InsertPoint As Point3d) As Integer
            Dim LayerTextList As New List(Of _LayerSolPropText)

            For Each block In BlockList
                Dim Formula As String = block.GetValue("VALUE")
                Dim Value As String = CStr(Math.Round(gCalc.Evaluate(Formula), 3, MidpointRounding.AwayFromZero))
                Dim BTSolP As New _LayerSolPropText(block.Layer, block.Entry, block.ExtensionVars, Value, Formula)
                LayerTextList.Add(BTSolP)
            Next
            Return WriteGridECNSNQF(CadDB, Trans, LayerTextList, InsertPoint)
        End Function

    End Class
End Namespace
