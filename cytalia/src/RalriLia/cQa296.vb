' Builds a quantity table from the user's selection in the drawing. Each supported entity is
' wrapped in an item object, and items of the same layer and kind are merged into one group. Each
' group's count, area, length and a length formula are written as text rows at a picked point. Run
' drives the flow in one transaction: select, pick a point, group entities in a dictionary,
' measure column widths, then draw a header and one row per group. The item subclasses read the
' shared decimal-place setting that Run stores before any item is built, and TextWriter adds the
' output text inside the same transaction, so nothing appears unless the commit is reached.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Unit
Imports cytalia.Common.Util

Imports cytalia.Sol
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
Public Class cQa296
    Inherits MelteLorCommand

    ' 소수점 이하 자리수
    Private Shared _DecPoint As Integer


    ''' <summary>
    ''' Kind of a grouped row. Together with the layer name and the type name, it forms the grouping
    ''' key built in Run.
    ''' </summary>
    Private Enum _ItemType As Integer
        Line
        Arc
        Polyline
        Circle
        Ellipse
        Hatch
        Block
        Text
    End Enum

    ''' <summary>
    ''' Returns quietly if the selection or the point prompt is cancelled. Both exits happen before
    ''' the transaction is started, so there is nothing to dispose.
    ''' </summary>
    Public Overrides Sub Run()

        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdText As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdText)

        Dim SolSelect As New Admin.AutoCad.SolSelect
        Dim UserSelection As SelectionSet = SolSelect.GetSolKnownTypeUserSelection(Ed, "")
        If UserSelection Is Nothing Then Exit Sub

        ' The header baseline is placed one text height below this point, so the point marks the
        ' upper-left corner of the table.
        Dim InsPoint As PromptPointResult = Ed.GetPoint(vbLf & "삽입점을 지정하세요")
        If Not InsPoint.Status = PromptStatus.OK Then Exit Sub

        Dim Db As Database = Ed.Document.Database
        Dim Trans As Transaction = Db.TransactionManager.StartTransaction()
        Try
            ' This must run before the loop, because each item's constructor calls Add, which
            ' rounds with this value.
            _DecPoint = Formula.GetDecCurrent

            ' ItemDict holds one accumulating item per key. SortList keeps the same keys so the
            ' rows can be put in order later.
            Dim ItemDict As New Dictionary(Of String, _Item)
            Dim SortList As New List(Of String)
            For Each Pl As SelectedObject In UserSelection
                Dim Ent As Entity = Trans.GetObject(Pl.ObjectId, OpenMode.ForRead)

                ' A new item is built for every entity, and its constructor already counts that
                ' entity. When the key already exists, this new item is dropped and the entity is
                ' added to the stored item instead, so each entity is counted exactly once.
                Dim Inst As _Item = Nothing
                ' Only these eight entity types are tallied. Any other selected entity is skipped
                ' by Continue For.
                Select Case True
                    Case TypeOf Ent Is Line
                        Inst = New _Line(DirectCast(Ent, Line))

                    Case TypeOf Ent Is Arc
                        Inst = New _Arc(DirectCast(Ent, Arc))

                    Case TypeOf Ent Is Polyline
                        Inst = New _Polyline(DirectCast(Ent, Polyline))

                    Case TypeOf Ent Is Circle
                        Inst = New _Circle(DirectCast(Ent, Circle))

                    Case TypeOf Ent Is Ellipse
                        Inst = New _Ellipse(DirectCast(Ent, Ellipse))

                    Case TypeOf Ent Is Hatch
                        Inst = New _Hatch(DirectCast(Ent, Hatch))

                    Case TypeOf Ent Is BlockReference
                        Inst = New _Block(DirectCast(Ent, BlockReference))

                    Case TypeOf Ent Is DBText
                        Inst = New _Text(DirectCast(Ent, DBText))

                    Case Else
                        Continue For

                End Select

                ' The key combines layer, kind and type name. Two lines on the same layer share
                ' one row, while a line and an arc on that layer stay separate.
                Dim Key As String = Inst.LayerName & "," & Inst.Type & "," & Inst.TypeName
                If ItemDict.ContainsKey(Key) Then
                    ItemDict(Key).Add(Ent)

                Else
                    SortList.Add(Key)
                    ItemDict.Add(Key, Inst)

                End If

            Next

            If ItemDict.Count > 0 Then
                ' The keys sort as strings, so the rows come out ordered by the converted layer
                ' name first and by kind second.
                SortList.Sort()

                ' Each column width starts at 4 and grows to the largest gfLenH value in that
                ' column. The formula column gets no width because it is last and no column
                ' follows it.
                Dim NoLength As Integer = 4
                Dim TypeLength As Integer = 4
                Dim CntLength As Integer = 4
                Dim AreaLength As Integer = 4
                Dim LengthLength As Integer = 4
                For Each Key As String In SortList
                    Dim Itm As _Item = ItemDict(Key)

                    Dim NoStrLen As Integer = gfLenH(Itm.LayerName)
                    If NoLength < NoStrLen Then NoLength = NoStrLen

                    Dim TypeNm As String = Itm.TypeName
                    Dim TypeNmStrLen As Integer = gfLenH(TypeNm)
                    If TypeLength < TypeNmStrLen Then TypeLength = TypeNmStrLen

                    Dim Cnt As Integer = Itm.Count
                    Dim CntStrLen As Integer = gfLenH(Cnt.ToString)
                    If CntLength < CntStrLen Then CntLength = CntStrLen

                    Dim Area As Decimal = Itm.Area
                    Dim AreaStrLen As Integer = gfLenH(Area.ToString)
                    If AreaLength < AreaStrLen Then AreaLength = AreaStrLen

                    Dim Length As Decimal = Itm.Length
                    Dim LengthStrLen As Integer = gfLenH(Length.ToString)
                    If LengthLength < LengthStrLen Then LengthLength = LengthStrLen

                Next

                ' The layer table is opened for write for Layer.CreateLayer, and the current space
                ' is opened for write so TextWriter can append text to it.
                Dim LayerTable As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)
                Dim BlockRecord As BlockTableRecord = Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)

                Layer.CreateLayer(Trans, Db, LayerTable, "!솔규격")

                Dim TextHeight As Double = GetTextHeight()
                Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, Db.TextStyleTableId)
                ' TextWidth is the width of one character unit, so the column offsets below are
                ' counts of characters multiplied by this width.
                Dim TextWidth As Double = SolTextStyle.GetWidth(TextHeight, TextStyleId)

                Dim ColumnGap As Integer = 2

                Dim Pos As Point3d = InsPoint.Value
                Dim X0 As Double = Pos.X
                ' Example: with NoLength 6, ColumnGap 2 and TextWidth 50, X1 = X0 + 8 * 50 = X0 +
                ' 400. Each later column start adds its own width plus the gap in the same way.
                Dim X1 As Double = X0 + (NoLength + ColumnGap) * TextWidth
                Dim X2 As Double = X1 + (TypeLength + ColumnGap) * TextWidth
                Dim X3 As Double = X2 + (CntLength + ColumnGap) * TextWidth
                Dim X4 As Double = X3 + (AreaLength + ColumnGap) * TextWidth
                Dim X5 As Double = X4 + (LengthLength + ColumnGap) * TextWidth

                Dim TextObj As New TextWriter(Trans, BlockRecord, TextHeight, TextStyleId)

                Dim TextXList As Double() = {X0, X1, X2, X3, X4, X5}
                ' ColCount is 5, so the loops from 0 to ColCount cover all six X positions and all
                ' six headers.
                Dim ColCount As Integer = TextXList.Length - 1

                Dim TextY As Double = Pos.Y - TextHeight
                Dim TextZ As Double = 0

                Dim HeaderList As String() = {"번호", "구분", "개소", "면적", "길이", "산식"}
                For Col As Integer = 0 To ColCount
                    Dim NewPoint As New Point3d(TextXList(Col), TextY, TextZ)
                    TextObj.Write(HeaderList(Col), NewPoint)

                Next

                ' Each row sits two text heights below the previous one, which leaves one blank
                ' text height between rows.
                TextY -= TextHeight * 2

                For Each Key As String In SortList
                    Dim Itm As _Item = ItemDict(Key)

                    ' Count, Area and Length are converted to strings implicitly when placed in
                    ' this String array. Reading LengthFormula here rebuilds the formula if
                    ' entities were added since it was last built.
                    Dim DataList As String() = {Itm.LayerName,
                                                Itm.TypeName,
                                                Itm.Count,
                                                Itm.Area,
                                                Itm.Length,
                                                Itm.LengthFormula}
                    ' Only the first column, which holds the converted layer string, goes through
                    ' WriteNumber. That text lands on the layer "-" plus the layer name with
                    ' ByLayer colour, while columns 1 to 5 go on the fixed layer.
                    For Col As Integer = 0 To 0
                        Dim NewPoint As New Point3d(TextXList(Col), TextY, TextZ)
                        TextObj.WriteNumber(DataList(Col), NewPoint, "-" & Itm.LayerName)

                    Next

                    For Col As Integer = 1 To ColCount
                        Dim NewPoint As New Point3d(TextXList(Col), TextY, TextZ)
                        TextObj.Write(DataList(Col), NewPoint)

                    Next

                    TextY -= TextHeight * 2

                Next

                ' Commit happens only in the non-empty branch. When there is nothing to write or
                ' an exception is thrown, Finally disposes the transaction without a commit, which
                ' aborts it, so no partial table remains.
                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Ed, CmdText)

            Else
                Ed.WriteMessage(vbLf &
                                CmdText & " - 작성할 내용이 없습니다")
            End If

        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Ed, CmdText, ex)

        Finally
            Trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Holds the transaction, the target block record, the text height and the style. Each call
    ''' creates one DBText, appends it and registers it with the transaction, so the writer is
    ''' usable only while that transaction is open.
    ''' </summary>
    Private Class TextWriter

        Private Trans As Transaction
        Private BlockRecord As BlockTableRecord
        Private TextHeight As Double
        Private TextStyleId As ObjectId


        Public Sub New(Trans As Transaction, BlockRecord As BlockTableRecord, TextHeight As Double, TextStyleId As ObjectId)

            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.TextHeight = TextHeight
            Me.TextStyleId = TextStyleId

        End Sub

        ''' <summary>
        ''' Used for the header and every data column except the first. It always uses layer "!솔규격"
        ''' and colour index 255.
        ''' </summary>
        Public Sub Write(TextString As String, Position As Point3d)

            Dim Obj As New DBText()
            Obj.TextString = TextString
            Obj.Layer = "!솔규격"
            Obj.Height = TextHeight
            Obj.ColorIndex = 255
            Obj.Position = Position
            Version.SetTextStyleId(Obj, TextStyleId)
            BlockRecord.AppendEntity(Obj)
            Trans.AddNewlyCreatedDBObject(Obj, True)

        End Sub

        ''' <summary>
        ''' The caller chooses the layer, and the colour follows that layer through
        ''' gCAD_COLOR_BYLAYER.
        ''' </summary>
        Public Sub WriteNumber(TextString As String, Position As Point3d, LayerName As String)

            Dim Obj As New DBText()
            Obj.TextString = TextString
            Obj.Layer = LayerName
            Obj.Height = TextHeight
            Obj.ColorIndex = gCAD_COLOR_BYLAYER
            Obj.Position = Position
            Version.SetTextStyleId(Obj, TextStyleId)
            BlockRecord.AppendEntity(Obj)
            Trans.AddNewlyCreatedDBObject(Obj, True)

        End Sub

    End Class

    ''' <summary>
    ''' Base of the per-kind accumulators. Count, area and length totals grow with each Add.
    ''' FormulaDict maps each distinct rounded value to how often it occurs, and FormulaValueList
    ''' keeps those distinct values in insertion order. Both are typed Object and used late-bound,
    ''' so subclasses can fill them with Decimal or String collections. The block and hatch classes
    ''' never create them.
    ''' </summary>
    Private MustInherit Class _Item
        Protected _Type As _ItemType
        Protected _TypeName As String
        Protected _LayerName As String
        Protected _Count As Integer
        Protected _Area As Decimal
        Protected _Length As Decimal

        ''' <summary>
        ''' Dirty flag. Add sets it and GetFormula clears it, so LengthFormula rebuilds the string
        ''' only after new entities arrive.
        ''' </summary>
        Protected _ChangedLength As Boolean
        Private _LengthFormula As String
        Protected FormulaDict As Object
        Protected FormulaValueList As Object


        Public ReadOnly Property Type As _ItemType
            Get
                Return _Type
            End Get
        End Property

        Public ReadOnly Property TypeName As String
            Get
                Return _TypeName
            End Get
        End Property

        Public ReadOnly Property LayerName As String
            Get
                Return _LayerName
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _Count
            End Get
        End Property

        Public ReadOnly Property Area As Decimal
            Get
                ' Area and Length pass through MathUtil.DecimalG29 when read. The stored totals
                ' are left as accumulated.
                Return MathUtil.DecimalG29(_Area)
            End Get
        End Property


        Public ReadOnly Property Length As Decimal
            Get
                Return MathUtil.DecimalG29(_Length)
            End Get
        End Property

        ''' <summary>
        ''' Returns the cached formula unless Add has run since the last build.
        ''' </summary>
        Public ReadOnly Property LengthFormula As String
            Get
                If _ChangedLength Then
                    _LengthFormula = GetFormula()

                End If

                Return _LengthFormula
            End Get
        End Property

        Public Sub New(Entity As Entity)
            ' The stored name is the result of Layer.GetNumberStringBySolTypeLayerName, not the
            ' raw layer name. Grouping and the first column therefore use this converted value,
            ' and different layers that convert to the same string share rows.
            _LayerName = Layer.GetNumberStringBySolTypeLayerName(Entity.Layer)

        End Sub

        Public MustOverride Sub Add(Entity As Entity)

        ''' <summary>
        ''' Example: lengths 2.5, 2.5 and 1 give FormulaDict {2.5→2, 1→1} and the list [2.5, 1].
        ''' This builds "+2.5*2+1", and dropping the leading plus gives "2.5*2+1". Zero values are
        ''' skipped, so if every value is zero the result is an empty string.
        ''' </summary>
        Public Overridable Function GetFormula() As String

            ' Sort followed by Reverse leaves the distinct values in descending order.
            FormulaValueList.Sort()
            FormulaValueList.Reverse()

            Dim Values As New System.Text.StringBuilder()
            For Each Num As Decimal In FormulaValueList
                If Num = 0 Then Continue For

                Dim Cnt As Integer = FormulaDict.Item(Num)

                If Cnt = 1 Then
                    Values.Append("+" & Num)

                Else
                    Values.Append("+" & Num & "*" & Cnt.ToString)

                End If

            Next

            Dim Formula As String = Values.ToString
            If Formula.Length > 0 Then
                ' Removes the leading "+" that the first term added.
                Formula = Formula.Remove(0, 1)

            End If

            _ChangedLength = False

            Return Formula

        End Function

    End Class

    Private Class _Line
        Inherits _Item

        Public Sub New(Entity As Line)
            MyBase.New(Entity)

            _Type = _ItemType.Line
            _TypeName = "선"

            Me.FormulaDict = New Dictionary(Of Decimal, Integer)
            Me.FormulaValueList = New List(Of Decimal)

            ' The constructor counts its own entity, so a new item starts with a count of 1.
            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Line = Entity

            Me._Count += 1

            ' The value is converted to report units and then rounded. Example: with Unit.Length
            ' 1000, a line of 2345.6 and _DecPoint 2, 2.3456 rounds to 2.35. Rounding before
            ' summing keeps the total equal to the sum of the formula terms.
            Dim Sum As Decimal = Math.Round(Inst.Length / Unit.Length,
                                            _DecPoint,
                                            MidpointRounding.AwayFromZero)

            Me._Length += Sum
            ' The rounded Decimal is the key, so segments of equal rounded length share one
            ' formula term.
            If Me.FormulaDict.ContainsKey(Sum) Then
                Me.FormulaDict.Item(Sum) += 1

            Else
                Me.FormulaDict.Add(Sum, 1)
                Me.FormulaValueList.Add(Sum)

            End If

        End Sub

    End Class

    Private Class _Arc
        Inherits _Item

        Public Sub New(Entity As Arc)
            MyBase.New(Entity)

            _Type = _ItemType.Arc
            _TypeName = "호"

            Me.FormulaDict = New Dictionary(Of Decimal, Integer)
            Me.FormulaValueList = New List(Of Decimal)

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Arc = Entity

            Me._Count += 1

            ' Same conversion and rounding as for lines, applied to the arc length.
            Dim Sum As Decimal = Math.Round(Inst.Length / Unit.Length,
                                            _DecPoint,
                                            MidpointRounding.AwayFromZero)

            Me._Length += Sum
            If Me.FormulaDict.ContainsKey(Sum) Then
                Me.FormulaDict.Item(Sum) += 1

            Else
                Me.FormulaDict.Add(Sum, 1)
                Me.FormulaValueList.Add(Sum)

            End If

        End Sub

    End Class

    Private Class _Polyline
        Inherits _Item

        Public Sub New(Entity As Polyline)
            MyBase.New(Entity)

            _Type = _ItemType.Polyline
            _TypeName = "폴리선"

            Me.FormulaDict = New Dictionary(Of Decimal, Integer)
            Me.FormulaValueList = New List(Of Decimal)

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Polyline = Entity

            Me._Count += 1

            ' Only closed polylines add area. Open ones contribute length alone.
            If Inst.Closed = True Then
                Me._Area += Math.Round(Inst.Area / Unit.Area,
                                       _DecPoint,
                                       MidpointRounding.AwayFromZero)

            End If

            Dim Sum As Decimal = Math.Round(Inst.Length / Unit.Length,
                                            _DecPoint,
                                            MidpointRounding.AwayFromZero)

            Me._Length += Sum
            If Me.FormulaDict.ContainsKey(Sum) Then
                Me.FormulaDict.Item(Sum) += 1

            Else
                Me.FormulaDict.Add(Sum, 1)
                Me.FormulaValueList.Add(Sum)

            End If

        End Sub

    End Class

    Private Class _Circle
        Inherits _Item

        Public Sub New(Entity As Circle)
            MyBase.New(Entity)

            _Type = _ItemType.Circle
            _TypeName = "원"

            Me.FormulaDict = New Dictionary(Of Decimal, Integer)
            Me.FormulaValueList = New List(Of Decimal)

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Circle = Entity

            Me._Count += 1

            Me._Area += Math.Round(Inst.Area / Unit.Area,
                                   _DecPoint,
                                   MidpointRounding.AwayFromZero)

            ' For circles, the circumference serves as the length, and the area is always added.
            Dim Sum As Decimal = Math.Round(Inst.Circumference / Unit.Length,
                                            _DecPoint,
                                            MidpointRounding.AwayFromZero)

            Me._Length += Sum
            If Me.FormulaDict.ContainsKey(Sum) Then
                Me.FormulaDict.Item(Sum) += 1

            Else
                Me.FormulaDict.Add(Sum, 1)
                Me.FormulaValueList.Add(Sum)

            End If

        End Sub

    End Class

    Private Class _Ellipse
        Inherits _Item

        Public Sub New(Entity As Ellipse)
            MyBase.New(Entity)

            _Type = _ItemType.Ellipse
            _TypeName = "타원"

            Me.FormulaDict = New Dictionary(Of Decimal, Integer)
            Me.FormulaValueList = New List(Of Decimal)

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Ellipse = Entity

            Me._Count += 1

            Me._Area += Math.Round(Inst.Area / Unit.Area,
                                   _DecPoint,
                                   MidpointRounding.AwayFromZero)

            ' The ellipse perimeter comes from GetLengthByEllipse and is then converted and
            ' rounded like the other lengths.
            Dim ArcLen As Double = Common.AutoCad.Util.GetLengthByEllipse(Entity)
            Dim Sum As Decimal = Math.Round(ArcLen / Unit.Length,
                                            _DecPoint,
                                            MidpointRounding.AwayFromZero)

            Me._Length += Sum
            If Me.FormulaDict.ContainsKey(Sum) Then
                Me.FormulaDict.Item(Sum) += 1

            Else
                Me.FormulaDict.Add(Sum, 1)
                Me.FormulaValueList.Add(Sum)

            End If

        End Sub

    End Class

    Private Class _Block
        Inherits _Item

        Public Sub New(Entity As BlockReference)
            MyBase.New(Entity)

            _Type = _ItemType.Block
            _TypeName = "블록"

            ' Blocks carry no area or length, so both stay 0 and only the count grows.
            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Me._Count += 1

        End Sub

        ''' <summary>
        ''' The formula is just the count, for example "3" for three references. This override
        ''' replaces the base version, which would need FormulaDict, and FormulaDict is never
        ''' created for blocks.
        ''' </summary>
        Public Overrides Function GetFormula() As String
            Return Me._Count.ToString

        End Function

    End Class

    Private Class _Hatch
        Inherits _Item

        Public Sub New(Entity As Hatch)
            MyBase.New(Entity)

            _Type = _ItemType.Hatch
            _TypeName = "해치"

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As Hatch = Entity

            Me._Count += 1
            ' Hatches add area only. Their length stays 0 and their formula is empty.
            Me._Area += Math.Round(Inst.Area / Unit.Area,
                                   _DecPoint,
                                   MidpointRounding.AwayFromZero)

        End Sub

        Public Overrides Function GetFormula() As String
            Return ""

        End Function

    End Class

    Private Class _Text
        Inherits _Item

        Public Sub New(Entity As DBText)
            MyBase.New(Entity)

            _Type = _ItemType.Text
            _TypeName = "문자"

            ' String collections here: the keys are the raw text strings, and the counts record
            ' how often each one repeats.
            Me.FormulaDict = New Dictionary(Of String, Integer)
            Me.FormulaValueList = New List(Of String)

            Me.Add(Entity)

        End Sub

        Public Overrides Sub Add(Entity As Entity)
            Me._ChangedLength = True

            Dim Inst As DBText = Entity

            Me._Count += 1

            Dim Nm As String = Inst.TextString
            If Me.FormulaDict.ContainsKey(Nm) Then
                Me.FormulaDict.Item(Nm) += 1

            Else
                Me.FormulaDict.Add(Nm, 1)
                Me.FormulaValueList.Add(Nm)

            End If

        End Sub

        ''' <summary>
        ''' Works like the base formula but on text. Blank or whitespace-only strings are skipped. A
        ''' value seen once appears alone. A numeric repeat becomes "10*2", and a non-numeric repeat
        ''' is wrapped as "(A+B)*2" so the whole expression is multiplied.
        ''' </summary>
        Public Overrides Function GetFormula() As String

            FormulaValueList.Sort()
            FormulaValueList.Reverse()

            Dim Values As New System.Text.StringBuilder()
            For Each Val As String In FormulaValueList
                If Val.Trim.Length = 0 Then Continue For

                Dim Cnt As Integer = FormulaDict.Item(Val)

                If Cnt = 1 Then
                    Values.Append("+" & Val)

                ElseIf IsNumeric(Val) Then
                    Values.Append("+" & Val & "*" & Cnt.ToString)

                Else
                    Values.Append("+(" & Val & ")*" & Cnt.ToString)

                End If

            Next

            Dim Formula As String = Values.ToString
            If Formula.Length > 0 Then
                Formula = Formula.Remove(0, 1)

            End If

            _ChangedLength = False

            Return Formula

        End Function

    End Class

    Private Function GetTextHeight() As Double
        ' GetSetting reads the stored setting and falls back to "100" when it is absent. Val takes
        ' the leading number and returns 0 when there is none.
        Return Val(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))
    End Function

End Class

End Namespace
