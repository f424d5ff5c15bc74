' Runs a command that searches user-selected lightweight polylines for closed four-point shapes
' whose short side and long-side angle match a picked reference rectangle. The matches become the
' editor's implied selection. Run checks the reference first, GetPolylineSelection then gathers
' the candidates, and GetAngleOfLongSide with GetAngleRight gives each rectangle an angle that can
' be compared. The transaction only reads, and the Finally commits and disposes it on every path.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Common.AutoCad

Namespace RalriLia
    Public Class cQa372
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Dim aEditor = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(aEditor, aCommandText)
            Dim aTrans = aEditor.Document.Database.TransactionManager.StartTransaction()
            Try
                Dim aOptions As New PromptEntityOptions(vbLf & "기준(닫힌 폴리선 사각형) 선택: ")
                aOptions.SetRejectMessage(vbLf & "폴리선을 선택 하세요")
                aOptions.AddAllowedClass(GetType(Polyline), True)
                Dim aResult As PromptEntityResult = aEditor.GetEntity(aOptions)
                If aResult.Status <> PromptStatus.OK Then Exit Sub
                Dim aPline As Polyline = CType(aTrans.GetObject(aResult.ObjectId, OpenMode.ForRead), Polyline)
                ' The reference must be closed and give exactly four points; failing either check
                ' stops the command before the candidate prompt.
                If aPline.Closed = False Then
                    aEditor.WriteMessage(vbLf & aCommandText & " 오류! - 닫힌 폴리선이 아닙니다")
                    Exit Sub
                End If
                '기준사각형 좌표 수집
                Dim aRect() As Point3d = Geometry.GetPoints(aPline)
                If aRect.Length <> 4 Then
                    aEditor.WriteMessage(vbLf & aCommandText & " 오류! - 사각형이 아닙니다")
                    Exit Sub
                End If
                '대상선택
                Dim aSelectionSet As SelectionSet = GetPolylineSelection(aEditor)
                ' A cancelled or empty candidate selection ends the command without changing the
                ' current selection.
                If aSelectionSet Is Nothing Then Exit Sub
                '폭
                Dim aShortSize As Double = Rule.GetLongShortSide(aPline).ShortLength
                Dim aAngle As Double = GetAngleOfLongSide(aRect)
                '각도 구하기
                Dim aObjIdList As New List(Of ObjectId)
                ' Candidates that are open or do not give four points are skipped silently. The
                ' reference itself matches if the user included it in the selection.
                For Each aSelObj As SelectedObject In aSelectionSet
                    Dim aNextPline As Polyline = CType(aTrans.GetObject(aSelObj.ObjectId, OpenMode.ForRead), Polyline)
                    If aNextPline.Closed Then
                        Dim aNextRect() As Point3d = Geometry.GetPoints(aNextPline)
                        If aNextRect.Length = 4 Then
                            Dim aNextShortSize As Double = Rule.GetLongShortSide(aNextPline).ShortLength
                            Dim aNextAngle As Double = GetAngleOfLongSide(aNextRect)
                            ' Both values are compared within the global geometry tolerance.
                            If Math.Abs(aShortSize - aNextShortSize) <= Tolerance.Global.EqualPoint AndAlso Math.Abs(aAngle - aNextAngle) <= Tolerance.Global.EqualVector Then
                                aObjIdList.Add(aSelObj.ObjectId)
                            End If
                        End If
                    End If
                Next

                ' With no matches, any existing pickfirst set is cleared; otherwise the matches
                ' replace it.
                If aObjIdList.Count = 0 Then
                    Selection.ClearImpliedSelection(aEditor)
                Else
                    aEditor.SetImpliedSelection(aObjIdList.ToArray)
                End If

                ' Redraws the screen so the new selection is shown at once.
                aEditor.UpdateScreen()

                aEditor.WriteMessage(vbLf & aCommandText & " 완료! - " & aObjIdList.Count & " 개")
            Catch ex As Exception
                aEditor.WriteMessage(vbLf & aCommandText & " 오류! - " & ex.Message)
            Finally
                aTrans.Commit()
                aTrans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Only the first two edges are compared, and the second edge wins when they are equal. For
        ''' example, (0,0), (100,0), (100,30), (0,30) gives 100 &gt; 30, so the angle is taken from
        ''' (0,0)-(100,0).
        ''' </summary>
        Private Function GetAngleOfLongSide(ByVal Points() As Point3d) As Double
            Dim aLine1Length As Double = Geometry.GetLineLength2d(Points(0), Points(1))
            Dim aLine2Length As Double = Geometry.GetLineLength2d(Points(1), Points(2))
            If aLine1Length > aLine2Length Then
                Return GetAngleRight(Points(0), Points(1))
            Else
                Return GetAngleRight(Points(1), Points(2))
            End If
        End Function

        ''' <summary>
        ''' Orders the two points by gfIsRightLine before measuring, so the angle follows that test
        ''' rather than the vertex order. This lets rectangles drawn in opposite directions compare
        ''' equal.
        ''' </summary>
        Private Function GetAngleRight(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Double
            '각도는 첫번째 선이 x축을 기준으로 작거나 같고 맨 앞이 P1
            If RalriLia.RalriLiaGeometry.gfIsRightLine(Point1, Point2) Then
                Return Geometry.GetAngle(Point1, Point2)
            Else
                Return Geometry.GetAngle(Point2, Point1)
            End If
        End Function

        ''' <summary>
        ''' Prompts for a selection limited to lightweight polylines and returns Nothing when it is
        ''' cancelled or empty.
        ''' </summary>
        Private Function GetPolylineSelection(ByVal Editor As Editor) As SelectionSet
            Dim aTvs As New List(Of TypedValue)
            aTvs.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            Dim aFilter As New SelectionFilter(aTvs.ToArray)

            Dim aPtOptions As New PromptSelectionOptions
            aPtOptions.MessageForAdding = vbLf & " 기준으로 찾을 대상(닫힌 폴리선 사각형) 선택: "
            Dim aPtResult As PromptSelectionResult = Editor.GetSelection(aPtOptions, aFilter)
            If aPtResult.Status <> PromptStatus.OK Then
                Return Nothing
            End If
            If aPtResult.Value.Count = 0 Then Return Nothing
            Return aPtResult.Value
        End Function
    End Class
End Namespace
