' Declares the built-in formula variable names and the data types the quantity-box builder works
' with: list, variable and formula rows copied from the variable database, and one item class per
' drawing entity kind. Each item constructor reads its entity once, converting lengths and areas
' through Common.AutoCad.Unit, and reads the entity's entry value from its extension data. Later
' matching and formula substitution then work on these stored values instead of the entities. Zero
' thickness, width or elevation is stored as 1, so a formula multiplying by it leaves the value
' unchanged.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPackLayerMethod

        ''' <summary>
        ''' Keys of the per-block variable map in FormulaRepace; formulas refer to built-in values
        ''' by these exact names.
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

        ''' <summary>
        ''' Thickness, constant width and elevation of the matched item, in converted units and
        ''' rounded to 3 places.
        ''' </summary>
        Private Const _ADDVARNAME_WIDTH As String = "WIDTH"
        Private Const _ADDVARNAME_HEIGHT As String = "HEIGHT"
        Private Const _ADDVARNAME_FLOOR As String = "FLOOR"

        ''' <summary>
        ''' Size values of circles, ellipses, polygons and hatches; which ones exist depends on the
        ''' item kind, as chosen in KindPerVarDictionaryAdd.
        ''' </summary>
        Private Const _ADDVARNAME_FENCE As String = "FENCE"
        Private Const _ADDVARNAME_DEEP As String = "DEEP"
        Private Const _ADDVARNAME_LONG As String = "LONG"
        Private Const _ADDVARNAME_SHORT As String = "SHORT"
        Private Const _ADDVARNAME_LENGTH As String = "LENGTH"
        Private Const _ADDVARNAME_HOR As String = "HOR"
        Private Const _ADDVARNAME_VER As String = "VER"

        ''' <summary>
        ''' Formula strings built per block in SetAddVar from the curves touching its extents.
        ''' </summary>
        Private Const _ADDVARNAME_BLINE As String = "BLINE"
        Private Const _ADDVARNAME_BPLINE As String = "BPLINE"
        Private Const _ADDVARNAME_BLLINE As String = "BLLINE"
        Private Const _ADDVARNAME_BPAREA As String = "BPAREA"

        ''' <summary>
        ''' Sums added to blocks in SetAddVarAfter from open polylines passing through them.
        ''' </summary>
        Private Const _ADDVARNAME_PBENTRY As String = "PBENTRY"
        Private Const _ADDVARNAME_PLBENTRY As String = "PLBENTRY"

        ''' <summary>
        ''' Part and name chosen for one entry and color, reused for every later block with the same
        ''' pair.
        ''' </summary>
        Private Class _PartAndName
            Public Part As String
            Public Name As String
        End Class

        ''' <summary>
        ''' One row of the 변수 table; Formula is the text that replaces Var when formulas are
        ''' expanded.
        ''' </summary>
        Private Class _Var
            Public Var As String
            Public Name As String
            Public Func As String
            Public Formula As String

            ''' <summary>
            ''' Copies the fields into an existing instance; the target reference itself is not
            ''' replaced.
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
        ''' One row of the 산식 table plus results: Code is the material code, FormulaValue the
        ''' labelled formula text, FormulaCalcValue the rounded result as a string.
        ''' </summary>
        Private Class _Formula
            Public Code As String
            Public Entry As String
            Public Part As String
            Public Name As String
            Public Formula As String
            Public FormulaValue As String
            Public FormulaCalcValue As String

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
        ''' Pairs a closed polyline with its area, read once so the sort does not query the entity
        ''' for each comparison.
        ''' </summary>
        Private Class _SlabSortItem
            Public Polyline As Polyline
            Public Area As Double

            Public Sub New(ByRef Polyline As Polyline)
                Me.Polyline = Polyline
                Me.Area = DirectCast(Polyline, Curve).Area
            End Sub
        End Class

        ''' <summary>
        ''' A list's variables and formulas as cached per list name.
        ''' </summary>
        Private Class _List
            Public ListName As String
            Public VarList As New List(Of _Var)
            Public FormulaList As New List(Of _Formula)

            ''' <summary>
            ''' Deep copy: new _Var and _Formula objects are appended to the target's lists, so the
            ''' target should start empty, as each _SanBlock's list does.
            ''' </summary>
            Public Sub CopyTo(ByRef List As _List)
                Dim t As _List = List
                With t
                    .ListName = Me.ListName

                    For Each cVar As _Var In Me.VarList
                        Dim t1 As New _Var
                        cVar.CopyTo(t1)
                        .VarList.Add(t1)
                    Next

                    For Each cFormula As _Formula In Me.FormulaList
                        Dim t1 As New _Formula
                        cFormula.CopyTo(t1)
                        .FormulaList.Add(t1)
                    Next
                End With
            End Sub
        End Class

        ''' <summary>
        ''' One box to write: the symbol's color, position and entry, the matched item, and column
        ''' widths computed in FormulaRepace.
        ''' </summary>
        Private Class _SanBlock
            Public ListName As String
            Public ColorIndex As Integer
            Public InsertPoint As Point3d
            Public List As New _List
            Public Item As New _Item
            Public LevelValue As Double
            Public SymbolEntry As String
            Public FormulaPartWidth As Double
            Public FormulaNameWidth As Double
            Public FormulaFormulaValueWidth As Double
            Public FormulaFormulaCalcValueWidth As Double
        End Class

        ''' <summary>
        ''' KindPerVarDictionaryAdd switches on this to cast an item back to its class.
        ''' </summary>
        Private Enum _ItemKind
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
        ''' Common item data. BaseValue is the string substituted for BASE (length, area, text or
        ''' "1"); LayerTail is the layer name without its first character and is compared with a
        ''' symbol's digits. The BEntry fields are filled only by SetBEntry on lines, arcs and open
        ''' polylines.
        ''' </summary>
        Private Class _Item
            Friend ObjectId As ObjectId
            Friend ItemKind As _ItemKind
            Friend InsertPoint As Point3d
            Friend BaseValue As String
            Friend LayerTail As String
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
            Friend StartPoint As Point3d
            Friend EndPoint As Point3d
            Friend HeightValue As Double

            ''' <summary>
            ''' BaseValue is the length divided by Common.AutoCad.Unit.Length and rounded to
            ''' ItemDecPoint places: with a unit length of 1000 and 3 places, 3500 becomes "3.5".
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Line As Line, ItemDecPoint As Integer)
                MyBase.ItemKind = _ItemKind.Line

                With Line
                    MyBase.ObjectId = Line.ObjectId
                    MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                    MyBase.BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    Me.StartPoint = .StartPoint
                    Me.EndPoint = .EndPoint
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Line))
                    ' Zero thickness gives 1; otherwise thickness in converted units rounded to 3
                    ' places.
                    Me.HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                End With
            End Sub

            ''' <summary>
            ''' Sums the entries of every block whose extents contain the start point into BEntryL,
            ''' and likewise the end point into BEntryR. The first such block at each end also
            ''' supplies that block's work-area entry, and LB values are that entry minus the sum.
            ''' Example: start in one block with entry 2 whose area entry is 10 gives BEntryL 2 and
            ''' LBEntryL 8; an end with no block gives 0 for both.
            ''' </summary>
            Public Sub SetBEntry(ByVal AreaBox As SolAreaBox, ByRef BlockList As List(Of _Item))
                Dim spFind As Boolean = False
                Dim epFind As Boolean = False
                Dim sollEntry As Double
                Dim eollEntry As Double

                For Each Item As _Item In BlockList
                    ' The list passed in is the block list, so every element is a _Block and the
                    ' conversion holds.
                    Dim t As _Block = Item

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.StartPoint) Then
                        ' Values accumulate with +=, so this must run once per item; SetAddVar
                        ' calls it once per work area on freshly built items.
                        MyBase.BEntryL += t.Entry
                        If spFind = False Then
                            sollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            spFind = True
                        End If
                    End If

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.EndPoint) Then
                        MyBase.BEntryR += t.Entry
                        If epFind = False Then
                            eollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            epFind = True
                        End If
                    End If
                Next

                MyBase.BEntry = MyBase.BEntryL + MyBase.BEntryR
                MyBase.LBEntryL = If(MyBase.BEntryL = 0, 0, sollEntry - MyBase.BEntryL)
                MyBase.LBEntryR = If(MyBase.BEntryR = 0, 0, eollEntry - MyBase.BEntryR)
                MyBase.LBEntry = MyBase.LBEntryL + MyBase.LBEntryR
            End Sub
        End Class

        Private Class _Arc
            Inherits _Item
            Friend BasePolyline As cPolyline
            Friend StartPoint As Point3d
            Friend EndPoint As Point3d
            Friend HeightValue As Double

            Public Sub New(ByRef Trans As Transaction, ByRef Arc As Arc)
                MyBase.ItemKind = _ItemKind.Arc

                With Arc
                    Me.BasePolyline = New cPolyline(Arc)

                    MyBase.ObjectId = Arc.ObjectId
                    MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointArcOnPercent(Arc, 0.493)
                    MyBase.BaseValue = Unit.GetLength(.Length).ToString
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    Me.StartPoint = DirectCast(Arc, Curve).StartPoint
                    Me.EndPoint = DirectCast(Arc, Curve).EndPoint
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Arc))
                    Me.HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                End With
            End Sub

            ''' <summary>
            ''' Same rule as the line's SetBEntry, using the arc's start and end points.
            ''' </summary>
            Public Sub SetBEntry(ByVal AreaBox As SolAreaBox, ByRef BlockList As List(Of _Item))
                Dim spFind As Boolean = False
                Dim epFind As Boolean = False
                Dim sollEntry As Double
                Dim eollEntry As Double

                For Each Item As _Item In BlockList
                    Dim t As _Block = Item

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.StartPoint) Then
                        MyBase.BEntryL += t.Entry
                        If spFind = False Then
                            sollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            spFind = True
                        End If
                    End If

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.EndPoint) Then
                        MyBase.BEntryR += t.Entry
                        If epFind = False Then
                            eollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            epFind = True
                        End If
                    End If
                Next

                MyBase.BEntry = MyBase.BEntryL + MyBase.BEntryR
                MyBase.LBEntryL = If(MyBase.BEntryL = 0, 0, sollEntry - MyBase.BEntryL)
                MyBase.LBEntryR = If(MyBase.BEntryR = 0, 0, eollEntry - MyBase.BEntryR)
                MyBase.LBEntry = MyBase.LBEntryL + MyBase.LBEntryR
            End Sub
        End Class

        Private Class _Polyline
            Inherits _Item
            Friend BasePolyline As cPolyline
            Friend StartPoint As Point3d
            Friend EndPoint As Point3d
            Friend WidthValue As Double
            Friend HeightValue As Double
            Friend FloorValue As Double

            ''' <summary>
            ''' Open polyline: BaseValue is either the per-segment length formula from cPolyline or
            ''' the single rounded total length, chosen by IsPolylineSegmentPerValue.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline, ByVal IsPolylineSegmentPerValue As Boolean, ItemDecPoint As Integer)
                MyBase.ItemKind = _ItemKind.Polyline

                With Polyline
                    Me.BasePolyline = New cPolyline(Polyline)

                    MyBase.ObjectId = Polyline.ObjectId
                    MyBase.InsertPoint = Me.BasePolyline.GetPercentOnPoint(0.493)
                    If IsPolylineSegmentPerValue Then
                        MyBase.BaseValue = Me.BasePolyline.GetFormulaSegmentPerLength(ItemDecPoint)
                    Else
                        MyBase.BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                    End If
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    Me.StartPoint = DirectCast(Polyline, Curve).StartPoint
                    Me.EndPoint = DirectCast(Polyline, Curve).EndPoint
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                    Me.WidthValue = If(.ConstantWidth = 0, 1, Math.Round(.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                    Me.HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                    ' Elevation of 0 becomes 1, like width and thickness above.
                    Me.FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                End With
            End Sub

            ''' <summary>
            ''' Same rule as the line's SetBEntry, using the polyline's first and last points.
            ''' </summary>
            Public Sub SetBEntry(ByVal AreaBox As SolAreaBox, ByRef BlockList As List(Of _Item))
                Dim spFind As Boolean = False
                Dim epFind As Boolean = False
                Dim sollEntry As Double
                Dim eollEntry As Double

                For Each Item As _Item In BlockList
                    Dim t As _Block = Item

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.StartPoint) Then
                        MyBase.BEntryL += t.Entry
                        If spFind = False Then
                            sollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            spFind = True
                        End If
                    End If

                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(t.MinPoint, t.MaxPoint, Me.EndPoint) Then
                        MyBase.BEntryR += t.Entry
                        If epFind = False Then
                            eollEntry = AreaBox.GetEntryDouble(t.ObjectId)
                            epFind = True
                        End If
                    End If
                Next

                MyBase.BEntry = MyBase.BEntryL + MyBase.BEntryR
                MyBase.LBEntryL = If(MyBase.BEntryL = 0, 0, sollEntry - MyBase.BEntryL)
                MyBase.LBEntryR = If(MyBase.BEntryR = 0, 0, eollEntry - MyBase.BEntryR)
                MyBase.LBEntry = MyBase.LBEntryL + MyBase.LBEntryR
            End Sub
        End Class

        Private Class _DBText
            Inherits _Item
            Friend HeightValue As Double

            ''' <summary>
            ''' Anchor is the text position moved along its rotation by the text's width; for a
            ''' rotated text the rotation is set to 0 only to measure the unrotated width, then
            ''' restored.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef DBText As DBText)
                MyBase.ItemKind = _ItemKind.DBText

                With DBText
                    MyBase.ObjectId = DBText.ObjectId
                    If DBText.Rotation <> 0 Then
                        ' The text was opened for read, so it must be upgraded before Rotation can
                        ' be changed, even temporarily.
                        .UpgradeOpen()
                        Dim oldRotation As Double = .Rotation

                        .Rotation = 0
                        Dim t As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X

                        .Rotation = oldRotation

                        MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, t)
                    Else
                        Dim t As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, t)
                    End If
                    ' The text with spaces removed and upper-cased becomes the value substituted
                    ' for BASE.
                    MyBase.BaseValue = .TextString.Replace(" ", "").ToUpper
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, DBText))
                    Me.HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                End With
            End Sub
        End Class

        Private Class _PipeText
            Inherits _Item

            ''' <summary>
            ''' Built from the symbol text itself rather than a drawing item; BaseValue "1" and
            ''' Entry 0, LayerTail is left unset, and no other values are read.
            ''' </summary>
            Public Sub New(ByRef DBText As DBText)
                MyBase.ItemKind = _ItemKind.PipeText

                With DBText
                    MyBase.ObjectId = DBText.ObjectId
                    If DBText.Rotation <> 0 Then
                        .UpgradeOpen()
                        Dim oldRotation As Double = .Rotation

                        .Rotation = 0
                        Dim t As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X

                        .Rotation = oldRotation

                        MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, t)
                    Else
                        Dim t As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        MyBase.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, t)
                    End If
                    MyBase.BaseValue = "1"
                    MyBase.Entry = 0
                End With
            End Sub
        End Class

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

            ''' <summary>
            ''' Block anchor is the center of its best-fit extents; BaseValue "1" so BASE counts
            ''' each block once, and the extents box is what SetAddVar and SetBEntry test against.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Block As BlockReference)
                MyBase.ItemKind = _ItemKind.Block

                With Block
                    Me.BaseBlock = Block

                    MyBase.ObjectId = Block.ObjectId
                    Dim t As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                    Me.MinPoint = t.MinPoint
                    Me.MaxPoint = t.MaxPoint
                    MyBase.InsertPoint = Common.AutoCad.Geometry.GetCenter2d(Me.MinPoint, Me.MaxPoint)
                    MyBase.BaseValue = "1"
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Block))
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

            ''' <summary>
            ''' Anchor is the center of the hatch extents; BaseValue is its converted area.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Hatch As Hatch)
                MyBase.ItemKind = _ItemKind.Hatch

                With Hatch
                    MyBase.ObjectId = Hatch.ObjectId
                    MyBase.InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    MyBase.BaseValue = Unit.GetArea(.Area).ToString
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Hatch))

                    Dim startpoint As Point3d = .GeometricExtents.MinPoint
                    Dim endpoint As Point3d = .GeometricExtents.MaxPoint
                    Dim d1 As Double = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim d2 As Double = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim area As Double = Unit.GetArea(.Area)
                    ' LENGTH is the side of a square of equal area; LONG is the larger extents
                    ' side, and SHORT is the area divided by LONG. Extents 4 by 2.5 with area 10
                    ' give LONG 4, SHORT 2.5 and LENGTH 3.162.
                    Me.LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                    Me.LongValue = Math.Max(d1, d2)
                    Me.ShortValue = Math.Round(area / Me.LongValue, 3, MidpointRounding.AwayFromZero)
                    Me.HorValue = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.VerValue = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                End With
            End Sub
        End Class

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


            ''' <summary>
            ''' Closed polyline: anchor is its centroid, Length and FENCE its converted perimeter
            ''' (FENCE falls back to 1 when the length is 0), and BaseValue its converted area.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline)
                MyBase.ItemKind = _ItemKind.Polygon

                With Polyline
                    Me.BasePolyline = New cPolyline(Polyline)

                    MyBase.ObjectId = Polyline.ObjectId
                    MyBase.InsertPoint = Me.BasePolyline.GetCentroid()
                    Me.Length = Unit.GetLength(.Length)
                    MyBase.BaseValue = Unit.GetArea(DirectCast(Polyline, Curve).Area).ToString

                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                    Me.FenceValue = If(.Length = 0, 1, Unit.GetLength(.Length))
                    Me.DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                    Dim startpoint As Point3d = .GeometricExtents.MinPoint
                    Dim endpoint As Point3d = .GeometricExtents.MaxPoint
                    Dim d1 As Double = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim d2 As Double = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim area As Double = Unit.GetArea(DirectCast(Polyline, Curve).Area)
                    ' Derived sizes follow the same rule as for hatches: square side of equal
                    ' area, larger extents side, and area divided by that side.
                    Me.LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                    Me.LongValue = Math.Max(d1, d2)
                    Me.ShortValue = Math.Round(area / Me.LongValue, 3, MidpointRounding.AwayFromZero)
                    Me.HorValue = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.VerValue = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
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


            ''' <summary>
            ''' Anchor is the center of the extents; Length and FENCE are the circumference in
            ''' converted units, and BaseValue is the converted area.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Circle As Circle)
                MyBase.ItemKind = _ItemKind.Circle

                With Circle
                    Me.BasePolyline = New cPolyline(Circle)

                    MyBase.ObjectId = Circle.ObjectId
                    MyBase.InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    Me.Length = Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    MyBase.BaseValue = Unit.GetArea(DirectCast(Circle, Curve).Area).ToString
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Circle))
                    Me.FenceValue = If(.Circumference = 0, 1, Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                    Me.DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                    Dim startpoint As Point3d = .GeometricExtents.MinPoint
                    Dim endpoint As Point3d = .GeometricExtents.MaxPoint
                    Dim d1 As Double = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim d2 As Double = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim area As Double = Unit.GetArea(DirectCast(Circle, Curve).Area)
                    ' Size values follow the hatch rule; for a circle the extents are square, so
                    ' LONG equals HOR and VER.
                    Me.LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                    Me.LongValue = Math.Max(d1, d2)
                    Me.ShortValue = Math.Round(area / Me.LongValue, 3, MidpointRounding.AwayFromZero)
                    Me.HorValue = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.VerValue = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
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


            ''' <summary>
            ''' Length and FENCE use the length of the cPolyline built from the ellipse; FENCE falls
            ''' back to 1 only when the major radius is 0.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef Ellipse As Ellipse)
                MyBase.ItemKind = _ItemKind.Ellipse

                With Ellipse
                    Me.BasePolyline = New cPolyline(Ellipse)

                    MyBase.ObjectId = Ellipse.ObjectId
                    MyBase.InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    Dim halfLength As Double = Me.BasePolyline.BasePolyline.Length
                    Me.Length = Math.Round(halfLength / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    MyBase.BaseValue = Unit.GetArea(DirectCast(Ellipse, Curve).Area).ToString
                    MyBase.LayerTail = .Layer.Remove(0, 1)
                    MyBase.Entry = Convert.ToDouble(ExtDict.GetEntityValue_EntryDouble(Trans, Ellipse))
                    Me.FenceValue = If(.MajorRadius = 0, 1, Math.Round(halfLength / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                    Dim startpoint As Point3d = .GeometricExtents.MinPoint
                    Dim endpoint As Point3d = .GeometricExtents.MaxPoint
                    Dim d1 As Double = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim d2 As Double = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Dim area As Double = Unit.GetArea(DirectCast(Ellipse, Curve).Area)
                    ' Size values follow the hatch rule: square side of equal area, larger extents
                    ' side, and area divided by that side.
                    Me.LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)

                    Me.LongValue = Math.Max(d1, d2)
                    Me.ShortValue = Math.Round(area / Me.LongValue, 3, MidpointRounding.AwayFromZero)
                    Me.HorValue = Math.Round((endpoint.X - startpoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Me.VerValue = Math.Round((endpoint.Y - startpoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                End With
            End Sub
        End Class

    End Class
End Namespace
