' Stand-in for the AutoCAD .NET API (not AutoCAD itself): DBText and MText (text boxes estimated from the characters:
' wide (CJK) characters one text height wide, others 0.8), their alignment enums, MText explode into DBText lines.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum TextHorizontalMode
        TextLeft = 0 : TextCenter = 1 : TextRight = 2 : TextAlign = 3 : TextMid = 4 : TextFit = 5
    End Enum
    Public Enum TextVerticalMode
        TextBase = 0 : TextBottom = 1 : TextVerticalMid = 2 : TextTop = 3
    End Enum
    Public Enum AttachmentPoint
        TopLeft = 1 : TopCenter = 2 : TopRight = 3 : MiddleLeft = 4 : MiddleCenter = 5 : MiddleRight = 6
        BottomLeft = 7 : BottomCenter = 8 : BottomRight = 9 : BaseLeft = 10 : BaseCenter = 11 : BaseRight = 12
        BaseAlign = 13 : BottomAlign = 14 : MiddleAlign = 15 : TopAlign = 16 : BaseFit = 17 : BottomFit = 18
        MiddleFit = 19 : TopFit = 20 : BaseMid = 21 : BottomMid = 22 : MiddleMid = 23 : TopMid = 24
    End Enum

    Public Enum FlowDirection
        LeftToRight = 1 : RightToLeft = 2 : TopToBottom = 3 : BottomToTop = 4 : ByStyle = 5
    End Enum

    Friend Module TextGeo
        ''' <summary>Estimated width of a line of text of height h at width factor wf.</summary>
        Friend Function Width(s As String, h As Double, wf As Double) As Double
            Dim w = 0.0
            For Each c In If(s, "")
                w += If(AscW(c) >= &H1100, 1.0, If(c = " "c, 0.5, 0.8))
            Next
            Return w * h * wf
        End Function
        ''' <summary>Point at local (x, y) of a box anchored at o, turned by rot.</summary>
        Friend Function Local(o As Point3d, rot As Double, x As Double, y As Double) As Point3d
            Return New Point3d(o.X + x * Math.Cos(rot) - y * Math.Sin(rot), o.Y + x * Math.Sin(rot) + y * Math.Cos(rot), o.Z)
        End Function
        Friend Function Corners(o As Point3d, rot As Double, w As Double, h As Double) As List(Of Seg)
            Return SegOps.Box(o, Local(o, rot, w, 0), Local(o, rot, w, h), Local(o, rot, 0, h))
        End Function
        ''' <summary>Angle of the X axis after a transform.</summary>
        Friend Function TurnedAngle(rot As Double, m As Matrix3d) As Double
            Dim v = New Vector3d(Math.Cos(rot), Math.Sin(rot), 0).TransformBy(m)
            Return Math.Atan2(v.Y, v.X)
        End Function
    End Module

    Public Class DBText
        Inherits Entity
        Friend _text As String = "", _pos As Point3d, _align As Point3d, _h As Double = 2.5, _rot As Double, _wf As Double = 1, _oblique As Double
        Friend _hm As TextHorizontalMode, _vm As TextVerticalMode, _style As String = "Standard", _thickness As Double
        Friend _normal As Vector3d = Vector3d.ZAxis

        Private ReadOnly Property IsAnchored As Boolean
            Get
                Return Not ((_hm = TextHorizontalMode.TextLeft AndAlso _vm = TextVerticalMode.TextBase) OrElse _hm = TextHorizontalMode.TextAlign OrElse _hm = TextHorizontalMode.TextFit)
            End Get
        End Property
        Friend ReadOnly Property BoxWidth As Double
            Get
                If _hm = TextHorizontalMode.TextAlign OrElse _hm = TextHorizontalMode.TextFit Then Return New Point3d(_pos.X, _pos.Y, 0).DistanceTo(New Point3d(_align.X, _align.Y, 0))
                Return TextGeo.Width(_text, _h, _wf)
            End Get
        End Property
        Friend ReadOnly Property BoxAngle As Double
            Get
                If (_hm = TextHorizontalMode.TextAlign OrElse _hm = TextHorizontalMode.TextFit) AndAlso BoxWidth > 0 Then Return Math.Atan2(_align.Y - _pos.Y, _align.X - _pos.X)
                Return _rot
            End Get
        End Property
        Public Property Position As Point3d
            Get
                ' For justified text this stub works Position out from the alignment point and the
                ' estimated width on each read, not from font metrics as AutoCAD does.
                If Not IsAnchored Then Return _pos
                Dim w = BoxWidth, dx = 0.0, dy = 0.0
                Select Case _hm
                    Case TextHorizontalMode.TextCenter, TextHorizontalMode.TextMid : dx = w / 2
                    Case TextHorizontalMode.TextRight : dx = w
                End Select
                Select Case _vm
                    Case TextVerticalMode.TextVerticalMid : dy = _h / 2
                    Case TextVerticalMode.TextTop : dy = _h
                End Select
                If _hm = TextHorizontalMode.TextMid AndAlso _vm = TextVerticalMode.TextBase Then dy = _h / 2
                Return TextGeo.Local(_align, _rot, -dx, -dy)
            End Get
            Set(value As Point3d)
                _pos = value
            End Set
        End Property
        ''' <summary>The point an aligned text hangs on; for left/base text (which has none) its Position.</summary>
        Public Property AlignmentPoint As Point3d
            Get
                If _hm = TextHorizontalMode.TextLeft AndAlso _vm = TextVerticalMode.TextBase Then Return _pos
                Return _align
            End Get
            Set(value As Point3d)
                _align = value
            End Set
        End Property
        Public Property TextString As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
            End Set
        End Property
        Public Property Height As Double
            Get
                Return _h
            End Get
            Set(value As Double)
                _h = value
            End Set
        End Property
        Public Property Rotation As Double
            Get
                Return _rot
            End Get
            Set(value As Double)
                _rot = value - Math.Floor(value / (2 * Math.PI)) * 2 * Math.PI ' kept within [0, 2π)
            End Set
        End Property
        Public Property WidthFactor As Double
            Get
                Return _wf
            End Get
            Set(value As Double)
                _wf = value
            End Set
        End Property
        Public Property Oblique As Double
            Get
                Return _oblique
            End Get
            Set(value As Double)
                _oblique = value
            End Set
        End Property
        Public Property Thickness As Double
            Get
                Return _thickness
            End Get
            Set(value As Double)
                _thickness = value
            End Set
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Property HorizontalMode As TextHorizontalMode
            Get
                Return _hm
            End Get
            Set(value As TextHorizontalMode)
                _hm = value
            End Set
        End Property
        Public Property VerticalMode As TextVerticalMode
            Get
                Return _vm
            End Get
            Set(value As TextVerticalMode)
                _vm = value
            End Set
        End Property
        Public ReadOnly Property IsDefaultAlignment As Boolean
            Get
                Return _hm = TextHorizontalMode.TextLeft AndAlso _vm = TextVerticalMode.TextBase
            End Get
        End Property
        Public Property Justify As AttachmentPoint
            Get
                If _hm = TextHorizontalMode.TextAlign Then Return AttachmentPoint.BaseAlign
                If _hm = TextHorizontalMode.TextFit Then Return AttachmentPoint.BaseFit
                If _hm = TextHorizontalMode.TextMid Then Return AttachmentPoint.BaseMid
                Return CType(If(_vm = TextVerticalMode.TextBase, 10, (3 - _vm) * 3 + 1) + Math.Min(2, CInt(_hm)), AttachmentPoint)
            End Get
            Set(value As AttachmentPoint)
                Dim v = CInt(value)
                If v <= 12 Then
                    _hm = CType((v - 1) Mod 3, TextHorizontalMode)
                    _vm = If(v >= 10, TextVerticalMode.TextBase, CType(3 - (v - 1) \ 3, TextVerticalMode))
                Else
                    _hm = If(v <= 16, TextHorizontalMode.TextAlign, If(v <= 20, TextHorizontalMode.TextFit, TextHorizontalMode.TextMid))
                    _vm = CType({0, 1, 2, 3}((v - 13) Mod 4), TextVerticalMode)
                End If
            End Set
        End Property
        Public Property TextStyleId As ObjectId
            Get
                Dim d = Db() : Return If(d Is Nothing, ObjectId.Null, RecId(d.TextStyleTableId, _style))
            End Get
            Set(value As ObjectId)
                _style = RecName(value)
            End Set
        End Property
        Public ReadOnly Property TextStyleName As String
            Get
                Return _style
            End Get
        End Property
        Friend Overrides Sub MapRecs(src As Database, map As Func(Of ObjectId, ObjectId))
            MyBase.MapRecs(src, map) : map(RecId(src.TextStyleTableId, _style))
        End Sub
        Friend Overrides Sub SetDefaults(db As Database)
            If Not db.Textstyle.IsNull Then _style = RecName(db.Textstyle)
        End Sub
        ''' <summary>
        ''' The box is a plain rectangle from the baseline, one height tall and of estimated width.
        ''' Oblique angle and Normal do not change it, whereas AutoCAD's extents follow the drawn
        ''' glyphs.
        ''' </summary>
        Friend Overrides Function Segs() As List(Of Seg)
            Return TextGeo.Corners(Position, BoxAngle, BoxWidth, _h)
        End Function
        Friend Overrides Function EntElevation() As Double
            Return _pos.Z
        End Function
        ''' <summary>
        ''' Only rotation, position, alignment point and height follow the matrix. Normal, width
        ''' factor and oblique angle stay as they are, whereas AutoCAD's TransformBy also carries
        ''' the normal along.
        ''' </summary>
        Friend Overrides Sub Transform(m As Matrix3d)
            Dim sc = Seg.ScaleOf(m)
            If IsAnchored Then _pos = Position
            _rot = TextGeo.TurnedAngle(_rot, m) : _pos = _pos.TransformBy(m) : _align = _align.TransformBy(m) : _h *= sc
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("text", _text) : f.Write("pos", Position) : f.Write("height", _h)
            If _rot <> 0 Then f.Write("rotation", _rot * 180 / Math.PI)
            If _hm <> 0 Then f.Write("halign", CInt(_hm))
            If _vm <> 0 Then f.Write("valign", CInt(_vm))
            If Not IsDefaultAlignment Then f.Write("align", _align)
            If _style <> "Standard" Then f.Write("style", _style)
            If _wf <> 1 Then f.Write("widthfactor", _wf)
            If _oblique <> 0 Then f.Write("oblique", _oblique)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _text = f.Str("text", "") : _pos = f.Pt3("pos") : _h = f.Dbl("height", 2.5) : _rot = f.Dbl("rotation") * Math.PI / 180
            _hm = CType(f.Int("halign"), TextHorizontalMode) : _vm = CType(f.Int("valign"), TextVerticalMode)
            _align = f.Pt3("align", _pos) : _style = f.Str("style", "Standard") : _wf = f.Dbl("widthfactor", 1) : _oblique = f.Dbl("oblique")
        End Sub
    End Class

    ''' <summary>Multiline text: Contents holds the formatting codes, Text the plain text; lines 5/3 of the height apart.</summary>
    Public Class MText
        Inherits Entity
        Friend _contents As String = "", _loc As Point3d, _h As Double = 2.5, _w As Double, _rot As Double
        Friend _att As AttachmentPoint = AttachmentPoint.TopLeft, _style As String = "Standard"
        Friend _normal As Vector3d = Vector3d.ZAxis

        Public Property Contents As String
            Get
                Return _contents
            End Get
            Set(value As String)
                _contents = If(value, "")
            End Set
        End Property
        ''' <summary>Plain text: formatting codes removed, paragraphs joined with CR LF.</summary>
        Public ReadOnly Property Text As String
            Get
                Return String.Join(vbCrLf, Lines())
            End Get
        End Property
        Friend Function Lines() As List(Of String)
            Dim sb As New System.Text.StringBuilder, res As New List(Of String), s = _contents, i = 0
            While i < s.Length
                Dim c = s(i)
                If c = "{"c OrElse c = "}"c Then
                    i += 1
                ElseIf c = vbLf OrElse (c = vbCr) Then
                    If c = vbLf OrElse i + 1 >= s.Length OrElse s(i + 1) <> vbLf Then res.Add(sb.ToString()) : sb.Clear()
                    i += 1
                ElseIf c = "\"c AndAlso i + 1 < s.Length Then
                    Dim k = s(i + 1)
                    Select Case k
                        Case "P"c : res.Add(sb.ToString()) : sb.Clear() : i += 2
                        Case "~"c : sb.Append(" "c) : i += 2
                        Case "\"c, "{"c, "}"c : sb.Append(k) : i += 2
                        Case "L"c, "l"c, "O"c, "o"c, "K"c, "k"c, "N"c : i += 2
                        Case "S"c
                            Dim e = s.IndexOf(";"c, i) : If e < 0 Then e = s.Length
                            sb.Append(s.Substring(i + 2, e - i - 2).Replace("^", "/").Replace("#", "/")) : i = e + 1
                        Case Else
                            Dim e = s.IndexOf(";"c, i) : i = If(e < 0, s.Length, e + 1)
                    End Select
                Else
                    sb.Append(c) : i += 1
                End If
            End While
            res.Add(sb.ToString())
            Return res
        End Function
        Public Property Location As Point3d
            Get
                Return _loc
            End Get
            Set(value As Point3d)
                _loc = value
            End Set
        End Property
        Public Property TextHeight As Double
            Get
                Return _h
            End Get
            Set(value As Double)
                _h = value
            End Set
        End Property
        Public Property Width As Double
            Get
                Return _w
            End Get
            Set(value As Double)
                _w = value
            End Set
        End Property
        ''' <summary>
        ''' Paragraphs are never wrapped at Width the way AutoCAD wraps MText. The result is the
        ''' widest paragraph's estimated width, so it can exceed a set Width.
        ''' </summary>
        Friend ReadOnly Property ActualWidth As Double
            Get
                Return Lines().Max(Function(l) TextGeo.Width(l, _h, 1))
            End Get
        End Property
        Friend ReadOnly Property ActualHeight As Double
            Get
                Return (Lines().Count - 1) * _h * 5 / 3 + _h
            End Get
        End Property
        Public Property Rotation As Double
            Get
                Return _rot
            End Get
            Set(value As Double)
                _rot = value - Math.Floor(value / (2 * Math.PI)) * 2 * Math.PI ' kept within [0, 2π)
            End Set
        End Property
        Public Property Attachment As AttachmentPoint
            Get
                Return _att
            End Get
            Set(value As AttachmentPoint)
                _att = value
            End Set
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Property TextStyleId As ObjectId
            Get
                Dim d = Db() : Return If(d Is Nothing, ObjectId.Null, RecId(d.TextStyleTableId, _style))
            End Get
            Set(value As ObjectId)
                _style = RecName(value)
            End Set
        End Property
        Public ReadOnly Property TextStyleName As String
            Get
                Return _style
            End Get
        End Property
        ''' <summary>
        ''' Stored only: box and explode ignore it and stack lines downward, whereas in AutoCAD the
        ''' flow direction changes the layout.
        ''' </summary>
        Public Property FlowDirection As FlowDirection = FlowDirection.LeftToRight
        ''' <summary>Top-left corner of the text box.</summary>
        Private Function TopLeft() As Point3d
            Dim a = CInt(_att), col = (a - 1) Mod 3, row = (a - 1) \ 3
            Dim w = If(_w > 0, _w, ActualWidth), h = ActualHeight
            Return TextGeo.Local(_loc, _rot, -col * w / 2, row * h / 2)
        End Function
        Friend Overrides Sub MapRecs(src As Database, map As Func(Of ObjectId, ObjectId))
            MyBase.MapRecs(src, map) : map(RecId(src.TextStyleTableId, _style))
        End Sub
        Friend Overrides Sub SetDefaults(db As Database)
            If Not db.Textstyle.IsNull Then _style = RecName(db.Textstyle)
        End Sub
        Friend Overrides Function Segs() As List(Of Seg)
            Dim h = ActualHeight
            Return TextGeo.Corners(TextGeo.Local(TopLeft(), _rot, 0, -h), _rot, ActualWidth, h)
        End Function
        Friend Overrides Function EntElevation() As Double
            Return _loc.Z
        End Function
        ''' <summary>
        ''' As in DBText, Normal is not turned by the matrix here, unlike AutoCAD.
        ''' </summary>
        Friend Overrides Sub Transform(m As Matrix3d)
            _rot = TextGeo.TurnedAngle(_rot, m) : _loc = _loc.TransformBy(m)
            Dim sc = Seg.ScaleOf(m) : _h *= sc : _w *= sc
        End Sub
        ''' <summary>One DBText a line (left/base aligned), placed in the box as the attachment puts it.</summary>
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            Dim tl = TopLeft(), ls = Lines(), col = (CInt(_att) - 1) Mod 3, w = If(_w > 0, _w, ActualWidth)
            For i = 0 To ls.Count - 1
                If ls(i).Length = 0 Then Continue For
                Dim t As New DBText With {._text = ls(i), ._h = _h, ._rot = _rot, ._style = _style}
                t.SetPropertiesFrom(Me)
                t._pos = TextGeo.Local(tl, _rot, col * (w - TextGeo.Width(ls(i), _h, 1)) / 2, -(_h + i * _h * 5 / 3)) : t._align = t._pos
                entitySet.Add(t)
            Next
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("text", _contents) : f.Write("pos", _loc) : f.Write("height", _h)
            If _w <> 0 Then f.Write("width", _w)
            If _rot <> 0 Then f.Write("rotation", _rot * 180 / Math.PI)
            If _att <> AttachmentPoint.TopLeft Then f.Write("attach", CInt(_att))
            If _style <> "Standard" Then f.Write("style", _style)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _contents = f.Str("text", "") : _loc = f.Pt3("pos") : _h = f.Dbl("height", 2.5) : _w = f.Dbl("width")
            _rot = f.Dbl("rotation") * Math.PI / 180 : _att = CType(f.Int("attach", 1), AttachmentPoint) : _style = f.Str("style", "Standard")
        End Sub
    End Class

End Namespace
