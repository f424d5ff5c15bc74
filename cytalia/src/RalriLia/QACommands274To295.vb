' Defines QA commands whose Run either hands the work to another command object (riser text, room
' info text, pipe symbols, ducts, circuit text, trace lines, rectangles) or does a short
' selection-and-edit pass itself. The self-contained commands share one shape: look up the command
' text by type name, print it, open a transaction, prompt, change entities, commit, then report a
' count. Their transactions are disposed in Finally blocks, so an early exit without a commit
' discards pending changes. The pipe-symbol commands here run over all work areas rather than a
' picked one.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Selection

Imports cytalia.Sol
Imports cytalia.RalriLia
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa274 '엘리베이터 승강장 조명 배선 및 스위치 문자
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        ' cQa274 and cQa275 differ only in the ElectricKind passed, Light here and Heat there.
        Dim obj = New cCmd_WriteRiserText
        obj.RunByWorkArea(cCmd_WriteRiserText.ElectricKind.Light)
    End Sub
End Class
Public Class cQa275 '엘리베이터 승강장 전열 고정 및 콘센트 문자
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRiserText
        obj.RunByWorkArea(cCmd_WriteRiserText.ElectricKind.Heat)
    End Sub
End Class
Public Class cQa276 '실정보 문자작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRoomInfoText
        ' The flag passed to RunAll selects the normal order here and the reverse order in cQa277.
        obj.RunAll(False)
    End Sub
End Class
Public Class cQa277 '실정보 문자작성(역순)
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRoomInfoText
        obj.RunAll(True)
    End Sub
End Class
Public Class cQa278 '실정보 선택문자작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRoomInfoText
        obj.RunStepSelectWriteSelectLocate()
    End Sub
End Class
Public Class cQa279 '설비 직사각 옥내소화전/물펌프 배관
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Database As Database = Editor.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        '영역 박스 선택
        Dim WorkAreas = SolAreaBox.GetWorkAreas()
        ' Unlike cQa271, all work areas are used rather than one picked by the user; Nothing ends
        ' the command before any pipe symbol is written.
        If WorkAreas Is Nothing Then
            Editor.WriteMessage(vbLf & sCmdText & " 완료 - 솔영역이 없습니다")
            Exit Sub
        End If

        Dim obj = New PipeAttachWriteSymbol
        ' TextMulty here, while cQa280 makes the same call with RunOption.Basic.
        obj.Run(PipeAttachWriteSymbol.RunOption.TextMulty, False, True, WorkAreas, sCmdText)
    End Sub

End Class
Public Class cQa280 '설비 직사각 포말소화전/물펌프 배관
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Database As Database = Editor.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        '영역 박스 선택
        Dim WorkAreas = SolAreaBox.GetWorkAreas()
        If WorkAreas Is Nothing Then
            Editor.WriteMessage(vbLf & sCmdText & " 완료 - 솔영역이 없습니다")
            Exit Sub
        End If

        Dim obj = New PipeAttachWriteSymbol
        obj.Run(PipeAttachWriteSymbol.RunOption.Basic, False, True, WorkAreas, sCmdText)
    End Sub

End Class
Public Class cQa281 '설비 사각형 그리기(중심선기준)
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        ' The raw type name is passed here, where most commands pass the looked-up command text.
        Dim obj = New Admin.AutoCad.Util.Rectangle
        obj.RunBySquareCenterline(Me.GetType.Name)
    End Sub
End Class
Public Class cQa282 '설비 물덕트 배관 그리기
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        ' cQa282 to cQa284 each create their own Duct object and call a different entry point with
        ' the command text.
        Dim Obj = New Cmd.Duct
        Obj.DuctDraw(sCmdText)
    End Sub
End Class
Public Class cQa283 '설비 물덕트 정보 문자 작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Obj = New Cmd.Duct
        Obj.DuctInfoTextWrite(sCmdText)
    End Sub
End Class
Public Class cQa284 '설비 물덕트 문자 작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Obj = New Cmd.Duct
        Obj.DuctTextWriteAtSolArea(sCmdText)
    End Sub
End Class
Public Class cQa285 '실정보입력 및 문자작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRoomInfoText
        ' RunSelectWrite gets False here and True in cQa287.
        obj.RunSelectWrite(False)
    End Sub
End Class
Public Class cQa286 '실정보 문자삭제
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        ' The transaction opens before the prompt, so a cancelled selection leaves through Exit
        ' Sub and Finally disposes it without a commit.
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim selSet = GetPolylineAndLineSelectionUser(Editor)
            If selSet Is Nothing Then
                Exit Sub
            End If

            Dim CountObj = 0
            Dim Erase_ids As ObjectIdCollection = New ObjectIdCollection
            ' Each selected object is opened for write as DBText; the selection filter admits only
            ' Text entities, so the cast holds.
            For Each oSS As SelectedObject In selSet
                Dim dbObj As DBText = Trans.GetObject(oSS.ObjectId, OpenMode.ForWrite)
                dbObj.Erase()
                Erase_ids.Add(oSS.ObjectId)
                CountObj += 1
            Next

            ' The commit comes before ReclaimMemory, so the erasures are final when the ids
            ' gathered in the loop are handed to it.
            Trans.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, Erase_ids)
            Editor.WriteMessage(vbLf & sCmdText & " 완료! (" & CountObj.ToString & " 개)")

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, sCmdText, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Prompts for text on the allowed layers and returns Nothing both when the prompt is not OK
    ''' and when the selection is empty, so the caller needs only a Nothing check.
    ''' </summary>
    Public Function GetPolylineAndLineSelectionUser(ByVal Editor As Editor) As SelectionSet
        ' The filter is an AND of a Start of "Text" with an OR of two layer-name patterns, so an
        ' entity must be a text and match at least one pattern.
        Dim typeVals() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
                New TypedValue(DxfCode.Operator, "<or"),
                    New TypedValue(DxfCode.LayerName, "-####"),
                    New TypedValue(DxfCode.LayerName, "!솔규격"),
                New TypedValue(DxfCode.Operator, "or>"),
                New TypedValue(DxfCode.Start, "Text"),
                New TypedValue(DxfCode.Operator, "and>")
        }

        Dim selOptions As New PromptSelectionOptions()
        selOptions.MessageForAdding = vbLf & "솔타입 솔규격 문자 선택: "

        Dim selfilter As New SelectionFilter(typeVals)
        Dim selRes As PromptSelectionResult
        selRes = Editor.GetSelection(selOptions, selfilter)
        If selRes.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf selRes.Value.Count = 0 Then
            Return Nothing
        End If

        Return selRes.Value
    End Function

End Class
Public Class cQa287 '실정보 문자작성(선별)
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteRoomInfoText
        obj.RunSelectWrite(True)
    End Sub
End Class
Public Class cQa288 '분전반 회로번호 지시선 색상 및 문자별 색상자동화
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteTextCircuit
        obj.AutoColorText()
    End Sub
End Class
Public Class cQa289
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim PropClass = New frmConfigRoomInfo
        ' The modal dialog blocks until it is closed, and the form is disposed as soon as it
        ' returns.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(PropClass)
        PropClass.Dispose()
    End Sub
End Class
Public Class cQa290 'QA 벽체선 같은색상 선택명령(솔영역내 동일한 색상의 객체를 선택한다.)
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        ' A single transaction spans the whole pick loop and the selection step; it is committed
        ' either on cancel or after the implied selection is set.
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim PER As PromptEntityResult
            Dim PEO = New PromptEntityOptions(vbLf & sCmdText)
            Dim SelectEntity As Entity
            Dim ColorIndex As Integer
            Dim WorkArea As SolAreaBox
            Dim EntityList As List(Of Entity)
            Do
                PER = Editor.GetEntity(PEO)
                ' Cancel commits the read-only transaction and ends the command; any status other
                ' than Cancel or OK just repeats the prompt.
                If PER.Status = PromptStatus.Cancel Then
                    Trans.Commit()
                    Exit Sub
                End If
                If PER.Status = PromptStatus.OK Then
                    SelectEntity = Trans.GetObject(PER.ObjectId, OpenMode.ForRead)
                    ' Only ACI-coloured entities qualify; ByLayer, ByBlock or true-colour entities
                    ' get the range message and the user picks again.
                    If SelectEntity.Color.ColorMethod <> Autodesk.AutoCAD.Colors.ColorMethod.ByAci Then
                        Editor.WriteMessage(vbLf & sCmdText + " - 색상 번호 범위 1 ~ 255")
                        Continue Do
                    End If

                    ColorIndex = SelectEntity.ColorIndex

                    ' The minimum point of the entity's best-fit extents finds the smallest
                    ' dependent area box containing it, and that box bounds the search for
                    ' entities with the same colour index.
                    Dim Obj = Common.AutoCad.Geometry.GeometryExtentsBestFit(SelectEntity)
                    WorkArea = SolAreaBox.FindMinAreaBox(SolAreaBox.GetDependentBoxList(Trans), Obj.MinPoint)
                    If WorkArea Is Nothing Then
                        Editor.WriteMessage(vbLf & sCmdText & " - 작업 영역이 없습니다.")
                    Else
                        Dim Selector = New SolSelect
                        EntityList = Selector.GetEntityList(Editor, Trans, WorkArea, ColorIndex)
                        ' The loop is left only with a non-empty match list, so the array below
                        ' always has at least one element.
                        If EntityList.Count = 0 Then
                            Editor.WriteMessage(vbLf & sCmdText & " - 일치하는 색상이 없습니다.")
                        Else
                            Exit Do
                        End If
                    End If
                End If
            Loop

            ' A VB array bound is the upper index, so Count - 1 yields exactly Count slots.
            Dim EntityIds(EntityList.Count - 1) As ObjectId
            For Index As Integer = 0 To EntityList.Count - 1
                EntityIds(Index) = EntityList(Index).ObjectId
            Next
            EntityList.Clear()

            ' Clearing the old implied selection first makes the matched entities the only
            ' pickfirst set, ready for the next command.
            Selection.ClearImpliedSelection(Editor)
            Editor.SetImpliedSelection(EntityIds)
            Editor.UpdateScreen()
            Trans.Commit()
            Editor.WriteMessage(vbLf & sCmdText & " 완료! (" + EntityIds.Length.ToString + " 개)")

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
End Class
Public Class cQa291 '문자 숫자합
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteText
        obj.TextSum()
    End Sub
End Class
Public Class cQa292 '전열콘센트 단일회로 구분 문자색상
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_WriteTextCircuit
        obj.SameTextSetColorText()
    End Sub
End Class
Public Class cQa293 '같은종류 객체 연장선작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim obj = New cCmd_TraceLine
        obj.RunSameEntitySelection()
    End Sub
End Class
Public Class cQa294 '객체선색순번대로작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        Dim Database = Editor.Document.Database
        Dim DefaultInt As Integer = 1
        ' Repeats select-and-recolour rounds, each in its own transaction, until there is no
        ' selection, the colour prompt is not OK, or an error occurs.
        Do
            Dim Trans As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            Try
                '객체선택
                Dim selSet = Selection.GetSelectionOrImplied(Editor, False)
                If selSet Is Nothing Then
                    Exit Do
                End If

                ' The limits accept ACI indexes 1 to 255 only; the default is the index used in
                ' the previous round, starting at 1.
                Dim PIO = New PromptIntegerOptions("색상 인덱스를 입력하세요")
                PIO.AllowNegative = False
                PIO.AllowZero = False
                PIO.DefaultValue = DefaultInt
                PIO.LowerLimit = 1
                PIO.UpperLimit = 255
                Dim PIR As PromptIntegerResult = Editor.GetInteger(PIO)
                If PIR.Status <> PromptStatus.OK Then
                    Exit Do
                End If
                Dim ColorIndex As Integer = PIR.Value
                Dim NewColor = Common.AutoCad.Util.FromColorIndex(ColorIndex)

                Dim ColorName As String
                ' Indexes below 8 show their display name followed by the number, e.g. 1 gives the
                ' name then " 1", while 30 shows only "30".
                If ColorIndex < 8 Then
                    ColorName = NewColor.ColorNameForDisplay & " " & ColorIndex.ToString
                Else
                    ColorName = ColorIndex.ToString
                End If

                Dim CountObject As Integer = 0
                For Each oSS As SelectedObject In selSet
                    Dim dbObj As Entity = Trans.GetObject(oSS.ObjectId, OpenMode.ForWrite)
                    dbObj.ColorIndex = ColorIndex
                    CountObject += 1
                Next

                Trans.Commit()
                Selection.ClearImpliedSelection(Editor)
                ' The chosen index becomes the default offered in the next round.
                DefaultInt = ColorIndex
                Editor.WriteMessage(vbLf & sCmdText & " (" & ColorName & ", " & CountObject.ToString & " 개)")

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, ex)
                ' Any error ends the loop, and Finally disposes the uncommitted transaction, so
                ' that round's recolouring is not kept.
                Exit Do
            Finally
                Trans.Dispose()
            End Try
        Loop
    End Sub
End Class
Public Class cQa295 '설비 문자 사각박스 작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        ' The top-left point is asked for before the form opens, and a cancel ends the command
        ' without showing it.
        Dim Ret = Editor.GetPoint(vbLf & "박스의 좌상단 점을 지정하세요")
        If Ret.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        Dim form = New frmDrawBox
        With form
            .Text = sCmdText
            .CommandDescription = sCmdText
            .DrawPoint = Ret.Value
        End With

        ' The dialog is modeless, so Run returns while the form stays open; DrawPoint and the
        ' description set above are what the form gets from this command.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(form)
    End Sub

End Class

End Namespace
