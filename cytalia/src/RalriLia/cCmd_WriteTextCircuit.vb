' Places coloured circuit label texts in the drawing through three interactive commands. Each
' command adds text entities to the current space inside a transaction. SelectOne places one
' numbered label per picked point. It commits each label in its own transaction, so labels already
' placed stay if a later pick is cancelled. AutoColorText and SameTextSetColorText first find the
' smallest area box that holds the picked point, then stack a column of labels built from what
' lies in that box. SameTextSetColorText also recolours matching texts to the colour of the user's
' selected samples. All three make sure the label layer and the text style exist before adding any
' text.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Class cCmd_WriteTextCircuit

    '회로문자 높이
    Const _CircuitTextHeight As Double = 200

    '회로문자 레이어명
    Const _CircuitLayerName As String = "-Sol-E1"

    '회로문자 만들기
    Public Sub SelectOne()
        ' The active document's editor handles every prompt and message, and its document supplies
        ' the database that is edited.
        Dim Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim LogProcName = "회로문자 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, LogProcName)

        ' Counts attempts across loop passes and is raised before the prompt, so a failed pass
        ' uses up a number: if placing L3 throws, the next label is L4.
        Dim SequenceText As Integer = 0

        With Editor.Document.Database
            ' Repeats until the point prompt returns anything other than OK. Each pass opens and
            ' disposes its own transaction.
            Do
                Dim Tm = .TransactionManager
                Using ATrans = Tm.StartTransaction
                    Try
                        SequenceText += 1 '회로번호
                        Dim TextString = "L" & SequenceText

                        Dim PromptPointOpts As PromptPointOptions = New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                        Dim PromptPointRes As PromptPointResult = Editor.GetPoint(PromptPointOpts)

                        ' Exit Do leaves the Using block without Commit, so only this pass's
                        ' transaction is discarded; labels committed in earlier passes remain.
                        If PromptPointRes.Status <> PromptStatus.OK Then Exit Do
                        Dim InsertPosition As Point3d = PromptPointRes.Value

                        ' CurrentSpaceId means the label goes into whichever space is active, not
                        ' necessarily model space.
                        Dim ModelSpaceRecord As BlockTableRecord = ATrans.GetObject(.CurrentSpaceId, OpenMode.ForWrite)
                        Dim LayerTable As LayerTable = ATrans.GetObject(.LayerTableId, OpenMode.ForWrite)
                        ' The layer is ensured before the text's Layer is assigned by name, so
                        ' that assignment finds an existing layer.
                        Admin.AutoCad.Layer.CreateLayer(ATrans, Editor.Document.Database, LayerTable, _CircuitLayerName)

                        Dim SolTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(ATrans, .TextStyleTableId)
                        Dim oDBText As New DBText()
                        oDBText.TextString = TextString
                        oDBText.Layer = _CircuitLayerName
                        oDBText.Height = _CircuitTextHeight
                        ' Cycles the colour through ACI 1 to 255 and never produces 0 or 256: n=1
                        ' gives 1, n=255 gives 255, n=256 gives ((255) Mod 255)+1 = 1.
                        oDBText.ColorIndex = ((SequenceText - 1) Mod 255) + 1
                        oDBText.Position = InsertPosition
                        Common.AutoCad.Version.SetTextStyleId(oDBText, SolTextStyleId)
                        ModelSpaceRecord.AppendEntity(oDBText)
                        ATrans.AddNewlyCreatedDBObject(oDBText, True)

                        ' Committing inside the loop makes each placed label permanent right away.
                        ATrans.Commit()
                        Editor.WriteMessage(vbLf & LogProcName & " 완료!")
                    Catch ex As Exception
                        ' After an error the loop goes on to the next prompt, and the uncommitted
                        ' transaction is discarded when the Using block ends.
                        Editor.WriteMessage(vbLf & LogProcName & vbLf & "오류! " & ex.Message)
                    End Try
                End Using
            Loop
        End With
    End Sub

    '회로문자 자동 만들기
    Public Sub AutoColorText()
        Dim Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim LogProcName = "회로문자 자동 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, LogProcName)

        With Editor.Document.Database
            Dim Tm = .TransactionManager
            Using ATrans = Tm.StartTransaction

                Try
                    Dim PromptPointOpts As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                    Dim PromptPointRes As PromptPointResult = Editor.GetPoint(PromptPointOpts)
                    ' Leaving here before anything is added discards the unused transaction
                    ' through the Using block.
                    If PromptPointRes.Status <> PromptStatus.OK Then Exit Sub
                    Dim InsertPosition As Point3d = PromptPointRes.Value

                    '현재 위치 기준 영역 체크
                    Dim CurMinAreaBox As Admin.AutoCad.SolAreaBox
                    ' The box list is read within this transaction and matched against the picked
                    ' point; a Nothing result means no box applies and ends the command.
                    CurMinAreaBox = Admin.AutoCad.SolAreaBox.FindMinAreaBox(Admin.AutoCad.SolAreaBox.GetDependentBoxList(ATrans), InsertPosition)
                    If CurMinAreaBox Is Nothing Then
                        Editor.WriteMessage(vbLf & LogProcName & " - 작업 영역이 없습니다.")
                        ATrans.Commit()
                        Exit Sub
                    End If
                    '------------------------------------------------------------------------

                    Dim ModelSpaceRecord As BlockTableRecord = ATrans.GetObject(.CurrentSpaceId, OpenMode.ForWrite)
                    Dim LayerTable As LayerTable = ATrans.GetObject(.LayerTableId, OpenMode.ForWrite)

                    Dim ASelect = New Admin.AutoCad.SolSelect
                    ' One label is made for each entry of the list returned for this box, in the
                    ' order of the list.
                    Dim ColorIndexList As List(Of Short) = ASelect.GetColorIndexList(Editor, ATrans, CurMinAreaBox)
                    If ColorIndexList.Count = 0 Then
                        Editor.WriteMessage(vbLf & LogProcName & " - 작업 할 내용이 없습니다.")
                        ATrans.Commit()
                        Exit Sub '끝
                    End If

                    ' The layer and text style are ensured only after it is known that there is
                    ' something to label.
                    Admin.AutoCad.Layer.CreateLayer(ATrans, Editor.Document.Database, LayerTable, _CircuitLayerName)

                    Dim SolTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(ATrans, .TextStyleTableId)

                    Dim Count As Integer = 0
                    ' Each label shows "L" plus its colour index and uses that index as its
                    ' colour, so index 5 gives the text "L5" drawn in colour 5.
                    For Each ACIValue In ColorIndexList
                        Dim TextString = "L" & ACIValue

                        Dim oDBText As New DBText()
                        oDBText.TextString = TextString
                        oDBText.Layer = _CircuitLayerName
                        oDBText.Height = _CircuitTextHeight
                        oDBText.ColorIndex = ACIValue
                        oDBText.Position = InsertPosition
                        Common.AutoCad.Version.SetTextStyleId(oDBText, SolTextStyleId)
                        ModelSpaceRecord.AppendEntity(oDBText)
                        ATrans.AddNewlyCreatedDBObject(oDBText, True)
                        Count += 1

                        ' Moves the next label down by twice the text height, 400 units, with X
                        ' and Z unchanged: a start at Y=1000 gives rows at 1000, 600 and 200.
                        InsertPosition = New Point3d(InsertPosition.X, InsertPosition.Y - _CircuitTextHeight * 2, InsertPosition.Z)
                    Next

                    ' One commit writes all labels together, so an exception in the loop leaves
                    ' none of them.
                    ATrans.Commit()
                    Editor.WriteMessage(vbLf & LogProcName & " 완료! (" & Count.ToString & " 개)")
                Catch ex As Exception
                    Editor.WriteMessage(vbLf & LogProcName & vbLf & "오류! " & ex.Message)
                End Try
            End Using
        End With
    End Sub

    '같은 문자 색상 일치 및 회로문자 만들기
    Public Sub SameTextSetColorText()
        Dim Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim LogProcName = "같은 문자 색상 일치 및 회로문자 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, LogProcName)

        With Editor.Document.Database
            Dim Tm = .TransactionManager
            Using ATrans = Tm.StartTransaction

                Try
                    ' The sample texts are chosen before the insertion point; their colours decide
                    ' how the texts in the box are recoloured.
                    Dim SelectionSet = GetTextUserSelection(Editor) '문자 선택
                    ' Nothing covers both a cancelled selection and an empty one.
                    If SelectionSet Is Nothing Then Exit Sub '취소
                    Dim PromptPointOpts As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                    Dim PromptPointRes As PromptPointResult = Editor.GetPoint(PromptPointOpts)
                    If PromptPointRes.Status <> PromptStatus.OK Then Exit Sub
                    Dim InsertPosition As Point3d = PromptPointRes.Value

                    '현재 위치 기준 영역 체크
                    Dim CurMinAreaBox As Admin.AutoCad.SolAreaBox
                    CurMinAreaBox = Admin.AutoCad.SolAreaBox.FindMinAreaBox(Admin.AutoCad.SolAreaBox.GetDependentBoxList(ATrans), InsertPosition)
                    If CurMinAreaBox Is Nothing Then
                        Editor.WriteMessage(vbLf & LogProcName & " - 작업 영역이 없습니다.")
                        ATrans.Commit()
                        Exit Sub
                    End If
                    '------------------------------------------------------------------------

                    Dim ModelSpaceRecord As BlockTableRecord = ATrans.GetObject(.CurrentSpaceId, OpenMode.ForWrite)
                    Dim LayerTable As LayerTable = ATrans.GetObject(.LayerTableId, OpenMode.ForWrite)

                    Dim ASelect = New Admin.AutoCad.SolSelect
                    ' Texts found inside the box; the recolour loop below treats each of them as
                    ' DBText.
                    Dim TextList As List(Of Entity) = ASelect.GetTextList(Editor, ATrans, CurMinAreaBox)
                    If TextList.Count = 0 Then
                        Editor.WriteMessage(vbLf & LogProcName & " - 작업 할 내용이 없습니다.")
                        ATrans.Commit()
                        Exit Sub '끝
                    End If

                    Admin.AutoCad.Layer.CreateLayer(ATrans, Editor.Document.Database, LayerTable, _CircuitLayerName)

                    Dim SolTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(ATrans, .TextStyleTableId)

                    '문자별로 Aci(AutoCad Color Index) 값 넣기.
                    Dim MapTextColor As New Dictionary(Of String, Integer)
                    ' Builds a map from text string to colour index using the selected samples.
                    ' Samples coloured ByLayer, ByBlock or with a true colour are skipped, and the
                    ' first sample wins for a repeated string: two selected "A" texts in colours 1
                    ' and 3 map "A" to 1.
                    For Each Selection As SelectedObject In SelectionSet
                        Dim TextOne As DBText = ATrans.GetObject(Selection.ObjectId, OpenMode.ForRead)
                        If TextOne.Color.ColorMethod = Autodesk.AutoCAD.Colors.ColorMethod.ByAci Then
                            If MapTextColor.ContainsKey(TextOne.TextString) = False Then
                                MapTextColor.Add(TextOne.TextString, TextOne.ColorIndex)
                            End If
                        End If
                    Next

                    ' Reached when every selected sample had a non-ACI colour.
                    If MapTextColor.Count = 0 Then '유효한 Color는 없음.
                        Editor.WriteMessage(vbLf & LogProcName & " - 선택한 문자는 Aci(AutoCad Color Index) 색상이 아닙니다.")
                        ATrans.Commit()
                        Exit Sub
                    End If

                    '같은 문자는 같은 색상 지정
                    For Each Dbt As DBText In TextList
                        If MapTextColor.ContainsKey(Dbt.TextString) Then
                            Dim CiValue As Integer = MapTextColor(Dbt.TextString)
                            ' The text needs write access before its colour can change, so
                            ' UpgradeOpen is called only for texts that match.
                            Dbt.UpgradeOpen()
                            Dbt.ColorIndex = CiValue
                        End If
                    Next
                    '--------------------------------------

                    Dim SDKeys As New List(Of String)
                    SDKeys.AddRange(MapTextColor.Keys)
                    ' Sorting with the default string order puts "L10" before "L2", and that is
                    ' the order of the legend rows from top to bottom.
                    SDKeys.Sort()

                    Dim Count As Integer = 0
                    ' Each legend row shows the key string itself in its mapped colour and is
                    ' stacked 400 units below the previous row, as in AutoColorText.
                    For Each Key In SDKeys
                        Dim ACIValue = MapTextColor(Key)
                        Dim TextString = "L" & ACIValue

                        Dim oDBText As New DBText()
                        oDBText.TextString = Key
                        oDBText.Layer = _CircuitLayerName
                        oDBText.Height = _CircuitTextHeight
                        oDBText.ColorIndex = ACIValue
                        oDBText.Position = InsertPosition
                        Common.AutoCad.Version.SetTextStyleId(oDBText, SolTextStyleId)
                        ModelSpaceRecord.AppendEntity(oDBText)
                        ATrans.AddNewlyCreatedDBObject(oDBText, True)
                        Count += 1

                        InsertPosition = New Point3d(InsertPosition.X, InsertPosition.Y - _CircuitTextHeight * 2, InsertPosition.Z)
                    Next

                    ' One commit applies the recolouring and the legend together.
                    ATrans.Commit()
                    Editor.WriteMessage(vbLf & LogProcName & " 완료! (" & Count.ToString & " 개)")
                Catch ex As Exception
                    Editor.WriteMessage(vbLf & LogProcName & vbLf & "오류! " & ex.Message)
                End Try
            End Using
        End With

    End Sub

    '문자 조건으로 선택하기
    Private Function GetTextUserSelection(Editor As Editor) As SelectionSet
        Dim filterType(2) As TypedValue
        filterType(0) = New TypedValue(-4, "<and") '<And
        ' DXF group 0 filters by entity type, so "Text" matches single-line text only and leaves
        ' out MText. The -4 entries wrap this test in an AND group.
        filterType(1) = New TypedValue(0, "Text") '문자
        filterType(2) = New TypedValue(-4, "and>") 'And>

        Dim Filter As New SelectionFilter(filterType)
        Dim selResult As PromptSelectionResult = Editor.GetSelection(Filter)

        ' Returns Nothing when the selection is cancelled or contains no objects, which the caller
        ' treats as cancel.
        If selResult.Status = PromptStatus.OK AndAlso selResult.Value.Count > 0 Then
            Return selResult.Value
        End If

        Return Nothing
    End Function

End Class
End Namespace
