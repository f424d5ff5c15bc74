' Nested helper classes hold what the text-writing command needs from each drawing entity. Text
' records evaluate length and area formulas through gCalc and round them away from zero. Entity
' wrappers turn a line-like entity into a cPolyline, or a block or number text into a fixed value,
' and a CalcType chosen at construction selects how GetSegmentPerLengthArray answers. _Line builds
' a subtraction formula from the window texts it collects, and _LayerLengthText picks a color from
' the layer name.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Structure
Imports cytalia.Common.Util
Imports cytalia.Sol
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia
Partial Friend Class cCmd_WriteTextLineOnRectCenter

    Partial Private Class _WriteText

        Public ReadOnly Property Entry As String
            Get
                Return _Entry
            End Get
        End Property

        Public ReadOnly Property LengthFormula As String
            Get
                Return _LengthFormula
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _Length
            End Get
        End Property
        Public ReadOnly Property AreaFormula As String
            Get
                Return _AreaFormula
            End Get
        End Property
        Public ReadOnly Property Area As Double
            Get
                Return _Area
            End Get
        End Property
        ''' <summary>
        ''' Evaluates both formulas once, at construction, so Length and Area are fixed snapshots; a
        ''' formula that gCalc cannot evaluate makes the constructor fail.
        ''' </summary>
        Public Sub New(Layer As String, Color As Color, Entry As String, LengthFormula As String, AreaFormula As String, DecPoint As Integer)
            _Layer = Layer
            _Color = Color
            _Entry = Entry

            _LengthFormula = LengthFormula
            ' AwayFromZero makes a midpoint go up in size rather than to the even digit: 1.25 with
            ' DecPoint 1 becomes 1.3, not 1.2.
            _Length = Math.Round(gCalc.Evaluate(LengthFormula), DecPoint, MidpointRounding.AwayFromZero)

            _AreaFormula = AreaFormula
            _Area = Math.Round(gCalc.Evaluate(AreaFormula), DecPoint, MidpointRounding.AwayFromZero)
        End Sub
    End Class
    ''' <summary>
    ''' Text record for a layer, with evaluated length and area plus Thickness and ConstantWidth
    ''' passed in by the caller rather than computed here.
    ''' </summary>
    Private Class _LayerText

        ''' <summary>
        ''' Layer name suffixes kept as constants so callers compare against the same spelling.
        ''' </summary>
        Public Const Layer1003 = "-1003"
        Public Const Layer2415 = "-2415"


        '//////////////////
        '//Layer Variables
        '/////////////////
        Public ReadOnly Property Layer As String
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Entry As String
        ''' <summary>
        ''' Kept by reference as given; the record does not copy the dictionary.
        ''' </summary>
        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)
        Public ReadOnly Property LengthFormula As String
            Get
                Return _LengthFormula
            End Get
        End Property
        Private _LengthFormula As String
        Public ReadOnly Property Length As Double
            Get
                Return _Length
            End Get
        End Property
        Private _Length As Double
        Public ReadOnly Property AreaFormula As String
            Get
                Return _AreaFormula
            End Get
        End Property
        Private _AreaFormula As String
        Public ReadOnly Property Area As Double
            Get
                Return _Area
            End Get
        End Property
        Private _Area As Double

        '//LayerName 에서 가져와야될것
        '-2415
        Public ReadOnly Property Thickness As Double
            Get
                Return _Thickness
            End Get
        End Property
        Private _Thickness As Double
        Public ReadOnly Property ConstantWidth As Double
            Get
                Return _ConstantWidth
            End Get
        End Property
        Private _ConstantWidth As Double

        '//색상
        '-1003
        Public Shared Color1003 As Color = Admin.AutoCad.Layer.GetLayerColorForSolType(1003)
        ''' <summary>
        ''' Both shared colors are resolved once, when the class is first used, from the numeric sol
        ''' type rather than from a layer lookup per instance.
        ''' </summary>
        Public Shared Color2415 As Color = Admin.AutoCad.Layer.GetLayerColorForSolType(2415)


        ''' <summary>
        ''' DecPoint applies to both Length and Area, so the two always carry the same number of
        ''' decimals.
        ''' </summary>
        Public Sub New(Layer As String, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue), LengthFormula As String, AreaFormula As String, Thickness As Double, ConstantWidth As Double, DecPoint As Integer)
            _Layer = Layer
            _Entry = Entry
            Me.ExtensionVars = ExtensionVars

            _LengthFormula = LengthFormula
            _Length = Math.Round(gCalc.Evaluate(LengthFormula), DecPoint, MidpointRounding.AwayFromZero)

            _AreaFormula = AreaFormula
            _Area = Math.Round(gCalc.Evaluate(AreaFormula), DecPoint, MidpointRounding.AwayFromZero)

            _Thickness = Thickness
            _ConstantWidth = ConstantWidth

            ' Color is taken from Color1003 whatever Layer holds.
            _Color = Color1003
        End Sub
    End Class
    ''' <summary>
    ''' Text record for a layer whose descriptive fields come from the entity's extension dictionary
    ''' instead of from arguments.
    ''' </summary>
    Private Class _LayerSolPropText

        Public Const Layer1003 = "-1003"

        '//////////////////
        '//Layer Variables
        '/////////////////
        Public ReadOnly Property Layer As String
        Public ReadOnly Property Color As Color
        Public ReadOnly Property Entry As String
        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

        Public ReadOnly Property Formula As String
            Get
                Return _Formula
            End Get
        End Property
        Private _Formula As String
        Public ReadOnly Property Value As String
            Get
                Return _Value
            End Get
        End Property
        Private _Value As String

        Public ReadOnly Property Code As String
            Get
                Return _Code
            End Get
        End Property
        Private _Code As String
        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property
        Private _Name As String
        Public ReadOnly Property Size As String
            Get
                Return _Size
            End Get
        End Property
        Private _Size As String
        Public ReadOnly Property Unit As String
            Get
                Return _Unit
            End Get
        End Property
        Private _Unit As String

        '//색상
        '-1003
        Public Shared Color1003 As Color = Admin.AutoCad.Layer.GetLayerColorForSolType(1003)

        ''' <summary>
        ''' ExtensionVars must not be Nothing, because the constructor reads four keys from it
        ''' straight away.
        ''' </summary>
        Public Sub New(Layer As String, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue), Value As String, Formula As String)
            _Layer = Layer
            _Entry = Entry
            Me.ExtensionVars = ExtensionVars

            ' The four keys are read in upper case, so the dictionary must use those exact names
            ' for the fields to be filled.
            _Code = ExtensionVars.GetValue("CODE")
            _Name = ExtensionVars.GetValue("NAME")
            _Size = ExtensionVars.GetValue("SIZE")
            _Unit = ExtensionVars.GetValue("UNIT")

            ' Value is stored as the caller's string and is not evaluated against Formula.
            _Value = Value
            _Formula = Formula

            _Color = Color1003
        End Sub
    End Class
    ''' <summary>
    ''' Line wrapper that gathers the window texts lying on it and turns them into a formula of
    ''' deductions.
    ''' </summary>
    Friend Class _Line

        Private _CPolyline As cPolyline
        Public Layer As String
        Public Entry As String
        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

        Public Property CPolyline As cPolyline
            Get
                Return _CPolyline
            End Get
            Set
                _CPolyline = Value
            End Set
        End Property

        ''' <summary>
        ''' These three stay Nothing and False until the first AddWindowText call.
        ''' </summary>
        Public IsThereWindowText As Boolean
        Public WindowTextDict As Dictionary(Of String, Integer)
        Public WindowTextList As List(Of DBText)

        ''' <summary>
        ''' Layer is copied from the entity at construction; a later layer change on the Polyline is
        ''' not reflected here.
        ''' </summary>
        Public Sub New(Polyline As Polyline, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            Layer = Polyline.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Polyline)
        End Sub
        Public Sub New(Line As Line, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            Layer = Line.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Line)
        End Sub

        ''' <summary>
        ''' Creates the collections on first use, keeps every DBText in the list, and counts repeats
        ''' under a normalized key so equal window texts collapse into one term.
        ''' </summary>
        Public Sub AddWindowText(WindowText As DBText)
            If WindowTextDict Is Nothing Then WindowTextDict = New Dictionary(Of String, Integer)
            If WindowTextList Is Nothing Then WindowTextList = New List(Of DBText)
            WindowTextList.Add(WindowText)

            ' The key is the converted text, so two texts that convert to the same string share
            ' one count even if their raw strings differ.
            Dim KeyStr As String = Formula.ConvertWindowText(WindowText.TextString)
            If WindowTextDict.ContainsKey(KeyStr) Then
                WindowTextDict(KeyStr) += 1
            Else
                WindowTextDict.Add(KeyStr, 1)
            End If

            IsThereWindowText = True
        End Sub
        ''' <summary>
        ''' Builds one deduction term per distinct key; with counts {"A":1, "B":3} the result is
        ''' "-(A)-(B*3)". Call it only after AddWindowText, since WindowTextDict is created there.
        ''' </summary>
        Public Function GetFullWindowText() As String
            Dim FormulaStr As String = String.Empty
            For Each WindowText As KeyValuePair(Of String, Integer) In WindowTextDict
                If WindowText.Value = 1 Then
                    ' A count of 1 leaves out "*1" to keep the formula short.
                    FormulaStr &= "-(" & WindowText.Key & ")"
                Else
                    FormulaStr &= "-(" & WindowText.Key & "*" & WindowText.Value & ")"
                End If
            Next
            Return FormulaStr
        End Function
        ''' <summary>
        ''' Delegates to the dictionary's GetValue extension, so missing-key behavior is that
        ''' helper's.
        ''' </summary>
        Public Function GetValue(Var As String) As String
            Return ExtensionVars.GetValue(Var)
        End Function

    End Class
    ''' <summary>
    ''' Plain record of one measured piece on a layer, with its end points and a Decimal length.
    ''' </summary>
    Friend Class _LayerLine
        Public Layer As String
        Public Length As Decimal
        Public StartPoint As Point3d
        Public EndPoint As Point3d

        Public Sub New(Layer As String, Length As Decimal, StartPoint As Point3d, EndPoint As Point3d)
            Me.Layer = Layer
            Me.Length = Length
            Me.StartPoint = StartPoint
            Me.EndPoint = EndPoint
        End Sub
    End Class
    ''' <summary>
    ''' Wraps one entity, or a supplied value, and records by CalcType which source
    ''' GetSegmentPerLengthArray should use.
    ''' </summary>
    Friend Class _LineAndBlock

        '://////////
        '//Line 정보
        '//////////
        Public ReadOnly CalcType As CalcType
        Private CPolyline As cPolyline
        Public Layer As String
        Public Entry As String
        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

        '//////////
        '//Block 정보
        '///////////
        Private ReadOnly TextDouble As Double

        ''' <summary>
        ''' AttachedLine carries only the given value; CPolyline stays Nothing, so IsPolyline and
        ''' GetSegmentArray must not be called on it.
        ''' </summary>
        Public Sub New(Layer As String, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue), Value As Double)
            CalcType = CalcType.AttachedLine
            Me.Layer = Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            Me.TextDouble = Value
        End Sub
        Public Sub New(Polyline As Polyline, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Line
            Layer = Polyline.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Polyline)
        End Sub
        Public Sub New(Line As Line, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Line
            Layer = Line.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Line)
        End Sub
        Public Sub New(Arc As Arc, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Line
            Layer = Arc.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Arc)
        End Sub
        Public Sub New(Circle As Circle, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Line
            Layer = Circle.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Circle)
        End Sub
        Public Sub New(Ellipse As Ellipse, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Line
            Layer = Ellipse.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            CPolyline = New cPolyline(Ellipse)
        End Sub

        ''' <summary>
        ''' The text must parse as a number; "12.5" gives TextDouble 12.5.
        ''' </summary>
        Public Sub New(Text As DBText, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Text
            Layer = Text.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            ' Any parse failure is replaced by a new Exception with its own message, so the
            ' original exception type is not passed up.
            Try
                TextDouble = Double.Parse(Text.TextString)
            Catch
                Throw New Exception("DBText는 Double형 숫자만 가능")
            End Try
        End Sub
        ''' <summary>
        ''' A block counts as one unit: TextDouble 1 makes its segment array {1}.
        ''' </summary>
        Public Sub New(Block As BlockReference, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue))
            CalcType = CalcType.Block
            Layer = Block.Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars

            TextDouble = 1
        End Sub

        ''' <summary>
        ''' Valid only for the Line-type constructors, which are the only ones that set CPolyline.
        ''' </summary>
        Public Function IsPolyline() As Boolean
            Return CPolyline.IsBasePolyline
        End Function

        ''' <summary>
        ''' Line types get one length per segment from the cPolyline, rounded by DecPoint there;
        ''' every other type returns a one-element array holding TextDouble, with DecPoint unused.
        ''' </summary>
        Public Function GetSegmentPerLengthArray(DecPoint As Integer) As Decimal()
            Select Case CalcType
                Case cCmd_WriteTextLineOnRectCenter.CalcType.Line
                    Return CPolyline.GetSegmentPerLengthArray(DecPoint)
                Case cCmd_WriteTextLineOnRectCenter.CalcType.Block
                    Return {CDec(TextDouble)}
                Case cCmd_WriteTextLineOnRectCenter.CalcType.Text
                    Return {CDec(TextDouble)}
                ' AttachedLine lands here and returns the value passed to its constructor.
                Case Else
                    Return {CDec(TextDouble)}
            End Select
        End Function

        ''' <summary>
        ''' Like IsPolyline, this needs CPolyline, so it works only for Line-type instances.
        ''' </summary>
        Public Function GetSegmentArray() As cPolyline.PolylineSegment()
            Return CPolyline.GetSegmentArray
        End Function
    End Class
    ''' <summary>
    ''' Adds to the base wrapper the window texts and single texts that intersect the entity's
    ''' cPolyline.
    ''' </summary>
    Friend Class _AllLineAndBlockEx
        Inherits _AllLineAndBlock

        Public WindowTextList As List(Of WindowText)
        Public SingleTextList As List(Of WindowText)

        Public Sub New(Entity As Entity, Trans As Transaction, WindowTextList As List(Of WindowText), SingleTextList As List(Of WindowText))
            ' The base constructor runs first, so CPolyline is already set before the intersection
            ' tests below.
            MyBase.New(Entity, Trans)
            Me.WindowTextList = WindowText.GetIntersectWindowTextList(Trans, CPolyline, WindowTextList)
            Me.SingleTextList = WindowText.GetIntersectWindowTextList(Trans, CPolyline, SingleTextList)
        End Sub

        ''' <summary>
        ''' Returns Nothing for anything but a line, skips blank texts, and returns the horizontal
        ''' values largest first.
        ''' </summary>
        Public Function GetWindowTextHori() As Double()
            If CalcType <> CalcType.Line Then Return Nothing
            Dim OutList As New List(Of Double)
            For Each WT As WindowText In WindowTextList
                If String.IsNullOrWhiteSpace(WT.TextString) = False Then
                    Dim HoriVert As HoriVert = Formula.GetHoriVertByWindowText(WT.TextString)
                    OutList.Add(HoriVert.Hori)
                End If
            Next
            ' Negating CompareTo reverses the order: {2, 5, 3} becomes {5, 3, 2}.
            OutList.Sort(Function(a, b) -a.CompareTo(b))
            Return OutList.ToArray
        End Function
        ''' <summary>
        ''' Same order as GetWindowTextHori, but every text is read as a plain number with no blank
        ''' check.
        ''' </summary>
        Public Function GetSingleTextHori() As Double()
            If CalcType <> CalcType.Line Then Return Nothing
            Dim OutList As New List(Of Double)
            For Each ST As WindowText In SingleTextList
                ' A blank or non-numeric single text makes Double.Parse throw here.
                Dim TextDouble As Double = Double.Parse(ST.TextString)
                OutList.Add(TextDouble)
            Next
            OutList.Sort(Function(a, b) -a.CompareTo(b))
            Return OutList.ToArray
        End Function

    End Class
    ''' <summary>
    ''' Wraps any supported entity and reads its layer, entry and extension dictionary through the
    ''' given transaction.
    ''' </summary>
    Friend Class _AllLineAndBlock

        '://////////
        '//Line 정보
        '//////////
        Friend CalcType As CalcType
        Friend CPolyline As cPolyline
        Public Layer As String
        Public Entry As String
        ''' <summary>
        ''' Used only for blocks, as a "+" separated list of values.
        ''' </summary>
        Dim Formula As String

        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

        ''' <summary>
        ''' Trans must be open and able to read Entity, since the entry and the dictionary are
        ''' fetched through it after the type switch.
        ''' </summary>
        Public Sub New(Entity As Entity, Trans As Transaction)
            '//선종류 확인
            Select Case True
                Case TypeOf Entity Is Polyline
                    CalcType = CalcType.Line
                    CPolyline = New cPolyline(CType(Entity, Polyline))
                Case TypeOf Entity Is Line
                    CalcType = CalcType.Line
                    CPolyline = New cPolyline(CType(Entity, Line))
                Case TypeOf Entity Is Arc
                    CalcType = CalcType.Line
                    CPolyline = New cPolyline(CType(Entity, Arc))
                Case TypeOf Entity Is Circle
                    CalcType = CalcType.Line
                    CPolyline = New cPolyline(CType(Entity, Circle))
                Case TypeOf Entity Is Ellipse
                    CalcType = CalcType.Line
                    CPolyline = New cPolyline(CType(Entity, Ellipse))
                Case TypeOf Entity Is BlockReference
                    CalcType = CalcType.Block
                    ' Formula "1" makes a block yield {1} when split on "+", the same unit value
                    ' _LineAndBlock uses.
                    Formula = "1"
                ' Any other entity type, such as text or hatch, stops construction with an
                ' exception naming the allowed kinds.
                Case Else
                    Throw New Exception("선, 폴리선, 호, 원, 타원, 블록 사용 (이외 Entity 불가)")
            End Select

            '//공통
            Layer = Entity.Layer
            ' Entry is read separately from the rest of the dictionary values.
            Entry = ExtDict.GetEntityValue_Entry(Trans, Entity)
            ExtensionVars = ExtDict.GetEntityDictWithoutEntry(Trans, Entity)
        End Sub

        ''' <summary>
        ''' Blocks return the numbers in Formula, split on "+"; every line-like type delegates to
        ''' its cPolyline with DecPoint.
        ''' </summary>
        Public Function GetSegmentPerLengthArray(DecPoint As Integer) As Decimal()
            If CalcType = cCmd_WriteTextLineOnRectCenter.CalcType.Block Then
                Return StringUtil.GetSplitDecimal(Formula, "+", True)
            Else
                Return CPolyline.GetSegmentPerLengthArray(DecPoint)
            End If
        End Function

        Public Function GetValue(Var As String) As String
            Return ExtensionVars.GetValue(Var)
        End Function

    End Class
    ''' <summary>
    ''' Length text for a layer whose final layer name and color are settled in the constructor.
    ''' </summary>
    Private Class _LayerLengthText
        Public Layer As String
        Public Entry As String
        Public ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)
        Public Color As Color
        Public Length As Decimal  '//길이
        Public LengthFormula As String '//길이의 산식

        Public Sub New(Layer As String, Entry As String, ExtensionVars As Dictionary(Of String, ExtDict.KeyValue), Length As Decimal, LengthFormula As String)
            Me.Layer = Layer
            Me.Entry = Entry
            Me.ExtensionVars = ExtensionVars
            Me.Length = Length
            Me.LengthFormula = LengthFormula

            ConvertLayerMultiply()
        End Sub

        ''' <summary>
        ''' Reads the number from the layer name first; a layer that is not a sol type layer keeps
        ''' its name and takes that number's color.
        ''' </summary>
        Private Sub ConvertLayerMultiply()
            Dim Number As Integer = Layer.GetNumberBySolTypeLayerName
            If Layer.IsSolTypeLayer = False Then
                Me.Color = Number.GetLayerColorForSolType
            Else  '//Sol(1~2000)
                ' A sol type layer is renamed to the canonical name for its number, and the number
                ' is read again from that name so the color matches the stored Layer.
                Me.Layer = Number.GetSolTypeLayerNameByNumber
                Number = Me.Layer.GetNumberBySolTypeLayerName
                Me.Color = Number.GetLayerColorForSolType
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Plain record that pairs an entry and a numeric value with the point it belongs at.
    ''' </summary>
    Private Class _EntryPositionText
        Public Entry As String
        Public CenterPosition As Point3d
        Public EntiryValue As Double
        Public Sub New(Entry As String, CenterPosition As Point3d, EntiryValue As Double)
            Me.Entry = Entry
            Me.CenterPosition = CenterPosition
            Me.EntiryValue = EntiryValue
        End Sub
    End Class
    ''' <summary>
    ''' Keeps the ObjectId, Position and TextString read at construction; later edits to the DBText
    ''' do not change these values.
    ''' </summary>
    Private Class _Text
        Public ObjectId As ObjectId
        Public Position As Point3d
        Public TextString As String

        Public Sub New(InformText As DBText)
            ObjectId = InformText.ObjectId
            Position = InformText.Position
            TextString = InformText.TextString
        End Sub
    End Class

End Class
End Namespace
