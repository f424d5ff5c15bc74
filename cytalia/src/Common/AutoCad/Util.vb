' Wraps common AutoCAD tasks as shared helpers: reading view extents, measuring curves, exporting
' a selection to a WMF file, reading and setting drawing system variables, cancelling a running
' command and picking nested entities. The WMF export chains the other helpers in a fixed order.
' It builds a COM selection set from the managed selection and widens the selection bounds. It
' zooms to those bounds, exports, then restores the saved view. The system-variable helpers all go
' through Application.GetSystemVariable and SetSystemVariable, and the OSMODE pair underpins the
' object-snap toggle.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.Windows
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace Common.AutoCad
    Friend Class Util
        Private Const _VarCommandActive As String = "CMDACTIVE"

        Private Const _VarDynmode As String = "DYNMODE"
        Private Const _VarOsnap As String = "SNAPMODE"

        Private Const _VarOSMode As String = "OSMODE"

        Public Shared Sub LineWeightDisplay(ByVal Database As Autodesk.AutoCAD.DatabaseServices.Database, ByVal IsDisplay As Boolean)
            Database.LineWeightDisplay = IsDisplay
        End Sub

        ''' <summary>
        ''' The visible window is centred on the view's CenterPoint offset by its Target in X and Y,
        ''' and spans Width by Height with Z flattened to 0. For example, centre (10,5) with Width
        ''' 40 and Height 20 gives corners (-10,-5) and (30,15).
        ''' </summary>
        Public Shared Function GetCADScreenSize(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SolAreaBox
            Dim View As ViewTableRecord = Editor.GetCurrentView
            Dim Pt As Point3d = New Point3d(View.CenterPoint.X + View.Target.X, View.CenterPoint.Y + View.Target.Y, View.Target.Z)
            Return New SolAreaBox(New Point3d((Pt.X - (View.Width / 2)), (Pt.Y - (View.Height / 2)), 0R), New Point3d((Pt.X + (View.Width / 2)), (Pt.Y + (View.Height / 2)), 0R), String.Empty)
        End Function

        ''' <summary>
        ''' Uses the same corner arithmetic as GetCADScreenSize but returns plain Extents3d instead
        ''' of an SolAreaBox.
        ''' </summary>
        Public Shared Function GetCADScreenBounds(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Extents3d
            Dim View As ViewTableRecord = Editor.GetCurrentView
            Dim Pt As Point3d = New Point3d(View.CenterPoint.X + View.Target.X, View.CenterPoint.Y + View.Target.Y, View.Target.Z)
            Return New Extents3d(New Point3d((Pt.X - (View.Width / 2)), (Pt.Y - (View.Height / 2)), 0R), New Point3d((Pt.X + (View.Width / 2)), (Pt.Y + (View.Height / 2)), 0R))
        End Function

        ''' <summary>
        ''' Takes the arc length between the curve's start and end parameters. Any exception gives 0
        ''' instead of propagating.
        ''' </summary>
        Public Shared Function GetLengthByEllipse(ByVal Ellipse As Ellipse) As Double
            Dim Line As Curve = Ellipse
            Try
                Return Math.Abs((Line.GetDistanceAtParameter(Line.EndParam) - Line.GetDistanceAtParameter(Line.StartParam)))
            Catch ex As System.Exception
                Return 0R
            End Try
        End Function

        ''' <summary>
        ''' Gives the X span of the polyline's geometric extents. If the extents cannot be computed,
        ''' the exception is swallowed and 0 is returned.
        ''' </summary>
        Public Shared Function GetHorizontal(ByVal PLine As Polyline) As Double
            Try
                Return (PLine.GeometricExtents.MaxPoint.X - PLine.GeometricExtents.MinPoint.X)
            Catch ex As System.Exception
                Return 0R
            End Try
        End Function

        Public Shared Function GetVertical(ByVal PLine As Polyline) As Double
            Try
                Return (PLine.GeometricExtents.MaxPoint.Y - PLine.GeometricExtents.MinPoint.Y)
            Catch ex As System.Exception
                Return 0R
            End Try
        End Function

        Public Shared Sub ActivateApplication()
            Misc.ActivateApplication(Application.MainWindow.Handle)
        End Sub

        ''' <summary>
        ''' Returns the path of the written file, or an empty string when the COM selection set
        ''' cannot be built or any later step throws.
        ''' </summary>
        Public Shared Function SaveWmfFile(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal SaveFileNameWithOutExt As String) As String
            Dim Bounds As Extents3d = Entity.GetBounds(Trans, Sels)
            Dim AcadDoc As AcadDocument = Version.AcadDocumentObject(Editor)
            Dim acadSset As AcadSelectionSet = GetAcadSelectionSet(AcadDoc, Trans, Sels)
            If acadSset Is Nothing Then
                Return String.Empty
            End If
            Dim CurrentView As ViewTableRecord = Nothing
            Try
                ' Export receives the name without an extension, while the caller gets the name
                ' with ".Wmf" appended. A stale file of that name is deleted first.
                Dim WmfPath As String = (SaveFileNameWithOutExt & ".Wmf")
                If System.IO.File.Exists(WmfPath) Then
                    System.IO.File.Delete(WmfPath)
                End If
                ' The view is saved before zooming and set back after export, or when a later
                ' step throws.
                CurrentView = Editor.GetCurrentView()
                ' Widening by 10 percent gives the exported view a margin around the selection.
                Bounds = Util.InflateBounds(Bounds, 10R)
                View.ZoomWindow(Editor, Bounds.MinPoint, Bounds.MaxPoint)
                AcadDoc.Export(SaveFileNameWithOutExt, "WMF", acadSset)
                Editor.SetCurrentView(CurrentView)
                Return WmfPath
            Catch Ex As System.Exception
                If CurrentView IsNot Nothing Then
                    Editor.SetCurrentView(CurrentView)
                End If
                Return String.Empty
            Finally
                ' Deleting the named COM set removes "WmfSet" from the document, so the next call
                ' can add a set with that name again.
                acadSset.Delete()
            End Try
        End Function

        ''' <summary>
        ''' Each selected id is opened for read and its COM counterpart is collected. If any entity
        ''' fails, the half-built set is deleted and Nothing tells SaveWmfFile to give up.
        ''' </summary>
        Private Shared Function GetAcadSelectionSet(ByVal AcadDoc As AcadDocument, ByVal Trans As Transaction, ByVal Sels As SelectionSet) As AcadSelectionSet
            Dim WmfSet As String = "WmfSet"
            Dim AcadSset As AcadSelectionSet = AcadDoc.SelectionSets.Add(WmfSet)
            Try
                Dim Entities As List(Of AcadEntity) = New List(Of AcadEntity)()
                For Each sel As SelectedObject In Sels
                    Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(sel.ObjectId, OpenMode.ForRead)
                    Entities.Add(Ent.AcadObject)
                Next
                AcadSset.AddItems(Entities.ToArray)
                Return AcadSset
            Catch Ex As System.Exception
                AcadSset.Delete()
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Percent is taken of the X and Y spans, and half of it is added on each side. A width of
        ''' 200 at 10 percent grows by 20, that is 10 on each side. Z is set to 0, and any exception
        ''' returns the bounds unchanged.
        ''' </summary>
        Public Shared Function InflateBounds(ByVal Bounds As Extents3d, ByVal Percent As Double) As Extents3d
            Try
                Dim Vx As Double = (((Bounds.MaxPoint.X - Bounds.MinPoint.X) _
                            * Percent) / 100)
                Dim Vy As Double = (((Bounds.MaxPoint.Y - Bounds.MinPoint.Y) _
                            * Percent) / 100)
                Dim MinPoint As Point3d = New Point3d((Bounds.MinPoint.X - (Vx / 2)),
                                                      (Bounds.MinPoint.Y - (Vy / 2)), 0.0#)
                Dim MaxPoint As Point3d = New Point3d((Bounds.MaxPoint.X + (Vx / 2)),
                                                      (Bounds.MaxPoint.Y + (Vy / 2)), 0.0#)
                Return New Extents3d(MinPoint, MaxPoint)
            Catch ex As System.Exception
                Return Bounds
            End Try
        End Function

        ''' <summary>
        ''' CMDACTIVE is non-zero while a command is running. CommandCancel relies on that.
        ''' </summary>
        Public Shared Function CommandActive() As Integer
            Return Application.GetSystemVariable(_VarCommandActive)
        End Function

        Public Shared Sub SetDynmode(ByVal Enabled As Boolean)
            Application.SetSystemVariable(_VarDynmode, If(Enabled, 1, 0))
        End Sub

        Public Shared Function GetDynmode() As Boolean
            Return (Application.GetSystemVariable(_VarDynmode) = 1)
        End Function

        Public Shared Function GetOSMODE() As Short
            Return Application.GetSystemVariable(_VarOSMode)
        End Function

        Public Shared Sub SetOSMODE(ByVal Mode As Short)
            Application.SetSystemVariable(_VarOSMode, Mode)
        End Sub

        ''' <summary>
        ''' Bit 16384 of OSMODE marks snaps as suppressed, so a clear bit reads as snap on.
        ''' </summary>
        Public Shared Function GetOsnap() As Boolean
            If (GetOSMODE() And 16384) = 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Clears or sets bit 16384 of OSMODE, the same bit read by GetOsnap.
        ''' </summary>
        Public Shared Sub SetOsnap(ByVal IsOn As Boolean)
            Dim Mode As Integer = GetOSMODE()
            SetOSMODE(CShort(If(IsOn, Mode And Not 16384, Mode Or 16384)))
        End Sub

        ''' <summary>
        ''' Escape is sent only when a command is running and nothing is pre-selected. Focus moves
        ''' to the drawing view first so the keystroke reaches AutoCAD.
        ''' </summary>
        Public Shared Sub CommandCancel()
            If CommandActive() > 0 Then
                If SelectedCount() = 0 Then
                    Version.SetFocusToDwgView()
                    System.Windows.Forms.SendKeys.Send(Chr(27))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reads the pickfirst selection of the active document. Any status other than OK counts as
        ''' zero selected.
        ''' </summary>
        Public Shared Function SelectedCount() As Integer
            Dim PS As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.SelectImplied
            If PS.Status <> PromptStatus.OK Then
                Return 0
            Else
                Return PS.Value.Count
            End If
        End Function

        ''' <summary>
        ''' Indices outside 1 to 255 fall back to 255. For example, both 0 and 300 become 255.
        ''' </summary>
        Public Shared Function FromColorIndex(ByVal ColorIndex As Integer) As Autodesk.AutoCAD.Colors.Color
            If (ColorIndex < 1) OrElse (ColorIndex > 255) Then
                ColorIndex = 255
            End If
            Return Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, CShort(ColorIndex))
        End Function

        ''' <summary>
        ''' The pick happens at the given point with no user prompt. On failure, Nothing yields the
        ''' default ObjectId, which is a null id.
        ''' </summary>
        Public Shared Function GetNestedEntity(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Point As Point3d) As ObjectId
            Dim PneoPick As New PromptNestedEntityOptions(String.Empty)
            With PneoPick
                .NonInteractivePickPoint = Point
                .UseNonInteractivePickPoint = True
            End With
            Dim PneoResult As PromptNestedEntityResult = Editor.GetNestedEntity(PneoPick)
            If PneoResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                Return PneoResult.ObjectId
            End If
        End Function
    End Class
End Namespace
