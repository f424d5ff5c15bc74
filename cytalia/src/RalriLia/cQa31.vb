' Sets the layer and width of road work lines from one marker line and one text label picked
' together. The selection is read twice in one transaction. The first pass collects texts and open
' two-point marker lines on the "!임시텍스트" layer. The second pass gathers the other open polylines,
' turning plain lines into new polylines and erasing the originals. The label's digit groups
' supply a layer suffix and a spacing, and the marker's length supplies the road length. The
' derived count becomes each work line's constant width, and erased line ids go to ReclaimMemory
' only after the commit.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports System.Text.RegularExpressions
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa31 : Inherits MelteLorCommand
    ''' <summary>
    ''' Snapshot of a selected single-line text, holding its string and extent corners; Run reads
    ''' only Text.
    ''' </summary>
    Private Class _Text
        Public Text As String
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public SortValue As Double
        Public Sub New(ByRef DBText As DBText)
            With DBText
                Me.MinPoint = .GeometricExtents.MinPoint
                Me.MaxPoint = .GeometricExtents.MaxPoint
                Me.Text = .TextString
                Me.SortValue = Me.MinPoint.X + Me.MinPoint.Y

            End With

        End Sub
    End Class

    ''' <summary>
    ''' Holds the marker whose length is the desired road length. It is built from either a Line or
    ''' a two-vertex open Polyline so both are handled alike, and Run reads only Length.
    ''' </summary>
    Private Class _DistanceLine
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Length As Double
        Public Sub New(ByRef Line As Line)
            With Line
                Me.MinPoint = gfPoint3dMinRound4(.StartPoint, .EndPoint)
                Me.MaxPoint = gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Me.Length = Line.Length
            End With
        End Sub
        Public Sub New(ByRef Polyline As Polyline)
            With Polyline
                Me.MinPoint = gfPoint3dMinRound4(.StartPoint, .EndPoint)
                Me.MaxPoint = gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Me.Length = Polyline.Length
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Keeps the ObjectId because the polyline is only read here, and Run reopens it for write when
    ''' it applies the layer and width.
    ''' </summary>
    Private Class _WorkLine
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public ObjectId As ObjectId
        Public Length As Double
        Public SortValue As Double
        Public Sub New(ByRef Polyline As Polyline)
            With Polyline
                Me.ObjectId = .ObjectId
                Me.MinPoint = gfPoint3dMinRound4(.StartPoint, .EndPoint)
                Me.MaxPoint = gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Me.Length = Polyline.Length
                ' The sort key is the sum of MinPoint's X and Y, so lines nearer the lower left
                ' come first in an ascending sort.
                Me.SortValue = Me.MinPoint.X + Me.MinPoint.Y
            End With
        End Sub
    End Class

    Public Overrides Sub Run()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim strCmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, strCmdName)

        Dim DB As Database = Editor.Document.Database
        ' All edits happen in this transaction. Every early Return and any exception leave it
        ' uncommitted, so disposal rolls back the line-to-polyline conversions already made.
        Using Trans As Transaction = DB.TransactionManager.StartTransaction
            Try
                Dim SS = pfGetUserSelect(Editor)
                If SS Is Nothing Then Return

                Dim LayerTable As LayerTable = Trans.GetObject(DB.LayerTableId, OpenMode.ForWrite)
                Dim BTRSpace As BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite)

                ' Ids of Line entities erased during conversion, passed to ReclaimMemory after the
                ' commit.
                Dim EraseObjectIds As New ObjectIdCollection


                '//임시로 분류
                Dim Texts As New List(Of _Text)
                Dim _Lines As New List(Of _DistanceLine)
                ' In the first pass, only marker-layer geometry and texts are collected.
                For Each ObjectID As SelectedObject In SS
                    Dim Entity As Entity = Trans.GetObject(ObjectID.ObjectId, OpenMode.ForRead)
                    Select Case True
                        Case TypeOf Entity Is Polyline
                            If Entity.Layer = "!임시텍스트" Then
                                Dim Polyline As Polyline = Entity
                                '//닫혀있으면 X
                                If Polyline.Closed Then Continue For
                                '//점갯수가 2개가 아니라면
                                If Polyline.NumberOfVertices <> 2 Then Continue For
                                Dim _Line As New _DistanceLine(Polyline)
                                _Lines.Add(_Line)

                            End If

                        Case TypeOf Entity Is Line
                            If Entity.Layer = "!임시텍스트" Then
                                Dim Line As Line = Entity
                                Dim _Line As New _DistanceLine(Line)
                                _Lines.Add(_Line)
                            End If

                        ' Every DBText in the selection is taken regardless of layer, so the
                        ' selection must hold exactly one text for the check below to pass.
                        Case TypeOf Entity Is DBText
                            Dim DBText As DBText = Entity
                            Dim TextItem As New _Text(DBText)
                            Texts.Add(TextItem)

                    End Select
                Next

                '//검사
                If Texts.Count <> 1 Then Return
                ' Exactly one text and one marker are required; anything else ends the command
                ' without a message.
                If _Lines.Count <> 1 Then Return

                Dim WorkLines As New List(Of _WorkLine)
                ' In the second pass over the same selection, everything off the marker layer is a
                ' work line, and open polylines are taken with any vertex count, unlike the marker
                ' check.
                For Each ObjectID As SelectedObject In SS
                    Dim Entity As Entity = Trans.GetObject(ObjectID.ObjectId, OpenMode.ForRead)
                    Select Case True
                        Case TypeOf Entity Is Polyline
                            If Entity.Layer = "!임시텍스트" Then Continue For
                            Dim Polyline As Polyline = Entity
                            If Polyline.Closed Then Continue For
                            Dim _WorkLine As New _WorkLine(Polyline)
                            WorkLines.Add(_WorkLine)

                        Case TypeOf Entity Is Line
                            If Entity.Layer = "!임시텍스트" Then Continue For
                            Dim Line As Line = Entity

                            '//폴리선으로 변환
                            Dim Polyline As New Polyline
                            ' Only X and Y of the line's end points are copied, so any Z of the
                            ' line is not carried over to the new polyline.
                            With Polyline
                                .SetDatabaseDefaults()
                                .AddVertexAt(0, New Point2d(Line.StartPoint.X, Line.StartPoint.Y), 0, 0, 0)
                                .AddVertexAt(1, New Point2d(Line.EndPoint.X, Line.EndPoint.Y), 0, 0, 0)
                                .Layer = Entity.Layer
                            End With
                            ' The polyline must be appended and registered before _WorkLine reads
                            ' its ObjectId; otherwise the id would be null and the later GetObject
                            ' would fail.
                            BTRSpace.AppendEntity(Polyline)
                            Trans.AddNewlyCreatedDBObject(Polyline, True)


                            '//수정
                            Dim _WorkLine As New _WorkLine(Polyline)
                            WorkLines.Add(_WorkLine)

                            '//지우기
                            Line.UpgradeOpen()
                            ' The line was opened for read, so UpgradeOpen is needed before Erase,
                            ' and its id is kept for ReclaimMemory.
                            Line.Erase()
                            EraseObjectIds.Add(ObjectID.ObjectId)

                    End Select
                Next
                '//작업선이 없다면 작동 X
                If WorkLines.Count = 0 Then Return

                ' The start and rest distances come from VB registry settings and fall back to 50
                ' when a key is absent.
                Dim StartDistance As Double = CDbl(GetSetting("SOLNETAPI", "Config", "Rod_StartDistance", 50))
                Dim RestDistance As Double = CDbl(GetSetting("SOLNETAPI", "Config", "Rod_RestDistance", 50))
                ' Sorting ascending by SortValue sets only the processing order.
                WorkLines.Sort(Function(a As _WorkLine, b As _WorkLine) a.SortValue.CompareTo(b.SortValue))

                '//원하는 도로길이
                Dim RoadLength As Double = _Lines(0).Length
                Dim _Text As _Text = Texts(0)

                ' Splitting on runs of non-digits keeps the digit groups, so "40-1000-20" gives
                ' 40, 1000 and 20. TextStack(1) then names the layer and TextStack(2) is the
                ' spacing, and fewer than three groups end the command.
                Dim Reg As Regex = New Regex("[^0-9]+")
                Dim TextStack() As String = Reg.Split(_Text.Text)
                '//텍스트 비교 작업
                If TextStack.Length < 3 Then Return


                Dim Index As Integer
                For i As Integer = 0 To WorkLines.Count - 1
                    Dim _WorkLine As _WorkLine = WorkLines.Item(i)

                    '//레이어
                    '//TextStack -> 분류번호(1번째) -> ex) 40-1000-20 (40)-(1000)-(20) -> 도로길이-지관반경-띄어쓰기길이
                    Dim LayerName As String
                    ' The second group is zero-padded to four digits, so 1000 gives "-1000" and 5
                    ' gives "-0005".
                    LayerName = "-" & Format(CInt(TextStack(1)), "0000")

                    '//폴리선 굵기
                    '//원하는 도로길이 / 지관반경 / 간격길이 -> (Length - 시작길이) / 간격길이 -> 나눗셈의 몫
                    Dim n As Double = Math.Truncate((RoadLength - StartDistance) / CDbl(TextStack(2))) + 1
                    '//남은 길이가 RestDistance 보다 크다면
                    If (RoadLength - StartDistance) Mod CDbl(TextStack(2)) > RestDistance Then
                        n += 1
                    End If

                    Layer.CreateLayer(Trans, DB, LayerTable, LayerName)

                    ' Each work line is reopened by id for write, including polylines created in
                    ' the second pass.
                    Dim Polyline As Polyline = Trans.GetObject(_WorkLine.ObjectId, OpenMode.ForWrite)
                    Polyline.Layer = LayerName
                    ' The count is stored as the constant width, applied to every segment.
                    Polyline.ConstantWidth = n

                    ' Counts updated lines for the completion message.
                    Index += 1
                Next

                ' Committing first makes the erasures permanent before their ids go to
                ' ReclaimMemory.
                Trans.Commit()

                [Erase].ReclaimMemory(Editor, EraseObjectIds)
                Editor.WriteMessage(vbLf & strCmdName & " 완료! (" & Index & ")")
            Catch Exp As System.Exception
                Editor.WriteMessageError(strCmdName, Exp)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' The filter admits Line, LWPolyline or Text entities; the inner AND wraps a single OR, so any
    ''' of the three matches. It returns Nothing on cancel or an empty selection, which Run treats
    ''' as a quiet exit.
    ''' </summary>
    Private Function pfGetUserSelect(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim TypeValues() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<or"),
                                  New TypedValue(DxfCode.Operator, "<and"),
                                      New TypedValue(DxfCode.Operator, "<or"),
                                      New TypedValue(DxfCode.Start, "Line"),
                                      New TypedValue(DxfCode.Start, "LWPolyline"),
                                      New TypedValue(DxfCode.Operator, "or>"),
                                  New TypedValue(DxfCode.Operator, "and>"),
                                      New TypedValue(DxfCode.Start, "Text"),
                                  New TypedValue(DxfCode.Operator, "or>")
            }
        Dim Filter As New SelectionFilter(TypeValues)

        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(Filter)
        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value
    End Function

End Class
End Namespace
