' Provides three AutoCAD commands that move tabular data between the Windows clipboard and the
' drawing. TextWrite reads clipboard text split into lines and tabs and writes each cell as a
' DBText on a dedicated layer, lining up columns by the widest cell as measured through
' GetFontWidth. The two TagSanCopy commands go the other way: they find a quantity for each code,
' taken either from an entity's extension-dictionary entry code or from text on a fixed layer,
' total the quantities in a dictionary, and put one tab-separated line per code on the clipboard.
' GetObjectValue and IsMatchObjectValue turn an entity into a length, area or count, and the
' selection helpers return Nothing when the user cancels or selects nothing. Each command opens
' its own transaction and disposes it in Finally, and only TextWrite commits.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Friend Class cCmd_ClipBoard
    ''' <summary>
    ''' Number of decimal places passed to every MathF.Round call in GetObjectValue and
    ''' IsMatchObjectValue.
    ''' </summary>
    Private Const _DECIMAL_POINT As Integer = 3

    '객판규격에서 사용하는 클립보드 입력
    Public Sub TextWrite()


        Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim oCmdName As String = "클립보드 문자 쓰기"
        Admin.AutoCad.Editor.WriteMessage(oEditor, oCmdName)
        Dim oDatabase As Database = oEditor.Document.Database
        ' The transaction is started before the Try so that Finally disposes it on every path,
        ' including the early Exit Sub after a cancelled point prompt; nothing reaches the drawing
        ' unless Commit runs.
        Dim oTransaction As Transaction = oDatabase.TransactionManager.StartTransaction

        Try


            'Point3d 점 입력
            Dim ptOptions As New PromptPointOptions("" & vbLf & " 삽입점을 선택하세요!")
            Dim ptPointRes As PromptPointResult = oEditor.GetPoint(ptOptions)
            If ptPointRes.Status <> PromptStatus.OK Then Exit Sub
            Dim strLayerName As String = "!임시텍스트"
            Dim strTextHeightOption As String = Admin.AutoCad.ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
            ' When the stored setting is empty, the number 200 is assigned to the string (Option
            ' Strict Off allows this), so Val yields a default height of 200.
            If strTextHeightOption.Length = 0 Then strTextHeightOption = 200 '입력되지않았을경우
            Dim dTextHeight As Double = Val(strTextHeightOption)
            '레이어 생성
            Dim oLayerTable As LayerTable
            ' The layer table is opened for write before it is handed to CreateLayer together with
            ' the same transaction.
            oLayerTable = CType(oTransaction.GetObject(oDatabase.LayerTableId, OpenMode.ForWrite), LayerTable)
            Admin.AutoCad.Layer.CreateLayer(oTransaction, oDatabase, oLayerTable, strLayerName)
            '텍스트 스타일 생성
            Dim oTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(oTransaction, oDatabase.TextStyleTableId)

            ' The width of one character, measured on a "0" with the final height, layer and
            ' style, is the unit for all horizontal spacing below.
            Dim dblFontWidth As Double = GetFontWidth(dTextHeight, strLayerName, oTextStyleId)

            '텍스트 작성
            Dim oStrBuilder As New System.Text.StringBuilder
            oStrBuilder.Append(System.Windows.Forms.Clipboard.GetText)
            '맨마지막 \r\n 제거
            If oStrBuilder.ToString.EndsWith(ControlChars.NewLine) Then
                ' Only the final LF of a trailing CRLF is removed; the CR left on the last row is
                ' stripped by the Replace inside the row loop, so the split below produces no
                ' empty last row.
                oStrBuilder.Remove(oStrBuilder.Length - 1, 1)
            End If
            Dim strClipBoardText() As String = oStrBuilder.ToString.Split(New String() {ControlChars.NewLine}, StringSplitOptions.None)

            Dim nRowCount As Integer = strClipBoardText.Length - 1
            ' The column count comes from the first row only and every row is indexed against it;
            ' both values are upper bounds, so three cells per row give nColCount 2.
            Dim nColCount As Integer = strClipBoardText(0).Split(vbTab).Length - 1
            Dim strWriteText(nRowCount, nColCount) As String
            ' Holds the widest estimated cell width for each column across all rows; later rows
            ' can only widen a column.
            Dim dblMaxWidth(nColCount) As Double
            For i = 0 To nRowCount
                strClipBoardText(i) = strClipBoardText(i).Replace("" & vbCr, "").Replace("" & vbLf, "") '혹시나
                ' An empty row leaves its strWriteText entries Nothing and adds no width, but it
                ' still uses a line of vertical space in the writing loop.
                If strClipBoardText(i).Length = 0 Then GoTo Skip
                Dim strArrColText() As String = strClipBoardText(i).Split(vbTab)
                For j = 0 To nColCount
                    Dim strCellText As String = strArrColText(j)
                    ' The cell width is estimated as the font width times the value gfLenH returns
                    ' for the cell text, rather than being measured on real text.
                    Dim dblTextWidth As Double = dblFontWidth * Prinevik.PrinevikGeneral.gfLenH(strCellText)
                    If dblMaxWidth(j) < dblTextWidth Then
                        dblMaxWidth(j) = dblTextWidth
                    End If
                    strWriteText(i, j) = strCellText
                Next
Skip:
            Next
            Dim ptStart As Point3d = ptPointRes.Value
            Dim btr As BlockTableRecord = oTransaction.GetObject(oDatabase.CurrentSpaceId, OpenMode.ForWrite)
            ' The coordinates are held as Integer, so each insertion position is converted to a
            ' whole drawing unit.
            Dim nY As Integer = ptStart.Y
            For i = 0 To nRowCount
                Dim nX As Integer = ptStart.X
                For j = 0 To nColCount
                    ' Empty cells write nothing but still advance X by the column width, so cells
                    ' to the right stay in their columns.
                    If strWriteText(i, j) Is Nothing OrElse strWriteText(i, j).Length = 0 Then
                        ' The column step is the widest cell plus two character widths; with the
                        ' insertion point X at 1000, a column 0 maximum of 300 and a font width of
                        ' 150, column 1 starts at 1000 + 300 + 300 = 1600.
                        nX = nX + (dblMaxWidth(j) + (dblFontWidth * 2))
                        GoTo SkipNext
                    End If
                    Dim oTexts As New DBText
                    With oTexts
                        .TextString = strWriteText(i, j)
                        .Height = dTextHeight
                        .Layer = strLayerName
                    End With
                    Version.SetTextStyleId(oTexts, oTextStyleId)
                    With oTexts
                        .ColorIndex = gCAD_COLOR_BYLAYER
                        .Position = New Point3d(nX, nY, 0)
                    End With
                    btr.AppendEntity(oTexts)
                    oTransaction.AddNewlyCreatedDBObject(oTexts, True)
                    nX = nX + (dblMaxWidth(j) + (dblFontWidth * 2))
SkipNext:
                Next
                ' Rows are spaced twice the text height apart; at the default height of 200 each
                ' row sits 400 units below the one before.
                nY = nY - (dTextHeight * 2)
            Next

            oTransaction.Commit()

            Admin.AutoCad.Editor.WriteMessageComplete(oEditor, oCmdName)

            Exit Sub
        Catch ex As Exception
            ' Any exception is reported by message only; because Commit was not reached, disposing
            ' the transaction in Finally leaves the drawing without the new texts.
            oEditor.WriteMessage(vbLf & oCmdName & vbLf & "오류! " & ex.Message)
            Exit Sub
        Finally
            oTransaction.Dispose()
        End Try
    End Sub

    '태그산출 클립보드 복사(엔트리)
    Public Sub TagSanCopy_ByEntry()

        Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim oCmdName As String = "태그산출 클립보드 복사(엔트리)"
        Admin.AutoCad.Editor.WriteMessage(oEditor, oCmdName)
        Dim oTransaction As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction

        Try

            ' GetUserSelection returns Nothing on cancel or an empty pick, and the command then
            ' ends without touching the clipboard.
            Dim oSelectionSet As SelectionSet = GetUserSelection(oEditor)
            If oSelectionSet Is Nothing Then Exit Sub
            Dim oProgress As New ProgressMeter
            oProgress.SetLimit(oSelectionSet.Count)
            oProgress.Start(oCmdName & " 코드 추출...")
            Dim dictCount As New Dictionary(Of String, Double)
            For Each oSselectObject As SelectedObject In oSelectionSet
                oProgress.MeterProgress()
                Dim oEntity As Entity = oTransaction.GetObject(oSselectObject.ObjectId, OpenMode.ForRead)
                Dim extDic As ObjectId = oEntity.ExtensionDictionary
                ' Only entities that have an extension dictionary are read, and an entity whose
                ' entry code is empty is skipped, so unrelated geometry in the selection adds
                ' nothing.
                If extDic.IsNull = False Then
                    Dim strEntryCode As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(oTransaction, oEntity)
                    If strEntryCode.Length = 0 Then Continue For
                    ' Quantities for the same code are summed; two lines with the code A worth
                    ' 1.234 and 2.5 give A a total of 3.734.
                    Dim dblCount As Double = GetObjectValue(oEntity)
                    If dictCount.ContainsKey(strEntryCode) Then
                        dictCount(strEntryCode) += dblCount
                    Else
                        dictCount.Add(strEntryCode, dblCount)
                    End If
                End If
            Next
            oProgress.Stop()
            oProgress.Dispose()
            ' A second meter is created for the output phase because its limit is the number of
            ' distinct codes, not the number of selected objects.
            oProgress = New ProgressMeter
            oProgress.SetLimit(dictCount.Count)
            oProgress.Start(oCmdName & " 클립보드 집계...")
            Dim oStrBuilder As New System.Text.StringBuilder
            ' Each line holds the code, four tabs and the total, so when pasted into a grid the
            ' total lands in the fifth column; the order of lines follows the dictionary's
            ' enumeration.
            For Each strEntryCode As String In dictCount.Keys
                oProgress.MeterProgress()
                ' Converting the Double total to Decimal before it is written keeps at most 15
                ' significant digits, so a sum such as 0.1 + 0.2 prints as 0.3 and not as a long
                ' binary remainder.
                Dim dec As Decimal = dictCount(strEntryCode)
                oStrBuilder.Append(strEntryCode)
                oStrBuilder.Append(ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab)    '태그번호까지 제거(2025-08-27)
                oStrBuilder.Append(dec & ControlChars.NewLine)
            Next
            oProgress.Stop()
            oProgress.Dispose()
            ' The clipboard is cleared and then replaced with plain text, so nothing copied
            ' earlier is left beside it.
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(oStrBuilder.ToString, System.Windows.Forms.TextDataFormat.Text)
            oEditor.WriteMessage(vbLf & oCmdName & " " & dictCount.Count & "개 완료!")

            Exit Sub
        Catch ex As Exception
            oEditor.WriteMessage(vbLf & oCmdName & vbLf & "오류! " & ex.Message)
            Exit Sub
        Finally
            oTransaction.Dispose()
        End Try
    End Sub

    '태그산출 클립보드 복사(코드텍스트)
    Public Sub TagSanCopy_ByCodeText()

        Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim oCmdName As String = "태그산출 클립보드 복사(코드텍스트)"
        Admin.AutoCad.Editor.WriteMessage(oEditor, oCmdName)
        Dim oTransaction As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction

        Try
            ' Only single-line text on the !솔규격 layer can be selected, which is why each selected
            ' object can be read directly as a DBText below.
            Dim oSelectionSet As SelectionSet = GetCodeTextUserSelection(oEditor)
            If oSelectionSet Is Nothing Then Exit Sub
            Dim oProgress As New ProgressMeter
            oProgress.SetLimit(oSelectionSet.Count)
            oProgress.Start(oCmdName & " 코드 추출...")
            Dim dictCount As New Dictionary(Of String, Double)
            For Each oSselectObject As SelectedObject In oSelectionSet
                oProgress.MeterProgress()
                Dim oCodeText As DBText = oTransaction.GetObject(oSselectObject.ObjectId, OpenMode.ForRead)
                ' The trimmed text is the dictionary key, so "A1" and "A1 " are counted under the
                ' same code.
                Dim strText As String = oCodeText.TextString.Trim
                If strText.Length = 0 Then Continue For
                Dim oPosition As Point3d = oCodeText.Position
                ' A 2 by 2 unit box around the text's insertion point is the search area; an
                ' entity counts only if its reference point lies in this box.
                Dim ptMin As Point3d = New Point3d(oPosition.X - 1, oPosition.Y - 1, oPosition.Z)
                Dim ptMax As Point3d = New Point3d(oPosition.X + 1, oPosition.Y + 1, oPosition.Z)
                ' The crossing selection can return the code text itself and other texts;
                ' IsMatchObjectValue returns -1 for DBText, so those are never counted.
                Dim oOverLapSslectionSet As SelectionSet = GetEntitiesByTextPointAtScreen(oEditor, ptMin, ptMax)

                If Not oOverLapSslectionSet Is Nothing Then
                    For Each orSselectObject As SelectedObject In oOverLapSslectionSet
                        Dim orEntity As Entity = oTransaction.GetObject(orSselectObject.ObjectId, OpenMode.ForRead)
                        Dim dblCount As Double = IsMatchObjectValue(orEntity, ptMin, ptMax)
                        ' -1 means no match and is skipped; a matching object whose value is 0 is
                        ' still added, which creates the key with a total of 0.
                        If dblCount = -1 Then Continue For
                        ' One code text can match several entities, and the same code can appear
                        ' at several places; all of their values are added to one total.
                        If dictCount.ContainsKey(strText) Then
                            dictCount(strText) += dblCount
                        Else
                            dictCount.Add(strText, dblCount)
                        End If
                    Next
                End If
            Next
            oProgress.Stop()
            oProgress.Dispose()
            oProgress = New ProgressMeter
            oProgress.SetLimit(dictCount.Count)
            oProgress.Start(oCmdName & " 클립보드 집계...")
            Dim oStrBuilder As New System.Text.StringBuilder
            For Each strText As String In dictCount.Keys
                oProgress.MeterProgress()
                Dim dec As Decimal = dictCount(strText)
                oStrBuilder.Append(strText)
                oStrBuilder.Append(ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab)    '태그번호까지 제거(2025-08-27)
                oStrBuilder.Append(dec & ControlChars.NewLine)
            Next
            oProgress.Stop()
            oProgress.Dispose()
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(oStrBuilder.ToString, System.Windows.Forms.TextDataFormat.Text)
            oEditor.WriteMessage(vbLf & oCmdName & " " & dictCount.Count & "개 완료!")

            Exit Sub
        Catch ex As Exception
            oEditor.WriteMessage(vbLf & oCmdName & vbLf & "오류! " & ex.Message)
            Exit Sub
        Finally
            oTransaction.Dispose()
        End Try
    End Sub


    Private Function GetObjectValue(ByVal Entity As Entity) As Double
        ' Select Case True takes the first case that is true, so the specific curve types must
        ' stay ahead of the general Curve case, which would otherwise catch them and use area
        ' instead of length.
        Select Case True
            Case TypeOf Entity Is Line
                Dim oLine As Line = Entity
                Return MathF.Round(CDec(oLine.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Polyline
                Dim oPoly As Polyline = Entity
                ' A closed polyline yields its area divided by Unit.Area, and an open one yields
                ' its length divided by Unit.Length.
                If oPoly.Closed = True Then
                    Return MathF.Round(CDec(oPoly.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
                Else
                    Return MathF.Round(CDec(oPoly.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
                End If
            Case TypeOf Entity Is Arc
                Dim oArc As Arc = Entity
                Return MathF.Round(CDec(oArc.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Circle
                Dim oCircle As Circle = Entity
                Return MathF.Round(CDec(oCircle.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Ellipse
                Dim oEllipse As Ellipse = Entity
                Return MathF.Round(CDec(oEllipse.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is BlockReference
                ' Blocks and hatches each count as one piece, whatever their size.
                Return 1
            Case TypeOf Entity Is Hatch
                Return 1
            Case TypeOf Entity Is DBText OrElse TypeOf Entity Is MText
                Dim strText As String
                If TypeOf Entity Is MText Then
                    strText = CType(Entity, MText).Text
                Else
                    strText = CType(Entity, DBText).TextString
                End If
                ' For text the quantity is whatever gCalc.Evaluate returns for the text contents;
                ' for MText, Text gives the contents without formatting codes.
                Return Sol.SolGlobal.gCalc.Evaluate(strText)
            ' Curves not matched above, such as splines, are measured by area.
            Case TypeOf Entity Is Curve
                Dim oCurve As Curve = Entity
                Return MathF.Round(CDec(oCurve.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case Else
                ' Late binding (Option Strict Off) looks up a Length member at run time; an entity
                ' that has none, or any other failure, yields 0 instead of stopping the command.
                Try
                    Return MathF.Round(CDec(CObj(Entity).Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
                Catch ex As Exception
                    Return 0
                End Try
        End Select
    End Function

    '입력된 BulgeText 내부의 객체인지 확인
    Private Function IsMatchObjectValue(ByVal Entity As Entity, ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As Double

        ' Returns -1 when the entity is not anchored inside the box from MinPoint to MaxPoint,
        ' otherwise a value chosen like GetObjectValue; the case order again keeps Curve after its
        ' specific subtypes.
        Select Case True
            Case TypeOf Entity Is Polyline
                Dim oPoly As Polyline = Entity
                Dim ptSt As Point3d = oPoly.StartPoint
                Dim ptEd As Point3d = oPoly.EndPoint
                Dim blnContain As Boolean
                ' A curve matches when either its start point or its end point lies in the box, so
                ' a line drawn from the code text's insertion point is picked up whichever way it
                ' was drawn.
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                If oPoly.Closed = True Then
                    Return MathF.Round(CDec(oPoly.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
                Else
                    Return MathF.Round(CDec(oPoly.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
                End If
            Case TypeOf Entity Is Line
                Dim oLine As Line = Entity
                Dim ptSt As Point3d = oLine.StartPoint
                Dim ptEd As Point3d = oLine.EndPoint
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return MathF.Round(CDec(oLine.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is DBText
                ' Texts never match, which keeps the code text and any neighbouring labels out of
                ' the totals.
                Return -1
            Case TypeOf Entity Is Arc
                Dim oArc As Arc = Entity
                Dim ptSt As Point3d = oArc.StartPoint
                Dim ptEd As Point3d = oArc.EndPoint
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return MathF.Round(CDec(oArc.Length / Unit.Length), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Circle
                Dim oCircle As Circle = Entity
                Dim ptSt As Point3d = oCircle.StartPoint
                Dim ptEd As Point3d = oCircle.EndPoint
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return MathF.Round(CDec(oCircle.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Ellipse
                Dim oEllipse As Ellipse = Entity
                Dim ptSt As Point3d = oEllipse.StartPoint
                Dim ptEd As Point3d = oEllipse.EndPoint
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return MathF.Round(CDec(oEllipse.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Curve
                Dim oCurve As Curve = Entity
                Dim ptSt As Point3d = oCurve.StartPoint
                Dim ptEd As Point3d = oCurve.EndPoint
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptSt) = True Then
                    blnContain = True
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptEd) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return MathF.Round(CDec(oCurve.Area / Unit.Area), _DECIMAL_POINT, MathF.RoundMode.RoundDown)
            Case TypeOf Entity Is Hatch
                '텍스트의 크기가 너무 작고, 해치한개씩 처리하면 문제 없을듯
                'BlockReference에서도 이미 해치를 추가산출함..
                Dim oHatch As Hatch = Entity
                ' A hatch is tested by the center of its geometric extents, so it matches only
                ' when the code text sits at the middle of the hatch.
                Dim ptCenter As Point3d = Geometry.GetCenter2d(oHatch.GeometricExtents.MinPoint, oHatch.GeometricExtents.MaxPoint)
                Dim blnContain As Boolean
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, ptCenter) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return 1
            Case TypeOf Entity Is BlockReference
                Dim oBlock As BlockReference = Entity
                Dim blnContain As Boolean
                ' A block matches when its insertion point lies in the box, and then counts as
                ' one.
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, oBlock.Position) = True Then
                    blnContain = True
                End If
                If blnContain = False Then
                    Return -1
                End If
                Return 1
            Case Else
                ' Any other entity type is ignored.
                Return -1
        End Select

    End Function


    '주어진 문자열의, 넓이값 계산
    Private Function GetFontWidth(ByVal FontHeight As Double, ByVal LayerName As String, ByVal TextStyleId As ObjectId) As Double
        ' The DBText is never added to the database; it exists only so its extents can be measured
        ' with the given style, height and layer.
        Dim oText As New DBText
        With oText
            .TextString = "0"
            .Layer = LayerName
        End With
        Version.SetTextStyleId(oText, TextStyleId)
        With oText
            .Height = FontHeight
            .Position = New Point3d(0, 0, 0)
        End With
        ' The result is the extent width of a single "0", which the caller uses as its
        ' per-character width.
        Return oText.GeometricExtents.MaxPoint.X - oText.GeometricExtents.MinPoint.X
    End Function

    ''' <summary>
    ''' Returns the user's selection with no filter, or Nothing when the prompt is cancelled or
    ''' nothing is selected.
    ''' </summary>
    Private Function GetUserSelection(ByRef Editor As Editor) As SelectionSet
        Dim ptPromptSelectionOptions As New PromptSelectionOptions
        With ptPromptSelectionOptions
            .MessageForAdding = vbLf & " 선택: "
        End With
        Dim ptPromptSelectionResult As PromptSelectionResult = Editor.GetSelection(ptPromptSelectionOptions)
        If ptPromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If ptPromptSelectionResult.Value.Count = 0 Then Return Nothing
        Return ptPromptSelectionResult.Value
    End Function

    Private Function GetCodeTextUserSelection(ByRef Editor As Editor) As SelectionSet
        ' The filter combines its two conditions between the <and and and> operators: the layer
        ' must be !솔규격 and the DXF entity type must be Text.
        Dim oTypedValues(3) As TypedValue
        oTypedValues.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        oTypedValues.SetValue(New TypedValue(DxfCode.LayerName, "!솔규격"), 1)
        oTypedValues.SetValue(New TypedValue(DxfCode.Start, "Text"), 2)
        oTypedValues.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)
        Dim oPromptSelectionOptions As New PromptSelectionOptions
        With oPromptSelectionOptions
            .MessageForAdding = vbLf & "!솔규격 레이어 문자 선택: "
        End With
        Dim oselectionFilter As New SelectionFilter(oTypedValues)
        Dim oPromptSelectionResult As PromptSelectionResult = Editor.GetSelection(oPromptSelectionOptions, oselectionFilter)
        If oPromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If oPromptSelectionResult.Value.Count = 0 Then Return Nothing
        Return oPromptSelectionResult.Value
    End Function

    Private Function GetEntitiesByTextPointAtScreen(ByRef Editor As Editor, ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As SelectionSet
        Dim ptsCrossingPolygon As Point3dCollection
        ' The four corners are listed in order around the box (min, top-left, max, bottom-right)
        ' so the polygon closes on itself without crossing.
        ptsCrossingPolygon = New Point3dCollection(New Point3d() {MinPoint,
                                                            New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z),
                                                          MaxPoint,
                                                            New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z)})
        ' The editor returns every entity that crosses or lies inside the polygon; Nothing is
        ' returned for a failed or empty selection, which the caller checks before looping.
        Dim oPromptSelectionResult As PromptSelectionResult = Editor.SelectCrossingPolygon(ptsCrossingPolygon)
        If oPromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If oPromptSelectionResult.Value.Count = 0 Then Return Nothing
        Return oPromptSelectionResult.Value
    End Function
End Class
End Namespace
