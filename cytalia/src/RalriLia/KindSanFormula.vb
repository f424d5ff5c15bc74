' Lets the user pick single-line texts in the active drawing, pairs each text on the "!임시텍스트"
' layer with a formula text on a layer accepted by Admin.AutoCad.Layer.IsSolTypeLayer that sits at
' the same rounded Y, and writes the pairs to a tab-separated file. Run drives the flow:
' GetTextUserSelection prompts with a filter, GetKindSanLayerFormulaDict reads the texts inside
' one transaction and builds the pairs, and WriteFile replaces the file and records its path in
' the registry. PositionText rounds coordinates so texts on one row share a Y key.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Friend Class KindSanFormula

    ''' <summary>
    ''' Registry section and key under which WriteFile records where the output file was written.
    ''' </summary>
    Private Const REG_SECTION_SanKindAndFormula As String = "SanKindAndFormula"
    Private Const REG_KEY_File As String = "File"

    Private Const SaveFileNameSanKindAndFormula As String = "SanKindAndFormula"
    Public Sub New()
    End Sub

    Public Sub Run()

        Dim ThisMethodName = "값 읽기"

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, ThisMethodName)

        ' Nothing comes back on cancel or an empty pick, and then no transaction is started and no
        ' file is touched.
        Dim Sels = GetTextUserSelection(Editor, "산출공종 문자(!임시텍스트)와 Velrevel 산식 문자를 선택하세요")

        If Not Sels Is Nothing Then
            ' The transaction is only read from; it is committed after the file is written, and on
            ' any exception the error is reported and the transaction is disposed without commit.
            Dim Trans = Editor.Document.Database.TransactionManager.StartTransaction
            Try

                Dim DictKindSanLayerFormula = GetKindSanLayerFormulaDict(Trans, Sels)

                Dim TextForAction As New System.Text.StringBuilder
                ' The key already holds kind and layer joined by a tab, so each output line is
                ' kind, layer and formula separated by tabs.
                For Each Kv In DictKindSanLayerFormula
                    TextForAction.Append(Kv.Key & vbTab & Kv.Value)
                    TextForAction.Append(vbLf)
                Next

                ' Drops the final line feed so the file does not end with an empty line.
                If TextForAction.ToString.EndsWith(vbLf) Then
                    TextForAction.Remove(TextForAction.Length - 1, 1)
                End If

                WriteFile(TextForAction.ToString)

                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, ThisMethodName)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, ThisMethodName, ex)
            Finally
                Trans.Dispose()
            End Try
        End If

    End Sub

    Private Class TextKindSanLayerFormula
        Public KindSan As String
        Public LayerName As String
        Public Formula As String

        Public Sub New(KindSan As String, LayerName As String, Formula As String)
            Me.KindSan = KindSan
            Me.LayerName = LayerName
            Me.Formula = Formula
        End Sub
    End Class

    Private Function GetKindSanLayerFormulaDict(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Sels As Autodesk.AutoCAD.EditorInput.SelectionSet) As Dictionary(Of String, String)

        Dim Result As New Dictionary(Of String, String)

        ' One entry per row, keyed by the rounded Y of the kind text.
        Dim YKindSan As New Dictionary(Of Double, TextKindSanLayerFormula)

        Dim IndexKindSanText As New List(Of PositionText)
        Dim IndexFormulaText As New List(Of PositionText)

        For Each Sel As SelectedObject In Sels

            ' The selection filter admits only Text entities, which is what lets this cast to
            ' DBText hold.
            Dim DBText = CType(Trans.GetObject(Sel.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.DBText)
            Dim LayerName = DBText.Layer

            ' Texts on any other layer are skipped.
            If LayerName = "!임시텍스트" Then
                IndexKindSanText.Add(New PositionText(DBText))

            ElseIf Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                IndexFormulaText.Add(New PositionText(DBText))
            End If

        Next

        ' Sorts by descending Y, top row first; when several kind texts share a Y, only the first
        ' one reached is kept.
        IndexKindSanText.Sort(Function(a, b) -a.Position.Y.CompareTo(b.Position.Y))

        For Each PositionKindSanText In IndexKindSanText
            If Not YKindSan.ContainsKey(PositionKindSanText.Position.Y) Then
                YKindSan.Add(PositionKindSanText.Position.Y, New TextKindSanLayerFormula(PositionKindSanText.TextString, PositionKindSanText.LayerName, String.Empty))
            End If
        Next

        For Each PositionFormulaText In IndexFormulaText
            ' Only an exact match of rounded Y pairs a formula with a row, and the first formula
            ' on a row wins because later ones find Formula already set.
            If YKindSan.ContainsKey(PositionFormulaText.Position.Y) AndAlso String.IsNullOrEmpty(YKindSan(PositionFormulaText.Position.Y).Formula) Then
                ' The row takes the formula's layer, so the output key uses the formula layer, not
                ' "!임시텍스트".
                YKindSan(PositionFormulaText.Position.Y).LayerName = PositionFormulaText.LayerName
                YKindSan(PositionFormulaText.Position.Y).Formula = PositionFormulaText.TextString
            End If
        Next

        For Each TextKindSanLayerFormula As TextKindSanLayerFormula In YKindSan.Values
            ' Rows that never got a formula are dropped.
            If Not String.IsNullOrEmpty(TextKindSanLayerFormula.Formula) Then
                Dim keyKindSan = TextKindSanLayerFormula.KindSan & vbTab & TextKindSanLayerFormula.LayerName
                ' Rows with the same kind and layer are summed: formulas "1*2" and "3" become
                ' "1*2+3".
                If Result.ContainsKey(keyKindSan) Then
                    Result(keyKindSan) = Result(keyKindSan) & "+" & TextKindSanLayerFormula.Formula
                Else
                    Result.Add(keyKindSan, TextKindSanLayerFormula.Formula)
                End If
            End If
        Next

        Return Result

    End Function


    Private Sub WriteFile(Value As String)

        ' The file lives in the "임시" folder beside the application; WriteAllText throws if that
        ' folder does not exist.
        Dim FilePathSanKindAndFormula = My.Application.Info.DirectoryPath & "\임시\" & SaveFileNameSanKindAndFormula
        '파일을 삭제후 다시 만든다.
        System.IO.File.Delete(FilePathSanKindAndFormula)
        ' A blank result leaves no file behind, yet the registry still points at the path.
        If Not String.IsNullOrWhiteSpace(Value) Then
            System.IO.File.WriteAllText(FilePathSanKindAndFormula, Value)
        End If
        ' The path is saved even when no file was written, so a reader must check that it exists.
        SaveSetting("SOLNETAPI", REG_SECTION_SanKindAndFormula, REG_KEY_File, FilePathSanKindAndFormula)

    End Sub

    Private Function GetTextUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, SelectionMessage As String) As Autodesk.AutoCAD.EditorInput.SelectionSet

        Dim filTypeValues As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)

        With filTypeValues

            ' Keeps Text entities whose layer matches the wildcard "-####" or is "!임시텍스트".
            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")) '엔드 필터
            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or")) '오어 필터

            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####")) '가변 레이어 아님
            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!임시텍스트")) '단부 임시 문자

            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>")) '오어 필터 끝
            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")) '텍스트만

            .Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")) '엔드 필터 끝

        End With

        Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filTypeValues.ToArray)
        Dim SelectResult As PromptSelectionResult
        ' An empty message falls back to the editor's default selection prompt.
        If SelectionMessage.Length > 0 Then
            Dim Opts As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
            Opts.MessageForAdding = vbLf & SelectionMessage
            SelectResult = Editor.GetSelection(Opts, Filter)
        Else
            SelectResult = Editor.GetSelection(Filter)
        End If

        ' Cancel or any non-OK status returns Nothing, which Run treats as nothing to do.
        If SelectResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        If SelectResult.Value.Count = 0 Then
            Return Nothing
        End If

        Return SelectResult.Value

    End Function

    ''' <summary>
    ''' Snapshot of a DBText's string, layer and rounded position, used as the pairing unit.
    ''' </summary>
    Public Class PositionText
        Public Property TextString As String
        Public Property LayerName As String
        Public ReadOnly Property Position As Autodesk.AutoCAD.Geometry.Point3d
        Public Sub New(DBText As Autodesk.AutoCAD.DatabaseServices.DBText)

            TextString = DBText.TextString
            LayerName = DBText.Layer


            Dim X As Double
            ' X comes from the insertion point for default alignment and from the alignment point
            ' otherwise; Y always comes from Position.
            If DBText.IsDefaultAlignment Then
                X = Round8(DBText.Position.X)
            Else
                X = Round8(DBText.AlignmentPoint.X)
            End If

            Dim Y = Round8(DBText.Position.Y)
            _Position = New Autodesk.AutoCAD.Geometry.Point3d(X, Y, DBText.Position.Z)

        End Sub
        Private Function Round8(DoubleValue As Double) As Double
            ' Rounding to eight decimals makes near-equal values equal keys: 100.000000000000014
            ' and 100.0 both become 100.0 and fall on the same row.
            Return Math.Round(DoubleValue, 8, MidpointRounding.AwayFromZero) '#2  살짝 돌려서 크로스 돌려서 하는 등 어긋나면 소수점 16자릿이 나온다. 8자릿수에서 자른다.
        End Function
    End Class

End Class
End Namespace
