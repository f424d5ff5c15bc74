' Writes quantity boxes into the current AutoCAD drawing. For each symbol text inside a work area,
' it finds the drawing object the symbol points at, fills formula variables from that object's
' geometry, and evaluates the formulas that an Access variable dictionary lists for the symbol.
' The results are drawn as text rows framed by a polyline. Run opens both Access databases through
' DAO and selects candidate symbols and objects once over the user's box; RunAtWorkArea then gives
' each work area the symbols and objects lying inside it, removing them from the shared lists. Per
' area the steps run in a fixed order: erase old boxes, build typed item lists, compute block
' entry values, match symbols to items, add crossing-polyline totals to blocks, then replace,
' evaluate and write formulas. Recordsets, caches and option flags live in class fields shared by
' these steps, and all work happens in one transaction that is committed only when every area
' succeeds.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.IO
Imports cytalia.Sol
Imports cytalia.Common.Database
Imports Dao = Microsoft.Office.Interop.Access.Dao
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia
''' <summary>
''' The helper methods read fields that Run and RunAtWorkArea fill first: open recordsets, option
''' flags, per-area item lists and caches. They only work when reached through Run.
''' </summary>
Friend Class cCmd_MakeSanBlock_SimpleOld1
#Region "1. 클래스--------------------------------------------------------"
    ''' <summary>
    ''' Holds the part and name text worked out for one dictionary entry and colour, so every
    ''' formula sharing that key within one FormulaRepace call gets the same part and name.
    ''' </summary>
    Private Class _PartAndName
        Public Part As String
        Public Name As String
    End Class

    ''' <summary>
    ''' One row of a list's variable table; FormulaRepace uses Var as the name to replace and
    ''' Formula as the text put in its place.
    ''' </summary>
    Private Class _Var
        Public [Var] As String
        Public Name As String
        Public Func As String
        Public Formula As String
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copies field by field into an instance the caller has already constructed; nothing is
        ''' allocated here.
        ''' </summary>
        Public Sub CopyTo(ByRef sVar As _Var)
            With sVar
                .Var = Me.Var
                .Name = Me.Name
                .Func = Me.Func
                .Formula = Me.Formula
            End With
        End Sub
    End Class

    ''' <summary>
    ''' One formula row. Code, Entry, Part, Name and Formula come from the databases in
    ''' SetAddMaster; FormulaRepace fills FormulaValue (the tagged formula text) and
    ''' FormulaCalcValue (the rounded result as text), and WriteSanBox draws them.
    ''' </summary>
    Private Class _Formula
        Public Code As String
        Public Entry As String
        Public Part As String
        Public Name As String
        Public Formula As String
        Public FormulaValue As String
        Public FormulaCalcValue As String
        Public Sub New()

        End Sub
        Public Sub CopyTo(ByRef sFormula As _Formula)
            With sFormula
                .Code = Me.Code
                .Entry = Me.Entry
                .Part = Me.Part
                .Name = Me.Name
                .Formula = Me.Formula
                .FormulaValue = Me.FormulaValue
                .FormulaCalcValue = Me.FormulaCalcValue
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a closed polyline with its area, read once at construction, so SetItemList can sort
    ''' closed polylines by area without reading the property again inside the comparer.
    ''' </summary>
    Private Class _SlabSortItem
        Public Polyline As Polyline
        Public Area As Double
        Public Sub New(ByRef Polyline As Polyline)
            Me.Polyline = Polyline
            Area = Polyline.Area
        End Sub
    End Class

    ''' <summary>
    ''' The variables and formulas of one symbol list name. The instance kept in _MasterDictionary
    ''' is a template, and each _SanBlock receives its own deep copy of it.
    ''' </summary>
    Private Class _List
        Public ListName As String
        Public VarList As List(Of _Var)
        Public FormulaList As List(Of _Formula)
        Public Sub New()
            VarList = New List(Of _Var)
            FormulaList = New List(Of _Formula)
        End Sub
        ''' <summary>
        ''' Appends deep copies of every variable and formula, so later edits to one block's
        ''' formulas never reach the template or other blocks with the same list name. The target
        ''' lists are appended to, not cleared, so the target must start empty, as a freshly
        ''' constructed _SanBlock's list does.
        ''' </summary>
        Public Sub CopyTo(ByRef List As _List)
            With List
                .ListName = Me.ListName
                Dim OrgVar As _Var, NewVar As _Var
                For Each OrgVar In Me.VarList
                    NewVar = New _Var
                    OrgVar.CopyTo(NewVar)
                    .VarList.Add(NewVar)
                Next
                Dim OrgFormula As _Formula, NewFormula As _Formula
                For Each OrgFormula In Me.FormulaList
                    NewFormula = New _Formula
                    OrgFormula.CopyTo(NewFormula)
                    .FormulaList.Add(NewFormula)
                Next
            End With
        End Sub
    End Class

    ''' <summary>
    ''' One box to draw, tied to one symbol text. InsertPoint is the symbol's position and becomes
    ''' the frame's top-left corner; the width fields are set by FormulaRepace from the longest text
    ''' in each column and read by WriteSanBox.
    ''' </summary>
    Private Class _SanBlock
        Public ListName As String
        Public ColorIndex As Integer
        Public InsertPoint As Point3d
        Public List As _List
        Public Item As _Item
        Public LevelValue As Double
        Public SymbolEntry As String
        Public FormulaPartWidth As Double
        Public FormulaNameWidth As Double
        Public FormulaFormulaValueWidth As Double
        Public FormulaFormulaCalcValueWidth As Double
        Public Sub New()
            List = New _List
            Item = New _Item
        End Sub
    End Class

    ''' <summary>
    ''' An existing frame polyline reduced to its id and the top-left corner of its extents, the
    ''' point DelOldBlock compares with symbol positions.
    ''' </summary>
    Private Class _SanBox
        Public ObjectId As ObjectId
        Public Point As Point3d
        Public Sub New(ByVal Polyline As Polyline)
            Me.ObjectId = Polyline.ObjectId
            ' Minimum X with maximum Y is the top-left corner, which is where WriteSanBox places a
            ' frame: exactly at the symbol's position.
            Point = New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
        End Sub
    End Class

    '변수 - Var 구분명칭-함수-산식

    Private Enum _ItemKind
        ''' <summary>
        ''' Each item constructor sets its kind. KindPerVarDictionaryAdd switches on it to choose
        ''' the extra variables an item supplies and the subclass to cast to.
        ''' </summary>
        Line = 0
        Arc = 1
        Circle = 2
        Ellipse = 3
        Polyline = 4
        Polygon = 5
        DBText = 6
        Block = 7
        Hatch = 8
        PipeText = 9
    End Enum

    ''' <summary>
    ''' Base data of every matchable object. InsertPoint is the point FindItem compares with a
    ''' symbol position, LayerTail is the layer name without its first character and is compared
    ''' with a symbol's digits, and BaseValue is the text substituted for BASE.
    ''' </summary>
    Private Class _Item
        Friend ObjectId As ObjectId
        Friend ItemKind As _ItemKind
        Friend InsertPoint As Point3d
        Friend BaseValue As String
        Friend LayerTail As String
        ''' <summary>
        ''' Entry comes from the entity's extension dictionary. The BEntry group stays zero unless
        ''' SetBEntry fills it, which SetAddVar does only for lines, arcs and open polylines.
        ''' </summary>
        Friend Entry As Double
        Friend BEntry As Double
        Friend BEntryL As Double
        Friend BEntryR As Double
        Friend LBEntry As Double
        Friend LBEntryL As Double
        Friend LBEntryR As Double
    End Class

    Private Class _Line
        Inherits _Item
        ''' <summary>
        ''' Both end points feed SetBEntry and the box tests that decide whether the line touches a
        ''' block.
        ''' </summary>
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Transaction, ByVal Line As Line, ByVal ItemDecPoint As Integer)
            ItemKind = _ItemKind.Line
            With Line
                ObjectId = Line.ObjectId
                InsertPoint = gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                ' BASE is the length divided by Common.AutoCad.Unit.Length and rounded to
                ' ItemDecPoint places, with halves away from zero. With a length of 2500 and a
                ' unit length of 1000, it would be the text 2.5.
                BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                ' Drops the first character of the layer name, so layer -0012 gives 0012, the part
                ' compared with a symbol's digits. The selection filter only admits layers
                ' matching -####, so the name is never empty here.
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                ' Converts the stored entry to Double. A value that cannot be converted throws,
                ' and SetItemList then logs this entity and leaves it out.
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Line))
                ' Zero thickness becomes 1 rather than 0, so a formula multiplying by HEIGHT keeps
                ' its value for flat objects. Otherwise the thickness is divided by the unit
                ' length and rounded to three places.
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    Private Class _Arc
        Inherits _Item
        ''' <summary>
        ''' cPolyline copy of the arc, used by FindItem_Arc to test whether a symbol lies on the
        ''' curve.
        ''' </summary>
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Arc As Arc)
            ItemKind = _ItemKind.Arc
            BasePolyline = New cPolyline(Arc)
            With Arc
                ObjectId = Arc.ObjectId
                InsertPoint = gfGetPointArcOnPercent(Arc, 0.493)
                ' Arc length goes through Admin.AutoCad.Unit.GetLength, so unlike lines it ignores
                ' the ItemDecPoint setting.
                BaseValue = Admin.AutoCad.Unit.GetLength(.Length).ToString
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Arc))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    Private Class _Polyline
        Inherits _Item
        ''' <summary>
        ''' cPolyline wrapper used for the on-curve test in FindItem_Polyline and for the block box
        ''' tests in SetAddVar and SetAddVarAfter.
        ''' </summary>
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend WidthValue As Double
        Friend HeightValue As Double
        Friend FloorValue As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline, ByVal IsPolylineSegmentPerValue As Boolean, ByVal ItemDecPoint As Integer)
            ItemKind = _ItemKind.Polyline
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetPercentOnPoint(0.493)
                ' In per-segment mode, BASE becomes the text returned by
                ' GetFormulaSegmentPerLength, which can be an expression rather than one number.
                ' Either way it is substituted into formulas and block sums as text.
                If IsPolylineSegmentPerValue Then
                    BaseValue = BasePolyline.GetFormulaSegmentPerLength(ItemDecPoint)
                Else
                    BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                End If
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                ' WIDTH, HEIGHT and FLOOR each fall back to 1 when the source property is zero,
                ' the same neutral default used for the other kinds.
                WidthValue = If(.ConstantWidth = 0, 1, Math.Round(.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    Private Class _DBText
        Inherits _Item
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Transaction, ByRef DBText As DBText)
            ItemKind = _ItemKind.DBText
            With DBText
                ObjectId = DBText.ObjectId
                ' Rotation is set to 0 only long enough to read the extents. GeometricExtents is
                ' axis-aligned, so on rotated text it would measure the bounding box rather than
                ' the text's own width. The original rotation is restored before the insert point
                ' is computed; because the entity is changed, it is opened for write first.
                If .Rotation <> 0 Then
                    .UpgradeOpen()
                    Dim OldRotate As Double = .Rotation
                    .Rotation = 0
                    Dim OldWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = OldRotate
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, OldWidth)
                Else
                    Dim OldWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, OldWidth)
                End If
                ' BASE is the text with all spaces removed and upper-cased, so a text reading 12 a
                ' gives 12A.
                BaseValue = .TextString.Replace(" ", "").ToUpper
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, DBText))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    Private Class _PipeText
        Inherits _Item
        ''' <summary>
        ''' The item is built from the symbol text itself, so a pipe symbol whose list was found
        ''' always gets an item. BASE is fixed at 1, ENTRY at 0, and LayerTail stays unset because
        ''' pipe symbols are matched by list name alone.
        ''' </summary>
        Public Sub New(ByRef DBText As DBText)
            ItemKind = _ItemKind.PipeText
            With DBText
                ObjectId = DBText.ObjectId
                If .Rotation <> 0 Then
                    Dim OldRotate As Double = .Rotation
                    .Rotation = 0
                    Dim OldWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = OldRotate
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, OldWidth)
                Else
                    Dim OldWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, OldWidth)
                End If
                BaseValue = "1"
                Entry = 0
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Block references. MinPoint and MaxPoint bound the box used by every block test; the B*
    ''' strings and the P*Value totals are filled later by SetAddVar and SetAddVarAfter.
    ''' </summary>
    Private Class _Block
        Inherits _Item
        Friend BaseBlock As BlockReference
        Friend MinPoint As Point3d
        Friend MaxPoint As Point3d
        Friend BLine As String
        Friend BPLine As String
        Friend BLLine As String
        Friend BPArea As String
        Friend PBEntryValue As Double
        Friend PLBEntryValue As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Block As BlockReference)
            ItemKind = _ItemKind.Block
            BaseBlock = Block
            With Block
                ObjectId = Block.ObjectId
                ' Extents come from GeometryExtentsBestFit, and the insert point is the centre of
                ' that box, which FindItem compares with the symbol position.
                Dim Extents3d As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                MinPoint = Extents3d.MinPoint
                MaxPoint = Extents3d.MaxPoint
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                ' A block counts as one unit for BASE.
                BaseValue = "1"
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Block))
            End With
        End Sub
    End Class

    Private Class _Hatch
        Inherits _Item
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend FloorValue As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Hatch As Hatch)
            ItemKind = _ItemKind.Hatch
            With Hatch
                ObjectId = Hatch.ObjectId
                ' The insert point is the centre of the extents, compared by FindItem with the
                ' symbol position within 1 unit.
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                ' Hatches, circles, ellipses and closed polylines all use the area converted by
                ' GetArea as BASE.
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Hatch))
                Dim MinPoint As Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim Hor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Ver As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                ' LENGTH is the side of a square with the hatch's area, LONG is the longer side of
                ' its bounding box, and SHORT is the area divided by LONG. With a unit length of
                ' 1, a 4 by 2 rectangle of area 8 gives LENGTH 2.828, LONG 4 and SHORT 2. An L
                ' shape of area 6 inside a 4 by 3 box gives LONG 4 and SHORT 1.5.
                LengthValue = Math.Round(Math.Sqrt(Area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(Hor, Ver)
                ' When both box sides are zero, LongValue is 0 and the Double division yields NaN
                ' or infinity rather than throwing.
                ShortValue = Math.Round(Area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                ' FLOOR is the elevation in units, or 1 when the elevation is zero.
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    ''' <summary>
    ''' A closed lightweight polyline treated as a region: it is matched by containing the symbol
    ''' and supplies perimeter, area and size variables.
    ''' </summary>
    Private Class _Polygon
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend FenceValue As Double
        Friend DeepValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend FloorValue As Double
        Friend Length As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline)
            ItemKind = _ItemKind.Polygon
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetCentroid()
                ' Length is the perimeter converted by GetLength, which SetAddVar adds to BLINE
                ' and BPLINE; BaseValue holds the converted area used for BASE and BPAREA.
                Length = Admin.AutoCad.Unit.GetLength(.Length)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                ' FENCE is the perimeter, or 1 for a zero-length outline; DEEP is the thickness,
                ' or 1 when it is zero.
                FenceValue = If(.Length = 0, 1, Admin.AutoCad.Unit.GetLength(.Length))
                DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim MinPoint As Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim Hor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Ver As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(Area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(Hor, Ver)
                ShortValue = Math.Round(Area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class

    Private Class _Circle
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend FenceValue As Double
        Friend DeepValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend Length As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Circle As Circle)
            ItemKind = _ItemKind.Circle
            ' cPolyline copy of the circle, used by FindItem_Circle for the containment test.
            BasePolyline = New cPolyline(Circle)
            With Circle
                ObjectId = Circle.ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                ' Length and FENCE divide the circumference by the unit length and round to three
                ' places, while the area goes through GetArea, so the two values use different
                ' conversions.
                Length = Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Circle))
                FenceValue = If(.Circumference = 0, 1, Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim MinPoint As Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim Hor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Ver As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(Area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(Hor, Ver)
                ShortValue = Math.Round(Area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
    End Class

    Private Class _Ellipse
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend FenceValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend Length As Double
        Public Sub New(ByRef Trans As Transaction, ByRef Ellipse As Ellipse)
            ItemKind = _ItemKind.Ellipse
            ' cPolyline copy of the ellipse; its own BasePolyline supplies the perimeter below.
            BasePolyline = New cPolyline(Ellipse)
            With Ellipse
                ObjectId = Ellipse.ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                ' The perimeter is taken from the cPolyline built from the ellipse, since the
                ' Ellipse entity offers no circumference property; it feeds both Length and FENCE.
                Dim P1 As Double = BasePolyline.BasePolyline.Length
                Length = Math.Round(P1 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Ellipse))
                ' FENCE falls back to 1 only when the major radius is zero; otherwise it is that
                ' perimeter in units.
                FenceValue = If(.MajorRadius = 0, 1, Math.Round(P1 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim MinPoint As Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim Hor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Ver As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim Area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(Area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(Hor, Ver)
                ShortValue = Math.Round(Area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
    End Class
#End Region

#Region "2. 상수---------------------------------------------------------"
#Region "　1) 아이템 변수명"
    ''' <summary>
    ''' Names of the built-in variables a formula may use. FormulaRepace and KindPerVarDictionaryAdd
    ''' add each one only when the list's own variable table has not defined the name, so a list
    ''' variable with the same name takes precedence.
    ''' </summary>
    Private Const _ADDVARNAME_LEVEL As String = "LEVEL"
    Private Const _ADDVARNAME_BASE As String = "BASE"
    Private Const _ADDVARNAME_ENTRY As String = "ENTRY"
    Private Const _ADDVARNAME_BENTRY As String = "BENTRY"
    Private Const _ADDVARNAME_BENTRYL As String = "BENTRYL"
    Private Const _ADDVARNAME_BENTRYR As String = "BENTRYR"
    Private Const _ADDVARNAME_LBENTRY As String = "LBENTRY"
    Private Const _ADDVARNAME_LBENTRYL As String = "LBENTRYL"
    Private Const _ADDVARNAME_LBENTRYR As String = "LBENTRYR"
    Private Const _ADDVARNAME_WIDTH As String = "WIDTH"
    Private Const _ADDVARNAME_HEIGHT As String = "HEIGHT"
    Private Const _ADDVARNAME_FLOOR As String = "FLOOR"
    Private Const _ADDVARNAME_FENCE As String = "FENCE"
    Private Const _ADDVARNAME_DEEP As String = "DEEP"
    Private Const _ADDVARNAME_LONG As String = "LONG"
    Private Const _ADDVARNAME_SHORT As String = "SHORT"
    Private Const _ADDVARNAME_LENGTH As String = "LENGTH"
    Private Const _ADDVARNAME_HOR As String = "HOR"
    Private Const _ADDVARNAME_VER As String = "VER"
    Private Const _ADDVARNAME_BLINE As String = "BLINE"
    Private Const _ADDVARNAME_BPLINE As String = "BPLINE"
    Private Const _ADDVARNAME_BLLINE As String = "BLLINE"
    Private Const _ADDVARNAME_BPAREA As String = "BPAREA"
    Private Const _ADDVARNAME_PBENTRY As String = "PBENTRY"
    Private Const _ADDVARNAME_PLBENTRY As String = "PLBENTRY"
#End Region

#Region "　2) 기타"
    ''' <summary>
    ''' One extra character is added to the longest text of each column before multiplying by the
    ''' character width.
    ''' </summary>
    Private Const _MARGINCHARCOUNT As Double = 1 '문자열 앞,뒤 마진 글자수
    ''' <summary>
    ''' Shown when no work area box intersects the box the user selected.
    ''' </summary>
    Private Const _ErrorMessageSanBox As String = "산출공종 영역/명칭이 없습니다"
#End Region
#End Region

#Region "3. 변수--------------------------------------------------------"
#Region "　1) DB-RS"
    ''' <summary>
    ''' DAO handles opened by OpenVarDic for the list, variable and formula tables. Each is a
    ''' table-type recordset whose Index must be set before Seek. Run's Finally closes the
    ''' recordsets before the database.
    ''' </summary>
    Private _VarDB As Dao.Database
    Private _ListRS As Dao.Recordset
    Private _VarRS As Dao.Recordset
    Private _ForRS As Dao.Recordset
    Private _SanDicDB As Dao.Database
    ''' <summary>
    ''' The dictionary table opened by OpenSanDic and indexed on 요소색상; every Seek here addresses it
    ''' with an entry text and a colour index.
    ''' </summary>
    Private _SanDicRS As Dao.Recordset
#End Region

#Region "　2) 옵션 관련"
    ''' <summary>
    ''' When set, a formula is kept only if the dictionary has a row for its entry at the symbol
    ''' text's colour, and that row supplies the part and name text.
    ''' </summary>
    Private _IsColorUse As Boolean
    ''' <summary>
    ''' When false, only block references named -Sol-E1, in any case, become block items.
    ''' </summary>
    Private _IsBlockAll As Boolean
#End Region

#Region "　3) 산출박스 관련 변수"
    ''' <summary>
    ''' List name to template _List for the current work area. It is rebuilt in SetVarMaster and
    ''' filled lazily by SetAddMaster.
    ''' </summary>
    Private _MasterDictionary As Dictionary(Of String, _List)
    ''' <summary>
    ''' Items of the current work area grouped by kind, replaced by SetItemList for every area so
    ''' values computed for one area never carry into the next.
    ''' </summary>
    Private _ItemList_Line As List(Of _Item)
    Private _ItemList_Arc As List(Of _Item)
    Private _ItemList_Circle As List(Of _Item)
    Private _ItemList_Ellipse As List(Of _Item)
    Private _ItemList_Polyline As List(Of _Item)
    Private _ItemList_DBText As List(Of _Item)
    Private _ItemList_PipeText As List(Of _Item)
    Private _ItemList_Block As List(Of _Item)
    Private _ItemList_Hatch As List(Of _Item)
    Private _ItemList_Polygon As List(Of _Item)
#End Region

#Region "　4) 사전 Entry Code 관련 변수"
    ''' <summary>
    ''' Material codes keyed by entry text and colour 255. It is created once per Run, so lookups
    ''' are shared across symbols and work areas. Entries without a code are not stored, so they are
    ''' sought again each time.
    ''' </summary>
    Private _SanCodeDictionary As Dictionary(Of String, String)
#End Region

#Region "　5) 사전 Entry Formula 편집 옵션"
    ''' <summary>
    ''' How FormulaRepace rewrites part and name text in colour mode. It is read from a property of
    ''' the variable database, or written there with a default when missing.
    ''' </summary>
    Private _FormulaEntryEditOption As Integer
#End Region

    ''' <summary>
    ''' When set, rows whose result text is exactly 0 are not drawn.
    ''' </summary>
    Private _SanBlock_ExclusionZero As Boolean
    ''' <summary>
    ''' When set, symbols need no digit suffix, and item searches accept a match without comparing
    ''' layer digits.
    ''' </summary>
    Private _IsMachine As Boolean
    Private _IsPolylineSegmentPerValue As Boolean
    ''' <summary>
    ''' Decimal places for line and open polyline BASE values and for formula results, both read
    ''' from settings with a default of 3.
    ''' </summary>
    Private _ItemDecPoint As Integer
    Private _SanBlockQtyDecPoint As Integer
    Private _IsNew As Boolean
#End Region

#Region "4. 메소드 - 라이브러리 함수 명"
    Public Sub New(Optional IsNew As Boolean = False)
        _IsNew = IsNew
    End Sub
    ''' <summary>
    ''' Entry point. Reads settings, opens both Access dictionaries, collects the work areas that
    ''' intersect the user's box, creates layers and processes every area inside one transaction.
    ''' The transaction commits only if RunAtWorkArea returns normally, and the closing message
    ''' reports the number of boxes written.
    ''' </summary>
    Public Sub Run(ByVal IsPart As Boolean, ByVal IsColorUse As Boolean, ByVal IsBlockAll As Boolean, ByVal IsMachine As Boolean, ByVal IsFireEquipment As Boolean, ByVal UserSelectWorkArea As SolAreaBox, ByVal IsPolylineSegmentPerValue As Boolean, ByVal CommandDescription As String)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCommandDescription As String

        '명령 설명
        sCommandDescription = CommandDescription
        ' A description is generated from the flags only when the caller passes an empty one, and
        ' only then is it echoed at the start. The fire-equipment flag takes precedence over the
        ' others.
        If CommandDescription.Length = 0 Then
            If IsFireEquipment Then
                sCommandDescription = "소화설비 산출부호 산출박스 쓰기"
            Else
                If IsPolylineSegmentPerValue Then
                    sCommandDescription = "폴리선 객체별"
                    If IsMachine Then
                        sCommandDescription += " 기계설비 산출부호 산출박스 쓰기"
                    Else
                        sCommandDescription += " 산출부호 산출박스 쓰기"
                    End If
                Else
                    If IsMachine Then
                        sCommandDescription = "기계설비 산출부호 산출박스 쓰기"
                    Else
                        sCommandDescription = "산출부호 산출박스 쓰기"
                    End If
                End If
            End If
            WriteMessage(Editor, sCommandDescription)
        End If

        Dim sIsPart As Boolean = IsPart
        _IsColorUse = IsColorUse
        _IsBlockAll = IsBlockAll
        _IsMachine = IsMachine
        _IsPolylineSegmentPerValue = IsPolylineSegmentPerValue

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction

        Try
            ' Settings come from the VB registry store under SOLNETAPI\Config. Only the exact text
            ' 1 turns zero exclusion on. The decimal settings are converted implicitly, so
            ' non-numeric text throws and ends in the Catch below.
            _SanBlock_ExclusionZero = GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1"
            _SanBlockQtyDecPoint = GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3")
            _ItemDecPoint = GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3")

            ' Val returns 0 for a missing or non-numeric value, which falls back to a text height
            ' of 10. This height sets both the row spacing and the text size in WriteSanBox.
            Dim FontHeight As Double = Val(ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
            If FontHeight = 0 Then FontHeight = 10
            Dim ElementFontHeight As Double = Val(ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
            ' The style id returned here is applied to every text WriteSanBox creates.
            Dim SolTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            ' Character width of that style at the chosen height, used by FormulaRepace to turn
            ' character counts into column widths.
            Dim NordaToTextDefaultWidth As Double = SolTextStyle.GetWidth(FontHeight, SolTextStyleId)

            '산출변수 사전 열기
            If OpenVarDic(sCommandDescription) = False Then Exit Sub
            ' Exit Sub inside Try still runs Finally, so whatever was opened is closed and the
            ' uncommitted transaction is disposed.
            If OpenSanDic(sCommandDescription) = False Then Exit Sub

            '작업영역 지정
            Dim WorkAreas As List(Of SolAreaBox) = (From Box In SolAreaBox.GetSanAreaBoxList(Trans) Where gfIsIntersectBoxBox(UserSelectWorkArea.MinPoint, UserSelectWorkArea.MaxPoint, Box.MinPoint, Box.MaxPoint)).ToList
            ' Only work area boxes whose extents intersect the user-selected box are processed.
            ' With none, the command stops before any layer is created.
            If WorkAreas.Count = 0 Then
                Editor.WriteMessage(vbLf & sCommandDescription & " - " & _ErrorMessageSanBox)
                Exit Sub
            End If

            '사전 Entry Code 구분하기위한 사전
            _SanCodeDictionary = New Dictionary(Of String, String)

            '레이어 생성
            Dim LayerTable As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
            Layer.CreateLayerSolBox(Trans, CadDB, LayerTable)
            Layer.CreateLayerNordaTo(Trans, CadDB, LayerTable)

            Dim ReturnValue As Integer = RunAtWorkArea(Editor, CadDB, Trans, sCommandDescription, UserSelectWorkArea, WorkAreas, SolTextStyleId, FontHeight, NordaToTextDefaultWidth, sIsPart)
            ' Commit happens only after every work area has been processed; any exception skips
            ' it.
            Trans.Commit()
            Editor.WriteMessage(vbLf & sCommandDescription & " 완료! (" & ReturnValue & ")")
        Catch ex As Exception
            ' On error, the transaction is disposed in Finally without Commit, which in AutoCAD
            ' aborts it. Old boxes already erased and new ones partly written are therefore all
            ' rolled back.
            Editor.WriteMessage(vbLf & sCommandDescription & " 오류! " & ex.Message)
        Finally

            ' Recordsets are closed before their databases, and each field is set to Nothing, so a
            ' later Run on the same instance starts clean.
            If _ForRS IsNot Nothing Then _ForRS.Close() : _ForRS = Nothing
            If _VarRS IsNot Nothing Then _VarRS.Close() : _VarRS = Nothing
            If _ListRS IsNot Nothing Then _ListRS.Close() : _ListRS = Nothing
            If _VarDB IsNot Nothing Then _VarDB.Close() : _VarDB = Nothing

            If _SanDicRS IsNot Nothing Then _SanDicRS.Close() : _SanDicRS = Nothing
            If _SanDicDB IsNot Nothing Then _SanDicDB.Close() : _SanDicDB = Nothing

            Trans.Dispose()

        End Try
    End Sub
#End Region

#Region "5. 메소드 - 변수사전 열기"
    ''' <summary>
    ''' Opens the variable dictionary file and its three tables with the indexes the later seeks
    ''' rely on. It returns False without a message when no file name is available or the upgrade
    ''' step fails. It returns False after a message box when opening throws, first closing anything
    ''' already opened.
    ''' </summary>
    Private Function OpenVarDic(ByVal CommandDescription As String) As Boolean
        Dim VarDicFileName As String = gfGetVarDicFile()
        If VarDicFileName.Length = 0 Then
            Return False
        End If

        Try
            If gfUpgradeVarDicDB(VarDicFileName) = False Then
                Return False
            End If
            _VarDB = MDB.DaoDBEngine.OpenDatabase(VarDicFileName)
            ' Opening a local table by name gives a table-type recordset, which DAO requires for
            ' Index and Seek.
            _ListRS = _VarDB.OpenRecordset("목록")
            _VarRS = _VarDB.OpenRecordset("변수")
            _ForRS = _VarDB.OpenRecordset("산식")

            '목록 인덱스 지정
            _ListRS.Index = "명칭"
            '변수 인덱스 지정
            _VarRS.Index = "목록키화면순서"
            '산식 인덱스 지정
            _ForRS.Index = "목록키화면순서"
            ' The edit option is stored as a custom database property. When absent,
            ' Change_Name_NameFormat is used and appended to the database, so later runs read the
            ' same value.
            If gfIsThere(_VarDB.Properties, "FormulaEntryEditOption") Then
                _FormulaEntryEditOption = _VarDB.Properties("FormulaEntryEditOption").Value
            Else
                _FormulaEntryEditOption = SolFormulaEntryEditOption.Change_Name_NameFormat
                _VarDB.Properties.Append(_VarDB.CreateProperty("FormulaEntryEditOption", Dao.DataTypeEnum.dbInteger, _FormulaEntryEditOption))
            End If

            Return True
        Catch ex As Exception
            ' Closes in reverse order of opening, and the fields are set to Nothing so Run's
            ' Finally does not close them a second time.
            If _ForRS IsNot Nothing Then _ForRS.Close() : _ForRS = Nothing
            If _VarRS IsNot Nothing Then _VarRS.Close() : _VarRS = Nothing
            If _ListRS IsNot Nothing Then _ListRS.Close() : _ListRS = Nothing
            If _VarDB IsNot Nothing Then _VarDB.Close() : _VarDB = Nothing

            System.Windows.Forms.MessageBox.Show(ex.Message, CommandDescription, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return False
        End Try
    End Function
#End Region

#Region "6. 메소드 - 사전 열기"
    ''' <summary>
    ''' Same pattern for the entry dictionary: an empty file name or a failed upgrade returns False
    ''' silently, and an exception closes what was opened and shows a message box.
    ''' </summary>
    Private Function OpenSanDic(ByVal CommandDescription As String) As Boolean
        Dim SanDicFileName As String = gfGetSanDicFile()
        If SanDicFileName.Length = 0 Then
            Return False
        End If

        Try
            If gfUpgradeSanEntryDicDB(SanDicFileName) = False Then
                Return False
            End If
            _SanDicDB = MDB.DaoDBEngine.OpenDatabase(SanDicFileName)
            _SanDicRS = _SanDicDB.OpenRecordset("사전")

            '산식 인덱스 지정
            _SanDicRS.Index = "요소색상"

            Return True

        Catch ex As Exception
            If _SanDicRS IsNot Nothing Then _SanDicRS.Close() : _SanDicRS = Nothing
            If _SanDicDB IsNot Nothing Then _SanDicDB.Close() : _SanDicDB = Nothing

            System.Windows.Forms.MessageBox.Show(ex.Message, CommandDescription, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Return False
        End Try
    End Function
#End Region

#Region "7. 메소드 - 작업영역에서 실행"
    '폴리선 선택하기
    Private Function GetAreaObjectDict(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Area As SolAreaBox) As Dictionary(Of ObjectId, Boolean)
        ' Returns the ids from one window selection over the area. Its filter is the union of the
        ' two filters used below: text on layer !솔부호, or any listed entity type on a layer
        ' matching -####. Every id maps to True, and a failed or empty selection gives an empty
        ' dictionary.
        Dim ObjectdIdDictionary As New Dictionary(Of ObjectId, Boolean)
        Dim FilterList As New List(Of TypedValue)
        FilterList.Add(New TypedValue(DxfCode.Operator, "<or")) '시작
        FilterList.Add(New TypedValue(DxfCode.Operator, "<and")) '시작
        FilterList.Add(New TypedValue(DxfCode.Start, "Text")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.LayerName, "!솔부호")) 'AND
        FilterList.Add(New TypedValue(DxfCode.Operator, "and>")) '종료
        FilterList.Add(New TypedValue(DxfCode.Operator, "<and")) '시작
        FilterList.Add(New TypedValue(DxfCode.LayerName, "-####")) 'AND
        FilterList.Add(New TypedValue(DxfCode.Operator, "<or")) '시작
        FilterList.Add(New TypedValue(DxfCode.Start, "Line")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "LWPolyline")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Arc")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Circle")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Ellipse")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Insert")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Hatch")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Text")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Operator, "or>")) '종료
        FilterList.Add(New TypedValue(DxfCode.Operator, "and>")) '종료
        FilterList.Add(New TypedValue(DxfCode.Operator, "or>")) '종료
        Dim Result As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, PolygonSelectionMode.Window, FilterList.ToArray)
        If Result.Status <> PromptStatus.OK Then Return ObjectdIdDictionary
        If Result.Value Is Nothing Then Return ObjectdIdDictionary

        Dim ObjectdIds As ObjectId() = Result.Value.GetObjectIds()
        For Each ObjectId As ObjectId In ObjectdIds
            ObjectdIdDictionary.Add(ObjectId, True)
        Next

        Return ObjectdIdDictionary
    End Function

#Region "　1) 작업영역에서 선택가능한 객체 선택하기 - 일반객체"
    ''' <summary>
    ''' Window-selects lines, lightweight polylines, arcs, circles, ellipses, block references,
    ''' hatches and texts on layers matching -####, where # stands for one digit. These are the only
    ''' objects a symbol can be matched to. Returns an empty list when the selection fails or is
    ''' empty.
    ''' </summary>
    Private Function GetSolKnownTypeList(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Area As SolAreaBox, ByVal ObjectIdDict As Dictionary(Of ObjectId, Boolean)) As List(Of Entity)
        Dim FilterList As New List(Of TypedValue)
        FilterList.Add(New TypedValue(DxfCode.Operator, "<and")) '시작
        FilterList.Add(New TypedValue(DxfCode.LayerName, "-####")) 'AND
        FilterList.Add(New TypedValue(DxfCode.Operator, "<or")) '시작
        FilterList.Add(New TypedValue(DxfCode.Start, "Line")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "LWPolyline")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Arc")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Circle")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Ellipse")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Insert")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Hatch")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Start, "Text")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Operator, "or>")) '종료
        FilterList.Add(New TypedValue(DxfCode.Operator, "and>")) '종료
        Dim Result As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, PolygonSelectionMode.Window, FilterList.ToArray)
        If Result.Status <> PromptStatus.OK Then Return New List(Of Entity)
        If Result.Value Is Nothing Then Return New List(Of Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Result.Value.GetObjectIds, Nothing)
    End Function
#End Region

#Region "　2) 작업영역에서 선택가능한 객체 선택하기 - 텍스트 객체"
    ''' <summary>
    ''' Window-selects the symbol texts on layer !솔부호; the dictionary argument is passed straight
    ''' through to GetTexts.
    ''' </summary>
    Private Function GetSolSymbolList(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Area As SolAreaBox, ByVal ObjectIdDict As Dictionary(Of ObjectId, Boolean)) As List(Of DBText)
        Dim FilterList As New List(Of TypedValue)
        FilterList.Add(New TypedValue(DxfCode.Operator, "<and")) '시작
        FilterList.Add(New TypedValue(DxfCode.Start, "Text")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.LayerName, "!솔부호")) 'AND
        FilterList.Add(New TypedValue(DxfCode.Operator, "and>")) '종료
        Dim Result As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, PolygonSelectionMode.Window, FilterList.ToArray)
        If Result.Status <> PromptStatus.OK Then Return New List(Of DBText)
        If Result.Value Is Nothing Then Return New List(Of DBText)

        Return Common.AutoCad.Entity.GetTexts(Trans, Result.Value.GetObjectIds, ObjectIdDict)
    End Function
#End Region

#Region "　3) 작업영역의 솔부호 리스트 구하기"
    ''' <summary>
    ''' Moves every symbol whose position lies in the area out of the shared list and into the
    ''' result, so a symbol inside overlapping work areas is handled only by the first area that
    ''' contains it. The loop runs backwards so RemoveAt never shifts entries not yet visited, which
    ''' leaves the result in reverse order.
    ''' </summary>
    Private Function GetSolSymbolWorkAreaList(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Area As SolAreaBox, ByVal SolSymbolAllList As List(Of DBText)) As List(Of DBText)
        Dim SolSymbolWorkAreaList As New List(Of DBText)
        For Index As Integer = SolSymbolAllList.Count - 1 To 0 Step -1
            Dim DBText As DBText = SolSymbolAllList(Index)
            If Area.IsContain(DBText.Position) Then
                SolSymbolWorkAreaList.Add(DBText)
                SolSymbolAllList.RemoveAt(Index)
            End If
        Next
        Return SolSymbolWorkAreaList
    End Function
#End Region

#Region "　4) 작업영역의 Known Type 리스트 구하기"
    Private Function GetSolKnownWorkAreaList(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Area As SolAreaBox, ByVal SolKnownAllList As List(Of Entity)) As List(Of Entity)
        Dim SolKnownWorkAreaList As New List(Of Entity)
        For Index As Integer = SolKnownAllList.Count - 1 To 0 Step -1
            Dim Entity As Entity = SolKnownAllList(Index)
            Dim Extends3d As Extents3d = Entity.GeometricExtents
            ' An entity belongs to the area only when both corners of its extents are inside, so
            ' an object straddling the border belongs to no area. A claimed entity is removed from
            ' the shared list, just like a claimed symbol.
            If Area.IsContain(Extends3d.MinPoint) AndAlso Area.IsContain(Extends3d.MaxPoint) Then
                SolKnownWorkAreaList.Add(Entity)
                SolKnownAllList.RemoveAt(Index)
            End If
        Next
        Return SolKnownWorkAreaList
    End Function
#End Region

#Region "　5) 작업영역에서 실행"
    ''' <summary>
    ''' Selects symbols and known objects once over the user's box and shares them out to the work
    ''' areas. Within each area the steps must run in the order below, because each one reads what
    ''' the previous one stored in fields. Returns the total number of boxes written, and the view
    ''' saved at the start is restored in Finally even when an exception is rethrown.
    ''' </summary>
    Private Function RunAtWorkArea(ByVal Editor As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, ByVal CommandDescription As String, ByVal UserSelectWorkArea As SolAreaBox, ByVal WorkAreas As List(Of SolAreaBox), ByVal SolTextStyleId As ObjectId, ByVal NordaToTextHeight As Double, ByVal NordaToTextDefaultWidth As Double, ByVal IsPart As Boolean) As Integer
        '화면 백업
        Dim View As ViewTableRecord = Editor.GetCurrentView()

        Try

            '작업영역에서 솔부호 선택하기
            Dim SolSymbolAllList As List(Of DBText) = GetSolSymbolList(Editor, Trans, UserSelectWorkArea, Nothing)
            ' No symbol or no known object in the user's box ends the run with 0 boxes and nothing
            ' erased.
            If SolSymbolAllList.Count = 0 Then Return 0

            '작업영역에서 Underlay(블럭) 선택하기 - 이 기능은 Known Type에서 선택됨
            Dim SolKnownAllList As List(Of Entity) = GetSolKnownTypeList(Editor, Trans, UserSelectWorkArea, Nothing)
            If SolKnownAllList.Count = 0 Then Return 0

            '선택된 작업영역 내 객체들 실행
            Dim Result As Integer
            For Each WorkArea As SolAreaBox In WorkAreas

                '작업영역 내 솔부호 리스트 만들기
                Dim SolSymbolWorkAreaList As List(Of DBText) = GetSolSymbolWorkAreaList(Editor, Trans, WorkArea, SolSymbolAllList)
                ' An area without symbols is skipped before its old boxes are deleted, so any
                ' existing boxes there remain.
                If SolSymbolWorkAreaList.Count = 0 Then Continue For

                '기존 산출박스 지우기
                DelOldBlock(Editor, Trans, WorkArea, SolSymbolWorkAreaList)

                '작업영역 내 Known Type 리스트 만들기
                Dim SolKnownWorkAreaList As List(Of Entity) = GetSolKnownWorkAreaList(Editor, Trans, WorkArea, SolKnownAllList)
                ' Old boxes in this area are already deleted at this point, so an area with
                ' symbols but no known objects ends with its old boxes gone and no new ones
                ' written.
                If SolKnownWorkAreaList.Count = 0 Then Continue For

                'Known Type (Line, Arc, Circle, Ellipse, Polyline, Text, Hatch, Block) 항목 별로 변수 저장하기
                SetItemList(Trans, CommandDescription, SolKnownWorkAreaList)

                'WorkArea 관련 변수 추가 설정하기
                SetAddVar(WorkArea)

                '제일 상위 객체 변수 구하기
                Dim SanBlockList As List(Of _SanBlock) = SetVarMaster(Trans, WorkArea, SolSymbolWorkAreaList)

                'WorkArea 변수 추가 설정 후 실행하기
                SetAddVarAfter()

                '산식변수 변환하기
                FormulaRepace(NordaToTextDefaultWidth, IsPart, SanBlockList)

                '작업영역 내 선택박스 활용하여 산출공종 블럭 생성하기
                Result += WriteSanBox(CadDB, Trans, SolTextStyleId, NordaToTextHeight, SanBlockList)
            Next

            Return Result

        Catch ex As Exception
            Throw
        Finally
            Editor.SetCurrentView(View)
        End Try

    End Function

    ''' <summary>
    ''' Draws each block's rows and frame into the current space. Rows are spaced two text heights
    ''' apart: with the symbol at Y 100 and a height of 10, two rows sit at Y 80 and 60 and the
    ''' frame's bottom edge is at 50. From the left, the columns are name, result and formula text,
    ''' each offset by the widths FormulaRepace computed. The function's own name accumulates the
    ''' number of frames drawn, starting from 0.
    ''' </summary>
    Private Function WriteSanBox(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal SolTextStyleId As ObjectId, ByVal NordaToTextHeight As Double, ByVal SanBlockList As List(Of _SanBlock)) As Integer
        ' Opened for write once; every text and frame below is appended to the current space and
        ' registered with the transaction.
        Dim BTR As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        For Each SanBlock As _SanBlock In SanBlockList

            ' A block with no formulas draws nothing and is not counted. A block whose rows are
            ' all skipped by zero exclusion still gets a frame one text height tall.
            If SanBlock.List.FormulaList.Count = 0 Then Continue For

            Dim InsertPointX As Double = SanBlock.InsertPoint.X
            Dim InsertPointY As Double = SanBlock.InsertPoint.Y - NordaToTextHeight
            Dim InsertPointZ As Double = SanBlock.InsertPoint.Z

            For Each Formula As _Formula In SanBlock.List.FormulaList
                ' Compares the result text with 0, which is exactly what FormulaRepace stores for
                ' an empty formula. A skipped row does not move the row position.
                If _SanBlock_ExclusionZero AndAlso Formula.FormulaCalcValue = "0" Then Continue For

                Dim InsertPointTextX As Double = InsertPointX

                ' Y moves down one height before the row is drawn and one more after it, and each
                ' row starts one text height to the right of the symbol.
                InsertPointY = InsertPointY - NordaToTextHeight
                InsertPointTextX += NordaToTextHeight

                '명칭
                If Formula.Name.Length > 0 Then
                    Dim SymbolName As String = Formula.Name
                    Dim Name As DBText = New DBText
                    Name.TextString = SymbolName
                    Name.Layer = "!솔박스"
                    Name.Height = NordaToTextHeight
                    Name.ColorIndex = 255
                    Name.Position = New Point3d(InsertPointTextX, InsertPointY, InsertPointZ)
                    Common.AutoCad.Version.SetTextStyleId(Name, SolTextStyleId)
                    BTR.AppendEntity(Name)
                    Trans.AddNewlyCreatedDBObject(Name, True)
                End If

                ' The name column width is added even when the name is empty, so the later columns
                ' stay aligned.
                InsertPointTextX += SanBlock.FormulaNameWidth

                '산식 결과값
                If Formula.FormulaCalcValue.Trim.Length > 0 Then
                    Dim CalcResult As DBText = New DBText
                    CalcResult.TextString = Formula.FormulaCalcValue
                    CalcResult.Layer = "!솔박스"
                    CalcResult.Height = NordaToTextHeight
                    CalcResult.Position = New Point3d(InsertPointTextX, InsertPointY, InsertPointZ)
                    CalcResult.ColorIndex = 2
                    Common.AutoCad.Version.SetTextStyleId(CalcResult, SolTextStyleId)
                    BTR.AppendEntity(CalcResult)
                    Trans.AddNewlyCreatedDBObject(CalcResult, True)
                End If

                '산식
                InsertPointTextX += SanBlock.FormulaFormulaCalcValueWidth
                If Formula.FormulaValue.Trim.Length > 0 Then
                    Dim FormulaValue As DBText = New DBText
                    FormulaValue.TextString = Formula.FormulaValue
                    FormulaValue.Layer = "-Sol-BIM"
                    FormulaValue.Height = NordaToTextHeight
                    FormulaValue.Position = New Point3d(InsertPointTextX, InsertPointY, InsertPointZ)
                    FormulaValue.ColorIndex = 255
                    Common.AutoCad.Version.SetTextStyleId(FormulaValue, SolTextStyleId)
                    BTR.AppendEntity(FormulaValue)
                    Trans.AddNewlyCreatedDBObject(FormulaValue, True)
                    ' Only the formula text receives the material code in its extension
                    ' dictionary; the name and result texts do not.
                    ExtDict.SetEntityEntryValue(Trans, FormulaValue, Formula.Code)
                End If

                InsertPointY = InsertPointY - NordaToTextHeight
            Next

            '박스
            Dim Width As Double = NordaToTextHeight + SanBlock.FormulaNameWidth + SanBlock.FormulaFormulaValueWidth + SanBlock.FormulaFormulaCalcValueWidth
            ' Height holds the Y coordinate of the frame's bottom edge after the last row, not a
            ' height.
            Dim Height As Double = InsertPointY
            Dim SanBox As New Polyline
            With SanBox
                .SetDatabaseDefaults()
                ' Each vertex is inserted at index 0, so the final order is bottom-left,
                ' bottom-right, top-right, top-left. The top-left corner sits at the symbol
                ' position, which is what DelOldBlock looks for later.
                .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, SanBlock.InsertPoint.Y), 0.0#, 0.0#, 0.0#)
                .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + Width, SanBlock.InsertPoint.Y), 0.0#, 0.0#, 0.0#)
                .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + Width, Height), 0.0#, 0.0#, 0.0#)
                .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, Height), 0.0#, 0.0#, 0.0#)
                .Closed = True
                .Layer = "!솔박스"
                ' Colour 190 on layer !솔박스 is the combination GetSolBox filters on, so frames
                ' drawn here are found again as old boxes on the next run.
                .ColorIndex = 190
                .Elevation = InsertPointZ
                BTR.AppendEntity(SanBox)
                Trans.AddNewlyCreatedDBObject(SanBox, True)
            End With
            WriteSanBox += 1
        Next
    End Function
#End Region

#Region "　6) - 산식 - 하위메소드"
    ''' <summary>
    ''' Looks up the material code of an entry in the dictionary table at colour 255 and caches each
    ''' code found under the key entry|255. An entry with no row returns an empty string, which
    ''' makes SetAddMaster drop that formula.
    ''' </summary>
    Private Function GetSanCode(ByVal Entry As String) As String
        Dim EntryKey As String = Entry & "|" & (255).ToString
        If _SanCodeDictionary.ContainsKey(EntryKey) Then
            Return _SanCodeDictionary(EntryKey)
        End If

        ' Seeks on the two-field 요소색상 index with the entry text and colour 255.
        _SanDicRS.Seek("=", Entry, 255)

        If _SanDicRS.NoMatch Then
            Return ""
        End If
        Dim Result As String

        Result = "" & _SanDicRS.Fields("자재코드").Value
        _SanCodeDictionary.Add(EntryKey, Result)
        Return Result
    End Function
    ''' <summary>
    ''' Returns the ids of every old frame whose top-left corner falls inside the given box, using
    ''' the rounding variant of the containment test, or Nothing when there is none.
    ''' </summary>
    Private Function FindSolBox(ByVal SanBoxList As List(Of _SanBox), ByVal FindMinPoint As Point3d, ByVal FindMaxPoint As Point3d) As ObjectId()
        Dim ObjectIdList As New List(Of ObjectId)
        For Each SanBox As _SanBox In SanBoxList
            If gfIsContainBoxPoint_Round(FindMinPoint, FindMaxPoint, SanBox.Point) Then ObjectIdList.Add(SanBox.ObjectId)
        Next
        If ObjectIdList.Count = 0 Then Return Nothing
        Return ObjectIdList.ToArray
    End Function
    ''' <summary>
    ''' Selects text on layer !솔박스 or -Sol-BIM inside the polygon through the editor. Returns
    ''' Nothing when the prompt fails or finds nothing, which the caller treats as no text to erase.
    ''' </summary>
    Private Function GetSolBoxInnerTextAtScreen(ByVal Editor As Editor, ByVal PointColleciton As Point3dCollection) As SelectionSet
        Dim FilterList() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.LayerName, "!솔박스"),
            New TypedValue(DxfCode.LayerName, "-Sol-BIM"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Filter As New SelectionFilter(FilterList)
        Dim Result As PromptSelectionResult = Editor.SelectWindowPolygon(PointColleciton, Filter)
        If Result.Status <> PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function
    ''' <summary>
    ''' Erases boxes left by an earlier run for the given symbols. A frame counts as a symbol's box
    ''' when its top-left corner lies within 1 unit of the symbol's position in X and Y. The frame
    ''' and the texts inside its extents on the box layers are erased, while the symbol itself is
    ''' kept.
    ''' </summary>
    Private Sub DelOldBlock(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal WorkArea As SolAreaBox, ByVal SolSymbolList As List(Of DBText))
        If SolSymbolList.Count = 0 Then Return '하나의 솔부호에 기존 블럭 지우기를 실행하기 때문
        Dim SelectSet As SelectionSet = GetSolBox(Editor, WorkArea)
        Dim SanBoxList As New List(Of _SanBox)
        If Not SelectSet Is Nothing Then
            For Each SelectObjectId As SelectedObject In SelectSet
                ' The GetSolBox filter admits only lightweight polylines, so each selected object
                ' opens as a Polyline.
                Dim Polyline As Polyline = Trans.GetObject(SelectObjectId.ObjectId, OpenMode.ForRead)
                SanBoxList.Add(New _SanBox(Polyline))
            Next
        End If

        For Each Text As DBText In SolSymbolList
            ' For a symbol at (50, 80), the search box runs from (49, 79) to (51, 81).
            Dim PointMin As Point3d = New Point3d(Text.Position.X - 1, Text.Position.Y - 1, Text.Position.Z)

            Dim PointMax As Point3d = New Point3d(Text.Position.X + 1, Text.Position.Y + 1, Text.Position.Z)
            Dim FindObjectIds() As ObjectId = FindSolBox(SanBoxList, PointMin, PointMax)
            ' A symbol with no old frame at its position erases nothing.
            If FindObjectIds Is Nothing Then Continue For
            For Each FindObjectId As ObjectId In FindObjectIds
                Dim Polyline As Polyline = Trans.GetObject(FindObjectId, OpenMode.ForWrite)

                Dim Min As Point3d = Polyline.GeometricExtents.MinPoint
                Dim Max As Point3d = Polyline.GeometricExtents.MaxPoint
                Dim MinMaxPoint As New Point3dCollection
                MinMaxPoint.Add(Min)
                MinMaxPoint.Add(New Point3d(Min.X, Max.Y, Min.Z))
                MinMaxPoint.Add(Max)
                MinMaxPoint.Add(New Point3d(Max.X, Min.Y, Max.Z))

                ' The texts are selected before the frame is erased, using the frame's extents as
                ' a four-point window.
                Dim TextSelectionSet As SelectionSet = GetSolBoxInnerTextAtScreen(Editor, MinMaxPoint)
                Polyline.Erase()
                If Not TextSelectionSet Is Nothing Then
                    For Each SelectObjectId As SelectedObject In TextSelectionSet
                        ' The symbol text is never erased, even if the selection returns it.
                        If Text.ObjectId = SelectObjectId.ObjectId Then Continue For
                        CType(Trans.GetObject(SelectObjectId.ObjectId, OpenMode.ForWrite), Entity).Erase()
                    Next
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Window-selects frames in the area: lightweight polylines on layer !솔박스 with colour 190.
    ''' Returns Nothing on a failed prompt or an empty result.
    ''' </summary>
    Private Function GetSolBox(ByVal Editor As Editor, ByVal Area As SolAreaBox) As SelectionSet
        Dim FilterList As New List(Of TypedValue)
        FilterList.Add(New TypedValue(DxfCode.Operator, "<and")) '시작
        FilterList.Add(New TypedValue(DxfCode.LayerName, "!솔박스")) 'AND
        FilterList.Add(New TypedValue(DxfCode.Start, "LWPolyline")) '선택 개체 타입
        FilterList.Add(New TypedValue(DxfCode.Color, 190))
        FilterList.Add(New TypedValue(DxfCode.Operator, "and>")) '종료

        Dim Result As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, PolygonSelectionMode.Window, FilterList.ToArray)
        If Result.Status <> PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function
#End Region

#Region "　7) 작업영역에서 실행 - Item List 설정"
    ''' <summary>
    ''' Turns the area's objects into typed items. Open polylines become _Polyline and closed ones
    ''' _Polygon; rotated texts are skipped, and block references other than -Sol-E1 are skipped
    ''' unless _IsBlockAll is set. An entity whose constructor throws is written to the error log
    ''' and left out, and the log is shown once after the loop.
    ''' </summary>
    Private Sub SetItemList(ByVal Trans As Transaction, ByVal CommandDescription As String, ByVal SolKnownEntityList As List(Of Entity))
        '클래스 전역 변수 초기화
        _ItemList_Line = New List(Of _Item)
        _ItemList_Arc = New List(Of _Item)
        _ItemList_Circle = New List(Of _Item)
        _ItemList_Ellipse = New List(Of _Item)
        _ItemList_Polyline = New List(Of _Item)
        _ItemList_DBText = New List(Of _Item)
        _ItemList_Block = New List(Of _Item)
        _ItemList_Hatch = New List(Of _Item)
        _ItemList_Polygon = New List(Of _Item)

        'Known Type 별로 변수 설정하기
        Dim ErrorLog As CadErrorLog = New CadErrorLog(CommandDescription)
        ' Closed polylines wait in this list until every entity has been read, so they can be
        ' sorted before becoming items.
        Dim SlabSortItemList As New List(Of _SlabSortItem)
        For Each Entity As Entity In SolKnownEntityList
            Try
                ' Select Case True takes the first matching branch; Polyline is tested first, so a
                ' polyline is split by its Closed flag before any other test.
                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim BasePolyline As Polyline = CType(Entity, Polyline)
                        If BasePolyline.Closed Then
                            Dim SlabSortItem As New _SlabSortItem(BasePolyline)
                            SlabSortItemList.Add(SlabSortItem)
                        Else
                            Dim Item As New _Polyline(Trans, BasePolyline, _IsPolylineSegmentPerValue, _ItemDecPoint)
                            _ItemList_Polyline.Add(Item)
                        End If
                    Case TypeOf Entity Is Line
                        Dim Item As New _Line(Trans, CType(Entity, Line), _ItemDecPoint)
                        _ItemList_Line.Add(Item)
                    Case TypeOf Entity Is Arc
                        Dim BaseArc As Arc = CType(Entity, Arc)
                        Dim Item As New _Arc(Trans, BaseArc)
                        _ItemList_Arc.Add(Item)
                    Case TypeOf Entity Is Circle
                        Dim BaseCircle As Circle = CType(Entity, Circle)
                        Dim Item As New _Circle(Trans, BaseCircle)
                        _ItemList_Circle.Add(Item)
                    Case TypeOf Entity Is Ellipse
                        Dim BaseEllipse As Ellipse = CType(Entity, Ellipse)
                        Dim Item As New _Ellipse(Trans, BaseEllipse)
                        _ItemList_Ellipse.Add(Item)
                    Case TypeOf Entity Is DBText
                        ' Text with any rotation is left out, so a T symbol cannot match it.
                        If CType(Entity, DBText).Rotation <> 0 Then Continue For
                        Dim DBText As DBText = CType(Entity, DBText)
                        Dim Item As New _DBText(Trans, DBText)
                        _ItemList_DBText.Add(Item)
                    Case TypeOf Entity Is BlockReference
                        If _IsBlockAll = False Then
                            ' The name comparison ignores case, so -SOL-E1 also qualifies.
                            If Not CType(Entity, BlockReference).Name.Equals("-Sol-E1", StringComparison.CurrentCultureIgnoreCase) Then Continue For
                        End If
                        Dim Block As BlockReference = CType(Entity, BlockReference)
                        Dim Item As New _Block(Trans, Block)
                        _ItemList_Block.Add(Item)
                    Case TypeOf Entity Is Hatch
                        Dim BaseHatch As Hatch = CType(Entity, Hatch)
                        Dim Item As New _Hatch(Trans, BaseHatch)
                        _ItemList_Hatch.Add(Item)
                End Select
            Catch ex As Exception
                ' A failing entity is recorded with its message, and the loop continues with the
                ' next one.
                ErrorLog.Append(Entity, ex.Message)
            End Try
        Next

        '면적의 작은 순서로 정렬하기
        SlabSortItemList.Sort(Function(a, b) a.Area.CompareTo(b.Area))
        '면적 비교하여
        For Each SlabSortItem As _SlabSortItem In SlabSortItemList
            Dim Item As New _Polygon(Trans, SlabSortItem.Polyline)
            _ItemList_Polygon.Add(Item)
        Next

        SlabSortItemList.Clear()
        SlabSortItemList = Nothing

        '에러가 있는 경우
        If ErrorLog.IsError Then
            ' The log is shown only when an entity failed, and is then cleared.
            ErrorLog.ShowLogByNotePad()
            ErrorLog.Clear()
        End If
    End Sub
#End Region

#Region "　8) 작업영역에서 실행 - 박스영역 별 설정"
    '작업영역 변수 추가 설정하기
    Private Sub SetAddVar(ByVal WorkArea As SolAreaBox)
        ' Computes block-related values for the current area. Each line, arc and open polyline
        ' first gets its end entries from the blocks around its start and end points. Then each
        ' block collects the lengths of the open polylines, closed polylines and lines touching
        ' its box into sum strings for BLINE, BPLINE and BLLINE, and the areas of closed polylines
        ' for BPAREA.
        Dim Line As _Line
        For Each Line In _ItemList_Line
            SetBEntry(Line, Line.StartPoint, Line.EndPoint, WorkArea, _ItemList_Block)
        Next

        Dim Arc As _Arc
        For Each Arc In _ItemList_Arc
            SetBEntry(Arc, Arc.StartPoint, Arc.EndPoint, WorkArea, _ItemList_Block)
        Next

        Dim Polyline As _Polyline
        For Each Polyline In _ItemList_Polyline
            SetBEntry(Polyline, Polyline.StartPoint, Polyline.EndPoint, WorkArea, _ItemList_Block)
        Next

        Dim Block As _Block
        For Each Block In _ItemList_Block
            Dim BLine As String = ""
            Dim BPLine As String = ""
            Dim BLLine As String = ""
            Dim BPArea As String = ""
            Dim BLineCount As Integer = 0
            Dim BPLineCount As Integer = 0
            Dim BLLineCount As Integer = 0
            Dim BPAreaCount As Integer = 0
            Dim MinPoint As Point3d = Block.MinPoint
            Dim MaxPoint As Point3d = Block.MaxPoint
            For Each BlockPolyline As _Polyline In _ItemList_Polyline
                ' An open polyline counts when cPolyline reports that it crosses the block's box
                ' or has a point inside it; it adds its BASE text to BLINE and BPLINE.
                If BlockPolyline.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) OrElse BlockPolyline.BasePolyline.IsInBoxPointOne(Block.MinPoint, Block.MaxPoint) Then
                    BLineCount += 1
                    BPLineCount += 1
                    BLine += "+" & BlockPolyline.BaseValue
                    BPLine += "+" & BlockPolyline.BaseValue

                End If
            Next
            ' A closed polyline adds its perimeter to BLINE and BPLINE and its area text to
            ' BPAREA.
            For Each BlockPolygon As _Polygon In _ItemList_Polygon
                If BlockPolygon.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) OrElse BlockPolygon.BasePolyline.IsInBoxPointOne(Block.MinPoint, Block.MaxPoint) Then
                    BLineCount += 1
                    BPLineCount += 1
                    BPAreaCount += 1
                    BLine += "+" & BlockPolygon.Length
                    BPLine += "+" & BlockPolygon.Length
                    BPArea += "+" & BlockPolygon.BaseValue
                End If
            Next
            ' A line counts when either end is inside the box or the line crosses the box; it adds
            ' to BLINE and BLLINE.
            For Each BlockLine As _Line In _ItemList_Line
                If gfIsContainBoxPoint(MinPoint, MaxPoint, BlockLine.StartPoint) OrElse _
                        gfIsContainBoxPoint(MinPoint, MaxPoint, BlockLine.EndPoint) OrElse _
                        gfIsIntersectBoxLine(MinPoint, MaxPoint, BlockLine.StartPoint, BlockLine.EndPoint) Then
                    BLineCount += 1
                    BLLineCount += 1
                    BLine += "+" & BlockLine.BaseValue
                    BLLine += "+" & BlockLine.BaseValue
                End If
            Next

            ' With two touching lines of 3 and 4, BLine is +3+4 and becomes (3+4). One line gives
            ' 3, and none gives 0.
            Block.BLine = GetBlockValueString(BLine, BLineCount)
            Block.BPLine = GetBlockValueString(BPLine, BPLineCount)
            Block.BLLine = GetBlockValueString(BLLine, BLLineCount)
            Block.BPArea = GetBlockValueString(BPArea, BPAreaCount)
        Next
    End Sub

    ''' <summary>
    ''' For each open polyline, finds the blocks its path crosses while neither of its ends lies
    ''' inside them, and adds the polyline's BEntry and LBEntry to those blocks' PBEntryValue and
    ''' PLBEntryValue. Blocks holding an end are skipped; those are the blocks SetBEntry already
    ''' summed into the polyline's entries. It must run after SetAddVar, which computes those
    ''' entries.
    ''' </summary>
    Private Sub SetAddVarAfter()
        Dim ResultBlockList As New List(Of _Block)
        For Each Polyline As _Polyline In _ItemList_Polyline
            For Each Block As _Block In _ItemList_Block
                If gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Polyline.StartPoint) OrElse gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Polyline.EndPoint) Then Continue For
                If Polyline.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) Then ResultBlockList.Add(Block)
            Next
            For Each ResultBlock As _Block In ResultBlockList
                ' A polyline whose ends sit in blocks with entries 2 and 3 has BEntry 5, so each
                ' block it passes through in between gains 5 in PBEntryValue.
                ResultBlock.PBEntryValue += Polyline.BEntry
                ResultBlock.PLBEntryValue += Polyline.LBEntry
            Next
            ' The list is cleared for the next polyline, so a block is credited once per polyline
            ' that crosses it.
            ResultBlockList.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Removes the leading plus sign and wraps the sum in parentheses when more than one value was
    ''' added, so it can be multiplied safely inside a formula. An empty sum becomes 0.
    ''' </summary>
    Private Function GetBlockValueString(ByVal ValueString As String, ByVal FindCount As Integer) As String
        If ValueString.Length > 0 Then ValueString = ValueString.Remove(0, 1)
        If FindCount > 1 Then
            Return "(" & ValueString & ")"
        Else
            If ValueString.Length = 0 Then
                Return "0"
            Else
                Return ValueString
            End If
        End If
    End Function

    '제일상위 객체 변수 구하기
    Private Function SetVarMaster(ByVal Trans As Transaction, ByVal WorkArea As SolAreaBox, ByVal SolSymbolList As List(Of DBText)) As List(Of _SanBlock)
        ' Builds one _SanBlock for every symbol text that resolves to both a list and an item. A
        ' symbol is skipped when its list name is not in the 목록 table, when a non-machine symbol
        ' is not one letter followed by four digits, or when no item of the matching kind is
        ' found. Each block gets a deep copy of the list template, the symbol's colour, position
        ' and entry, and the area's level value.
        Dim SanBlockList As New List(Of _SanBlock)
        _MasterDictionary = New Dictionary(Of String, _List)
        ' The index is set again because Seek uses whichever index is current on the recordset.
        _ListRS.Index = "명칭"
        '산출부호 단위로 
        For Each _DBText As DBText In SolSymbolList
            '산출부호명
            Dim ListName As String = _DBText.TextString.Trim.ToUpper

            Dim ColorIndex As Integer = _DBText.ColorIndex
            Dim FoundItem As _Item = Nothing
            '파이프 및 부속류
            If gfIsPipeText(ListName) Then
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch Then
                    Dim ListNameSplit() As String = ListName.Split("-")
                    ' Keeps the first two dash-separated parts, so a name X-Y-Z is retried as X-Y.
                    Dim ParentListName As String = ListNameSplit(0) & "-" & ListNameSplit(1)
                    _ListRS.Seek("=", ParentListName)
                    If _ListRS.NoMatch Then Continue For
                End If
                ' 키 of the matched row is the key SetAddMaster uses to read variables and
                ' formulas.
                Dim ListKey As Integer = _ListRS.Fields("키").Value
                SetAddMaster(ListName, ListKey)
                FoundItem = New _PipeText(_DBText)
            Else
                '기계설비
                Dim Entry As String
                ' In machine mode Entry stays empty and the item searches skip the layer
                ' comparison, so any name found in the table is accepted.
                If _IsMachine Then
                    Entry = ""
                Else
                    ' Otherwise the name must be five characters whose last four are numeric.
                    ' L0012 gives Entry 0012, which must equal the LayerTail of the item found for
                    ' kinds whose search compares layers, for example a line on layer -0012.
                    If ListName.Length <> 5 Then Continue For
                    Entry = ListName.Remove(0, 1)
                    ' 문자가 포함되어 있으면,
                    If IsNumeric(Entry) = False Then
                        Continue For
                    End If
                End If
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch Then Continue For
                Dim ListKey As Integer = _ListRS.Fields("키").Value
                SetAddMaster(ListName, ListKey)
                ' The first letter picks the item kind. T, B, H and N use the generic FindItem,
                ' and B and N both search among blocks. Any other letter finds nothing, and the
                ' symbol is skipped.
                Select Case ListName.Substring(0, 1)
                    Case "L"
                        FoundItem = FindItem_Line(_DBText.Position, Entry)
                    Case "A"
                        FoundItem = FindItem_Arc(_DBText.Position, Entry)
                    Case "C"
                        FoundItem = FindItem_Circle(_DBText.Position, Entry)
                    Case "E"
                        FoundItem = FindItem_Ellipse(_DBText.Position, Entry)
                    Case "P"
                        FoundItem = FindItem_Polyline(_DBText.Position, Entry)
                    Case "T"
                        FoundItem = FindItem(_ItemList_DBText, _DBText.Position, Entry)
                    Case "B"
                        FoundItem = FindItem(_ItemList_Block, _DBText.Position, Entry)
                    Case "H"
                        FoundItem = FindItem(_ItemList_Hatch, _DBText.Position, Entry)
                    Case "G"
                        FoundItem = FindItem_Polygon(_DBText.Position, Entry)
                    Case "N"
                        FoundItem = FindItem(_ItemList_Block, _DBText.Position, Entry)
                End Select

            End If
            ' A symbol without an item produces no block, though its list template may already be
            ' in the master dictionary.
            If FoundItem Is Nothing Then Continue For

            Dim SanBlock As New _SanBlock
            With SanBlock
                .ColorIndex = ColorIndex
                .ListName = ListName
                .InsertPoint = _DBText.Position
                .SymbolEntry = ExtDict.GetEntityValue_Entry(Trans, _DBText)
                ' The area's entry value for the symbol's id becomes LEVEL.
                .LevelValue = WorkArea.GetEntryDouble(_DBText.ObjectId)

                .Item = New _Item
                .Item = FoundItem
                ' The key is present because SetAddMaster ran for this name above; CopyTo gives
                ' the block its own editable formulas.
                _MasterDictionary(ListName).CopyTo(.List)
            End With
            SanBlockList.Add(SanBlock)
        Next

        Return SanBlockList
    End Function
#End Region

#Region "　9) - 산식변수 대체 : 하위메소드"
#Region "　　A. ItemList 객체 찾기"
    ''' <summary>
    ''' Returns the first item whose insert point lies within 1 unit of the symbol position in X and
    ''' Y and, outside machine mode, whose LayerTail also equals the symbol's digits. List order
    ''' decides between several candidates.
    ''' </summary>
    Private Function FindItem(ByRef ItemList As List(Of _Item), ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        Dim FindMinPoint As New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim FindMaxPoint As New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)
        For Each ListItem As _Item In ItemList
            If gfIsContainBoxPoint_Round(FindMinPoint, FindMaxPoint, ListItem.InsertPoint) Then
                If _IsMachine Then
                    Return ListItem
                Else
                    If ListItem.LayerTail = FindLayerNumberString Then Return ListItem
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A line matches when it crosses the 2 by 2 box around the symbol, so the symbol may sit
    ''' anywhere along the line; layer digits are compared unless machine mode is on.
    ''' </summary>
    Private Function FindItem_Line(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        Dim FindMinPoint As New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim FindMaxPoint As New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)
        For Each ListItem As _Line In _ItemList_Line
            If gfIsIntersectBoxLine(FindMinPoint, FindMaxPoint, ListItem.StartPoint, ListItem.EndPoint) Then
                If _IsMachine Then
                    Return ListItem
                Else
                    If ListItem.LayerTail = FindLayerNumberString Then Return ListItem
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Arcs are matched by geometry alone: the symbol must lie on the curve, the layer argument is
    ''' not compared, and the first match wins.
    ''' </summary>
    Private Function FindItem_Arc(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each ListItem As _Arc In _ItemList_Arc
            If ListItem.BasePolyline.IsOnPoint(FindPoint) Then
                Return ListItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Circles and ellipses match when they contain the symbol position; as with arcs, layer digits
    ''' are not compared.
    ''' </summary>
    Private Function FindItem_Circle(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each ListItem As _Circle In _ItemList_Circle
            If ListItem.BasePolyline.IsContain(FindPoint) Then
                Return ListItem
            End If
        Next
        Return Nothing
    End Function

    Private Function FindItem_Ellipse(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each ListItem As _Ellipse In _ItemList_Ellipse
            If ListItem.BasePolyline.IsContain(FindPoint) Then
                Return ListItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Open polylines match when the symbol lies on them, again without comparing layer digits.
    ''' </summary>
    Private Function FindItem_Polyline(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each ListItem As _Polyline In _ItemList_Polyline
            If ListItem.BasePolyline.IsOnPoint(FindPoint) Then
                Return ListItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A closed polyline must contain the symbol and, outside machine mode, share its layer digits.
    ''' Because of the area sort in SetItemList, the smallest such region is returned.
    ''' </summary>
    Private Function FindItem_Polygon(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each ListItem As _Polygon In _ItemList_Polygon
            If ListItem.BasePolyline.IsContain(FindPoint) Then
                If _IsMachine Then
                    Return ListItem
                Else
                    If ListItem.LayerTail = FindLayerNumberString Then Return ListItem
                End If
            End If
        Next
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Loads the template for a list name once per work area. Variables and formulas are read from
    ''' the rows whose 목록키 equals the key, in the order of the 목록키화면순서 index; formulas whose entry
    ''' has no material code are left out.
    ''' </summary>
    Private Sub SetAddMaster(ByVal sListName As String, ByVal sListKey As Integer)
        If Not _MasterDictionary.ContainsKey(sListName) Then
            Dim List As New _List
            List.ListName = sListName

            ' Seeking at or after the pair (key, -1) lands on the first row of that key when
            ' display-order values are not below -1. The loop then reads forward until the first
            ' row of another key or the end of the table.
            _VarRS.Seek(">=", sListKey, -1)
            If Not _VarRS.NoMatch Then
                With _VarRS
                    Do While Not .EOF
                        ' Checked on every row, because the seek only positions the cursor and
                        ' does not limit it to one key.
                        If .Fields("목록키").Value <> sListKey Then Exit Do
                        Dim NewVar As New _Var
                        NewVar.Var = "" & .Fields("변수").Value
                        NewVar.Name = "" & .Fields("명칭").Value
                        NewVar.Func = "" & .Fields("함수").Value
                        NewVar.Formula = "" & .Fields("산식").Value
                        List.VarList.Add(NewVar)
                        .MoveNext()
                    Loop
                End With
            End If
            '"목록키화면순서"
            _ForRS.Seek(">=", sListKey, -1)
            If Not _ForRS.NoMatch Then
                With _ForRS
                    Do While Not .EOF
                        If .Fields("목록키").Value <> sListKey Then Exit Do
                        Dim NewFormula As New _Formula
                        Dim Entry As String = "" & .Fields("요소").Value
                        NewFormula.Code = GetSanCode(Entry)
                        ' MoveNext must come before Continue Do; otherwise the loop would read the
                        ' same row forever.
                        If NewFormula.Code.Length = 0 Then
                            .MoveNext()
                            Continue Do
                        End If
                        ' The code is looked up with the full field text, and only afterwards is
                        ' the stored entry cut at the first line break.
                        If Entry.Length > 0 Then
                            If Entry.Contains(vbCrLf) Then Entry = Entry.Split(vbCrLf)(0)
                        End If
                        NewFormula.Entry = Entry
                        Dim Part As String = "" & .Fields("부위").Value
                        ' An empty part becomes (없음), so the part column and the ListName^Part tag
                        ' never carry an empty part.
                        If Part.Trim.Length = 0 Then Part = "(없음)"
                        NewFormula.Part = Part
                        NewFormula.Name = "" & .Fields("명칭").Value
                        NewFormula.Formula = "" & .Fields("산식").Value
                        List.FormulaList.Add(NewFormula)
                        .MoveNext()
                    Loop
                End With
            End If
            _MasterDictionary.Add(sListName, List)
        End If
    End Sub
#End Region

#Region "　　B. 변수에서 변수 찾아 변경 및 문자열 산식 계산"
    '산식변수 변환하기
    Private Sub FormulaRepace(ByVal NordaToTextDefaultWidth As Double, ByVal IsPart As Boolean, ByVal SanBlockList As List(Of _SanBlock))
        ' For each block, builds a variable dictionary, filters and renames formulas by colour
        ' when that option is on, substitutes variables into each formula, evaluates it and
        ' records the column widths. The part and name cache is shared by every block of one call.
        Dim PartAndNameDictionary_ColorIndex As New Dictionary(Of String, _PartAndName)
        For Each SanBlock As _SanBlock In SanBlockList
            ' Missing lists are replaced by empty ones so the loops below can run.
            If SanBlock.List.FormulaList Is Nothing Then SanBlock.List.FormulaList = New List(Of _Formula)
            If SanBlock.List.VarList Is Nothing Then SanBlock.List.VarList = New List(Of _Var)

            Dim ColorIndex As Integer = SanBlock.ColorIndex
            Dim MaxPartLen As Integer = 0
            Dim MaxNameLen As Integer = 0
            Dim MaxFormulaValueLen As Integer = 0
            Dim MaxFormulaCalcLen As Integer = 0
            ' A fresh dictionary for each block, since BASE and the other item values differ from
            ' symbol to symbol.
            Dim VarDictionary As New Dictionary(Of String, String)
            '//추가변수
            For Each Var As _Var In SanBlock.List.VarList
                ' List variables are added first and take precedence over the built-in names. A
                ' name repeated within one list makes Add throw, which ends the command through
                ' Run's Catch.
                VarDictionary.Add(Var.Var, Var.Formula)
            Next
            ' The built-in values are numbers stored as text in the string dictionary; BASE may
            ' also be a sum expression or per-segment text.
            If VarDictionary.ContainsKey(_ADDVARNAME_LEVEL) = False Then VarDictionary.Add(_ADDVARNAME_LEVEL, SanBlock.LevelValue)
            If VarDictionary.ContainsKey(_ADDVARNAME_BASE) = False Then VarDictionary.Add(_ADDVARNAME_BASE, SanBlock.Item.BaseValue)
            If VarDictionary.ContainsKey(_ADDVARNAME_ENTRY) = False Then VarDictionary.Add(_ADDVARNAME_ENTRY, SanBlock.Item.Entry)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRY) = False Then VarDictionary.Add(_ADDVARNAME_BENTRY, SanBlock.Item.BEntry)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRYL) = False Then VarDictionary.Add(_ADDVARNAME_BENTRYL, SanBlock.Item.BEntryL)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRYR) = False Then VarDictionary.Add(_ADDVARNAME_BENTRYR, SanBlock.Item.BEntryR)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRY, SanBlock.Item.LBEntry)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYL) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRYL, SanBlock.Item.LBEntryL)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYR) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRYR, SanBlock.Item.LBEntryR)
            ' Kind-specific variables are added after the common ones, under the same rule of
            ' never replacing a name already present.
            KindPerVarDictionaryAdd(VarDictionary, SanBlock.Item)

            Dim ExclusionList As List(Of Integer) = Nothing
            ' The exclusion list exists only in colour mode and is used only there.
            If _IsColorUse Then ExclusionList = New List(Of Integer)
            For Index As Integer = 0 To SanBlock.List.FormulaList.Count - 1
                Dim Formula As _Formula = SanBlock.List.FormulaList(Index)

                If _IsColorUse Then
                    ' Looks up the formula's entry at the symbol text's colour; if there is no
                    ' row, the formula is dropped for this block.
                    _SanDicRS.Seek("=", Formula.Entry, ColorIndex)
                    If _SanDicRS.NoMatch Then
                        ExclusionList.Add(Index)
                        Continue For
                    Else
                        Dim PartAndNameKey As String = Formula.Entry & "|" & ColorIndex
                        ' Later formulas with the same entry and colour reuse the first result.
                        ' From the cache, Part is replaced only under Change_ALL_Name_NameFormat,
                        ' and Name under any option except NoChange.
                        If PartAndNameDictionary_ColorIndex.ContainsKey(PartAndNameKey) Then
                            Dim PartAndName As _PartAndName = PartAndNameDictionary_ColorIndex(PartAndNameKey)
                            If _FormulaEntryEditOption = SolFormulaEntryEditOption.Change_ALL_Name_NameFormat Then Formula.Part = PartAndName.Part
                            If _FormulaEntryEditOption <> SolFormulaEntryEditOption.NoChange Then Formula.Name = PartAndName.Name
                        Else
                            Dim NewPartAndName As New _PartAndName
                            ' The name text joins the dictionary row's fields with a space, a
                            ' slash and a space. Change_ALL_Name_NameFormat also moves the
                            ' dictionary's 명칭 into the part.
                            Select Case _FormulaEntryEditOption
                                Case SolFormulaEntryEditOption.NoChange
                                    NewPartAndName.Part = Formula.Part
                                    NewPartAndName.Name = Formula.Name
                                Case SolFormulaEntryEditOption.Change_Name
                                    NewPartAndName.Part = Formula.Part
                                    NewPartAndName.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                                Case SolFormulaEntryEditOption.Change_Name_NameFormat
                                    NewPartAndName.Part = Formula.Part
                                    NewPartAndName.Name = _SanDicRS.Fields("명칭").Value & " / " & _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                                Case SolFormulaEntryEditOption.Change_ALL_Name_NameFormat
                                    NewPartAndName.Part = "" & _SanDicRS.Fields("명칭").Value
                                    NewPartAndName.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                            End Select
                            Formula.Part = NewPartAndName.Part
                            Formula.Name = NewPartAndName.Name
                            PartAndNameDictionary_ColorIndex.Add(PartAndNameKey, NewPartAndName)
                        End If
                    End If
                End If

                ' An empty formula shows no formula text and a result of 0, so zero exclusion
                ' hides it.
                If Formula.Formula.Trim.Length = 0 Then
                    Formula.FormulaValue = ""
                    Formula.FormulaCalcValue = "0"
                Else
                    ' With IsPart set, the tag includes the part, for example L0012^(없음).
                    Dim ListName As String = If(IsPart, SanBlock.List.ListName & "^" & Formula.Part, SanBlock.List.ListName)
                    Dim FormulaString As String = gfReplaceFormula(Formula.Formula, VarDictionary)
                    ' A symbol whose entry is - negates the whole formula: 3*2 becomes -(3*2).
                    If SanBlock.SymbolEntry = "-" AndAlso FormulaString.Length > 0 Then
                        FormulaString = "-(" & FormulaString & ")"
                    End If
                    ' If the replaced formula were 3*2 for list L0012 and entry X, the stored text
                    ' would be <L0012>X[3*2].
                    Dim Result As String = "<" & ListName & ">" & Formula.Entry & "[" & FormulaString & "]"
                    Formula.FormulaValue = Result

                    ' The result is rounded to the configured number of places with halves away
                    ' from zero, so 0.125 at two places gives 0.13, and is then stored as text.
                    Formula.FormulaCalcValue = Math.Round(gCalc.Evaluate(FormulaString), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                End If
                SanBlock.List.FormulaList(Index) = Formula
                ' gfLenH measures each text, and the maximum per column is carried across all of
                ' the block's formulas.
                Dim PartLen As Integer = gfLenH(Formula.Part)
                Dim NameLen As Integer = gfLenH(Formula.Name)
                Dim FormulaLen As Integer = gfLenH(Formula.FormulaValue)
                Dim CalcLen As Integer = gfLenH(Formula.FormulaCalcValue)
                If PartLen > MaxPartLen Then MaxPartLen = PartLen
                If NameLen > MaxNameLen Then MaxNameLen = NameLen
                If FormulaLen > MaxFormulaValueLen Then MaxFormulaValueLen = FormulaLen
                If CalcLen > MaxFormulaCalcLen Then MaxFormulaCalcLen = CalcLen

                ' Column widths are the running maximum length plus one margin character, times
                ' NordaToTextDefaultWidth. A longest name of 10 with width 2.5 gives 27.5. Rows
                ' dropped by the colour check leave the loop before this point, so they do not
                ' widen the box. Rows later dropped for a zero result still count.
                SanBlock.FormulaPartWidth = (MaxPartLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
                SanBlock.FormulaNameWidth = (MaxNameLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
                SanBlock.FormulaFormulaValueWidth = (MaxFormulaValueLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
                SanBlock.FormulaFormulaCalcValueWidth = (MaxFormulaCalcLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
            Next
            ' Excluded rows are removed from the highest index down, so the remaining indexes stay
            ' valid during removal.
            If _IsColorUse Then
                For Index As Integer = ExclusionList.Count - 1 To 0 Step -1
                    SanBlock.List.FormulaList.RemoveAt(ExclusionList(Index))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the variables that only some kinds supply, each only if its name is still free. Lines,
    ''' arcs and texts add HEIGHT; open polylines add WIDTH, HEIGHT and FLOOR; circles, ellipses,
    ''' closed polylines and hatches add their size and perimeter set; blocks add the sum strings
    ''' and crossing totals. Pipe text items add nothing here.
    ''' </summary>
    Private Sub KindPerVarDictionaryAdd(ByRef VarDictionary As Dictionary(Of String, String), ByRef Item As _Item)
        Select Case Item.ItemKind
            Case _ItemKind.Line
                Dim Line As _Line = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, Line.HeightValue)
            Case _ItemKind.Arc
                Dim Arc As _Arc = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, Arc.HeightValue)
            Case _ItemKind.Circle
                Dim Circle As _Circle = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, Circle.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_DEEP) = False Then VarDictionary.Add(_ADDVARNAME_DEEP, Circle.DeepValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, Circle.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, Circle.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, Circle.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, Circle.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, Circle.LengthValue)
            Case _ItemKind.Ellipse
                Dim Ellipse As _Ellipse = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, Ellipse.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, Ellipse.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, Ellipse.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, Ellipse.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, Ellipse.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, Ellipse.LengthValue)
            Case _ItemKind.Polyline
                Dim Polyline As _Polyline = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_WIDTH) = False Then VarDictionary.Add(_ADDVARNAME_WIDTH, Polyline.WidthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, Polyline.HeightValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, Polyline.FloorValue)
            Case _ItemKind.Polygon
                Dim Polygon As _Polygon = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, Polygon.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_DEEP) = False Then VarDictionary.Add(_ADDVARNAME_DEEP, Polygon.DeepValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, Polygon.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, Polygon.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, Polygon.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, Polygon.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, Polygon.LengthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, Polygon.FloorValue)
            Case _ItemKind.DBText
                Dim DBText As _DBText = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, DBText.HeightValue)
            Case _ItemKind.Hatch
                Dim Hatch As _Hatch = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, Hatch.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, Hatch.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, Hatch.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, Hatch.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, Hatch.LengthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, Hatch.FloorValue)
            ' BLINE, BPLINE, BLLINE and BPAREA are the sum strings from SetAddVar; PBENTRY and
            ' PLBENTRY are the totals SetAddVarAfter added from polylines crossing the block.
            Case _ItemKind.Block
                Dim Block As _Block = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_BLINE) = False Then VarDictionary.Add(_ADDVARNAME_BLINE, Block.BLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BPLINE) = False Then VarDictionary.Add(_ADDVARNAME_BPLINE, Block.BPLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BLLINE) = False Then VarDictionary.Add(_ADDVARNAME_BLLINE, Block.BLLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BPAREA) = False Then VarDictionary.Add(_ADDVARNAME_BPAREA, Block.BPArea)
                If VarDictionary.ContainsKey(_ADDVARNAME_PBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_PBENTRY, Block.PBEntryValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_PLBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_PLBENTRY, Block.PLBEntryValue)
        End Select
    End Sub
#End Region

#Region "　　C. Entry 설정"
    ''' <summary>
    ''' Sums the entries of all blocks whose box holds the start point into BEntryL, and of those
    ''' holding the end point into BEntryR. For each end it keeps the area's entry value for the
    ''' first such block, and LBEntryL or LBEntryR is that value minus the summed entries, or 0 when
    ''' the sum is 0.
    ''' </summary>
    Private Sub SetBEntry(ByVal Item As _Item, ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal AreaBox As SolAreaBox, ByVal BlockList As List(Of _Item))
        '타입지정 진행
        Dim IsStart As Boolean = False
        Dim IsEnd As Boolean = False

        Dim EntryConST As Double
        Dim EntryConED As Double
        For Each Block As _Block In BlockList
            '시작점 계산
            If gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, StartPoint) Then
                Item.BEntryL += Block.Entry
                If IsStart = False Then
                    EntryConST = AreaBox.GetEntryDouble(Block.ObjectId)
                    IsStart = True
                End If
            End If
            '끝점 계산
            If gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, EndPoint) Then
                Item.BEntryR += Block.Entry
                If IsEnd = False Then
                    IsEnd = True
                    EntryConED = AreaBox.GetEntryDouble(Block.ObjectId)
                End If
            End If
        Next

        Item.BEntry = Item.BEntryL + Item.BEntryR
        ' With the start inside blocks of entries 2 and 3, the first having area value 10, BEntryL
        ' is 5 and LBEntryL is 5. An end inside only zero-entry blocks gives 0 for both values.
        Item.LBEntryL = If(Item.BEntryL = 0, 0, EntryConST - Item.BEntryL)
        Item.LBEntryR = If(Item.BEntryR = 0, 0, EntryConED - Item.BEntryR)
        Item.LBEntry = Item.LBEntryL + Item.LBEntryR
    End Sub
#End Region

#End Region

End Class
End Namespace
