' Draws annotation boxes for structural members into the current AutoCAD space and builds the
' member, window and text lists that the drawing step reads. SetWorkSymbolDictAdd records a set of
' ObjectIds, and SetAllStruct checks pillar, girder, wall and closed slab polylines against that
' set when it wraps them into _ItemList. The positions of matching items go into _ItemIndexList,
' and WriteSolBox walks those positions to place the entry text, added variables, variable rows
' and formula columns, then the boxes around them. All objects are opened and created through the
' shared _Trans, which the caller must have started; nothing here commits it. GetSanCode caches
' material-code lookups from a DAO recordset in _SanCodeHash.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports Version = cytalia.Common.AutoCad.Version

Namespace RalriLia.SanInfo
Partial Friend Class WriteSolBoxPack
    '---------------------------------------------------------
#Region "Sol Bim"
#End Region
    '---------------------------------------------------------
    '---------------------------------------------------------
    '
    '---------------------------------------------------------
    '---------------------------------------------------------
    '---------------------------------------------------------
    '---------------------------------------------------------
    '↓↓2023-06-09 / 요소별 입력사항 - 2D 폴리곤 리스트 쓰기
    '↓2023-05-15 / 요소별 입력사항 / 레이어에서 사각창 리스트 가져오기
    '↓2023-05-22 / 부재..
    '↑2023-05-15
    '↑2023-06-09
    '---------------------------------------------------------
    '↑2023-05-26
    '---------------------------------------------------------
    '↑2023-06-19
    '---------------------------------------------------------
    '↑1.솔빔 2023-05-31 박스 수정
    Private Function WriteSolBox(SolBoxMargin As Double) As Integer
        ' Starts at 0 and counts only items that got a box; items skipped for a Nothing Text are
        ' not counted.
        Dim RtnCnt As Integer
        '------------------------------------------------------
        '모델 공간 개체 열기 쓰기
        Dim AcCurSp As BlockTableRecord
        ' Opened for write because every text and polyline below is appended to it; CurrentSpaceId
        ' is whichever space is active, model or paper.
        AcCurSp = _Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite)
        '------------------------------------------------------

        For Each _StructItemIndex As Integer In _ItemIndexList
            ' _ItemIndexList holds positions into _ItemList, so its values must match the order in
            ' which SetAllStruct added items.
            Dim StructItem As _StructItem = _ItemList(_StructItemIndex)

            '↓2023-06-02
            If StructItem.Text Is Nothing Then Continue For

            '↓2023-06-06 / 요소별 입력사항 --------------------------
            '---------------------------------
            Dim InsertPoint As Point3d = StructItem.InsertPoint
            Dim Text As String = StructItem.Text
            '---------------------------------
            '↑2023-06-06 / 요소별 입력사항 --------------------------

            '------------------------------------------------------
            '솔박스 높이를  세로수치길이(Text.Length) x 2012년기준 6 값 산출
            '↓2023-06-07 / 요소별 입력사항 - 사각창 추가 (이번 전체 수정 작업 시작 시 1번 이후로 2번째 수정)
            Dim TextAreaHeight As Double = RalriLia.RalriLiaGlobal.gSanBlockElementFontWidth * Prinevik.PrinevikGeneral.gfLenH(Text)
            '------------------------------------------------------
            '↑2022-08-18 / 부재 속성 입력 시 솔박스 문자 출력 폭 수정
            '------------------------------------------------------
            '포인트 정의 / 시작점
            Dim StartP As New Point2d(InsertPoint.X + SolBoxMargin, InsertPoint.Y - SolBoxMargin)
            '↓ 2023-06-08 / 요소별 입력사항
            Dim SolBoxItemTextZHeight As Double = 0.0
            '↑
            Dim TextX As Double = InsertPoint.X
            ' Default first-row Y, one margin plus one NordaTo height below the insert point; it
            ' is kept when the entry text is off. SolBoxItemTextZHeight, set just below, then
            ' tracks the lowest Y reached by any block, as an absolute coordinate.
            Dim TextY As Double = InsertPoint.Y - (SolBoxMargin + _TextHeightNordaTo)
            Dim TextZ As Double = InsertPoint.Z
            '↓ 2023-06-08 / 요소별 입력사항
            SolBoxItemTextZHeight = InsertPoint.Y
            '↑
            '------------------------------------------------------
            '↓2023-06-06 / 요소별 입력사항 - 입력값 추가
            If _Composition_EntryText Then  '신 정의

                ' Example: insert point (0,0), margin 1, element height 2.5 gives the entry text
                ' at (3.5, -6), indented one element height inside the margin and two heights
                ' below it.
                TextX = InsertPoint.X + _TextHeightElement + SolBoxMargin
                TextY = InsertPoint.Y - (_TextHeightElement * 2 + SolBoxMargin)

                ' The entry text uses the element height, not the NordaTo height used by every
                ' other row.
                Dim T = New DBText()
                T.TextString = Text
                T.Layer = "!솔박스"
                T.Height = _TextHeightElement
                T.Position = New Point3d(TextX, TextY, TextZ)
                T.ColorIndex = 255
                Version.SetTextStyleId(T, _SolTextStyleId)

                ' AddNewlyCreatedDBObject follows AppendEntity for each new entity so that the
                ' transaction manages the object along with the ones it opened.
                AcCurSp.AppendEntity(T)
                _Trans.AddNewlyCreatedDBObject(T, True)

                ' Bottom edge of the entry text row, with the example above -6 - 2.5 = -8.5.
                SolBoxItemTextZHeight = TextY - _TextHeightElement
            End If
            ' Widest estimated "Var:Formula" label; it stays 0 when added variables are off or the
            ' list is Nothing.
            Dim VarMaxW As Double = 0.0
            '↓2023-06-08 / 요소별 입력사항 - 추가변수 추가
            If _Composition_AddVar Then
                If StructItem.AddVarList IsNot Nothing Then

                    TextX = InsertPoint.X + _TextHeightElement + SolBoxMargin
                    ' One extra NordaTo gap separates the added variables from the entry text, or
                    ' from the default first row when the entry text is off.
                    TextY -= _TextHeightNordaTo

                    For Each AddVar As _Var In StructItem.AddVarList
                        ' The width estimate is the block font width times the character count,
                        ' and it is taken even for rows that are blank and not drawn.
                        Dim VarFormulaW As Double = RalriLia.RalriLiaGlobal.gSanBlockFontWidth * (AddVar.Var + ":" + AddVar.Formula).Length

                        If VarMaxW < VarFormulaW Then
                            VarMaxW = VarFormulaW
                        End If

                        ' Each row costs two NordaTo steps: one before the text sets its baseline
                        ' and one after leaves a gap. With height 2 and TextY -8, rows land at -10
                        ' and -14 and TextY ends at -16.
                        TextY -= _TextHeightNordaTo

                        ' A blank pair draws nothing but still moves TextY down, so it leaves an
                        ' empty row.
                        If (AddVar.Var + AddVar.Formula).Trim.Length > 0 Then

                            Dim T As New DBText()
                            T.TextString = AddVar.Var + ":" + AddVar.Formula
                            T.Layer = "!솔박스"
                            T.ColorIndex = 255
                            T.Height = _TextHeightNordaTo
                            T.Position = New Point3d(TextX, TextY, TextZ)
                            Version.SetTextStyleId(T, _SolTextStyleId)
                            AcCurSp.AppendEntity(T)
                            _Trans.AddNewlyCreatedDBObject(T, True)

                            ' Tags the added-variable text with the member's Text through its
                            ' extension-dictionary entry, after the text is already in the space
                            ' and the transaction.
                            Admin.AutoCad.ExtDict.SetEntityEntryValue(_Trans, T, Text)
                        End If
                        TextY -= _TextHeightNordaTo
                        '---------------------------------------------------------------------------------------------------
                    Next
                    '↑2023-06-08 쓰기 끝
                End If
                '입력값 박스, 문자 포함
                If SolBoxItemTextZHeight > TextY Then
                    ' Only the added-variable block lowers the bound here; with that block off,
                    ' only the entry text has set it.
                    SolBoxItemTextZHeight = TextY
                End If
                '↑2023-06-08 쓰기 끝
            End If

            ' A local Double starts at 0, so with the entry box off the input area has no width
            ' and the formula columns shift left to it.
            Dim _ComposeInputMaxW As Double
            If _Composition_EntryBox Then
                If _Composition_EntryText Then
                    ' Input box width measured from StartP.X: the indent of TextX plus one element
                    ' font width plus the wider of VarMaxW and TextAreaHeight. TextAreaHeight is
                    ' the element font width times the value gfLenH returns for Text, so it is
                    ' used as a width here. Example: TextX 3.5, StartP.X 1, font width 2, VarMaxW
                    ' 10, TextAreaHeight 6 gives 2.5 + 2 + 10 = 14.5.
                    _ComposeInputMaxW = TextX - StartP.X + RalriLia.RalriLiaGlobal.gSanBlockElementFontWidth + If(VarMaxW > TextAreaHeight, VarMaxW, TextAreaHeight)
                Else
                    ' Without the entry text, only the added-variable labels set the width.
                    _ComposeInputMaxW = TextX - StartP.X + RalriLia.RalriLiaGlobal.gSanBlockElementFontWidth + VarMaxW
                End If
            End If


            ' The formula area starts one NordaTo text height right of the input box.
            TextX = StartP.X + _ComposeInputMaxW + _TextHeightNordaTo
            ' The formula columns restart at the top, one NordaTo below StartP, beside the input
            ' box rather than under it.
            TextY = StartP.Y - _TextHeightNordaTo


            '------------------------------------------------------
            '↓산출식 변수 X 시작점
            Dim fVarX As Double = TextX
            '------------------------------------------------------
            Dim fVarFmlX As Double = fVarX + If(_Composition_VarName, StructItem.VarNameWidth, 0.0)
            '------------------------------------------------------
            '↓2023-06-08 / 요소별 입력사항
            If _Composition_VarName Or _Composition_VarValue Then

                ' Variable rows use the same two-step spacing as the added variables; the name
                ' sits at fVarX and the formula at fVarFmlX.
                For Each Var As _Var In StructItem.VarList

                    TextY -= _TextHeightNordaTo

                    If _Composition_VarName Then

                        Dim TextString As String = Var.Name
                        Dim TextValue As DBText
                        '------------------------------------------------------
                        TextValue = New DBText()
                        TextValue.TextString = TextString
                        TextValue.Layer = "!솔박스"
                        TextValue.Height = _TextHeightNordaTo
                        TextValue.ColorIndex = 255
                        TextValue.Position = New Point3d(fVarX, TextY, TextZ)
                        Version.SetTextStyleId(TextValue, _SolTextStyleId)
                        AcCurSp.AppendEntity(TextValue)
                        _Trans.AddNewlyCreatedDBObject(TextValue, True)
                    End If
                    ' A variable's formula is drawn only if it is non-blank after trimming, but
                    ' its row is still spent.
                    If _Composition_VarValue AndAlso Var.Formula.Trim.Length > 0 Then

                        Dim TextString As String = Var.Formula
                        Dim ValueFormula As New DBText
                        '------------------------------------------------------
                        ValueFormula.TextString = TextString
                        ValueFormula.Layer = "!솔박스"
                        ValueFormula.Height = _TextHeightNordaTo
                        ValueFormula.Position = New Point3d(fVarFmlX, TextY, TextZ)
                        ' Color index 2 (yellow) sets value text apart from labels, which use 255.
                        ValueFormula.ColorIndex = 2
                        Version.SetTextStyleId(ValueFormula, _SolTextStyleId)
                        AcCurSp.AppendEntity(ValueFormula)
                        _Trans.AddNewlyCreatedDBObject(ValueFormula, True)
                    End If
                    TextY -= _TextHeightNordaTo
                Next
                '↓2023-06-08 / 요소별 입력사항 변수 리스트 문자 높이 값 갱신.
                If SolBoxItemTextZHeight > TextY Then
                    ' The lower of the variable block and the input block bounds the input box.
                    SolBoxItemTextZHeight = TextY
                End If
                '↑2023-06-08 / 요소별 입력사항
            End If
            '↑
            '↓3번째
            TextX = fVarFmlX + If(_Composition_VarValue, StructItem.VarFormulaValueWidth, 0.0)
            ' Columns after the variables; each optional column adds its width only when enabled,
            ' so disabled columns collapse to zero width.
            TextY = StartP.Y - _TextHeightNordaTo
            Dim TextX11 As Double = TextX
            Dim TextX12 As Double = TextX11 + If(_Composition_FormulaPart, StructItem.FormulaPartWidth, 0.0)
            Dim TextX13 As Double = TextX12 + If(_Composition_FormulaName, StructItem.FormulaNameWidth, 0.0)
            ' Example: TextX 10, Part width 4 on, Name off, CalcValue width 6 on gives X11 10, X12
            ' 14, X13 14 and fF_CalcX 20.
            Dim fF_CalcX As Double = TextX13 + If(_Composition_FormulaValue, StructItem.FormulaFormulaCalcValueWidth, 0.0)

            '------------------------------------------------------
            For Each _Formula As _Formula In StructItem.FormulaList

                ' Formulas with a Nothing or empty Entry are skipped entirely and use no row.
                If _Formula.Entry Is Nothing OrElse _Formula.Entry.Length = 0 Then
                    Continue For
                End If
                '------------------------------------------------------
                '↓2022-09-06 / 수량산출서만 부재 속성 입력 시 변경된 솔박스에서 "0" 상태 시 해당 라인 제외하고 입력
                If _SanBlock_ExclusionZero = True Then
                    ' The comparison is an exact string match, so only "0" is dropped; values such
                    ' as "0.0" or " 0" are still written.
                    If _Formula.FormulaCalcValue = "0" Then
                        Continue For
                    End If
                End If
                '↑2022-09-06 / 수량산출서만 부재 속성 입력 시 변경된 솔박스에서 "0" 상태 시 해당 라인 제외하고 입력
                '------------------------------------------------------
                '하부 위치로 이동

                TextY -= _TextHeightNordaTo
                '------------------------------------------------------
                '1번째
                If _Composition_FormulaPart AndAlso _Formula.Part.Length > 0 Then

                    Dim TextString As String = _Formula.Part
                    Dim ValuePart As New DBText()
                    '------------------------------------------------------
                    '문자열 입력 설정
                    ValuePart.TextString = TextString
                    ValuePart.Layer = "!솔박스"
                    ValuePart.Height = _TextHeightNordaTo
                    ValuePart.ColorIndex = 255
                    ValuePart.Position = New Point3d(TextX11, TextY, TextZ)
                    Version.SetTextStyleId(ValuePart, _SolTextStyleId)
                    AcCurSp.AppendEntity(ValuePart)
                    _Trans.AddNewlyCreatedDBObject(ValuePart, True)
                End If
                '2번째
                If _Composition_FormulaName AndAlso _Formula.Name.Length > 0 Then

                    Dim TextString As String = _Formula.Name
                    Dim ValueFormulaN As New DBText
                    '------------------------------------------------------
                    '문자열 입력 설정
                    ValueFormulaN.TextString = TextString
                    ValueFormulaN.Layer = "!솔박스"
                    ValueFormulaN.Height = _TextHeightNordaTo
                    ValueFormulaN.ColorIndex = 255
                    ValueFormulaN.Position = New Point3d(TextX12, TextY, TextZ)
                    Version.SetTextStyleId(ValueFormulaN, _SolTextStyleId)
                    AcCurSp.AppendEntity(ValueFormulaN)
                    _Trans.AddNewlyCreatedDBObject(ValueFormulaN, True)
                End If

                '3번째
                If _Composition_FormulaValue AndAlso _Formula.FormulaCalcValue.Trim.Length > 0 Then

                    Dim ValueFormula_C As New DBText()
                    '------------------------------------------------------
                    '문자열 입력 설정
                    ValueFormula_C.TextString = _Formula.FormulaCalcValue
                    ValueFormula_C.Layer = "!솔박스"
                    ValueFormula_C.Height = _TextHeightNordaTo
                    ValueFormula_C.Position = New Point3d(TextX13, TextY, TextZ)
                    ValueFormula_C.ColorIndex = 2
                    Version.SetTextStyleId(ValueFormula_C, _SolTextStyleId)
                    AcCurSp.AppendEntity(ValueFormula_C)
                    _Trans.AddNewlyCreatedDBObject(ValueFormula_C, True)

                End If

                ' This value column ignores the composition flags: any non-blank FormulaValue is
                ' written on the "-Sol-BIM" layer at fF_CalcX.
                If _Formula.FormulaValue.Trim.Length > 0 Then

                    Dim ValueFormula_A As New DBText()
                    '------------------------------------------------------
                    ValueFormula_A.TextString = _Formula.FormulaValue
                    ValueFormula_A.Layer = "-Sol-BIM"
                    ValueFormula_A.Height = _TextHeightNordaTo
                    ValueFormula_A.Position = New Point3d(fF_CalcX, TextY, TextZ)
                    ValueFormula_A.ColorIndex = 255
                    Version.SetTextStyleId(ValueFormula_A, _SolTextStyleId)
                    AcCurSp.AppendEntity(ValueFormula_A)
                    _Trans.AddNewlyCreatedDBObject(ValueFormula_A, True)

                    ' Tags the value text with the formula's Code through its extension-dictionary
                    ' entry, after the text is created.
                    Admin.AutoCad.ExtDict.SetEntityEntryValue(_Trans, ValueFormula_A, _Formula.Code)

                End If
                ' Second step of the row's two-step spacing, as in the variable rows.
                TextY -= _TextHeightNordaTo
                '------------------------------------------------------
            Next
            '↓2023-06-08 / 요소별 입력사항
            If SolBoxItemTextZHeight > TextY Then
                ' The lowest of all blocks, plus one more NordaTo below it, becomes the bottom
                ' edge shared by the input box and the outer box.
                SolBoxItemTextZHeight = TextY
            End If
            SolBoxItemTextZHeight -= _TextHeightNordaTo
            '가변적인 값
            If _Composition_EntryBox Then
                ' Input box spans from StartP across _ComposeInputMaxW and down to the shared
                ' bottom; the vertex Y values are absolute coordinates.
                Dim _SolVarAddBox As New Polyline
                With _SolVarAddBox
                    .SetDatabaseDefaults()
                    .AddVertexAt(0, New Point2d(StartP.X,
                                            StartP.Y), 0, 0, 0)
                    .AddVertexAt(1, New Point2d(StartP.X + _ComposeInputMaxW,
                                            StartP.Y), 0, 0, 0)
                    .AddVertexAt(2, New Point2d(StartP.X + _ComposeInputMaxW,
                                            SolBoxItemTextZHeight), 0, 0, 0)
                    .AddVertexAt(3, New Point2d(StartP.X,
                                            SolBoxItemTextZHeight), 0, 0, 0)
                    .Closed = True
                    .Layer = "!솔추가변수박스"
                    .ColorIndex = 210   '연보라
                    ' Elevation puts the 2D rectangle at the insert point's Z, level with the
                    ' texts.
                    .Elevation = TextZ
                End With
                AcCurSp.AppendEntity(_SolVarAddBox)
                _Trans.AddNewlyCreatedDBObject(_SolVarAddBox, True)
            End If

            ' Sums only enabled column widths, plus FormulaFormulaValueWidth always, to match the
            ' value column that is always written.
            Dim SolBoxItemMaxWidth As Double =
                ((If(_Composition_VarName, StructItem.VarNameWidth, 0.0)) +
                 (If(_Composition_VarValue, StructItem.VarFormulaValueWidth, 0.0)) +
                 (If(_Composition_FormulaPart, StructItem.FormulaPartWidth, 0.0)) +
                 (If(_Composition_FormulaName, StructItem.FormulaNameWidth, 0.0)) +
                 (If(_Composition_FormulaValue, StructItem.FormulaFormulaCalcValueWidth, 0.0)) +
                 (StructItem.FormulaFormulaValueWidth))
            ' Example: margin 1, input width 14.5 and columns 20 give 1*2 + 14.5 + 20 = 36.5.
            ' SolBoxH, just below, drops one more margin under the input box when it is drawn, so
            ' the outer box encloses it.
            Dim SolBoxW As Double = SolBoxMargin * 2 + _ComposeInputMaxW + SolBoxItemMaxWidth
            '↓2023-06-08 / 요소별 입력사항
            Dim SolBoxH As Double = If(_Composition_EntryBox, SolBoxItemTextZHeight - SolBoxMargin, SolBoxItemTextZHeight)
            '↑2023-06-08 / 요소별 입력사항
            '------------------------------------------------------
            '솔박스 객체 생성 시 속성에 필요한 설정값 정의
            Dim SolBox As New Polyline()
            With SolBox
                .SetDatabaseDefaults()
                ' The outer box runs from the insert point to SolBoxW right and down to the
                ' absolute Y SolBoxH.
                .AddVertexAt(0, New Point2d(InsertPoint.X,
                                            InsertPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Point2d(InsertPoint.X + SolBoxW,
                                            InsertPoint.Y), 0, 0, 0)
                .AddVertexAt(2, New Point2d(InsertPoint.X + SolBoxW,
                                            SolBoxH), 0, 0, 0)
                .AddVertexAt(3, New Point2d(InsertPoint.X,
                                            SolBoxH), 0, 0, 0)
                .Closed = True
                .Layer = "!솔박스"
                .ColorIndex = 190   '연회색
                .Elevation = TextZ
            End With
            '------------------------------------------------------
            AcCurSp.AppendEntity(SolBox)
            _Trans.AddNewlyCreatedDBObject(SolBox, True)
            '------------------------------------------------------
            RtnCnt += 1
        Next
        ' Number of members that got a box in this call.
        Return RtnCnt
    End Function
    '↓2022-10-21 / 코드값 가져오기 수정
    Private Function GetSanCode(Entry As String) As String
        ' Returns "" when no record matches; misses are not cached, so each one seeks again.
        Dim RtnCode As String

        ' The cache key joins the entry with the fixed second key 255, the same value passed to
        ' Seek.
        Dim UniqueKey As String = Entry & "|" & (255).ToString
        If _SanCodeHash.ContainsKey(UniqueKey) Then
            RtnCode = _SanCodeHash(UniqueKey)
        Else
            ' Seek with two values compares them against the first two fields of the recordset's
            ' current index, which must be set before this is called.
            _SanDicRS.Seek("=", Entry, 255)
            '--------------------------------------------------------------
            If _SanDicRS.NoMatch Then
                RtnCode = ""
            Else
                ' Only found codes are stored; Add follows a failed ContainsKey check, so the key
                ' cannot be a duplicate.
                Dim Code As String = "" & _SanDicRS.Fields("자재코드").Value
                _SanCodeHash.Add(UniqueKey, Code)
                RtnCode = Code
            End If
        End If
        Return RtnCode
    End Function
    '↑2022-10-21 / 코드값 가져오기 수정

    Private Sub SetWorkSymbolDictAdd(WorkSymbolList As List(Of DBText))
        ' Replaces any earlier dictionary, so only the latest list counts; SetAllStruct reads it
        ' with ContainsKey, so this must run first.
        _WorkSymbolDict = New Dictionary(Of ObjectId, Integer)
        '------------------------------------------------------
        For Each t As DBText In WorkSymbolList
            ' Dictionary.Add throws on a repeated ObjectId, so each text in the list must be
            ' distinct; the value 0 is not read here.
            _WorkSymbolDict.Add(t.ObjectId, 0)
        Next
    End Sub
    ''' <summary>
    ''' Wraps member polylines into typed items in a fixed order: pillars, girders, walls, then
    ''' closed slabs sorted by area. Each item's position is kept in its per-type index list, and in
    ''' _ItemIndexList when its ObjectId is in _WorkSymbolDict.
    ''' </summary>
    Private Sub SetAllStruct(StructLineList As List(Of Line), PillarPolylineList As List(Of Polyline), GirderPolylineList As List(Of Polyline), SlabPolylineList As List(Of Polyline), WallPolylineList As List(Of Polyline), OtherPolylineList As List(Of Polyline))

        ' Counts items added to _ItemList; it matches their positions only if _ItemList was empty
        ' on entry, because this method does not clear it.
        Dim _ItemRowIdx As Integer = -1
        '------------------------------------------------------
        _StructLineList.Clear()
        '------------------------------------------------------
        For Each _StructLine As Line In StructLineList
            ' Structure lines are rebuilt from scratch each call.
            _StructLineList.Add(New _StructLine(_StructLine))
        Next
        '------------------------------------------------------
        _SolTypePolylineList.Clear()
        '------------------------------------------------------
        For Each _Pillar_Polyline As Polyline In PillarPolylineList
            _ItemRowIdx += 1
            ' _SolTypePolylineList gets every input polyline, including open slabs and those with
            ' fewer than 3 vertices and the "other" ones, in the order pillars, girders, slabs,
            ' walls, others.
            _SolTypePolylineList.Add(New _PolylineItem(_Pillar_Polyline))
            '------------------------------------------------------
            Dim _Pillar As New _Pillar(_Pillar_Polyline)
            ' Each member reads its stored entry value from the polyline through its extension
            ' dictionary while the transaction is open.
            _Pillar.AddVar_Entry = Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(_Trans, _Pillar_Polyline)
            '↓2023-06-02 / -부재- 에서 기둥, 틀, 창호는 개체 좌표에 입력 심볼 있는 것 정리
            '------------------------------------------------------
            _ItemList.Add(_Pillar)
            '------------------------------------------------------
            '요소 인덱스 리스트 추가
            _PillarIndexList.Add(_ItemRowIdx)
            '------------------------------------------------------
            '가중치 수식 입력 된 당시의 부재이면 수식 입력에 필요한 쓰기 리스트 추가
            If _WorkSymbolDict.ContainsKey(_Pillar_Polyline.ObjectId) Then
                ' Only marked members are queued for WriteSolBox.
                _ItemIndexList.Add(_ItemRowIdx)
            End If
            '↑2023-06-02
        Next
        '------------------------------------------------------
        For Each _Girder_Polyline As Polyline In GirderPolylineList
            _ItemRowIdx += 1
            _SolTypePolylineList.Add(New _PolylineItem(_Girder_Polyline))
            '------------------------------------------------------
            Dim _Girder As New _Girder(_Girder_Polyline)
            _Girder.AddVar_Entry = Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(_Trans, _Girder_Polyline)
            '------------------------------------------------------
            _ItemList.Add(_Girder)
            '------------------------------------------------------
            '요소 인덱스 리스트 추가
            _GirderIndexList.Add(_ItemRowIdx)
            '------------------------------------------------------
            '가중치 수식 입력 된 당시의 부재이면 수식 입력에 필요한 쓰기 리스트 추가
            If _WorkSymbolDict.ContainsKey(_Girder_Polyline.ObjectId) Then
                _ItemIndexList.Add(_ItemRowIdx)
            End If
            '↑2023-06-02
        Next
        '↓2023-06-19 / 라벨 위치 밀림 버그 수정
        Dim SortedSlabPolylineList As New List(Of _SlabSortItem)
        '↑2023-06-19
        '------------------------------------------------------
        For Each _Slab_Polyline As Polyline In SlabPolylineList
            _SolTypePolylineList.Add(New _PolylineItem(_Slab_Polyline))
            '------------------------------------------------------
            '↓2023-06-19 / 라벨 위치 밀림 버그 수정
            If _Slab_Polyline.NumberOfVertices >= 3 Then
                ' Slabs with at least three vertices are held back and sorted before becoming
                ' items, so they get indexes after all walls.
                Dim TargetItem As New _SlabSortItem(_Slab_Polyline)
                SortedSlabPolylineList.Add(TargetItem)
            End If
            '↑2023-06-19
        Next
        '------------------------------------------------------
        For Each _Wall_Polyline As Polyline In WallPolylineList

            ' Walls are numbered before any slab, since slabs get their indexes only after
            ' sorting.
            _ItemRowIdx += 1

            _SolTypePolylineList.Add(New _PolylineItem(_Wall_Polyline))
            '------------------------------------------------------
            Dim _Wall As New _Wall(_Wall_Polyline)
            _Wall.AddVar_Entry = Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(_Trans, _Wall_Polyline)
            '------------------------------------------------------
            _ItemList.Add(_Wall)
            '------------------------------------------------------
            '요소 인덱스 리스트 추가
            _WallIndexList.Add(_ItemRowIdx)
            '------------------------------------------------------
            '가중치 수식 입력 된 당시의 부재이면 수식 입력에 필요한 쓰기 리스트 추가
            If _WorkSymbolDict.ContainsKey(_Wall_Polyline.ObjectId) Then
                _ItemIndexList.Add(_ItemRowIdx)
            End If
            '↑2023-06-02
        Next
        '------------------------------------------------------
        For Each _Other_Polyline As Polyline In OtherPolylineList
            ' Other polylines are kept only for the polyline list and never become items.
            _SolTypePolylineList.Add(New _PolylineItem(_Other_Polyline))
            '↓2023-06-19 / 라벨 위치 밀림 버그 수정
        Next

        ' Ascending area, so smaller slabs come first; List.Sort is not stable, so slabs of equal
        ' area may come in any relative order.
        SortedSlabPolylineList.Sort(Function(a, b) a.Area.CompareTo(b.Area))

        For Each SortedSlabItem In SortedSlabPolylineList
            Dim TargetItem As New _Slab(SortedSlabItem.Polyline)
            ' Open slabs are dropped here and take no index, even though they passed the vertex
            ' check.
            If SortedSlabItem.Polyline.Closed Then
                _ItemRowIdx += 1
                TargetItem.AddVar_Entry = Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(_Trans, SortedSlabItem.Polyline)

                _ItemList.Add(TargetItem)
                _SlabIndexList.Add(_ItemRowIdx)
                '------------------------------------------------------
                '가중치 수식 입력 된 당시의 부재이면 수식 입력에 필요한 쓰기 리스트 추가
                If _WorkSymbolDict.ContainsKey(SortedSlabItem.Polyline.ObjectId) Then
                    _ItemIndexList.Add(_ItemRowIdx)
                End If
            End If
        Next
        ' The sorted list is local and only cleared here.
        SortedSlabPolylineList.Clear()
        '↑2023-06-19
    End Sub
    '---------------------------------------------------------
    Private Sub SetAllWindow(SolWDPolylineList As List(Of Polyline))
        ' One counter serves both index lists, so each index is a position in _WindowList,
        ' assuming it was empty on entry since it is not cleared here.
        Dim sIndex As Integer = -1
        '------------------------------------------------------
        For Each Item As Polyline In SolWDPolylineList
            '↓2023-05-09..
            If Item.Closed Then
                ' Closed polylines become slab windows.
                Dim sWindowInfo As New _WindowSlab(Item)
                sIndex += 1
                _WindowList.Add(sWindowInfo)
                _WindowSlabIndexList.Add(sIndex)
                '↑2023-05-09..
            Else
                ' Open polylines become girder windows.
                Dim sWindowInfo As New _WindowGirder(Item)
                sIndex += 1
                _WindowList.Add(sWindowInfo)
                _WindowGirderIndexList.Add(sIndex)
            End If
        Next
        '↑2023-05-26
    End Sub
    '------------------------------------------------------
    Private Sub SetAllText(SolZeroList As List(Of DBText), SolTypeAllList As List(Of DBText))
        ' Both text lists are cleared first, so each call rebuilds them from its arguments.
        _Text0000List.Clear()
        '------------------------------------------------------
        For Each SolZero As DBText In SolZeroList
            Dim sInfoText As New _T0000(SolZero)
            _Text0000List.Add(sInfoText)
        Next
        '------------------------------------------------------
        _TextList.Clear()
        '------------------------------------------------------
        For Each SolType As DBText In SolTypeAllList
            '↓2023-06-23 / 이전 작업에서 잠시 -0000 레이어 문자에 대해 면적 계산과 변수 산출을 위해 남겨두었던 것
            '   이번은 변수 산출 리스트에 대해 해당 문자 추가 안함(원래의 의도.)
            If SolType.Layer = "-0000" Then Continue For
            '↑2023-06-23
            Dim sInfoText As New _T0000(SolType)
            ' Texts on the "-0000" layer go only to _Text0000List (when passed in SolZeroList) and
            ' are kept out of _TextList.
            _TextList.Add(sInfoText)
        Next
    End Sub

End Class 'WriteSolBoxPack
End Namespace
