' While the user picks a point, shows a tooltip for any 3D solid under the cursor with its layer,
' total surface area and the area of the single face being pointed at, and outlines that face's
' edges with transient red lines. Run saves DYNMODE and OSMODE, turns both off and hooks
' PointMonitor. Each cursor move over a solid clears the previous outline, casts a line through
' the cursor along the view direction into the solid's boundary representation, and measures the
' face it hits. Dispose must be called to erase the outline, restore both variables and unhook the
' monitor.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.BoundaryRepresentation
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Formula
Imports Autodesk.AutoCAD.Colors
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Admin.AutoCad.CadMonitor
Class Solid3

    Private _AddedHandle As Boolean
    Private _Dynmode As Boolean
    ''' <summary>
    ''' Decimal places used by GetAreaByDec, read once when the instance is created.
    ''' </summary>
    Private _DecPoint As Integer = Formula.GetDecCurrent
    Private _OSMODE As Short
    ''' <summary>
    ''' Shared by all instances: every transient line currently on screen, so ClearDrawnGraphics can
    ''' erase and dispose them before the next outline or on Dispose.
    ''' </summary>
    Private Shared _Drawn As New List(Of Drawable)

    Public Sub New()
    End Sub

    Public Sub Dispose()
        RemoveHandle()
    End Sub

    Private Sub RemoveHandle()
        If _AddedHandle Then
            ClearDrawnGraphics()
            Common.AutoCad.Util.SetOSMODE(_OSMODE)
            Try
                RemoveHandler Application.DocumentManager.MdiActiveDocument.Editor.PointMonitor, AddressOf Monitor
                Common.AutoCad.Util.SetDynmode(_Dynmode)
            Catch
            End Try
        End If
    End Sub

    Public Sub Run()

        Dim Msg = "3D Solid 면적"
        Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
        _Dynmode = Common.AutoCad.Util.GetDynmode
        Common.AutoCad.Util.SetDynmode(False)
        AddHandler Ed.PointMonitor, AddressOf Monitor
        _OSMODE = Common.AutoCad.Util.GetOSMODE
        ' Object snaps are turned off so the monitor's computed point follows the cursor rather
        ' than a snap point.
        Common.AutoCad.Util.SetOSMODE(OsModes.None)
        _AddedHandle = True

        Version.TurnForcedPickOn(Ed)

        Dim PtOptions As New PromptPointOptions(Msg) With {.AllowArbitraryInput = True}
        Dim PtResult As PromptPointResult = Ed.GetPoint(PtOptions)
        Select Case PtResult.Status

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Only 3D solids are handled; hovering over other entities leaves the previous outline on
    ''' screen. Both areas pass through GetAreaByDec, and the face area shows 0 when no face could
    ''' be resolved.
    ''' </summary>
    Private Sub Monitor(ByVal sender As Object, ByVal e As PointMonitorEventArgs)
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Id As ObjectId = Editor.GetMonitorObjectId(Ed, e)

        If Id <> Nothing Then
            Using Ed.Document.LockDocument
                Dim CadDB As Database = Ed.Document.Database
                Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Id, OpenMode.ForRead)
                        If TypeOf Entity Is Solid3d Then
                            Dim Solid3 As Solid3d = Entity
                            ClearDrawnGraphics()
                            Dim FaceArea As Decimal = GetFaceArea(Solid3, e.Context.ComputedPoint)
                            e.AppendToolTipText(
                                "레이어: " & Solid3.Layer &
                                vbLf & "전체 면적: " & GetAreaByDec(CDec(Solid3.Area)) &
                                vbLf & "면적" & GetAreaByDec(FaceArea))
                        End If
                    Catch ex As Exception
                        Editor.WriteMessageError(Ed, ex)
                    End Try
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Converts a raw area to display units by dividing by Common.AutoCad.Unit.Area and rounding to
    ''' _DecPoint places, with halves rounded away from zero. For example, a quotient of 2.345 with
    ''' _DecPoint 2 gives 2.35.
    ''' </summary>
    Private Function GetAreaByDec(ByVal Value As Decimal) As Decimal
        Return Math.Round(Value / Common.AutoCad.Unit.Area, _DecPoint, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Finds the face under the cursor. It builds a line through the cursor point and a point
    ''' offset from it by minus VIEWDIR, asks the Brep for two hits along that line, and takes the
    ''' hit nearest the offset point. Returns 0 when fewer than two hits come back. The chosen
    ''' face's edges are added as transients and recorded in _Drawn.
    ''' </summary>
    Private Function GetFaceArea(ByVal Solid3 As Solid3d, ByVal Point As Point3d) As Decimal
        Using Brep As New Brep(Solid3)
            Dim vdir As Point3d = Application.GetSystemVariable("VIEWDIR")
            Dim ClickPoint As Point3d = Point
            Dim ToolTipPoint As Point3d = Point - (vdir - Point3d.Origin)
            Dim Line As New Line3d(ClickPoint, ToolTipPoint)
            Dim HitPoints As Hit() = Brep.GetLineContainment(Line, 2)
            Line.Dispose()
            If HitPoints Is Nothing OrElse HitPoints.Length < 2 Then
                Return Nothing
            End If

            Dim MinDist As Double
            Dim HitPointIndex As Integer
            ' The starting distance is the length of VIEWDIR, so a hit is chosen only if it lies
            ' closer than that to ToolTipPoint. With VIEWDIR (0,0,1), cursor (0,0,0) and hits at z
            ' 0 and −0.5, the distances are 1 and 0.5, so index 1 is chosen. If neither hit is
            ' closer, index 0 is kept.
            Dim ClickToPointVec As Vector3d = ClickPoint - ToolTipPoint
            MinDist = ClickToPointVec.Length
            HitPointIndex = 0
            For HitIndex As Integer = 0 To 1 Step 1
                ClickToPointVec = HitPoints(HitIndex).Point - ToolTipPoint
                Dim Dist As Double = ClickToPointVec.Length
                If Dist < MinDist Then
                    MinDist = Dist
                    HitPointIndex = HitIndex
                End If
            Next

            Dim ContainBoundary As New List(Of Curve3d)
            Dim Area As Decimal
            Area = CheckContainment(Brep, HitPoints(HitPointIndex).Point, ContainBoundary)

            Dim TransientManager As TransientManager = Autodesk.AutoCAD.GraphicsInterface.TransientManager.CurrentTransientManager
            Dim IntCol As New IntegerCollection
            For Each curve As Curve3d In ContainBoundary
                Dim Drawable As Drawable = GetDrawable(curve)
                ' DirectTopmost draws the outline above the model geometry.
                TransientManager.AddTransient(Drawable, TransientDrawingMode.DirectTopmost, 0, IntCol)
                _Drawn.Add(Drawable)
            Next
            Return Area
        End Using
    End Function

    Private Sub ClearDrawnGraphics()
        Dim TransientManager As TransientManager = Autodesk.AutoCAD.GraphicsInterface.TransientManager.CurrentTransientManager
        Dim IntCol As New IntegerCollection
        For Each GetDraw As Drawable In _Drawn
            TransientManager.EraseTransient(GetDraw, IntCol)
            GetDraw.Dispose()
        Next
        _Drawn.Clear()
    End Sub

    ''' <summary>
    ''' Each edge is shown as a straight red line from its start point to its end point, so curved
    ''' edges appear as chords.
    ''' </summary>
    Private Function GetDrawable(Curve As Curve3d) As Drawable
        Dim Line As New Autodesk.AutoCAD.DatabaseServices.Line(Curve.StartPoint, Curve.EndPoint)
        Line.ColorIndex = 1
        Line.LineWeight = LineWeight.LineWeight015
        Return Line
    End Function

    ''' <summary>
    ''' Returns the area of the face containing Point and fills Curves with that face's edge curves.
    ''' Returns 0 when the point is not on the boundary, when the hit entity is not a face, or when
    ''' enumerating the edges throws; curves added before such a failure stay in the list.
    ''' </summary>
    Private Function CheckContainment(ByVal Brp As Brep, ByVal Point As Point3d, ByVal Curves As List(Of Curve3d)) As Decimal
        Dim Containment As PointContainment
        Using Entity As BrepEntity = Brp.GetPointContainment(Point, Containment)
            If Containment = PointContainment.OnBoundary Then
                Dim Face As Autodesk.AutoCAD.BoundaryRepresentation.Face = TryCast(Entity, Autodesk.AutoCAD.BoundaryRepresentation.Face)
                If Face IsNot Nothing Then
                    Try
                        For Each Loop3 As BoundaryLoop In Face.Loops
                            For Each Edge As Edge In Loop3.Edges
                                Curves.Add(Edge.Curve)
                            Next
                        Next
                    Catch ex As Exception
                        Return Nothing
                    End Try

                    Dim Area As Decimal = Face.GetArea
                    Return Area
                End If
            End If
        End Using
    End Function

End Class
End Namespace
