' Editor commands that repair drawing geometry, each deriving from MelteLorCommand and driven by
' its Run override. cQa96 erases selected text of one height on digit-numbered layers unless the
' text sits within one unit of an end of a line, polyline or arc visible on screen. cQa97 and
' cQa98 pick a work area and pass it to PipeAttachWriteSymbol with different run options, and
' cQa99 passes its work to cCmd_MakeSanBlock_PipeAttach. cQa101 snaps two-vertex polylines on
' layer -0003 to their mutual intersections, to each other where they overlap, and to the edges of
' four-vertex polylines on layer -0002, then writes the moved endpoints back. The editing commands
' do all their work in one transaction, commit at the end of the Try block and report how many
' objects they changed.
Imports acaApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports acaDb = Autodesk.AutoCAD.DatabaseServices
Imports acaGeo = Autodesk.AutoCAD.Geometry
Imports acaEd = Autodesk.AutoCAD.EditorInput

Imports System.Collections.Generic

Namespace RalriLia

''' <summary>
''' Deletes stray number texts: a text is kept only when an end point of some on-screen line,
''' polyline or arc lies near its insertion point.
''' </summary>
Public Class cQa96
    Inherits MelteLorCommand

    ''' <summary>
    ''' The flow is: read the text height, let the user pick texts of that height, gather on-screen
    ''' curves, then erase every picked text not anchored to a curve end.
    ''' </summary>
    Public Overrides Sub Run()
        Dim cADEditor As acaEd.Editor = acaApp.DocumentManager.MdiActiveDocument.Editor
        Dim sCommadName As String = gQACommands.GetCommandText(Me.GetType().Name)

        Call cytalia.Admin.AutoCad.Editor.WriteMessage(cADEditor, sCommadName)

        ' All erasures share this transaction, so nothing is removed from the drawing until the
        ' Commit at _END_PROC.
        Dim cADTrans As acaDb.Transaction = cADEditor.Document.Database.TransactionManager.StartTransaction
        Try
            ' The height comes from a stored setting through Val, so a value that parses as 0
            ' (missing or non-numeric) falls back to 50.
            Dim nElementFontHeigt As Double = Val(cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
            If nElementFontHeigt = 0.0 Then nElementFontHeigt = 50.0
            Dim nTextHeight As Double = nElementFontHeigt

            Dim oUserSelectText As acaEd.SelectionSet = GetUserSelectionText(cADEditor, nTextHeight)
            ' Exit Sub inside Try still runs the Finally block, so the transaction is disposed
            ' without a commit and the drawing is unchanged.
            If oUserSelectText Is Nothing Then Exit Sub

            Dim objIdList As New acaDb.ObjectIdCollection
            Dim nDeleteCount As Integer = 0

            Dim oScreenLines As acaEd.SelectionSet = GetLinesAtScreen(cADEditor)
            Dim cADObjectID As acaDb.ObjectId
            ' With no curves found on screen, no text can be anchored, so every picked text is
            ' erased.
            If oScreenLines Is Nothing Then
                For Each tSelectedObject As acaEd.SelectedObject In oUserSelectText
                    cADObjectID = tSelectedObject.ObjectId

                    Dim cADDBText As acaDb.DBText = cADTrans.GetObject(cADObjectID, acaDb.OpenMode.ForRead)
                    ' Objects are opened ForRead and upgraded only when they are about to be
                    ' erased, which write access requires.
                    cADDBText.UpgradeOpen()
                    cADDBText.Erase()
                    nDeleteCount += 1
                    objIdList.Add(cADObjectID)
                Next
                ' Jumps past the curve-based filtering straight to the commit and the report.
                GoTo _END_PROC
            End If

            ' Only the two end points of each curve are kept; the rest of the entity is not needed
            ' for the anchor test.
            Dim tLines As New List(Of _Line)
            For Each tSelectedObject As acaEd.SelectedObject In oScreenLines
                Dim cADEntity As acaDb.Entity = cADTrans.GetObject(tSelectedObject.ObjectId, acaDb.OpenMode.ForRead)
                Dim tLine As New _Line(cADEntity)
                tLines.Add(tLine)
            Next

            For Each tSelectedObject As acaEd.SelectedObject In oUserSelectText
                cADObjectID = tSelectedObject.ObjectId

                Dim cADDBText As acaDb.DBText = cADTrans.GetObject(cADObjectID, acaDb.OpenMode.ForRead)
                ' A text whose position is within the ±1 box of any curve end survives; all others
                ' are erased and counted.
                If IsLineEndPoint(tLines, cADDBText.Position) = False Then
                    cADDBText.UpgradeOpen()
                    cADDBText.Erase()
                    nDeleteCount += 1
                    objIdList.Add(cADObjectID)
                End If
            Next

_END_PROC:
            ' Commit happens before ReclaimMemory, which receives the ids of the texts erased in
            ' this run.
            cADTrans.Commit()

            Call cytalia.Common.AutoCad.Erase.ReclaimMemory(cADEditor, objIdList)

            Call cADEditor.WriteMessage(vbLf & sCommadName & " 완료! (" & nDeleteCount.ToString & " 개)")

        Catch ex As Exception
            Call cytalia.Admin.AutoCad.Editor.WriteMessageError(cADEditor, sCommadName, ex)
        Finally
            cADTrans.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a square of half-width 1 in X and Y around FindPoint, keeping its Z, and returns True
    ''' as soon as either end of any line falls in it; for a text at (100,200) the box runs from
    ''' (99,199) to (101,201). An empty list returns False. LineList is only read.
    ''' </summary>
    Private Function IsLineEndPoint(ByRef LineList As List(Of _Line), ByVal FindPoint As acaGeo.Point3d) As Boolean
        Dim tMinPoint As New acaGeo.Point3d(FindPoint.X - 1.0, FindPoint.Y - 1.0, FindPoint.Z)
        Dim tMaxPoint As New acaGeo.Point3d(FindPoint.X + 1.0, FindPoint.Y + 1.0, FindPoint.Z)

        For Each tLine As _Line In LineList
            If gfIsContainBoxPoint(tMinPoint, tMaxPoint, tLine.StartPoint) OrElse gfIsContainBoxPoint(tMinPoint, tMaxPoint, tLine.EndPoint) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Function GetUserSelectionText(ByRef Editor As acaEd.Editor, ByVal TextHeight As Double) As acaEd.SelectionSet

        ' The filter ANDs three conditions: a layer name pattern, the TEXT entity type
        ' (single-line DBText) and an exact text height.
        Dim oTypedValue(4) As acaDb.TypedValue

        oTypedValue(0) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "<and")
        ' In AutoCAD wildcard matching # stands for one digit, so this matches layer names made of
        ' a dash and four digits.
        oTypedValue(1) = New acaDb.TypedValue(acaDb.DxfCode.LayerName, "-####")
        oTypedValue(2) = New acaDb.TypedValue(acaDb.DxfCode.Start, "Text")
        ' TextHeight is compared for equality, so texts whose height differs even slightly from
        ' the configured value are not offered for selection.
        oTypedValue(3) = New acaDb.TypedValue(acaDb.DxfCode.TextHeight, TextHeight)
        oTypedValue(4) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "and>")

        Dim opSelOptions As New acaEd.PromptSelectionOptions()
        opSelOptions.MessageForAdding = vbLf & " '-####'타입 문자(크기:" & TextHeight & ") 선택: "

        Dim tSelectFilter As New acaEd.SelectionFilter(oTypedValue)
        Dim asr As acaEd.PromptSelectionResult = Editor.GetSelection(opSelOptions, tSelectFilter)

        ' A cancelled prompt and an empty selection both give Nothing, which Run treats as an
        ' early exit.
        If asr.Status <> acaEd.PromptStatus.OK Then Return Nothing
        If asr.Value.Count = 0 Then Return Nothing

        Return asr.Value
    End Function

    ''' <summary>
    ''' Collects, without prompting, all lines, lightweight polylines and arcs on the same
    ''' digit-numbered layers that cross the current screen area.
    ''' </summary>
    Private Function GetLinesAtScreen(ByRef Editor As acaEd.Editor) As acaEd.SelectionSet

        Dim oTypedValue(7) As acaDb.TypedValue
        oTypedValue(0) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "<and")
        oTypedValue(1) = New acaDb.TypedValue(acaDb.DxfCode.LayerName, "-####")
        oTypedValue(2) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "<or")
        oTypedValue(3) = New acaDb.TypedValue(acaDb.DxfCode.Start, "LWPolyline")
        oTypedValue(4) = New acaDb.TypedValue(acaDb.DxfCode.Start, "Line")
        oTypedValue(5) = New acaDb.TypedValue(acaDb.DxfCode.Start, "Arc")
        oTypedValue(6) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "or>")
        oTypedValue(7) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "and>")

        Dim opSelOptions As New acaEd.PromptSelectionOptions()
        opSelOptions.MessageForAdding = vbLf & "회로(Line, _AcDatabaseServices.Polyline, _AcDatabaseServices.Arc) 선택: "

        Dim tSelectFilter As New acaEd.SelectionFilter(oTypedValue)

        Dim tCADScreenSize As cytalia.Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        ' SelectCrossingWindow takes corner points from GetCADScreenSize, so objects only partly
        ' visible on screen are included.
        Dim asr As acaEd.PromptSelectionResult = Editor.SelectCrossingWindow(tCADScreenSize.MinPoint, tCADScreenSize.MaxPoint, tSelectFilter)

        ' Nothing here sends Run down the erase-everything branch rather than ending the command.
        If asr.Status <> acaEd.PromptStatus.OK Then Return Nothing
        If asr.Value.Count = 0 Then Return Nothing

        Return asr.Value
    End Function

    ''' <summary>
    ''' Holds only the start and end points of one curve for the anchor test.
    ''' </summary>
    Private Class _Line
        Public StartPoint As acaGeo.Point3d
        Public EndPoint As acaGeo.Point3d

        Public Sub New(ByVal Entity As acaDb.Entity)
            ' Select Case True picks the first branch whose type test is True; the DXF type
            ' LWPolyline is read through acaDb.Polyline, and any other entity type leaves both
            ' points at their default value.
            Select Case True
                Case TypeOf Entity Is acaDb.Polyline
                    Dim tPolyline As acaDb.Polyline = Entity

                    StartPoint = tPolyline.StartPoint
                    EndPoint = tPolyline.EndPoint

                    tPolyline = Nothing
                Case TypeOf Entity Is acaDb.Line
                    Dim tLine As acaDb.Line = Entity

                    StartPoint = tLine.StartPoint
                    EndPoint = tLine.EndPoint

                    tLine = Nothing
                Case TypeOf Entity Is acaDb.Arc
                    Dim tArc As acaDb.Arc = Entity

                    StartPoint = tArc.StartPoint
                    EndPoint = tArc.EndPoint

                    tArc = Nothing
            End Select
        End Sub
    End Class

End Class

''' <summary>
''' Asks for a work area, then runs PipeAttachWriteSymbol with the TextMulty option; returns quietly
''' when no area is chosen.
''' </summary>
Public Class cQa97
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim cADEditor As acaEd.Editor = acaApp.DocumentManager.MdiActiveDocument.Editor
        Dim sCommadName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim cADDatabase As acaDb.Database = cADEditor.Document.Database

        Call cytalia.Admin.AutoCad.Editor.WriteMessage(cADEditor, sCommadName)

        Dim tSelectAreas As cytalia.Admin.AutoCad.SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(cADEditor, sCommadName)
        If tSelectAreas Is Nothing Then Exit Sub

        Dim cPipeAttachWriteSymbol As New PipeAttachWriteSymbol
        ' The area is passed as a one-element array together with the command name, with both
        ' Boolean flags False.
        Call cPipeAttachWriteSymbol.Run(PipeAttachWriteSymbol.RunOption.TextMulty, False, False, {tSelectAreas}, sCommadName)
    End Sub
End Class

''' <summary>
''' Same as cQa97 except that PipeAttachWriteSymbol runs with the Basic option.
''' </summary>
Public Class cQa98
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim cADEditor As acaEd.Editor = acaApp.DocumentManager.MdiActiveDocument.Editor
        Dim sCommadName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim cADDatabase As acaDb.Database = cADEditor.Document.Database

        Call cytalia.Admin.AutoCad.Editor.WriteMessage(cADEditor, sCommadName)

        Dim tSelectAreas As cytalia.Admin.AutoCad.SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(cADEditor, sCommadName)
        If tSelectAreas Is Nothing Then Exit Sub

        Dim cPipeAttachWriteSymbol As New PipeAttachWriteSymbol
        Call cPipeAttachWriteSymbol.Run(PipeAttachWriteSymbol.RunOption.Basic, False, False, {tSelectAreas}, sCommadName)
    End Sub
End Class

''' <summary>
''' Runs cCmd_MakeSanBlock_PipeAttach with the SanItem write option and the flag False; all
''' prompting and editing happen there.
''' </summary>
Public Class cQa99
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim cCmd_MakeSanBlock_PipeAttach As New cCmd_MakeSanBlock_PipeAttach
        Call cCmd_MakeSanBlock_PipeAttach.Run(cCmd_MakeSanBlock_PipeAttach.WriteOption.SanItem, False)
    End Sub
End Class


''' <summary>
''' Adjusts girder polylines so their ends meet at intersections, at overlapping girders and at
''' pillar outlines, within a configured tolerance.
''' </summary>
Public Class cQa101
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim cADEditor As acaEd.Editor = acaApp.DocumentManager.MdiActiveDocument.Editor
        Dim sCommadName As String = gQACommands.GetCommandText(Me.GetType().Name)

        Call cytalia.Admin.AutoCad.Editor.WriteMessage(cADEditor, sCommadName)

        ' Girder geometry is edited in memory first; only girders flagged IsEdited are written
        ' through this transaction before it commits.
        Dim cADTrans As acaDb.Transaction = cADEditor.Document.Database.TransactionManager.StartTransaction

        Try
            Dim oUserSelection As acaEd.SelectionSet = GetPolylineByUser(cADEditor)
            ' Leaving here runs Finally, disposing the transaction without a commit.
            If oUserSelection Is Nothing Then Exit Sub

            ' The tolerance is read from the registry through GetSetting with a default of 30
            ' drawing units; every distance test in SetGirderReform compares against it.
            _ReformOffsetGirder = Val(GetSetting("SOLNETAPI", "Config", "Reform_Offset_Girder", CStr(30.0)))


            Dim tGirderList As New List(Of _Girder)
            Dim tPillarList As New List(Of _Pillar)
            For Each tSelectedObject As acaEd.SelectedObject In oUserSelection
                Dim cADEntity As acaDb.Entity = cADTrans.GetObject(tSelectedObject.ObjectId, acaDb.OpenMode.ForRead)

                ' The selection filter admits only lightweight polylines on these two layers, so
                ' the casts to Polyline succeed; polylines with the wrong vertex count are
                ' skipped, not reported.
                Select Case cADEntity.Layer
                    Case "-0003" '대보
                        Dim cADPolyline As acaDb.Polyline = cADEntity
                        If cADPolyline.NumberOfVertices <> 2 Then Continue For

                        tGirderList.Add(New _Girder(cADPolyline))
                    Case "-0002" '대기둥
                        Dim cADPolyline As acaDb.Polyline = cADEntity
                        If cADPolyline.NumberOfVertices <> 4 Then Continue For

                        tPillarList.Add(New _Pillar(cADPolyline))
                End Select
            Next

            ' Girder intersections outside this screen box are ignored in the first pass of
            ' SetGirderReform.
            Dim tScreenArea As cytalia.Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(cADEditor)

            Call SetGirderReform(tGirderList, tPillarList, tScreenArea)

            Dim nEditCount As Integer = 0
            ' Because vertex count was checked to be exactly 2, indices 0 and 1 are the whole
            ' girder; only X and Y are written back, as Point2d vertices.
            For Each tGirder As _Girder In tGirderList
                If tGirder.IsEdited = True Then
                    Dim cADPolyline As acaDb.Polyline = cADTrans.GetObject(tGirder.ObjectId, acaDb.OpenMode.ForWrite)
                    cADPolyline.SetPointAt(0, New acaGeo.Point2d(tGirder.Point1.X, tGirder.Point1.Y))
                    cADPolyline.SetPointAt(1, New acaGeo.Point2d(tGirder.Point2.X, tGirder.Point2.Y))

                    nEditCount += 1
                End If
            Next

            cADTrans.Commit()

            Call cADEditor.WriteMessage(vbLf & sCommadName & " 완료! (" & nEditCount.ToString & " 개)")
        Catch ex As Exception
            Call cytalia.Admin.AutoCad.Editor.WriteMessageError(cADEditor, sCommadName, ex)
        Finally
            cADTrans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Tolerance for endpoint adjustments, set from the registry at the start of each Run.
    ''' </summary>
    Private _ReformOffsetGirder As Double

    ''' <summary>
    ''' Three passes over the shared girder list, each seeing the points moved by earlier passes
    ''' because _Girder is a class held by reference: girder-to-girder intersections, then
    ''' overlapping girders, then pillar edges. Every move calls ResetLength so Length and the
    ''' endpoint boxes match the new points.
    ''' </summary>
    Private Sub SetGirderReform(ByRef GirderList As List(Of _Girder), ByRef PillarList As List(Of _Pillar), ByVal ScreenSize As cytalia.Admin.AutoCad.SolAreaBox)
        Dim nGirderListCount As Integer = GirderList.Count - 1

        For nFromGirderIndex As Integer = 0 To nGirderListCount
            Dim tFromGirder As _Girder = GirderList(nFromGirderIndex)

            ' Each unordered pair of girders is visited once, the inner index starting after the
            ' outer.
            For nToGirderIndex As Integer = nFromGirderIndex + 1 To nGirderListCount
                Dim tToGirder As _Girder = GirderList(nToGirderIndex)

                Dim tIntersectPoint As acaGeo.Point3d = gfGetIntersectBeamBeam(tFromGirder.Point1, tFromGirder.Point2, tToGirder.Point1, tToGirder.Point2)
                ' Pairs with no intersection come back as the default Point3d and are skipped.
                If tIntersectPoint = Nothing Then Continue For
                If gfIsContainBoxPoint(ScreenSize.MinPoint, ScreenSize.MaxPoint, tIntersectPoint) = False Then Continue For

                ' Skips the pair when the intersection is farther than the tolerance from all four
                ' endpoints, so only ends that nearly meet are considered.
                If Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tToGirder.Point1) > _ReformOffsetGirder AndAlso _
                   Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tToGirder.Point2) > _ReformOffsetGirder AndAlso _
                   Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tFromGirder.Point1) > _ReformOffsetGirder AndAlso _
                   Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tFromGirder.Point2) > _ReformOffsetGirder Then Continue For

                ' A ±0.0001 box around the intersection tests whether the point already lies on a
                ' girder segment.
                Dim tIntMinPoint As New acaGeo.Point3d(tIntersectPoint.X - 0.0001, tIntersectPoint.Y - 0.0001, tIntersectPoint.Z)
                Dim tIntMaxPoint As New acaGeo.Point3d(tIntersectPoint.X + 0.0001, tIntersectPoint.Y + 0.0001, tIntersectPoint.Z)

                Dim bIsFromStartShort As Boolean
                Dim bIsFromGirderEdited As Boolean
                Dim nFromGirderReformLength As Double

                ' A girder that already passes through the point keeps its shape; setting its
                ' reform length to its own length makes its difference 0.
                If gfIsIntersectBoxLine(tIntMinPoint, tIntMaxPoint, tFromGirder.Point1, tFromGirder.Point2) = True Then
                    bIsFromGirderEdited = False
                    nFromGirderReformLength = tFromGirder.Length
                Else
                    bIsFromGirderEdited = True

                    Dim nLineLength1 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tFromGirder.Point1)
                    Dim nLineLength2 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tFromGirder.Point2)

                    ' Otherwise the farther endpoint is kept and the nearer one will move;
                    ' bIsFromStartShort True means Point1 is farther, so Point2 is moved.
                    If nLineLength1 > nLineLength2 Then
                        nFromGirderReformLength = nLineLength1
                        bIsFromStartShort = True
                    Else
                        nFromGirderReformLength = nLineLength2
                        bIsFromStartShort = False
                    End If
                End If

                Dim bIsToStartShort As Boolean
                Dim bIsToGirderEdited As Boolean
                Dim nToGirderReformLength As Double
                If gfIsIntersectBoxLine(tIntMinPoint, tIntMaxPoint, tToGirder.Point1, tToGirder.Point2) = True Then
                    bIsToGirderEdited = False
                    nToGirderReformLength = tToGirder.Length
                Else
                    bIsToGirderEdited = True

                    Dim nLineLength1 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tToGirder.Point1)
                    Dim nLineLength2 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tToGirder.Point2)

                    If nLineLength1 > nLineLength2 Then
                        nToGirderReformLength = nLineLength1
                        bIsToStartShort = True
                    Else
                        nToGirderReformLength = nLineLength2
                        bIsToStartShort = False
                    End If
                End If

                ' The difference is current length minus the length after the move: negative when
                ' the girder is extended to the point, positive when it is shortened.
                Dim nFromDiff As Double = tFromGirder.Length - nFromGirderReformLength
                Dim nToDiff As Double = tToGirder.Length - nToGirderReformLength

                ' Both girders must change by less than the tolerance. Example with tolerance 30:
                ' girder (0,0)-(1000,0) and intersection (1020,0) off the segment give distances
                ' 1020 and 20, difference -20, so Point2 becomes (1020,0).
                If nFromDiff > -_ReformOffsetGirder AndAlso nFromDiff < _ReformOffsetGirder AndAlso _
                   nToDiff > -_ReformOffsetGirder AndAlso nToDiff < _ReformOffsetGirder Then

                    If bIsFromGirderEdited = True Then
                        tFromGirder.IsEdited = True

                        If bIsFromStartShort = True Then
                            ' An endpoint already at the intersection ends work on this pair, so
                            ' the To girder is not adjusted for it, although IsEdited has already
                            ' been set.
                            If tFromGirder.Point2.Equals(tIntersectPoint) = True Then
                                Continue For
                            Else
                                tFromGirder.Point2 = tIntersectPoint
                                tFromGirder.ResetLength()
                            End If
                        Else
                            If tFromGirder.Point1.Equals(tIntersectPoint) = True Then
                                Continue For
                            Else
                                tFromGirder.Point1 = tIntersectPoint
                                tFromGirder.ResetLength()
                            End If
                        End If
                    End If

                    If bIsToGirderEdited = True Then
                        tToGirder.IsEdited = True

                        If bIsToStartShort = True Then
                            If tToGirder.Point2.Equals(tIntersectPoint) = True Then
                                Continue For
                            Else
                                tToGirder.Point2 = tIntersectPoint
                                tToGirder.ResetLength()
                            End If
                        Else
                            If tToGirder.Point1.Equals(tIntersectPoint) = True Then
                                Continue For
                            Else
                                tToGirder.Point1 = tIntersectPoint
                                tToGirder.ResetLength()
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' Second pass: pairs that gfOverlapKind classifies as 2 are merged by moving one endpoint
        ' of the later girder in the list.
        For nFromGirderIndex As Integer = 0 To nGirderListCount
            Dim tFromGirder As _Girder = GirderList(nFromGirderIndex)

            For nToGirderIndex As Integer = nFromGirderIndex + 1 To nGirderListCount
                Dim tToGirder As _Girder = GirderList(nToGirderIndex)

                ' The endpoint boxes passed here are the ones refreshed by ResetLength in the
                ' first pass.
                Select Case gfOverlapKind(tFromGirder.Point1, tFromGirder.Point1MinPoint, tFromGirder.Point1MaxPoint, tFromGirder.Point2, tFromGirder.Point2MinPoint, tFromGirder.Point2MaxPoint, _
                                          tToGirder.Point1, tToGirder.Point1MinPoint, tToGirder.Point1MaxPoint, tToGirder.Point2, tToGirder.Point2MinPoint, tToGirder.Point2MaxPoint)
                    Case 2
                        Dim nLineLengths(3) As Double
                        nLineLengths(0) = Common.AutoCad.Geometry.GetLineLength2d(tFromGirder.Point1, tToGirder.Point1)
                        nLineLengths(1) = Common.AutoCad.Geometry.GetLineLength2d(tFromGirder.Point1, tToGirder.Point2)
                        nLineLengths(2) = Common.AutoCad.Geometry.GetLineLength2d(tFromGirder.Point2, tToGirder.Point1)
                        nLineLengths(3) = Common.AutoCad.Geometry.GetLineLength2d(tFromGirder.Point2, tToGirder.Point2)

                        ' Finds the farthest pair of endpoints between the two girders; with the
                        ' strict less-than, the lowest index wins a tie.
                        Dim nMaxNo As Integer = 0
                        Dim nMaxValue As Double = nLineLengths(0)
                        For nNo As Integer = 1 To 3
                            If nMaxValue < nLineLengths(nNo) Then
                                nMaxValue = nLineLengths(nNo)
                                nMaxNo = nNo
                            End If
                        Next

                        ' The To girder keeps its endpoint from the farthest pair and takes the
                        ' From girder's endpoint that is not in that pair; the From girder is
                        ' unchanged.
                        Select Case nMaxNo
                            Case 0
                                tToGirder.Point2 = tFromGirder.Point2
                            Case 1
                                tToGirder.Point1 = tFromGirder.Point2
                            Case 2
                                tToGirder.Point2 = tFromGirder.Point1
                            Case 3
                                tToGirder.Point1 = tFromGirder.Point1
                        End Select

                        tToGirder.ResetLength()
                        tToGirder.IsEdited = True
                End Select
            Next
        Next

        ' Third pass: each pillar outline is walked edge by edge, and girders are extended or
        ' trimmed to any edge they cross.
        For nPillarIndex As Integer = 0 To PillarList.Count - 1
            Dim tPillar As _Pillar = PillarList(nPillarIndex)
            ' Starting from the last vertex makes the first edge last-to-first, so all four edges
            ' of the closed outline are tested.
            Dim tFromPoint As acaGeo.Point3d = tPillar.Points(tPillar.Points.Length - 1)

            For nPointIndex As Integer = 0 To tPillar.Points.Length - 1
                Dim tToPoint As acaGeo.Point3d = tPillar.Points(nPointIndex)

                For nGirderIndex As Integer = 0 To nGirderListCount
                    Dim tGirder As _Girder = GirderList(nGirderIndex)

                    Dim tIntersectPoint As acaGeo.Point3d = gfGetIntersectBeamBeam(tGirder.Point1, tGirder.Point2, tFromPoint, tToPoint)
                    Dim tIntMinPoint As New acaGeo.Point3d(tIntersectPoint.X - 0.0001, tIntersectPoint.Y - 0.0001, tIntersectPoint.Z)
                    Dim tIntMaxPoint As New acaGeo.Point3d(tIntersectPoint.X + 0.0001, tIntersectPoint.Y + 0.0001, tIntersectPoint.Z)

                    ' The intersection must lie on the pillar edge itself, not just on its
                    ' extension.
                    If gfIsIntersectBoxLine(tIntMinPoint, tIntMaxPoint, tFromPoint, tToPoint) = False Then Continue For

                    Dim nLineLength1 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tGirder.Point1)
                    Dim nLineLength2 As Double = Common.AutoCad.Geometry.GetLineLength2d(tIntersectPoint, tGirder.Point2)

                    Dim bIsStartShort As Boolean
                    ' The farther girder end is kept: when Point1 is farther, bIsStartShort is
                    ' False and Point2 moves; nLineLength1 ends up holding the farther distance.
                    If nLineLength1 > nLineLength2 Then
                        bIsStartShort = False
                        nLineLength1 = nLineLength1
                    Else
                        bIsStartShort = True
                        nLineLength1 = nLineLength2
                    End If

                    ' Example with tolerance 30: girder (0,0)-(1000,0) crossing an edge at x=1010
                    ' gives distances 1010 and 10, difference -10, so Point2 moves out to
                    ' (1010,0); an edge at x=990 gives difference 10 and trims it to (990,0).
                    Dim nDiff As Double = tGirder.Length - nLineLength1
                    If Not (nDiff > -_ReformOffsetGirder AndAlso nDiff < _ReformOffsetGirder) Then Continue For

                    If bIsStartShort = True Then
                        If tGirder.Point1.Equals(tIntersectPoint) = True Then
                            Continue For
                        Else
                            tGirder.Point1 = tIntersectPoint
                        End If
                    Else
                        If tGirder.Point2.Equals(tIntersectPoint) = True Then
                            Continue For
                        Else
                            tGirder.Point2 = tIntersectPoint
                        End If
                    End If

                    tGirder.ResetLength()
                    tGirder.IsEdited = True
                Next

                ' The current vertex becomes the start of the next edge.
                tFromPoint = tToPoint
            Next

            tPillar = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Prompts the user for lightweight polylines on either girder or pillar layer; a cancelled or
    ''' empty selection returns Nothing.
    ''' </summary>
    Private Function GetPolylineByUser(ByRef Editor As acaEd.Editor) As acaEd.SelectionSet

        Dim oTypedValue(6) As acaDb.TypedValue
        ' Nested operators: (layer -0003 OR layer -0002) AND type LWPolyline.
        oTypedValue(0) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "<and")
        oTypedValue(1) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "<or")
        oTypedValue(2) = New acaDb.TypedValue(acaDb.DxfCode.LayerName, "-0003")
        oTypedValue(3) = New acaDb.TypedValue(acaDb.DxfCode.LayerName, "-0002")
        oTypedValue(4) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "or>")
        oTypedValue(5) = New acaDb.TypedValue(acaDb.DxfCode.Start, "LWPolyline")
        oTypedValue(6) = New acaDb.TypedValue(acaDb.DxfCode.Operator, "and>")

        Dim tSelectFilter As New acaEd.SelectionFilter(oTypedValue)
        Dim oPromptSelOptions As New acaEd.PromptSelectionOptions
        oPromptSelOptions.MessageForAdding = vbLf & "대상 보와 기둥을 선택하세요!"

        Dim asr As acaEd.PromptSelectionResult = Editor.GetSelection(oPromptSelOptions, tSelectFilter)
        If Not asr.Status = acaEd.PromptStatus.OK Then Return Nothing
        If asr.Value.Count = 0 Then Return Nothing

        Return asr.Value
    End Function

    ''' <summary>
    ''' In-memory copy of a girder polyline that SetGirderReform moves freely; Run writes it back
    ''' only when IsEdited is True.
    ''' </summary>
    Private Class _Girder
        Public ObjectId As acaDb.ObjectId

        Public Point1 As acaGeo.Point3d
        Public Point2 As acaGeo.Point3d

        Public Point1PillarIndex As Integer
        Public Point2PillarIndex As Integer

        ''' <summary>
        ''' ±0.0001 boxes around each endpoint used by gfOverlapKind; they go stale when a point
        ''' moves unless ResetLength is called.
        ''' </summary>
        Public Point1MinPoint As acaGeo.Point3d
        Public Point1MaxPoint As acaGeo.Point3d

        Public Point2MinPoint As acaGeo.Point3d
        Public Point2MaxPoint As acaGeo.Point3d

        Public Length As Double
        Public IsEdited As Boolean

        Public Sub New(ByRef Polyline As acaDb.Polyline)
            Me.ObjectId = Polyline.ObjectId
            Me.Point1 = Polyline.StartPoint
            Me.Point2 = Polyline.EndPoint
            Me.Length = Common.AutoCad.Geometry.GetLineLength2d(Me.Point1, Me.Point2)

            Me.Point1MinPoint = New acaGeo.Point3d(Me.Point1.X - 0.0001, Me.Point1.Y - 0.0001, Me.Point1.Z)
            Me.Point1MaxPoint = New acaGeo.Point3d(Me.Point1.X + 0.0001, Me.Point1.Y + 0.0001, Me.Point1.Z)

            Me.Point2MinPoint = New acaGeo.Point3d(Me.Point2.X - 0.0001, Me.Point2.Y - 0.0001, Me.Point2.Z)
            Me.Point2MaxPoint = New acaGeo.Point3d(Me.Point2.X + 0.0001, Me.Point2.Y + 0.0001, Me.Point2.Z)
        End Sub

        ''' <summary>
        ''' Must follow every change to Point1 or Point2, since the tolerance tests read Length and
        ''' the overlap test reads the boxes.
        ''' </summary>
        Public Sub ResetLength()
            Me.Length = Common.AutoCad.Geometry.GetLineLength2d(Me.Point1, Me.Point2)
            Me.Point1MinPoint = New acaGeo.Point3d(Me.Point1.X - 0.0001, Me.Point1.Y - 0.0001, Me.Point1.Z)
            Me.Point1MaxPoint = New acaGeo.Point3d(Me.Point1.X + 0.0001, Me.Point1.Y + 0.0001, Me.Point1.Z)

            Me.Point2MinPoint = New acaGeo.Point3d(Me.Point2.X - 0.0001, Me.Point2.Y - 0.0001, Me.Point2.Z)
            Me.Point2MaxPoint = New acaGeo.Point3d(Me.Point2.X + 0.0001, Me.Point2.Y + 0.0001, Me.Point2.Z)
        End Sub
    End Class

    ''' <summary>
    ''' Vertex list of a pillar outline; only Points is read by SetGirderReform.
    ''' </summary>
    Private Class _Pillar
        Public ObjectId As acaDb.ObjectId
        Public Points() As acaGeo.Point3d
        Public MinPoint As acaGeo.Point3d
        Public MaxPoint As acaGeo.Point3d

        Public Sub New(ByRef Polyline As acaDb.Polyline)
            With Polyline
                Me.ObjectId = Polyline.ObjectId

                Me.MinPoint = Polyline.GeometricExtents.MinPoint
                Me.MaxPoint = Polyline.GeometricExtents.MaxPoint

                ' Copies every vertex with its 3D position; Run only builds pillars from
                ' four-vertex polylines.
                Dim nCountIndex As Integer = Polyline.NumberOfVertices - 1
                ReDim Me.Points(nCountIndex)

                For nIndex As Integer = 0 To nCountIndex
                    Me.Points(nIndex) = Polyline.GetPoint3dAt(nIndex)
                Next
            End With
        End Sub
    End Class

End Class

End Namespace
