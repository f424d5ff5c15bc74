' Stand-in for the AutoCAD .NET API (not AutoCAD itself): the selection machinery behind the Editor — entities of a space,
' outlines in plan (XY), window / crossing / polygon / fence / pick tests, and SelectionFilter lists applied to entities.
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Friend Module SelectGeometry

        ''' <summary>The live entities owned by a block table record (a space or a block definition).</summary>
        Friend Function EntitiesOf(btrId As ObjectId) As List(Of Entity)
            Dim btr = TryCast(btrId.Obj, BlockTableRecord)
            Dim list As New List(Of Entity)
            If btr Is Nothing Then Return list
            For Each id As ObjectId In btr
                Dim e = TryCast(id.Obj, Entity)
                If e IsNot Nothing AndAlso Not e.IsErased Then list.Add(e)
            Next
            Return list
        End Function

        ''' <summary>Chains of points tracing the entity in plan: curves sampled along their parameter, block references
        ''' by their block's entities, other entities by their extents box.</summary>
        Friend Function Outline(e As Entity) As List(Of Point2d())
            Dim chains As New List(Of Point2d())
            Try
                If TypeOf e Is DBPoint Then
                    Dim p = CType(e, DBPoint).Position
                    chains.Add({New Point2d(p.X, p.Y)})
                    Return chains
                End If
                Dim c = TryCast(e, Curve)
                If c IsNot Nothing Then
                    Dim s = c.StartParam, en = c.EndParam
                    Dim n As Integer
                    If TypeOf e Is Line Then
                        n = 1
                    ElseIf TypeOf e Is Polyline OrElse TypeOf e Is Polyline2d OrElse TypeOf e Is Polyline3d Then
                        n = CInt(Math.Round(en - s)) * 16
                    Else
                        n = 128
                    End If
                    If n < 1 Then n = 1
                    Dim pts(n) As Point2d
                    For i = 0 To n
                        Dim p = c.GetPointAtParameter(s + (en - s) * i / n)
                        pts(i) = New Point2d(p.X, p.Y)
                    Next
                    chains.Add(pts)
                    Return chains
                End If
                Dim br = TryCast(e, BlockReference)
                If br IsNot Nothing Then
                    Dim m = br.BlockTransform
                    For Each inner In EntitiesOf(br.BlockTableRecord)
                        For Each ch In Outline(inner)
                            chains.Add(ch.Select(Function(q) New Point3d(q.X, q.Y, 0).TransformBy(m)).Select(Function(q) New Point2d(q.X, q.Y)).ToArray())
                        Next
                    Next
                    If chains.Count > 0 Then Return chains
                End If
            Catch ex As System.Exception
                chains.Clear()
            End Try
            Dim ext As Extents3d
            Try
                ext = e.GeometricExtents
            Catch ex As System.Exception
                Return chains
            End Try
            Dim a = ext.MinPoint, b = ext.MaxPoint
            chains.Add({New Point2d(a.X, a.Y), New Point2d(b.X, a.Y), New Point2d(b.X, b.Y), New Point2d(a.X, b.Y), New Point2d(a.X, a.Y)})
            Return chains
        End Function

        Friend Function InPolygon(p As Point2d, poly As Point2d()) As Boolean
            Dim inside = False
            Dim j = poly.Length - 1
            For i = 0 To poly.Length - 1
                If (poly(i).Y > p.Y) <> (poly(j).Y > p.Y) AndAlso
                   p.X < (poly(j).X - poly(i).X) * (p.Y - poly(i).Y) / (poly(j).Y - poly(i).Y) + poly(i).X Then inside = Not inside
                j = i
            Next
            Return inside
        End Function

        Private Function Cross(o As Point2d, a As Point2d, b As Point2d) As Double
            Return (a.X - o.X) * (b.Y - o.Y) - (a.Y - o.Y) * (b.X - o.X)
        End Function

        Friend Function SegmentsMeet(a As Point2d, b As Point2d, c As Point2d, d As Point2d) As Boolean
            Dim d1 = Cross(c, d, a), d2 = Cross(c, d, b), d3 = Cross(a, b, c), d4 = Cross(a, b, d)
            If ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0)) Then Return True
            Return (d1 = 0 AndAlso OnSeg(c, d, a)) OrElse (d2 = 0 AndAlso OnSeg(c, d, b)) OrElse (d3 = 0 AndAlso OnSeg(a, b, c)) OrElse (d4 = 0 AndAlso OnSeg(a, b, d))
        End Function

        Private Function OnSeg(a As Point2d, b As Point2d, p As Point2d) As Boolean
            Return Math.Min(a.X, b.X) <= p.X AndAlso p.X <= Math.Max(a.X, b.X) AndAlso Math.Min(a.Y, b.Y) <= p.Y AndAlso p.Y <= Math.Max(a.Y, b.Y)
        End Function

        Friend Function Rect(p1 As Point3d, p2 As Point3d) As Point2d()
            Dim x0 = Math.Min(p1.X, p2.X), x1 = Math.Max(p1.X, p2.X), y0 = Math.Min(p1.Y, p2.Y), y1 = Math.Max(p1.Y, p2.Y)
            Return {New Point2d(x0, y0), New Point2d(x1, y0), New Point2d(x1, y1), New Point2d(x0, y1)}
        End Function

        Friend Function Plan(pts As Point3dCollection) As Point2d()
            Return pts.Cast(Of Point3d).Select(Function(p) New Point2d(p.X, p.Y)).ToArray()
        End Function

        Private Function OnBoundary(p As Point2d, poly As Point2d()) As Boolean
            For i = 0 To poly.Length - 1
                Dim a = poly(i), b = poly((i + 1) Mod poly.Length)
                If Math.Abs(Cross(a, b, p)) < 0.000000001 AndAlso OnSeg(a, b, p) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Whole entity inside the polygon (window / window polygon); one lying wholly on the edge (the polygon's own outline) is not.</summary>
        Friend Function Inside(e As Entity, poly As Point2d()) As Boolean
            Dim chains = Outline(e)
            Return chains.Count > 0 AndAlso chains.All(Function(ch) ch.All(Function(p) InPolygon(p, poly) OrElse OnBoundary(p, poly))) AndAlso
                chains.Any(Function(ch) ch.Any(Function(p) Not OnBoundary(p, poly)))
        End Function

        ''' <summary>Entity inside the polygon or crossing its edges (crossing window / crossing polygon).</summary>
        Friend Function Crosses(e As Entity, poly As Point2d()) As Boolean
            For Each ch In Outline(e)
                If ch.Any(Function(p) InPolygon(p, poly) OrElse OnBoundary(p, poly)) Then Return True
                If MeetsChain(ch, poly.Concat({poly(0)}).ToArray()) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Entity touching an open chain of points (fence).</summary>
        Friend Function MeetsChain(e As Entity, fence As Point2d()) As Boolean
            Return Outline(e).Any(Function(ch) MeetsChain(ch, fence))
        End Function

        Private Function MeetsChain(ch As Point2d(), fence As Point2d()) As Boolean
            For i = 0 To ch.Length - 2
                For j = 0 To fence.Length - 2
                    If SegmentsMeet(ch(i), ch(i + 1), fence(j), fence(j + 1)) Then Return True
                Next
            Next
            Return False
        End Function

        ''' <summary>Plan distance from a picked point to the entity (0 inside the box of a non-curve).</summary>
        Friend Function PickDistance(e As Entity, p As Point3d) As Double
            Dim q As New Point2d(p.X, p.Y)
            Dim c = TryCast(e, Curve)
            If c IsNot Nothing Then
                Try
                    Dim cp = c.GetClosestPointTo(New Point3d(p.X, p.Y, c.StartPoint.Z), False)
                    Return q.DistanceTo(New Point2d(cp.X, cp.Y))
                Catch ex As System.Exception
                End Try
            End If
            Dim best = Double.MaxValue
            For Each ch In Outline(e)
                If ch.Length = 5 AndAlso c Is Nothing AndAlso InPolygon(q, ch) Then Return 0
                If ch.Length = 1 Then best = Math.Min(best, q.DistanceTo(ch(0)))
                For i = 0 To ch.Length - 2
                    Dim a = ch(i), b = ch(i + 1)
                    Dim ab = b - a, l2 = ab.DotProduct(ab)
                    Dim t = If(l2 = 0, 0, Math.Max(0, Math.Min(1, (q - a).DotProduct(ab) / l2)))
                    best = Math.Min(best, q.DistanceTo(a + ab.MultiplyBy(t)))
                Next
            Next
            Return best
        End Function

        ' ---------------- filters ----------------

        ''' <summary>AutoCAD-style wildcard match, case-insensitive: * ? # @ . ~ [..] [~..] , and ` escapes.</summary>
        Friend Function WcMatch(value As String, pattern As String) As Boolean
            If value Is Nothing Then value = ""
            For Each alt In SplitAlternatives(pattern)
                Dim neg = alt.StartsWith("~") AndAlso alt.Length > 1
                Dim rx = "^" & WcToRegex(If(neg, alt.Substring(1), alt)) & "$"
                Dim m = Regex.IsMatch(value, rx, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m Xor neg Then Return True
            Next
            Return False
        End Function

        Private Function SplitAlternatives(pattern As String) As List(Of String)
            Dim parts As New List(Of String), cur As New System.Text.StringBuilder, i = 0
            While i < pattern.Length
                Dim ch = pattern(i)
                If ch = "`"c AndAlso i + 1 < pattern.Length Then
                    cur.Append(ch).Append(pattern(i + 1)) : i += 2 : Continue While
                End If
                If ch = ","c Then parts.Add(cur.ToString()) : cur.Clear() Else cur.Append(ch)
                i += 1
            End While
            parts.Add(cur.ToString())
            Return parts
        End Function

        Private Function WcToRegex(p As String) As String
            Dim sb As New System.Text.StringBuilder, i = 0
            While i < p.Length
                Dim ch = p(i)
                Select Case ch
                    Case "`"c
                        i += 1
                        If i < p.Length Then sb.Append(Regex.Escape(p(i).ToString()))
                    Case "*"c : sb.Append(".*")
                    Case "?"c : sb.Append(".")
                    Case "#"c : sb.Append("[0-9]")
                    Case "@"c : sb.Append("\p{L}")
                    Case "."c : sb.Append("[^\p{L}0-9]")
                    Case "["c
                        Dim close = p.IndexOf("]"c, i + 1)
                        If close < 0 Then
                            sb.Append("\[")
                        Else
                            Dim body = p.Substring(i + 1, close - i - 1)
                            Dim neg = body.StartsWith("~")
                            If neg Then body = body.Substring(1)
                            sb.Append("[").Append(If(neg, "^", "")).Append(body.Replace("\", "\\").Replace("^", "\^").Replace("[", "\[")).Append("]")
                            i = close
                        End If
                    Case Else : sb.Append(Regex.Escape(ch.ToString()))
                End Select
                i += 1
            End While
            Return sb.ToString()
        End Function

        ''' <summary>The entity's value for a DXF group code, Nothing when it has none.</summary>
        Private Function ValueOf(e As Entity, code As Integer) As Object
            Select Case code
                Case 0 : Return e.GetRXClass().DxfName
                Case 8 : Return e.Layer
                Case 6 : Return e.Linetype
                Case 62 : Return e.ColorIndex
                Case 2
                    If TypeOf e Is BlockReference Then Return CType(e, BlockReference).Name
                    If TypeOf e Is Hatch Then Return CType(e, Hatch).PatternName
                Case 1
                    If TypeOf e Is DBText Then Return CType(e, DBText).TextString
                    If TypeOf e Is MText Then Return CType(e, MText).Contents
                Case 40
                    If TypeOf e Is DBText Then Return CType(e, DBText).Height
                    If TypeOf e Is MText Then Return CType(e, MText).TextHeight
                    If TypeOf e Is Circle Then Return CType(e, Circle).Radius
                    If TypeOf e Is Arc Then Return CType(e, Arc).Radius
                Case 70
                    ' Group 70 carries only the closed bit here, plus 8 for 3D polylines. In DXF a
                    ' lightweight polyline also sets 128 for linetype generation, so a filter
                    ' written for 129 never matches such a polyline in this stub.
                    If TypeOf e Is Polyline Then Return If(CType(e, Polyline).Closed, 1, 0)
                    If TypeOf e Is Polyline2d Then Return If(CType(e, Polyline2d).Closed, 1, 0)
                    If TypeOf e Is Polyline3d Then Return If(CType(e, Polyline3d).Closed, 9, 8)
                Case 67 : Return If(e.OwnerId = SymbolUtilityServices.GetBlockModelSpaceId(e.Database), 0, 1)
            End Select
            ' Any group code not listed above, such as 10, 39 or 370, gives Nothing here and so
            ' fails the test, although AutoCAD filters on those codes as well.
            Return Nothing
        End Function

        Private Function Test(e As Entity, tv As TypedValue) As Boolean
            Dim code = CInt(tv.TypeCode)
            If code = 1001 Then
                Return e._xdata.Any(Function(x) x.TypeCode = 1001 AndAlso WcMatch(CStr(x.Value), CStr(tv.Value)))
            End If
            Dim v = ValueOf(e, code)
            If v Is Nothing Then Return False
            If TypeOf v Is String Then Return WcMatch(CStr(v), Convert.ToString(tv.Value, Globalization.CultureInfo.InvariantCulture))
            Try
                Return Math.Abs(Convert.ToDouble(v) - Convert.ToDouble(tv.Value, Globalization.CultureInfo.InvariantCulture)) <= 0.00000001 * Math.Max(1, Math.Abs(Convert.ToDouble(v)))
            Catch ex As System.Exception
                Return False
            End Try
        End Function

        ''' <summary>True when the entity passes the filter list (an implied AND of its items; -4 "&lt;and" "&lt;or" "&lt;not"
        ''' "&lt;xor" groups).</summary>
        Friend Function Matches(e As Entity, filter As SelectionFilter) As Boolean
            If filter Is Nothing Then Return True
            Dim items = filter.GetFilter()
            Dim i = 0
            While i < items.Length
                If Not EvalItem(e, items, i) Then Return False
            End While
            Return True
        End Function

        ''' <summary>Evaluates one item (a value or a whole group) at i and moves i past it.</summary>
        Private Function EvalItem(e As Entity, items As TypedValue(), ByRef i As Integer) As Boolean
            Dim tv = items(i)
            i += 1
            If CInt(tv.TypeCode) <> -4 Then Return Test(e, tv)
            Dim op = CStr(tv.Value).Trim().ToLowerInvariant()
            ' Only and, or, not and xor groups are evaluated. Any other -4 operator, including
            ' relational ones AutoCAD accepts such as "<", ">=" or "*", ends in an InvalidInput
            ' exception here: either at this check or after its operands are read.
            If Not op.StartsWith("<") Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "bad filter operator " & op)
            Dim name = op.Substring(1)
            Dim results As New List(Of Boolean)
            While i < items.Length AndAlso Not (CInt(items(i).TypeCode) = -4 AndAlso CStr(items(i).Value).Trim().ToLowerInvariant() = name & ">")
                results.Add(EvalItem(e, items, i))
            End While
            i += 1
            Select Case name
                Case "and" : Return results.All(Function(r) r)
                Case "or" : Return results.Any(Function(r) r)
                Case "not" : Return results.Count > 0 AndAlso Not results(0)
                Case "xor" : Return results.Where(Function(r) r).Count() = 1
            End Select
            Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "bad filter operator " & op)
        End Function

    End Module

End Namespace
