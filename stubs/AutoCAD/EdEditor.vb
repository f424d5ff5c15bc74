' Stand-in for the AutoCAD .NET API (not AutoCAD itself): the Editor of a document — prompts answered from the host's
' input lines (see README.md), selections computed on the drawing, messages to the host's output,
' the current view and UCS kept as plain state.
Imports System.Globalization
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public NotInheritable Class Editor
        Public ReadOnly Property Document As Document
        Public Property CurrentUserCoordinateSystem As Matrix3d = Matrix3d.Identity
        Public Event PointMonitor As PointMonitorEventHandler

        Friend Implied As ObjectId() = {}
        Friend Previous As ObjectId() = {}
        Friend LastPoint As Point3d = Point3d.Origin
        ' current view (plan): centre, height/width in drawing units; the screen is ScreenSize pixels
        Friend ViewCenter As New Point2d(0, 0)
        Friend ViewHeight As Double = 1000
        Friend ViewTarget As Point3d = Point3d.Origin
        Friend ViewDirection As Vector3d = Vector3d.ZAxis
        Friend ViewTwist As Double
        Friend Shared ReadOnly ScreenSize As New Point2d(1600, 900)

        Friend Sub New(doc As Document)
            Document = doc
        End Sub

        Private ReadOnly Property Db As Database
            Get
                Return Document.Database
            End Get
        End Property

        ' ---------------- messages ----------------
        Public Sub WriteMessage(message As String, ParamArray parameter As Object())
            Dim text = If(parameter IsNot Nothing AndAlso parameter.Length > 0, String.Format(message, parameter), message)
            HostIO.Write(text)
        End Sub

        ''' <summary>Prints a prompt and takes the next input line as its answer; Nothing = cancelled (or end of input).</summary>
        Private Function Ask(message As String) As String
            HostIO.Write(message)
            Dim line = HostIO.ReadLine()
            If line Is Nothing OrElse line.Trim().Equals("*cancel*", StringComparison.OrdinalIgnoreCase) Then
                HostIO.Write("*Cancel*" & vbLf)
                Return Nothing
            End If
            If HostIO.Echo Then HostIO.Write(line & vbLf) Else HostIO.AtLineStart = True
            Return line.Trim()
        End Function

        Friend Function ParsePoint(s As String, basePoint As Point3d, ByRef p As Point3d) As Boolean
            Dim rel = s.StartsWith("@")
            Dim parts = (If(rel, s.Substring(1), s)).Split(","c)
            If parts.Length < 2 OrElse parts.Length > 3 Then Return False
            Dim v(2) As Double
            For i = 0 To parts.Length - 1
                If Not Double.TryParse(parts(i).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, v(i)) Then Return False
            Next
            p = New Point3d(v(0), v(1), v(2))
            If rel Then p = basePoint + p.GetAsVector()
            Return True
        End Function

        ''' <summary>A typed point is where the cursor went: PointMonitor handlers see it, with the entity under it; the
        ''' tool-tip text they append is printed.</summary>
        Private Sub Hover(p As Point3d)
            If PointMonitorEvent Is Nothing Then Return
            Dim hit = PickAt(Db.CurrentSpaceId, p)
            Dim paths = If(hit Is Nothing, New FullSubentityPath() {}, {New FullSubentityPath({hit.ObjectId}, New SubentityId(SubentityType.Null, IntPtr.Zero))})
            Dim ctx As New InputPointContext(p, paths)
            ctx.DrawContext.Viewport.PixelsPerUnit = ScreenSize.Y / ViewHeight
            Dim args As New PointMonitorEventArgs(ctx)
            Try
                RaiseEvent PointMonitor(Me, args)
            Catch ex As System.Exception
            End Try
            If args.ToolTip.Length > 0 Then HostIO.Write(vbLf & "[ToolTip] " & args.ToolTip.ToString() & vbLf)
        End Sub

        ' ---------------- point prompts ----------------
        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function

        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel, Point3d.Origin)
                Dim p As Point3d
                If a <> "" AndAlso ParsePoint(a, If(options.UseBasePoint, options.BasePoint, LastPoint), p) Then
                    LastPoint = p
                    Hover(p)
                    Return New PromptPointResult(PromptStatus.OK, p)
                End If
                ' Typed words are never matched against the options' keywords. AutoCAD returns
                ' Keyword status for a declared keyword, but here a non-point answer comes back as
                ' Keyword only when AllowArbitraryInput is set, and is otherwise refused and asked
                ' again.
                If options.AllowArbitraryInput Then Return New PromptPointResult(PromptStatus.Keyword, Point3d.Origin, a)
                If a = "" Then Return New PromptPointResult(PromptStatus.None, Point3d.Origin)
                WriteMessage(vbLf & "Point or option keyword required.")
            Loop
        End Function

        Public Function GetCorner(options As PromptCornerOptions) As PromptPointResult
            Do
                Dim a = Ask(options.Message)
                If a Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel, Point3d.Origin)
                If a = "" Then Return New PromptPointResult(PromptStatus.None, Point3d.Origin)
                Dim p As Point3d
                If ParsePoint(a, options.BasePoint, p) Then
                    LastPoint = p
                    Hover(p)
                    Return New PromptPointResult(PromptStatus.OK, p)
                End If
                WriteMessage(vbLf & "Point or option keyword required.")
            Loop
        End Function

        ''' <summary>Asks for a point, hands it once to the sampler (which sets the transform) and returns it.</summary>
        Public Function Drag(selection As SelectionSet, message As String, callback As DragCallback) As PromptPointResult
            ' The selection argument is unused and the matrix the callback fills is thrown away.
            ' In AutoCAD the callback is sampled repeatedly as the cursor moves and the selected
            ' objects are dragged on screen.
            Dim r = GetPoint(New PromptPointOptions(message))
            If r.Status = PromptStatus.OK Then
                Dim m = Matrix3d.Identity
                If callback(r.Value, m) = SamplerStatus.Cancel Then Return New PromptPointResult(PromptStatus.Cancel, r.Value)
            End If
            Return r
        End Function

        ' ---------------- string / number prompts ----------------
        Public Function GetString(message As String) As PromptResult
            Return GetString(New PromptStringOptions(message))
        End Function

        Public Function GetString(options As PromptStringOptions) As PromptResult
            Dim a = Ask(options.Message)
            If a Is Nothing Then Return New PromptResult(PromptStatus.Cancel, "")
            If Not options.AllowSpaces AndAlso a.Contains(" ") Then a = a.Substring(0, a.IndexOf(" "c))
            ' The options' DefaultValue and UseDefaultValue are not consulted, so an empty answer
            ' comes back as OK with an empty string. AutoCAD returns the default value in that
            ' case.
            Return New PromptResult(PromptStatus.OK, a)
        End Function

        Public Function GetInteger(message As String) As PromptIntegerResult
            Return GetInteger(New PromptIntegerOptions(message))
        End Function

        Public Function GetInteger(options As PromptIntegerOptions) As PromptIntegerResult
            Do
                Dim a = Ask(If(options.HasDefault, options.Message.TrimEnd(":"c, " "c) & " <" & options.DefaultValue & ">: ", options.Message))
                If a Is Nothing Then Return New PromptIntegerResult(PromptStatus.Cancel, 0)
                If a = "" Then
                    If options.HasDefault Then Return New PromptIntegerResult(PromptStatus.OK, options.DefaultValue)
                    Return New PromptIntegerResult(PromptStatus.None, 0)
                End If
                Dim v As Integer
                If Not Integer.TryParse(a, NumberStyles.Integer, CultureInfo.InvariantCulture, v) Then
                    WriteMessage(vbLf & "Requires an integer value.")
                ElseIf (v = 0 AndAlso Not options.AllowZero) OrElse (v < 0 AndAlso Not options.AllowNegative) Then
                    WriteMessage(vbLf & If(v = 0, "Value must be nonzero.", "Value must be positive."))
                ElseIf v < options.LowerLimit OrElse v > options.UpperLimit Then
                    WriteMessage(vbLf & "Value must be between " & options.LowerLimit & " and " & options.UpperLimit & ".")
                Else
                    Return New PromptIntegerResult(PromptStatus.OK, v)
                End If
            Loop
        End Function

        ' ---------------- entity prompts ----------------
        ''' <summary>Pick size in drawing units: PICKBOX pixels at the current view.</summary>
        Friend Function PickTolerance() As Double
            Return Convert.ToDouble(Core.Application.GetSystemVariable("PICKBOX")) * ViewHeight / ScreenSize.Y
        End Function

        ''' <summary>The nearest entity of a space within the pick size of a point, or Nothing.</summary>
        Friend Function PickAt(spaceId As ObjectId, p As Point3d) As Entity
            Dim tol = PickTolerance(), best As Entity = Nothing, bestD = Double.MaxValue
            For Each e In EntitiesOf(spaceId)
                Dim d = PickDistance(e, p)
                If d <= tol AndAlso d <= bestD Then best = e : bestD = d
            Next
            Return best
        End Function

        ''' <summary>An entity named by its handle ("h 1A" or "1A"), or Nothing.</summary>
        Friend Function ByHandle(text As String) As Entity
            Dim v As Long
            If Not Long.TryParse(text, NumberStyles.HexNumber, CultureInfo.InvariantCulture, v) Then Return Nothing
            Dim id As ObjectId
            If Not Db.TryGetObjectId(New Handle(v), id) Then Return Nothing
            Dim e = TryCast(id.Obj, Entity)
            Return If(e Is Nothing OrElse e.IsErased, Nothing, e)
        End Function

        ''' <summary>Reads a pick: a point (nearest entity) or "h HANDLE". Status OK with the entity, None, Cancel.</summary>
        Private Function AskEntity(message As String, ByRef picked As Entity, ByRef pt As Point3d) As PromptStatus
            Do
                Dim a = Ask(message)
                If a Is Nothing Then Return PromptStatus.Cancel
                If a = "" Then Return PromptStatus.None
                If a.StartsWith("h ", StringComparison.OrdinalIgnoreCase) Then
                    picked = ByHandle(a.Substring(2).Trim())
                    If picked IsNot Nothing Then pt = picked.GeometricExtents.MinPoint : Return PromptStatus.OK
                ElseIf ParsePoint(a, LastPoint, pt) Then
                    Hover(pt)
                    picked = PickAt(Db.CurrentSpaceId, pt)
                    If picked IsNot Nothing Then Return PromptStatus.OK
                Else
                    WriteMessage(vbLf & "Invalid selection.")
                    Continue Do
                End If
                WriteMessage(vbLf & "Nothing selected.")
            Loop
        End Function

        Public Function GetEntity(message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function

        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim e As Entity = Nothing, pt As Point3d
                Dim st = AskEntity(options.Message, e, pt)
                If st <> PromptStatus.OK Then Return New PromptEntityResult(st, ObjectId.Null, Point3d.Origin)
                ' Only the type filter is checked, so an entity on a locked layer is accepted
                ' whatever AllowObjectOnLockedLayer says. AutoCAD rejects such an entity unless
                ' that option is set.
                If options.IsAllowed(e.GetType()) Then Return New PromptEntityResult(PromptStatus.OK, e.ObjectId, pt)
                WriteMessage(options.RejectMessage)
            Loop
        End Function

        ''' <summary>Picks the entity under a point, going down through block references to the innermost entity hit.</summary>
        Public Function GetNestedEntity(options As PromptNestedEntityOptions) As PromptNestedEntityResult
            Dim e As Entity = Nothing, pt As Point3d
            If options.UseNonInteractivePickPoint Then
                pt = options.NonInteractivePickPoint
                e = PickAt(Db.CurrentSpaceId, pt)
                If e Is Nothing Then Return New PromptNestedEntityResult(PromptStatus.Error, ObjectId.Null, pt)
            Else
                Dim st = AskEntity(options.Message, e, pt)
                If st <> PromptStatus.OK Then Return New PromptNestedEntityResult(st, ObjectId.Null, pt)
            End If
            Dim local = pt
            While TypeOf e Is BlockReference
                local = local.TransformBy(CType(e, BlockReference).BlockTransform.Inverse())
                Dim inner = PickAt(CType(e, BlockReference).BlockTableRecord, local)
                If inner Is Nothing Then Exit While
                e = inner
            End While
            Return New PromptNestedEntityResult(PromptStatus.OK, e.ObjectId, pt)
        End Function

        ' ---------------- selection ----------------
        Private Function Result(list As IEnumerable(Of Entity), filter As SelectionFilter) As PromptSelectionResult
            Dim ids = list.Where(Function(e) Matches(e, filter)).Select(Function(e) e.ObjectId).Distinct().ToArray()
            If ids.Length = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Previous = ids
            Return New PromptSelectionResult(PromptStatus.OK, SelectionSet.FromObjectIds(ids))
        End Function

        Private Function Space() As List(Of Entity)
            Return EntitiesOf(Db.CurrentSpaceId)
        End Function

        ''' <summary>Entities named by a selection answer (all, w, c, wp, cp, f, h, p, l, or a point), or Nothing when the
        ''' answer is no selection.</summary>
        Friend Function EntitiesFor(answer As String) As List(Of Entity)
            Dim words = answer.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Return Nothing
            Dim pts As New List(Of Point3d)
            For Each w In words.Skip(1)
                Dim p As Point3d
                If ParsePoint(w, LastPoint, p) Then pts.Add(p)
            Next
            Dim key = words(0).ToLowerInvariant()
            Select Case key
                Case "all" : Return Space().Where(Function(e) Not LayerFrozen(e)).ToList()
                Case "w" : If pts.Count = 2 Then Return Space().Where(Function(e) Inside(e, Rect(pts(0), pts(1)))).ToList()
                Case "c" : If pts.Count = 2 Then Return Space().Where(Function(e) Crosses(e, Rect(pts(0), pts(1)))).ToList()
                Case "wp" : If pts.Count >= 3 Then Return Space().Where(Function(e) Inside(e, pts.Select(Function(p) New Point2d(p.X, p.Y)).ToArray())).ToList()
                Case "cp" : If pts.Count >= 3 Then Return Space().Where(Function(e) Crosses(e, pts.Select(Function(p) New Point2d(p.X, p.Y)).ToArray())).ToList()
                Case "f" : If pts.Count >= 2 Then Return Space().Where(Function(e) MeetsChain(e, pts.Select(Function(p) New Point2d(p.X, p.Y)).ToArray())).ToList()
                Case "h" : Return words.Skip(1).Select(Function(h) ByHandle(h)).Where(Function(e) e IsNot Nothing).ToList()
                Case "p" : Return Previous.Select(Function(i) TryCast(i.Obj, Entity)).Where(Function(e) e IsNot Nothing AndAlso Not e.IsErased).ToList()
                Case "l"
                    Dim all = Space()
                    Return all.Skip(Math.Max(0, all.Count - 1)).ToList()
                Case Else
                    Dim p As Point3d
                    If words.Length = 1 AndAlso ParsePoint(words(0), LastPoint, p) Then
                        Dim e = PickAt(Db.CurrentSpaceId, p)
                        Return If(e Is Nothing, New List(Of Entity), New List(Of Entity) From {e})
                    End If
            End Select
            Return Nothing
        End Function

        Private Function LayerFrozen(e As Entity) As Boolean
            Dim l = TryCast(e.LayerId.Obj, LayerTableRecord)
            Return l IsNot Nothing AndAlso l.IsFrozen
        End Function

        Public Function GetSelection() As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), Nothing)
        End Function

        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), filter)
        End Function

        Public Function GetSelection(options As PromptSelectionOptions) As PromptSelectionResult
            Return GetSelection(options, Nothing)
        End Function

        ''' <summary>Uses the pick-first set when there is one, else asks one selection line.</summary>
        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            ' The pick-first set is taken, and then cleared, on every call. AutoCAD uses it only
            ' for commands declared with the UsePickSet flag and otherwise prompts.
            If Implied.Length > 0 Then
                Dim pre = Implied.Select(Function(i) TryCast(i.Obj, Entity)).Where(Function(e) e IsNot Nothing AndAlso Not e.IsErased).ToList()
                SetImpliedSelection(New ObjectId() {})
                Return Result(pre, filter)
            End If
            Dim msg = If(String.IsNullOrEmpty(options.MessageForAdding), vbLf & "Select objects: ", options.MessageForAdding)
            Do
                Dim a = Ask(msg)
                If a Is Nothing Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
                If a = "" Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
                Dim found = EntitiesFor(a)
                If found Is Nothing Then
                    WriteMessage(vbLf & "*Invalid selection*")
                    Continue Do
                End If
                Dim r = Result(found, filter)
                WriteMessage(vbLf & If(r.Value Is Nothing, 0, r.Value.Count) & " found")
                Return r
            Loop
        End Function

        Public Function SelectAll() As PromptSelectionResult
            Return SelectAll(Nothing)
        End Function

        ''' <summary>Every entity of every layout (model and paper spaces).</summary>
        Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
            Dim bt = CType(Db.BlockTableId.Obj, BlockTable)
            Dim list As New List(Of Entity)
            For Each id As ObjectId In bt
                Dim btr = TryCast(id.Obj, BlockTableRecord)
                If btr IsNot Nothing AndAlso btr.IsLayout Then list.AddRange(EntitiesOf(id))
            Next
            Return Result(list, filter)
        End Function

        Public Function SelectWindow(pt1 As Point3d, pt2 As Point3d, Optional filter As SelectionFilter = Nothing) As PromptSelectionResult
            ' The window tests every entity of the current space whether or not it is on screen.
            ' AutoCAD's SelectWindow finds only objects visible in the current view.
            Return Result(Space().Where(Function(e) Inside(e, Rect(pt1, pt2))), filter)
        End Function

        Public Function SelectCrossingWindow(pt1 As Point3d, pt2 As Point3d, Optional filter As SelectionFilter = Nothing, Optional forceSubEntitySelection As Boolean = False) As PromptSelectionResult
            ' forceSubEntitySelection is ignored: whole entities are always returned.
            Return Result(Space().Where(Function(e) Crosses(e, Rect(pt1, pt2))), filter)
        End Function

        Public Function SelectWindowPolygon(polygon As Point3dCollection, Optional filter As SelectionFilter = Nothing) As PromptSelectionResult
            Return Result(Space().Where(Function(e) Inside(e, Plan(polygon))), filter)
        End Function

        Public Function SelectCrossingPolygon(polygon As Point3dCollection, Optional filter As SelectionFilter = Nothing) As PromptSelectionResult
            Return Result(Space().Where(Function(e) Crosses(e, Plan(polygon))), filter)
        End Function

        Public Function SelectFence(fence As Point3dCollection, Optional filter As SelectionFilter = Nothing) As PromptSelectionResult
            Return Result(Space().Where(Function(e) MeetsChain(e, Plan(fence))), filter)
        End Function

        Public Function SelectLast() As PromptSelectionResult
            Return Result(EntitiesFor("l"), Nothing)
        End Function

        Public Function SelectPrevious() As PromptSelectionResult
            Return Result(EntitiesFor("p"), Nothing)
        End Function

        Public Function SelectImplied() As PromptSelectionResult
            Dim ids = Implied.Where(Function(i) Not i.IsNull AndAlso Not i.IsErased).ToArray()
            If ids.Length = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, SelectionSet.FromObjectIds(ids))
        End Function

        Public Sub SetImpliedSelection(selectedObjects As ObjectId())
            Implied = If(selectedObjects, New ObjectId() {})
            Document.OnImpliedSelectionChanged()
        End Sub

        Public Sub SetImpliedSelection(selectionSet As SelectionSet)
            SetImpliedSelection(If(selectionSet Is Nothing, Nothing, selectionSet.GetObjectIds()))
        End Sub

        ''' <summary>Closed curves of the current space around the point: the smallest one (a copy, not in the drawing), and
        ''' with islands the closed curves lying inside it that do not hold the point.</summary>
        Public Function TraceBoundary(seedPoint As Point3d, detectIslands As Boolean) As DBObjectCollection
            Dim q As New Point2d(seedPoint.X, seedPoint.Y)
            Dim closed = Space().OfType(Of Curve)().Where(Function(c) c.Closed).ToList()
            Dim around = closed.Where(Function(c) InPolygon(q, Outline(c)(0))).OrderBy(Function(c) Math.Abs(c.Area)).FirstOrDefault()
            Dim r As New DBObjectCollection
            If around Is Nothing Then Return r
            r.Add(CType(around.Clone(), DBObject))
            If detectIslands Then
                Dim outer = Outline(around)(0)
                For Each c In closed
                    If c IsNot around AndAlso Not InPolygon(q, Outline(c)(0)) AndAlso Inside(c, outer) Then r.Add(CType(c.Clone(), DBObject))
                Next
            End If
            Return r
        End Function

        ' ---------------- view ----------------
        Public Function GetCurrentView() As ViewTableRecord
            Return New ViewTableRecord With {.CenterPoint = ViewCenter, .Height = ViewHeight, .Width = ViewHeight * ScreenSize.X / ScreenSize.Y,
                                             .Target = ViewTarget, .ViewDirection = ViewDirection, .ViewTwist = ViewTwist}
        End Function

        ''' <summary>Takes the view's centre, height and direction; the width follows from the screen's proportions.</summary>
        Public Sub SetCurrentView(value As ViewTableRecord)
            ViewCenter = value.CenterPoint
            ViewHeight = Math.Max(value.Height, value.Width * ScreenSize.Y / ScreenSize.X)
            ViewTarget = value.Target
            ViewDirection = value.ViewDirection
            ViewTwist = value.ViewTwist
        End Sub

        ''' <summary>Fits the view to the entities of the current space.</summary>
        Friend Sub ZoomExtents()
            Dim ext As Extents3d, any = False
            For Each e In Space()
                Try
                    Dim x = e.GeometricExtents
                    If any Then ext.AddExtents(x) Else ext = x
                    any = True
                Catch ex As System.Exception
                End Try
            Next
            If Not any Then Return
            ViewCenter = New Point2d((ext.MinPoint.X + ext.MaxPoint.X) / 2, (ext.MinPoint.Y + ext.MaxPoint.Y) / 2)
            ViewHeight = Math.Max(1, Math.Max(ext.MaxPoint.Y - ext.MinPoint.Y, (ext.MaxPoint.X - ext.MinPoint.X) * ScreenSize.Y / ScreenSize.X))
        End Sub

        ''' <summary>World point under a screen pixel (origin top left) of the current view.</summary>
        Public Function PointToWorld(pt As System.Drawing.Point, viewportNumber As Integer) As Point3d
            Dim scale = ViewHeight / ScreenSize.Y
            ' viewportNumber, ViewTwist and ViewDirection play no part; the pixel is mapped onto a
            ' plan view at Z 0.
            Return New Point3d(ViewCenter.X + (pt.X - ScreenSize.X / 2) * scale, ViewCenter.Y - (pt.Y - ScreenSize.Y / 2) * scale, 0)
        End Function

        ''' <summary>
        ''' Does nothing, as does Regen below, since nothing is displayed; AutoCAD refreshes or
        ''' regenerates the drawing's display in these calls.
        ''' </summary>
        Public Sub UpdateScreen()
        End Sub

        Public Sub Regen()
        End Sub

        ''' <summary>
        ''' Empty, unlike AutoCAD, where this switches on forced picking for PointMonitor. Here
        ''' Hover already hit-tests under every typed point whenever a PointMonitor handler is
        ''' attached.
        ''' </summary>
        Public Sub TurnForcedPickOn()
        End Sub

    End Class

End Namespace
