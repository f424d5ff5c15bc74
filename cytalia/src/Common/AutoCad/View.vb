' Zooms and pans the current view by editing a copy of the editor's ViewTableRecord and writing it
' back with SetCurrentView. The centre is given in world coordinates and the view stores it in
' display coordinates, so each centring method first passes its point through WCSInverse. NullSize
' guards the window zooms against a zero-width or zero-height window.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Common.AutoCad
    Friend Class View

        ''' <summary>
        ''' Zooms to the drawing extents recorded in the database's Extmin and Extmax.
        ''' </summary>
        Public Shared Sub ZoomAll(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor)
            Dim MinPoint As Point3d = Editor.Document.Database.Extmin
            Dim MaxPoint As Point3d = Editor.Document.Database.Extmax
            ZoomWindow(Editor, Editor.Document.Database.Extmin, Editor.Document.Database.Extmax)
        End Sub

        ''' <summary>
        ''' Adds MinusValue to both width and height, so positive values zoom out. A width of 100
        ''' with MinusValue 20 becomes 120. The view center is kept as it is.
        ''' </summary>
        Public Shared Sub ZoomMinus(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal MinusValue As Double)
            Using CurrentView As ViewTableRecord = Editor.GetCurrentView()
                CurrentView.Width += MinusValue
                CurrentView.Height += MinusValue
                Dim Pt As Point3d = New Point3d(CurrentView.CenterPoint.X, CurrentView.CenterPoint.Y, 0R)
                CurrentView.CenterPoint = New Point2d(Pt.X, Pt.Y)
                Editor.SetCurrentView(CurrentView)
            End Using
        End Sub

        ''' <summary>
        ''' A window with zero width or zero height is ignored, so the view never gets a zero
        ''' dimension. Otherwise the view takes the window's size and is centred on the window's
        ''' midpoint.
        ''' </summary>
        Public Shared Sub ZoomWindow(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d)
            If NullSize(MinPoint, MaxPoint) Then
                Return
            End If
            Using CurrentView As ViewTableRecord = Editor.GetCurrentView()
                CurrentView.Width = (MaxPoint.X - MinPoint.X)
                CurrentView.Height = (MaxPoint.Y - MinPoint.Y)
                Dim Pt As Point3d = New Point3d((MinPoint.X + (CurrentView.Width / 2)),
                                                (MinPoint.Y + (CurrentView.Height / 2)),
                                                MinPoint.Z)
                Pt = WCSInverse(CurrentView, Pt)
                CurrentView.CenterPoint = New Point2d(Pt.X, Pt.Y)
                Editor.SetCurrentView(CurrentView)
            End Using
        End Sub

        ''' <summary>
        ''' The size is divided by Percent/100, so lower percentages show more around the window.
        ''' For example, a 100-unit-wide window at Percent 50 gives a view 200 units wide.
        ''' </summary>
        Public Shared Sub ZoomWindow(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Percent As Double)
            If NullSize(MinPoint, MaxPoint) Then
                Exit Sub
            End If
            Dim F As Double = (Percent / 100)
            Using CurrentView As ViewTableRecord = Editor.GetCurrentView()
                CurrentView.Width = ((MaxPoint.X - MinPoint.X) / F)
                CurrentView.Height = ((MaxPoint.Y - MinPoint.Y) / F)
                Dim Pt As Point3d = New Point3d((MinPoint.X + (CurrentView.Width / 2)), (MinPoint.Y + (CurrentView.Height / 2)), MinPoint.Z)
                Pt = WCSInverse(CurrentView, Pt)
                CurrentView.CenterPoint = New Point2d(Pt.X, Pt.Y)
                Editor.SetCurrentView(CurrentView)
            End Using
        End Sub

        Private Shared Function NullSize(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As Boolean
            If ((MaxPoint.X - MinPoint.X) = 0.0#) Then
                Return True
            ElseIf ((MaxPoint.Y - MinPoint.Y) = 0.0#) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Sub SetViewCenterByPoint(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal CenterPoint As Point3d)
            Using CurrentView As ViewTableRecord = Editor.GetCurrentView()
                CenterPoint = WCSInverse(CurrentView, CenterPoint)
                CurrentView.CenterPoint = New Point2d(CenterPoint.X, CenterPoint.Y)
                Editor.SetCurrentView(CurrentView)
            End Using
        End Sub

        ''' <summary>
        ''' Builds the view's display-to-world transform: plane of the view direction, shifted by
        ''' the target, rotated by minus the twist. Its inverse maps a world point into the display
        ''' coordinates that CenterPoint uses.
        ''' </summary>
        Private Shared Function WCSInverse(ByVal View As ViewTableRecord, ByVal Point As Point3d) As Point3d
            Return Point.TransformBy((Matrix3d.Rotation(-View.ViewTwist, View.ViewDirection,
                          View.Target) * Matrix3d.Displacement((View.Target - Point3d.Origin)) * Matrix3d.PlaneToWorld(View.ViewDirection)).Inverse)
        End Function

    End Class
End Namespace
