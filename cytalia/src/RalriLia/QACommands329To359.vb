' Defines a run of QA commands, each a MelteLorCommand subclass whose Run entry point either hands
' work to a helper object (mostly cCmd_WriteTextLineOnRectCenter) or carries out a full flow
' itself. The self-contained flows share one shape: look up the command text by the class name,
' echo it, gather input (settings, a selection or a point), open a transaction, build a list,
' write it to the drawing or to Excel, commit, then report completion. Every early Exit Sub inside
' a Using block leaves the transaction uncommitted, so disposing it discards any pending changes.
' Exceptions thrown inside the transaction are caught and reported through WriteMessageError
' instead of propagating.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Util
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor


Namespace RalriLia
''' <summary>
''' Builds a rebar splice text table from the rebar connection config and the stock rebar lengths,
''' then writes it at a point the user picks.
''' </summary>
Public Class cQa329
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        ' Takes the editor of the active MDI document, so a drawing must be open when the command
        ' runs.
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' The lookup key is the runtime class name, so renaming the class changes which command
        ' text is found.
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        ' Everything that follows runs in one transaction; any Exit Sub below disposes it
        ' uncommitted and leaves the drawing unchanged.
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim cRebarConnect As New Admin.Config.RebarConnect
                Dim Configs As List(Of Admin.Config.RebarConnect.RebarConnectItem) = cRebarConnect.ReadConfig()

                ' Reads the VB registry setting SOLNETAPI/Config/RebarLength and falls back to
                ' "8,9,10" when the key is missing.
                Dim strRebarLength As String = GetSetting("SOLNETAPI", "Config", "RebarLength", "8,9,10")
                ' Validation runs before the split, so a malformed setting stops the command with
                ' a message and nothing is drawn.
                If IsCommaDigit(strRebarLength) = False Then
                    Editor.WriteMessage(vbLf & CommandText & " - QA환경 - 철근 이음: 철근 길이 오류")
                    Exit Sub
                End If
                ' With the default setting, "8,9,10" becomes the decimals {8, 9, 10}, which are
                ' passed on as the available bar lengths.
                Dim RebarLengths As Decimal() = GetSplitDecimal(strRebarLength, ",", True)
                Dim maxIndex As Integer = RebarLengths.Length - 1

                ' A Nothing result means there is nothing to write; the command prints a message
                ' and exits without committing.
                Dim Lists(,) As String = Rebar.GetTextList(Trans, RebarLengths, Configs)
                If Lists Is Nothing Then
                    Editor.WriteMessage(vbLf & CommandText & " - 작성할 내용이 없습니다")
                    Exit Sub
                End If

                Const PromptInsertPoint As String = vbLf & "삽입점을 지정하세요"
                ' Cancelling the point prompt exits quietly, and the transaction is rolled back
                ' when it is disposed.
                Dim InsertPointResult As PromptPointResult = Editor.GetPoint(PromptInsertPoint)
                If InsertPointResult.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                ' Text height comes from the extension-dictionary file value; an empty value falls
                ' back to 200.
                Dim strTextHeight As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                If strTextHeight.Length = 0 Then
                    strTextHeight = 200
                End If
                ' Val reads the leading numeric part of the string, so "200" gives 200.0 and a
                ' non-numeric value gives 0.
                Dim TextHeight As Double = Val(strTextHeight)

                ' Both trailing flags are False here; cQa330 passes True, True together with the
                ' combined list.
                Rebar.WriteTextList(Editor, Trans, CommandText, "!솔규격", TextHeight, InsertPointResult.Value, Lists, False, False)
                ' The commit comes only after the table is written, so a failure inside
                ' WriteTextList leaves no partial output.
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' Same flow as cQa329, except the table comes from Rebar.GetCombineTextList and is written with
''' both trailing flags set to True.
''' </summary>
Public Class cQa330
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim cRebarConnect As New Admin.Config.RebarConnect
                Dim Configs As List(Of Admin.Config.RebarConnect.RebarConnectItem) = cRebarConnect.ReadConfig()

                Dim strRebarLength As String = GetSetting("SOLNETAPI", "Config", "RebarLength", "8,9,10")
                If IsCommaDigit(strRebarLength) = False Then
                    Editor.WriteMessage(vbLf & CommandText & " - QA환경 - 철근 이음: 철근 길이 오류")
                    Exit Sub
                End If
                Dim RebarLengths As Decimal() = GetSplitDecimal(strRebarLength, ",", True)
                Dim maxIndex As Integer = RebarLengths.Length - 1

                ' Uses the combined variant of the text list; Nothing still means there is nothing
                ' to write.
                Dim Lists(,) As String = Rebar.GetCombineTextList(Trans, RebarLengths, Configs)
                If Lists Is Nothing Then
                    Editor.WriteMessage(vbLf & CommandText & " - 작성할 내용이 없습니다")
                    Exit Sub
                End If

                Const PromptInsertPoint As String = vbLf & "삽입점을 지정하세요"
                Dim InsertPointResult As PromptPointResult = Editor.GetPoint(PromptInsertPoint)
                If InsertPointResult.Status <> PromptStatus.OK Then
                    Exit Sub
                End If

                Dim strTextHeight As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                If strTextHeight.Length = 0 Then
                    strTextHeight = 200
                End If
                Dim TextHeight As Double = Val(strTextHeight)

                ' Unlike cQa329, both trailing flags are True.
                Rebar.WriteTextList(Editor, Trans, CommandText, "!솔규격", TextHeight, InsertPointResult.Value, Lists, True, True)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using

    End Sub
End Class

''' <summary>
''' Slab auto-draw with the flag set to True; cQa339 runs the same method with False.
''' </summary>
Public Class cQa331
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteSlab.SlabAutoDraw(Me.GetType().Name, True)
    End Sub
End Class

''' <summary>
''' Wall auto-draw with the flag set to True; cQa340 runs the same method with False.
''' </summary>
Public Class cQa332
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteWall As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteWall.WallAutoDraw(Me.GetType().Name, True)
    End Sub
End Class

''' <summary>
''' Runs the rectangle hatch routine directly; no command text is looked up or echoed here.
''' </summary>
Public Class cQa333
    Inherits MelteLorCommand
    Public Overrides Sub Run()

        Dim Rectangle As New Admin.AutoCad.Util.Rectangle
        Rectangle.RunByHatch()
    End Sub
End Class

''' <summary>
''' Delegates the web reinforcement length calculation, passing the class name as the command key.
''' </summary>
Public Class cQa334
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteWall As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteWall.WebReinforcementsLength(Me.GetType().Name)
    End Sub
End Class

''' <summary>
''' Slab mold and concrete calculation with the flag set to False; cQa337 passes True.
''' </summary>
Public Class cQa335
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteSlab.SlabMoldConcrete(Me.GetType().Name, False)
    End Sub
End Class

''' <summary>
''' Collects pillars from a user selection and exports their skeleton data to Excel.
''' </summary>
Public Class cQa336
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        ' The selection is taken before any transaction opens, so a Nothing result (cancelled or
        ' empty) exits with nothing to roll back.
        Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
        If Sels Is Nothing Then
            Exit Sub
        End If

        ' The decimal precision is read once and passed to both the pillar collection and the
        ' Excel list builder, so both round the same way.
        Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim PillarList As List(Of Admin.AutoCad.AutoDraw.Pillar) = Admin.AutoCad.AutoDraw.Pillar.GetList(Trans, Sels, Dec)
                ' An empty pillar list prints a message and exits without committing.
                If PillarList.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandText & " - 작성 대상 없음")
                    Exit Sub
                End If
                Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
                Dim Lists As List(Of String) = ReinforcedConcreteSlab.GetPillarSkeletonExcel(PillarList, Dec)
                ' An empty export list ends the command silently, with no completion message.
                If Lists.Count = 0 Then Exit Sub

                ' The export receives the open transaction and the selection; the commit after it
                ' keeps whatever changes it made through that transaction.
                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using

    End Sub
End Class

''' <summary>
''' Slab mold and concrete calculation with the flag set to True, the counterpart of cQa335.
''' </summary>
Public Class cQa337
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteSlab.SlabMoldConcrete(Me.GetType().Name, True)
    End Sub
End Class

''' <summary>
''' Delegates the wall mold and concrete calculation using this class's command key.
''' </summary>
Public Class cQa338
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteWall As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteWall.WallMoldConcrete(Me.GetType().Name)
    End Sub
End Class

''' <summary>
''' Slab auto-draw with the flag set to False, the counterpart of cQa331.
''' </summary>
Public Class cQa339
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteSlab.SlabAutoDraw(Me.GetType().Name, False)
    End Sub
End Class


''' <summary>
''' Wall auto-draw with the flag set to False, the counterpart of cQa332.
''' </summary>
Public Class cQa340
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ReinforcedConcreteWall As New cCmd_WriteTextLineOnRectCenter
        ReinforcedConcreteWall.WallAutoDraw(Me.GetType().Name, False)
    End Sub
End Class

''' <summary>
''' Writes entries with the flag set to True; cQa347 runs the same method with False.
''' </summary>
Public Class cQa341
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Entry As New cCmd_WriteTextLineOnRectCenter
        Entry.WriteEntry(Me.GetType().Name, True)
    End Sub
End Class

''' <summary>
''' Delegates the interior area calculation.
''' </summary>
Public Class cQa342
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Cmd As New cCmd_WriteTextLineOnRectCenter
        Cmd.InteriorArea(Me.GetType().Name)
    End Sub
End Class

''' <summary>
''' Delegates the interior wall calculation with the flag set to False.
''' </summary>
Public Class cQa343
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Cmd As New cCmd_WriteTextLineOnRectCenter
        Cmd.InteriorWall(Me.GetType().Name, False)
    End Sub
End Class

''' <summary>
''' Delegates window text writing; no command key is passed, unlike most siblings.
''' </summary>
Public Class cQa344
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Cmd As New cCmd_WriteTextLineOnRectCenter
        Cmd.WriteWindow()
    End Sub
End Class

''' <summary>
''' Window and door reinforcing rods share one method, and the ReinforceKind value selects the
''' window case; cQa346 selects the door case.
''' </summary>
Public Class cQa345
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Cmd As New cCmd_WriteTextLineOnRectCenter
        Cmd.WindowOrDoorReinforceRod(cCmd_WriteTextLineOnRectCenter.ReinforceKind.Window)
    End Sub
End Class

''' <summary>
''' Same as cQa345, but for the door case.
''' </summary>
Public Class cQa346
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Cmd As New cCmd_WriteTextLineOnRectCenter
        Cmd.WindowOrDoorReinforceRod(cCmd_WriteTextLineOnRectCenter.ReinforceKind.Door)
    End Sub
End Class

''' <summary>
''' Writes entries with the flag set to False, the counterpart of cQa341.
''' </summary>
Public Class cQa347
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Entry As New cCmd_WriteTextLineOnRectCenter
        Entry.WriteEntry(Me.GetType().Name, False)
    End Sub
End Class

''' <summary>
''' Measures electrical entry lengths from lines picked up automatically by a layer filter rather
''' than by user selection.
''' </summary>
Public Class cQa348
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        ' A Nothing result covers both a failed scan and zero matches, so the command stops before
        ' creating the helper.
        Dim Lines As SelectionSet = GetLineSelection(Editor)
        If Lines Is Nothing Then
            Exit Sub
        End If

        Dim Entry As New cCmd_WriteTextLineOnRectCenter
        Entry.ElectricsEntryLength(Lines)
    End Sub

    ''' <summary>
    ''' Selects, without prompting, every Line or LWPolyline on a layer matching "-####".
    ''' </summary>
    Private Function GetLineSelection(ByVal Editor As Editor) As SelectionSet
        Dim List As New List(Of TypedValue)
        List.Add(New TypedValue(DxfCode.Operator, "<and"))
        ' In AutoCAD wildcard patterns # matches a single digit, so "-1234" matches while "-12A4"
        ' or "-123" does not.
        List.Add(New TypedValue(DxfCode.LayerName, "-####"))
        ' The nested or-group lets either entity type pass, and the outer and-group adds the layer
        ' condition to each.
        List.Add(New TypedValue(DxfCode.Operator, "<or"))
        List.Add(New TypedValue(DxfCode.Start, "Line"))
        List.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        List.Add(New TypedValue(DxfCode.Operator, "or>"))
        List.Add(New TypedValue(DxfCode.Operator, "and>"))
        Dim Filter As New SelectionFilter(List.ToArray)

        Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
        ' A status other than OK and an empty set both return Nothing, so callers only need to
        ' check for Nothing.
        If Result.Status <> PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing

        Return Result.Value
    End Function
End Class

''' <summary>
''' Collects every Text entity on layer "-Sol-WD" and opens frmWindowText on the result as a
''' modeless dialog.
''' </summary>
Public Class cQa349
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        ' Nothing means no matching text was found, which is reported before any form is created.
        Dim Sels As SelectionSet = GetSelection_SolWDText(Editor)
        If Sels Is Nothing Then
            Editor.WriteMessage(vbLf & CommandText & " - 창호 문자가 없습니다")
            Exit Sub
        End If
        ' Run opens no transaction, so any database work on the selected texts is left to the
        ' form.
        Dim fm As Sol.frmWindowText = New Sol.frmWindowText(Sels)

        ' The dialog is modeless, so Run returns right away while the form stays open alongside
        ' the drawing.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(fm)
    End Sub

    ''' <summary>
    ''' Filters on both layer name and entity type together; Result.Value is returned only when it
    ''' holds at least one object.
    ''' </summary>
    Private Function GetSelection_SolWDText(ByRef Editor As Editor) As SelectionSet
        Dim Selects As New List(Of TypedValue)
        Selects.Add(New TypedValue(DxfCode.Operator, "<and"))
        Selects.Add(New TypedValue(DxfCode.LayerName, "-Sol-WD"))
        Selects.Add(New TypedValue(DxfCode.Start, "Text"))
        Selects.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim Filter As New SelectionFilter(Selects.ToArray)
        Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
        If Result.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        If Result.Value.Count = 0 Then
            Return Nothing
        End If

        Return Result.Value
    End Function
End Class

''' <summary>
''' Reads slabs from the selected polylines and exports their mold and concrete quantities to Excel.
''' </summary>
Public Class cQa350
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
        If Sels Is Nothing Then
            Exit Sub
        End If

        Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                ' The result is checked for both Nothing and empty, unlike the wall and pillar
                ' lists elsewhere, which are only checked by Count.
                Dim Slabs As List(Of Admin.AutoCad.AutoDraw.Slab) = Admin.AutoCad.AutoDraw.Slab.GetListByPolyline(Trans, Sels, Dec)
                If Slabs Is Nothing OrElse Slabs.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
                    Exit Sub
                End If

                Dim ReinforcedConcreteSlab As New cCmd_WriteTextLineOnRectCenter
                Dim Lists As List(Of String) = ReinforcedConcreteSlab.GetSlabMoldConcreteExcel(Slabs, Dec)
                ' An empty export list exits without committing and without a completion message.
                If Lists.Count = 0 Then Exit Sub

                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' Reads walls from the selection and exports their mold and concrete quantities to Excel.
''' </summary>
Public Class cQa351
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
        If Sels Is Nothing Then
            Exit Sub
        End If

        Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                ' The same precision value is passed to GetList and to GetWallMoldConcreteExcel
                ' below, so the collected walls and the export round alike.
                Dim Walls As List(Of Admin.AutoCad.AutoDraw.Wall) = Admin.AutoCad.AutoDraw.Wall.GetList(Trans, Sels, Dec)
                If Walls.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandText & " - 작성 대상 없음")
                    Exit Sub
                End If
                Dim ReinforcedConcreteWall As New cCmd_WriteTextLineOnRectCenter
                Dim Lists As List(Of String) = ReinforcedConcreteWall.GetWallMoldConcreteExcel(Walls, Dec)
                If Lists.Count = 0 Then Exit Sub

                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' Reads slabs from the selected polylines and exports interior areas whose insertion point is
''' located by layer text.
''' </summary>
Public Class cQa352
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
        If Sels Is Nothing Then
            Exit Sub
        End If

        Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim Slabs As List(Of Admin.AutoCad.AutoDraw.Slab) = Admin.AutoCad.AutoDraw.Slab.GetListByPolyline(Trans, Sels, Dec)
                If Slabs Is Nothing OrElse Slabs.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
                    Exit Sub
                End If

                Dim Cmd As New cCmd_WriteTextLineOnRectCenter
                ' The slab list built from the polylines is the only geometry input here; the
                ' selection itself goes only to the export.
                Dim Lists As List(Of String) = Cmd.GetInteriorAreaInsertPointByLayerTextExcel(Slabs, Dec)
                If Lists.Count = 0 Then Exit Sub

                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' Exports interior wall data built straight from the selection, with no intermediate object list.
''' </summary>
Public Class cQa353
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                ' Unlike cQa350 to cQa352, the selection is taken inside the transaction, so a
                ' cancel disposes an uncommitted transaction.
                Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
                If Sels Is Nothing Then
                    Exit Sub
                End If

                Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
                Dim cmd As New cCmd_WriteTextLineOnRectCenter
                ' The helper reads the selected objects through the passed transaction, which must
                ' still be open at this point.
                Dim Lists As List(Of String) = cmd.GetInteriorWallByLayerTextExcel(Trans, Sels, Dec)
                If Lists.Count = 0 Then Exit Sub

                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using
    End Sub

End Class

''' <summary>
''' Exports electrical entry lengths from a user selection; cQa348 gathers lines by layer filter
''' instead.
''' </summary>
Public Class cQa354
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim Sels As SelectionSet = Common.AutoCad.Selection.GetSelection(Editor)
                If Sels Is Nothing Then
                    Exit Sub
                End If

                Dim Dec As Integer = Admin.AutoCad.Formula.GetDecCurrent()
                Dim cmd As New cCmd_WriteTextLineOnRectCenter
                ' An empty list ends the command without committing.
                Dim Lists As List(Of String) = cmd.GetElectricsEntryLengthExcel(Trans, Sels, Dec)
                If Lists.Count = 0 Then Exit Sub

                Admin.Excel.Output_Excel_Wmf(Editor, Trans, Sels, Lists, CommandText)
                Trans.Commit()
                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            End Try
        End Using

    End Sub
End Class

''' <summary>
''' Finds the working rectangular polygons and creates rebar hatches inside them by inner point.
''' </summary>
Public Class cQa355
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        ' No transaction is opened here; GetSolTypeList and CreateReBar take care of their own
        ' database access.
        Dim RectPolygonList As List(Of Admin.AutoCad.GroupPolygon.RectPolygon) = Admin.AutoCad.GroupPolygon.RectPolygon.GetSolTypeList()
        ' A Nothing or empty polygon list stops the command with a message before the hatch helper
        ' is created.
        If RectPolygonList Is Nothing OrElse RectPolygonList.Count = 0 Then
            Editor.WriteMessage(vbLf & CommandText & " - 작업 영역이 없습니다")
            Exit Sub
        End If

        Dim cmd As New cCmd_Hatch
        cmd.CreateReBar(cCmd_Hatch.HatchObjectKind.ByInnerPoint, RectPolygonList)
    End Sub
End Class

''' <summary>
''' Moves a selected block's insertion point to a new point the user picks.
''' </summary>
Public Class cQa356
    Inherits MelteLorCommand
    Public Overrides Sub Run()

        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

        Dim Options As New PromptEntityOptions(vbLf & "블록 삽입점 변경: ")
        Options.SetRejectMessage(vbLf & "블록을 선택 하세요: ")
        ' Restricts picks to BlockReference; True also accepts classes derived from it, and other
        ' picks show the reject message.
        Options.AddAllowedClass(GetType(BlockReference), True)

        Dim resEnt As PromptEntityResult = Editor.GetEntity(Options)
        If resEnt.Status = PromptStatus.OK Then
            Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    ' The block is opened for read; any change to it is made inside
                    ' MoveInsertionPoint through the same transaction.
                    Dim blkRef As BlockReference = Trans.GetObject(resEnt.ObjectId, OpenMode.ForRead)
                    Dim Options2 As New PromptPointOptions(vbLf & "블록 기준점 이동: ")
                    ' Drawing the rubber band from the current insertion point shows the move
                    ' relative to where the block sits now.
                    Options2.UseBasePoint = True
                    Options2.BasePoint = blkRef.Position
                    Dim resTemp As PromptPointResult = Editor.GetPoint(Options2)
                    If resTemp.Status <> PromptStatus.OK Then
                        Exit Sub
                    End If

                    ' The commit happens only when the move reports success; otherwise disposal
                    ' rolls it back, but the completion message below still prints.
                    If Common.AutoCad.Block.MoveInsertionPoint(Trans, blkRef, resTemp.Value, True) Then
                        Common.AutoCad.Block.Regen(Editor)
                        Trans.Commit()
                    End If

                    ' Leaves the block as the implied selection, so it stays picked for the next
                    ' command.
                    Editor.SetImpliedSelection({blkRef.ObjectId})
                    Editor.WriteMessageComplete(CommandText)
                Catch ex As Exception
                    Editor.WriteMessageError(CommandText, ex)
                End Try
            End Using
        End If
    End Sub
End Class

''' <summary>
''' Pillar auto-draw with the flag set to True.
''' </summary>
Public Class cQa357
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Pillar As New cCmd_WriteTextLineOnRectCenter
        Pillar.PillarAutoDraw(Me.GetType().Name, True)
    End Sub
End Class

''' <summary>
''' Pillar mold and concrete calculation with the flag set to False; cQa359 passes True.
''' </summary>
Public Class cQa358
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Pillar As New cCmd_WriteTextLineOnRectCenter
        Pillar.PillarMoldConcrete(Me.GetType().Name, False)
    End Sub
End Class


''' <summary>
''' Pillar mold and concrete calculation with the flag set to True, the counterpart of cQa358.
''' </summary>
Public Class cQa359
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Pillar As New cCmd_WriteTextLineOnRectCenter
        Pillar.PillarMoldConcrete(Me.GetType().Name, True)
    End Sub
End Class

End Namespace
