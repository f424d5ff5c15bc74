' Builds a quantity table in the current drawing space from the text entities the user selects.
' Run reads each text's extension dictionary values, evaluates its text string as a formula, and
' collects one _RowItem per text. It then sorts the rows and writes them as DBText entities below
' a picked point, with column positions taken from the widest value in each column. All reads and
' writes share one transaction, which is committed only after every row is written. GetValue
' supplies empty strings for missing values, and WriteSum draws a label and a rounded total at
' given coordinates.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Sol

Namespace RalriLia
''' <summary>
''' 140.Qa - 철근 집계표
''' </summary>
Public Class cQa401
    Inherits MelteLorCommand

    Sub New()
    End Sub

    ''' <summary>
    ''' The user chooses texts first and then an insertion point; cancelling either step returns
    ''' before a transaction is opened, so nothing is drawn.
    ''' </summary>
    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CpCmdName = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(oEditor, CpCmdName)

        Dim sel As New SolSelect
        ' A Nothing result means there is no usable selection, so the command ends without
        ' prompting further.
        Dim ss As SelectionSet = sel.GetSolTypeTextUserSelection(oEditor, String.Empty)
        If ss Is Nothing Then Return

        Dim PPRes As PromptPointResult
        PPRes = oEditor.GetPoint(vbLf & "삽입점 : ")
        If PPRes.Status <> PromptStatus.OK Then Return
        Dim pntIns As Point3d = PPRes.Value

        Dim db As Database = oEditor.Document.Database
        ' Nothing is committed until every row has been written, so an exception on any row leaves
        ' the drawing unchanged; Finally disposes the transaction on every path.
        Dim Trans As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim BlockRecord As BlockTableRecord = CType(Trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, db.TextStyleTableId)
            ' The height comes from a stored setting with "100" as the default; CDbl throws on a
            ' non-numeric stored value, and the Catch below reports it.
            Dim TextHeight As Double = CDbl(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))
            ' TextWidth converts gfLenH results into drawing lengths and also serves as the gap
            ' between columns.
            Dim TextWidth As Double = SolTextStyle.GetWidth(TextHeight, TextStyleId)

            Dim ItemList As New List(Of _RowItem)
            ' Each MaxLen value holds the widest rendered value seen in its column; starting at 0
            ' means an all-empty column still takes one TextWidth gap.
            Dim MaxLenConstKind As Double
            Dim MaxLenCode As Double
            Dim MaxLenName As Double
            Dim MaxLenSize As Double
            Dim MaxLenUnit As Double
            Dim MaxLenQty As Double
            Dim MaxLenFormula As Double
            Dim tmpDouble As Double

            Dim oDBText As DBText
            Dim ExtDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)

            Dim Entry As String

            Dim ConstKind As String
            Dim Code As String
            Dim Name As String
            Dim Size As String
            Dim Unit As String
            Dim Formula As String

            Dim Sum As Decimal
            For Each oSelectedObject As SelectedObject In ss
                ' The cast assumes every selected object is a DBText; any other type throws
                ' InvalidCastException, which the Catch handles before anything is committed.
                oDBText = CType(
                        Trans.GetObject(oSelectedObject.ObjectId, OpenMode.ForRead),
                        DBText
                    )

                ' Entry is kept apart from the other dictionary values because it is a sort key
                ' and is handed back to InheritSolProp for the new formula text.
                Entry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, oDBText)
                ExtDict = Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(Trans, oDBText)

                ' A missing key yields an empty string, and an empty string later suppresses that
                ' cell.
                ConstKind = GetValue(ExtDict, "공종")
                Code = GetValue(ExtDict, "CODE")
                Name = GetValue(ExtDict, "NAME")
                Size = GetValue(ExtDict, "SIZE")
                Unit = GetValue(ExtDict, "UNIT")

                Formula = oDBText.TextString
                ' The entity's own text is the formula; its result is rounded to 3 decimals with
                ' ties going away from zero, for example 12.3456 becomes 12.346.
                Sum = Math.Round(SolGlobal.gCalc.Evaluate(Formula), 3, MidpointRounding.AwayFromZero)
                ' Qty is stored as the string of the rounded Sum, so the drawn quantity matches
                ' the value measured for the column width.
                ItemList.Add(New _RowItem(ExtDict, Entry, oDBText.Layer, ConstKind, Code, Name, Size, Unit, CStr(Sum), Formula))

                ' Column width is TextWidth times gfLenH of the value, keeping the maximum; with
                ' TextWidth 80 and gfLenH 5 the width is 400.
                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(ConstKind)
                If MaxLenConstKind < tmpDouble Then MaxLenConstKind = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(Code)
                If MaxLenCode < tmpDouble Then MaxLenCode = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(Name)
                If MaxLenName < tmpDouble Then MaxLenName = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(Size)
                If MaxLenSize < tmpDouble Then MaxLenSize = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(Unit)
                If MaxLenUnit < tmpDouble Then MaxLenUnit = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(CStr(Sum))
                If MaxLenQty < tmpDouble Then MaxLenQty = tmpDouble

                tmpDouble = TextWidth * Prinevik.PrinevikGeneral.gfLenH(Formula)
                If MaxLenFormula < tmpDouble Then MaxLenFormula = tmpDouble
            Next

            ' Rows are ordered by ConstKind, then Code, then source layer, then Entry, using
            ' String.CompareTo. List.Sort is not stable, so rows equal on all four keys have no
            ' guaranteed order.
            ItemList.Sort(Function(a, b)
                              If a.ConstKind = b.ConstKind Then
                                  If a.Code = b.Code Then
                                      If a.Layer = b.Layer Then
                                          Return a.Entry.CompareTo(b.Entry)
                                      Else
                                          Return a.Layer.CompareTo(b.Layer)
                                      End If
                                  Else
                                      Return a.Code.CompareTo(b.Code)
                                  End If
                              Else
                                  Return a.ConstKind.CompareTo(b.ConstKind)
                              End If
                          End Function)

            ' The layer table is opened for write so CreateLayer can add "!솔규격"; this must happen
            ' before any new text is assigned to that layer.
            Dim LayerTable As LayerTable = CType(
                Trans.GetObject(db.LayerTableId, OpenMode.ForWrite),
                LayerTable
            )
            Layer.CreateLayer(Trans, db, LayerTable, "!솔규격")

            ' Each column starts after the previous column's start plus that column's widest value
            ' plus one TextWidth gap; with X 0, TextWidth 80 and a widest ConstKind of 400, gridX2
            ' is 480.
            Dim gridX1 As Double = pntIns.X
            Dim gridX2 As Double = gridX1 + MaxLenConstKind + TextWidth
            Dim gridX3 As Double = gridX2 + MaxLenCode + TextWidth
            Dim gridX4 As Double = gridX3 + MaxLenName + TextWidth
            Dim gridX5 As Double = gridX4 + MaxLenSize + TextWidth
            Dim gridX6 As Double = gridX5 + MaxLenUnit + TextWidth
            Dim gridX7 As Double = gridX6 + MaxLenQty + TextWidth

            ' The first baseline sits one TextHeight below the picked point, so the table grows
            ' downward from it.
            Dim gridY1 As Double = pntIns.Y - TextHeight

            Dim tmpConstKind As String = ItemList(0).ConstKind

            Dim oDBText1 As DBText
            Dim oDBText2 As DBText
            For Each Item As _RowItem In ItemList
                ' The descriptive cells are drawn only when they are non-empty, while Qty and
                ' Formula are written for every row.
                If Item.ConstKind.Length > 0 Then
                    oDBText = New DBText
                    oDBText.TextString = Item.ConstKind
                    oDBText.Layer = "!솔규격"
                    oDBText.Height = TextHeight
                    oDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    ' Z is taken from the insertion point, so all texts lie at its elevation.
                    oDBText.Position = New Point3d(gridX1, gridY1, pntIns.Z)
                    oDBText.SetTextStyleId(TextStyleId)
                    BlockRecord.AppendEntity(oDBText)
                    Trans.AddNewlyCreatedDBObject(oDBText, True)
                End If

                If Item.Code.Length > 0 Then
                    oDBText = New DBText
                    oDBText.TextString = Item.Code
                    oDBText.Layer = "!솔규격"
                    oDBText.Height = TextHeight
                    oDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    oDBText.Position = New Point3d(gridX2, gridY1, pntIns.Z)
                    oDBText.SetTextStyleId(TextStyleId)
                    BlockRecord.AppendEntity(oDBText)
                    Trans.AddNewlyCreatedDBObject(oDBText, True)
                End If

                If Item.Name.Length > 0 Then
                    oDBText = New DBText
                    oDBText.TextString = Item.Name
                    oDBText.Layer = "!솔규격"
                    oDBText.Height = TextHeight
                    oDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    oDBText.Position = New Point3d(gridX3, gridY1, pntIns.Z)
                    oDBText.SetTextStyleId(TextStyleId)
                    BlockRecord.AppendEntity(oDBText)
                    Trans.AddNewlyCreatedDBObject(oDBText, True)
                End If

                If Item.Size.Length > 0 Then
                    oDBText = New DBText
                    oDBText.TextString = Item.Size
                    oDBText.Layer = "!솔규격"
                    oDBText.Height = TextHeight
                    oDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    oDBText.Position = New Point3d(gridX4, gridY1, pntIns.Z)
                    oDBText.SetTextStyleId(TextStyleId)
                    BlockRecord.AppendEntity(oDBText)
                    Trans.AddNewlyCreatedDBObject(oDBText, True)
                End If

                If Item.Unit.Length > 0 Then
                    oDBText = New DBText
                    oDBText.TextString = Item.Unit
                    oDBText.Layer = "!솔규격"
                    oDBText.Height = TextHeight
                    oDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    oDBText.Position = New Point3d(gridX5, gridY1, pntIns.Z)
                    oDBText.SetTextStyleId(TextStyleId)
                    BlockRecord.AppendEntity(oDBText)
                    Trans.AddNewlyCreatedDBObject(oDBText, True)
                End If

                ' The quantity is written even when it is "0", so every row has a value in this
                ' column.
                oDBText1 = New DBText
                oDBText1.TextString = Item.Qty
                oDBText1.Layer = "!솔규격"
                oDBText1.Height = TextHeight
                oDBText1.ColorIndex = gCAD_COLOR_BYLAYER
                oDBText1.Position = New Point3d(gridX6, gridY1, pntIns.Z)
                oDBText1.SetTextStyleId(TextStyleId)
                BlockRecord.AppendEntity(oDBText1)
                Trans.AddNewlyCreatedDBObject(oDBText1, True)

                ' The formula text goes back onto the source entity's layer rather than "!솔규격",
                ' and is given the source Entry and extension values below.
                oDBText2 = New DBText
                oDBText2.TextString = Item.Formula
                oDBText2.Layer = Item.Layer
                oDBText2.Height = TextHeight
                oDBText2.ColorIndex = gCAD_COLOR_BYLAYER
                oDBText2.Position = New Point3d(gridX7, gridY1, pntIns.Z)
                oDBText2.SetTextStyleId(TextStyleId)
                BlockRecord.AppendEntity(oDBText2)
                Trans.AddNewlyCreatedDBObject(oDBText2, True)

                ' This runs after AddNewlyCreatedDBObject, so the text is already part of the
                ' database when the values are applied.
                Call Admin.AutoCad.ExtDict.InheritSolProp(
                    Trans,
                    oDBText2,
                    Item.Entry,
                    Item.ExtensionVars
                )

                ' Rows step down two text heights, one for the text and one for spacing; with
                ' height 100 the baselines are at Y-100, Y-300, Y-500.
                gridY1 = gridY1 - TextHeight * 2
            Next

            ' The completion message is written only after the commit succeeds.
            Trans.Commit()

            Call Admin.AutoCad.Editor.WriteMessageComplete(oEditor, CpCmdName)
        Catch ex As Exception
            Call Admin.AutoCad.Editor.WriteMessageError(oEditor, CpCmdName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns an empty string for a null dictionary or an absent key, so callers can test Length
    ''' without a null check; lookup uses the dictionary's own key comparer.
    ''' </summary>
    Private Function GetValue(ExtDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue), Var As String) As String
        If ExtDict Is Nothing Then Return String.Empty
        If Not ExtDict.ContainsKey(Var) Then Return String.Empty
        Return ExtDict(Var).Value
    End Function

    ''' <summary>
    ''' Holds one table row. ExtensionVars keeps the reference to the dictionary read from the
    ''' source text, so it can be passed on to InheritSolProp.
    ''' </summary>
    Private Class _RowItem
        Public Entry As String
        Public Layer As String

        Public ConstKind As String
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
        Public Qty As String
        Public Formula As String

        Public ReadOnly ExtensionVars As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)

        Public Sub New(ExtensionVars As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue), Entry As String, Layer As String, ConstKind As String, Code As String, Name As String, Size As String, Unit As String, Qty As String, Formula As String)
            Me.ExtensionVars = ExtensionVars

            Me.Entry = Entry
            Me.Layer = Layer

            Me.ConstKind = ConstKind
            Me.Code = Code
            Me.Name = Name
            Me.Size = Size
            Me.Unit = Unit
            Me.Qty = Qty
            Me.Formula = Formula
        End Sub
    End Class

    ''' <summary>
    ''' Draws the label "계" at EntryX and the total at ValueX on row Y, with Z fixed at 0 and color
    ''' index 255 instead of ByLayer. The total is rounded the same way as the row quantities.
    ''' </summary>
    Private Sub WriteSum(Trans As Transaction, BlockRecord As BlockTableRecord, TextStyleId As ObjectId, TextHeight As Double, Y As Double, EntryX As Double, ValueX As Double, Sum As Decimal)
        Dim oDBText As DBText

        oDBText = New DBText
        oDBText.TextString = "계"
        oDBText.Layer = "!솔규격"
        oDBText.Height = TextHeight
        oDBText.ColorIndex = 255
        oDBText.Position = New Point3d(EntryX, Y, 0)
        oDBText.SetTextStyleId(TextStyleId)
        BlockRecord.AppendEntity(oDBText)
        Trans.AddNewlyCreatedDBObject(oDBText, True)

        Dim rSum As Decimal = Math.Round(Sum, 3, MidpointRounding.AwayFromZero)

        oDBText = New DBText
        oDBText.TextString = CStr(rSum)
        oDBText.Layer = "!솔규격"
        oDBText.Height = TextHeight
        oDBText.ColorIndex = 255
        oDBText.Position = New Point3d(ValueX, Y, 0)
        oDBText.SetTextStyleId(TextStyleId)
        BlockRecord.AppendEntity(oDBText)
        Trans.AddNewlyCreatedDBObject(oDBText, True)
    End Sub
End Class
End Namespace
