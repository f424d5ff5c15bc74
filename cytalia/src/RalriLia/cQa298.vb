' Builds a quantity table as text at a picked point, covering the lines, arcs and open polylines
' selected on layers that match a pattern. Run groups the pieces into _Item objects keyed by layer
' and kind, sizes the columns from the widest values, then writes a header row and one row per key
' through TextWriter. Each _Item subclass keeps a rounded total length and a tally of exact
' lengths. GetFormula turns that tally into a formula string and evaluates it to set Count. The
' shared _DecPoint and _BeamConnectDistance are set by Run before any _Item is built, and Add and
' GetFormula read them.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Layer
Imports cytalia.Common.Util.MathUtil
Imports cytalia.Sol
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.RalriLia
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia
''' <summary>
'''   보와 옹벽 콘크리트량 작성
''' </summary>
Public Class cQa298 : Inherits MelteLorCommand

    ''' <summary>
    ''' Decimal places used when rounding each piece's length. It is loaded from settings in Run
    ''' before any item is built and is shared by every _Item.
    ''' </summary>
    Private Shared _DecPoint As Integer
    ''' <summary>
    ''' Minimum length a piece needs in order to be counted, also passed to Rebar.GetSpliceCount. It
    ''' defaults to 8000 when the setting is absent.
    ''' </summary>
    Private Shared _BeamConnectDistance As Double

    ''' <summary>
    '''   보와 옹벽 콘크리트량 작성
    ''' </summary>
    Public Overrides Sub Run()
        Dim CadEditor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandTitleString As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Admin.AutoCad.Editor.WriteMessage(CadEditor, CommandTitleString)

        '1. 타겟 선택
        Dim oFilterer As New SolSelect
        ' Only Line, LWPolyline and Arc entities on layers matching the pattern come back, and an
        ' empty or cancelled selection ends the command.
        Dim Selected As SelectionSet = GetUserSelection(CadEditor, "-####")
        If Selected Is Nothing Then Return

        Dim Point3d As PromptPointResult
        Point3d = CadEditor.GetPoint(ControlChars.Lf + "삽입점을 지정하세요")
        If Point3d.Status <> PromptStatus.OK Then Return

        ' Read before the loop because the Select Case below drops any piece shorter than this
        ' value.
        _BeamConnectDistance = Val(GetSetting("SOLNETAPI", "Config", "BeamConnectDistance_Offset", 8000))

        Dim db As Database = CadEditor.Document.Database

        '2. 작업 시작
        Using Trans As Transaction = db.TransactionManager.StartTransaction()

            Try
                _DecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3"))
                Dim Items As New Dictionary(Of String, _Item)
                Dim oKeys As New List(Of String)

                '3. 선택된 것을 종류별로 DICTIONARY 화
                For Each item In Selected
                    Dim Entity = Trans.GetObject(item.ObjectId, OpenMode.ForRead)
                    Dim v As _Item
                    ' Select Case True takes the first matching TypeOf branch. Entities of any
                    ' other kind, pieces below the minimum length and closed polylines add
                    ' nothing.
                    Select Case True
                           Case TypeOf Entity Is Line
                               Dim V0 = CType(Entity, Line)
                               If V0.Length < _BeamConnectDistance Then Continue For
                               v = New _Line(V0)
                           Case TypeOf Entity Is Arc
                               Dim V0 = CType(Entity, Arc)
                               If V0.Length < _BeamConnectDistance Then Continue For
                               v = New _Arc(V0)
                           Case TypeOf Entity Is Polyline
                               Dim V0 = CType(Entity, Polyline)
                               If V0.Closed Then Continue For
                               If V0.Length < _BeamConnectDistance Then Continue For
                               v = New _Polyline(V0)
                        Case Else
                            Continue For
                    End Select

                    ' The key groups pieces by converted layer name, kind and kind name, so two
                    ' lines on one layer share a row while a line and an arc on it get two rows.
                    ' The first piece of a key is tallied by its constructor, and later pieces go
                    ' through Add.
                    Dim sKey = v.LayerName & "," & v.Type & "," & v.TypeName
                    If Items.ContainsKey(sKey) Then
                        Items(sKey).Add(Entity)
                    Else
                        ' oKeys holds each distinct key once, so sorting it sets the row order
                        ' without touching the dictionary.
                        oKeys.Add(sKey)
                        Items.Add(sKey, v)
                    End If
                Next

                '4. 작성할 내용이 있을 경우
                If Items.Count > 0 Then
                    ' Rows follow sorted key order, which begins with the layer name.
                    oKeys.Sort()
                    '작성되는 데이터의 최대자리수를 구함
                    Dim lenLayerName As Integer = 4
                    Dim lenTypeName As Integer = 4
                    Dim lenCount As Integer = 4
                    Dim lenArea As Integer = 4
                    Dim lenLength As Integer = 4
                    For Each sKey In oKeys
                        With Items(sKey)
                            ' Each column width starts at 4 and grows to the widest value that
                            ' gfLenH reports for that column.
                            Dim len As Integer = gfLenH(.TypeName)
                            If lenTypeName < len Then lenTypeName = len
                            ' Reading LengthFormula runs GetFormula when the tally has changed,
                            ' and GetFormula sets _Count. It must therefore come before .Count is
                            ' read on the next line, or the count column would be sized from zero.
                            Dim lf = .LengthFormula
                            Dim vs = .Count
                            len = gfLenH(vs.ToString)
                            If lenCount < len Then lenCount = len
                            Dim vd = .Area
                            len = gfLenH(vd.ToString)
                            If lenArea < len Then lenArea = len
                            vd = .Length
                            len = gfLenH(vd.ToString)
                            If lenLength < len Then lenLength = len
                        End With
                    Next

                    Dim block = Trans.GetObject(db.LayerTableId, OpenMode.ForWrite)

                    '5. BEGIN 문자 작성
                    Dim BlockRecord = Trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                    ' The layer must exist before TextWriter.Write places any text on it.
                    CreateLayer(Trans, db, block, "!솔규격")

                    Dim TextHeightString As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                    ' An empty setting falls back to a text height of 200.
                    If TextHeightString.Length = 0 Then TextHeightString = 200 '초기값
                    Dim TextHeight As Double = Val(TextHeightString)
                    Dim TextStyleId = SolTextStyle.CreateStyleSolArial(Trans, db.TextStyleTableId)
                    Dim TextWidth = SolTextStyle.GetWidth(TextHeight, TextStyleId)
                    Dim widthTextMargin = 2
                    '첫열 위치
                    Dim X1 = Point3d.Value.X
                    ' Each column starts after the previous column's width plus a two-character
                    ' margin, in TextWidth units. For example, with TextWidth 150 and lenTypeName
                    ' 6, X3 lies (6 + 2) * 150 = 1200 to the right of X2.
                    Dim X2 = X1 + (lenLayerName + widthTextMargin) * TextWidth
                    Dim X3 = X2 + (lenTypeName + widthTextMargin) * TextWidth
                    Dim X4 = X3 + (lenCount + widthTextMargin) * TextWidth
                    Dim X5 = X4 + (lenArea + widthTextMargin) * TextWidth
                    Dim X6 = X5 + (lenLength + widthTextMargin) * TextWidth

                    Dim Writer As New TextWriter(Trans, BlockRecord, TextHeight, TextStyleId)
                    '각 열의 X 위치
                    Dim lstXPos As Double() = New Double() {X1, X2, X3, X4, X5, X6}
                    Dim maxIndex As Integer = lstXPos.Length - 1
                    ' The header baseline sits one text height below the picked point, and each
                    ' following row drops by two text heights.
                    Dim StandardPosY As Double = Point3d.Value.Y - TextHeight
                    Dim StandardPosZ As Double = 0
                    Dim lstTextString = New String() {"번호", "구분", "개소", "면적", "길이", "산식"}

                    For I = 0 To maxIndex
                        Dim PosX = lstXPos(I)
                        Dim Position = New Point3d(PosX, StandardPosY, StandardPosZ)
                        Writer.Write(lstTextString(I), Position)
                    Next
                    '한줄 내리기
                    StandardPosY = StandardPosY - TextHeight * 2


                    For Each sKey In oKeys
                        Dim item = Items(sKey)
                        ' The sizing loop already evaluated the formula, so this read returns the
                        ' cached string and item.Count holds the evaluated total. Count, Area and
                        ' Length are turned into strings by the array's element type.
                        Dim LengthFormula = item.LengthFormula
                        Dim ItemString As String() = New String() {item.LayerName, item.TypeName, item.Count, item.Area, item.Length, LengthFormula}
                        For I = 0 To maxIndex
                            Dim PosX = lstXPos(I)
                            Dim Position = New Point3d(PosX, StandardPosY, StandardPosZ)
                            Writer.Write(ItemString(I), Position)
                        Next
                        '한줄 내리기
                        StandardPosY = StandardPosY - TextHeight * 2
                    Next
                    ' Commit happens only when there is something to write. With no items, the
                    ' transaction is disposed without a commit and the drawing is unchanged.
                    Trans.Commit()
                    Admin.AutoCad.Editor.WriteMessageComplete(CadEditor, CommandTitleString)
                Else
                    CadEditor.WriteMessage(ControlChars.Lf + CommandTitleString & " - 작성할 내용이 없습니다")
                End If

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(CadEditor, CommandTitleString, ex)
            End Try
        End Using

    End Sub

    ''' <summary>
    '''   선택한 대상을 배열로 반환
    ''' </summary>
    ''' <param name="LayerName">
    '''   검색할 레이어
    '''   와일드카드 사용 가능
    ''' </param>
    Public Function GetUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, LayerName As String) As SelectionSet

        ' The filter reads as: the layer matches LayerName AND the entity type is Line, LWPolyline
        ' or Arc. The "<and"/"and>" and "<or"/"or>" markers must stay paired.
        Dim oFilters As New List(Of TypedValue)
        oFilters.Add(New TypedValue(DxfCode.Operator, "<and"))
        oFilters.Add(New TypedValue(DxfCode.LayerName, LayerName))
        Dim oEntitys As New List(Of TypedValue)
        oEntitys.Add(New TypedValue(DxfCode.Operator, "<or"))
        oEntitys.Add(New TypedValue(DxfCode.Start, "Line"))
        oEntitys.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        oEntitys.Add(New TypedValue(DxfCode.Start, "Arc"))
        oEntitys.Add(New TypedValue(DxfCode.Operator, "or>"))
        oFilters.AddRange(oEntitys)
        oFilters.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim tvs As New SelectionFilter(oFilters.ToArray)
        Dim SelectedResult As PromptSelectionResult = Editor.GetSelection(tvs)

        ' Nothing is returned both for a cancelled prompt and for an empty selection, so callers
        ' need only one Nothing check.
        If SelectedResult.Status = PromptStatus.OK Then
            If SelectedResult.Value.Count = 0 Then Return Nothing
            Return SelectedResult.Value
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Holds the transaction, target record, height and style shared by every text in one table, so
    ''' each Write call needs only a string and a position.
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

        Public Sub Write(TextString As String, Position As Point3d)
            Dim DbText As New DBText
            DbText.TextString = TextString
            DbText.Layer = "!솔규격"
            DbText.Height = TextHeight
            DbText.ColorIndex = 255
            DbText.Position = Position
            Common.AutoCad.Version.SetTextStyleId(DbText, TextStyleId)
            BlockRecord.AppendEntity(DbText)
            Trans.AddNewlyCreatedDBObject(DbText, True)

        End Sub
    End Class

    ''' <summary>
    ''' Per-key accumulator. Subclasses keep a rounded length sum in _Length and a count per exact
    ''' length in FormulaDict, and FormulaValueList lists each distinct length once.
    ''' </summary>
    Private MustInherit Class _Item
        Protected _Type As _ItemType
        Protected _TypeName As String
        Protected _LayerName As String
        Protected _Count As Integer
        Protected _Area As Decimal
        Protected _Length As Decimal
        ''' <summary>
        ''' Add sets _ChangedLength when pieces arrive, and GetFormula clears it once the formula
        ''' and count are rebuilt.
        ''' </summary>
        Protected _ChangedLength As Boolean
        Private _LengthFormula As String
        Protected FormulaDict As Dictionary(Of Decimal, Integer)
        Protected FormulaValueList As List(Of Decimal)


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
        ''' <summary>
        ''' _Count is assigned only by GetFormula, so Count reads zero until LengthFormula has been
        ''' read after the last Add.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                Return _Count
            End Get
        End Property
        Public ReadOnly Property Area As Decimal
            Get
                Return DecimalG29(_Area)
            End Get
        End Property
        Public ReadOnly Property Length As Decimal
            Get
                Return DecimalG29(_Length)
            End Get
        End Property
        Public ReadOnly Property LengthFormula As String
            Get
                ' The formula is rebuilt only after new pieces were added, so repeated reads reuse
                ' the cached string and Count.
                If _ChangedLength Then
                    _LengthFormula = GetFormula()
                End If
                Return _LengthFormula
            End Get
        End Property

        Public Sub New(Entity As Entity)
            _LayerName = Admin.AutoCad.Layer.GetNumberStringBySolTypeLayerName(Entity.Layer)
            FormulaDict = New Dictionary(Of Decimal, Integer)
            FormulaValueList = New List(Of Decimal)
        End Sub

        Public MustOverride Sub Add(Entity As Entity)

        Public Overridable Function GetFormula() As String
            ' Lengths are sorted largest first, so the terms appear in descending length order.
            FormulaValueList.Sort(Function(a, b) b.CompareTo(a))
            Dim sb As New Text.StringBuilder
            For Each Formula In FormulaValueList
                ' Zero lengths contribute no term.
                If Formula = 0 Then Continue For
                Dim cnt As Integer = FormulaDict(Formula)
                Dim splice As Integer = CInt(Rebar.GetSpliceCount(Formula, _BeamConnectDistance))
                ' A length seen once adds just its splice count, a length with one splice adds
                ' just its tally, and any other length adds splice times tally. For example, if
                ' GetSpliceCount gives 2 for a length seen 3 times and 1 for a length seen once,
                ' the formula is 2*3+1 and Count becomes 7.
                If cnt = 1 Then
                    sb.Append("+" & splice)
                Else
                    If splice = 1 Then
                        sb.Append("+" & cnt.ToString)
                    Else
                        sb.Append("+" & splice & "*" & cnt.ToString)
                    End If
                End If
            Next
            GetFormula = sb.ToString
            If GetFormula.Length > 0 Then
                ' Every term starts with "+", so only the leading one is removed.
                GetFormula = GetFormula.Remove(0, 1)
            End If
            ' The evaluated formula becomes Count, which is why LengthFormula must be read before
            ' Count.
            _Count = CInt(SolGlobal.gCalc.Evaluate(GetFormula))
            _ChangedLength = False
        End Function
    End Class

    ''' <summary>
    ''' Wraps line pieces. The constructor tallies the first piece, so a new item already holds one
    ''' entry.
    ''' </summary>
    Private Class _Line : Inherits _Item

        Public Sub New(Entity As Line)
            MyBase.New(Entity)
            Me._Type = _ItemType.Line
            Me._TypeName = "선"
            Me.Add(Entity)
        End Sub

        Public Overrides Sub Add(Entity As Entity)
            _ChangedLength = True
            With CType(Entity, Line)
                ' The Length column sums each piece divided by Unit.Length, rounded to _DecPoint places.
                _Length += CDec(Math.Round(.Length / Common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
                ' The tally key is the unrounded length, so pieces that differ in any decimal
                ' place become separate formula terms.
                Dim L As Decimal = .Length
                If FormulaDict.ContainsKey(L) Then
                    FormulaDict(L) += 1
                Else
                    FormulaDict.Add(L, 1)
                    FormulaValueList.Add(L)
                End If
            End With
        End Sub

    End Class
    ''' <summary>
    ''' Accumulates arc pieces the same way as _Line, using the arc's length.
    ''' </summary>
    Private Class _Arc : Inherits _Item
        Public Sub New(Entity As Arc)
            MyBase.New(Entity)
            Me._Type = _ItemType.Arc
            Me._TypeName = "호"
            Me.Add(Entity)
        End Sub
        Public Overrides Sub Add(Entity As Entity)
            _ChangedLength = True
            With CType(Entity, Arc)
                _Length += CDec(Math.Round(.Length / Common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
                Dim L As Decimal = .Length
                If FormulaDict.ContainsKey(L) Then
                    FormulaDict(L) += 1
                Else
                    FormulaDict.Add(L, 1)
                    FormulaValueList.Add(L)
                End If
            End With
        End Sub

    End Class
    ''' <summary>
    ''' Accumulates open polyline pieces. Run skips closed polylines, so they never reach this
    ''' class.
    ''' </summary>
    Private Class _Polyline : Inherits _Item
        Public Sub New(Entity As Polyline)
            MyBase.New(Entity)
            Me._Type = _ItemType.Polyline
            Me._TypeName = "폴리선"
            Me.Add(Entity)
        End Sub

        Public Overrides Sub Add(Entity As Entity)
            _ChangedLength = True
            With CType(Entity, Polyline)
                _Length += CDec(Math.Round(.Length / Common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
                Dim L As Decimal = .Length
                If FormulaDict.ContainsKey(L) Then
                    FormulaDict(L) += 1
                Else
                    FormulaDict.Add(L, 1)
                    FormulaValueList.Add(L)
                End If
            End With
        End Sub

    End Class


    ''' <summary>
    ''' Only Line, Arc and Polyline are assigned by the classes in this file.
    ''' </summary>
    Private Enum _ItemType
        Line
        Arc
        Polyline
        Circle
        Ellipse
        Hatch
        Block
        Text
    End Enum
End Class
End Namespace
