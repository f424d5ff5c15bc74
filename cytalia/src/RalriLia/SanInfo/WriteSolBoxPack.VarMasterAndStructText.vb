' Attaches text symbols found in an AutoCAD drawing to structural items (pillars, girders, slabs,
' walls) and loads, once per list name, the variables and formulas stored for each matched list in
' DAO recordsets into _VarMaster. A symbol's colour picks the kind of item and its position picks
' the item; matched items are recorded in _ItemIndexList, and the later passes walk that list.
' Those passes run per-kind neighbour searches, compute each pillar's crossing point with the
' structure lines, and run the IN and OUT calculations for girders and walls. _ListRS resolves a
' list name to its key, and _VarRS and _ForRS then supply that key's variable and formula records.
Imports System.Data.Common
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.UnitStr
Imports cytalia.Common.AutoCad
Imports Microsoft.Office.Interop.Access.Dao
Imports System.Management
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPack



        Private Sub SetVarMaster(SymbolList As List(Of DBText), SolE1BlockReferenceList As List(Of BlockReference), SolE1List As List(Of DBText), SolWDList As List(Of DBText))

            ' Only symbols whose trimmed, upper-cased text is found in _ListRS are used; any other
            ' symbol is skipped before its colour is even checked.
            For Each e1 In SymbolList
                Dim smName As String = e1.TextString.Trim.ToUpper

                _ListRS.Seek("=", smName)
                If _ListRS.NoMatch = True Then Continue For

                Dim Index As Integer
                ' The colour index chooses the item kind: 2 is a pillar, 3 a girder, 4 a slab and
                ' 5 a wall. For example, a colour-3 symbol is tested only against girders, and any
                ' other colour gives -1 with no item touched.
                Select Case DirectCast(e1, Autodesk.AutoCAD.DatabaseServices.Entity).ColorIndex
                    Case 2
                        Index = PillarTextSet(e1.Position, smName)

                    Case 3
                        Index = GirderTextSet(e1.Position, smName)

                    Case 4
                        Index = SlabTextSet(e1.Position, smName)

                    Case 5
                        Index = WallTextSet(e1.Position, smName)

                    Case Else
                        Index = -1

                End Select

                ' The TextSet call has already written the text and point onto the item it found.
                ' The item is registered only if the symbol is in _WorkSymbolDict and the item is
                ' not yet listed, so a second symbol hitting the same item is not registered
                ' twice.
                If Index > -1 Then
                    If _WorkSymbolDict.ContainsKey(e1.ObjectId) = True AndAlso _ItemIndexList.Contains(Index) = False Then
                        _ItemIndexList.Add(Index)

                        _ItemList(Index).SymbolEntry = ExtDict.GetEntityValue_Entry(_Trans, e1)

                        ' Entry is read from the structural entity itself, not from the symbol,
                        ' and is stored upper-cased so that the later lookups in
                        ' SetVarMaster_Extend match the upper-cased list names.
                        Dim E2 As Entity = _Trans.GetObject(_ItemList(Index).ObjectId, OpenMode.ForRead)
                        Dim Entry As String = ExtDict.GetEntityValue_Entry(_Trans, E2)
                        _ItemList(Index).Entry = Entry.ToUpper
                    End If
                End If

                ' The list's variables are loaded even when no item was found (Index = -1),
                ' because the name matched _ListRS.
                Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                VarDicList_Add(smName, Key)
            Next

            ' Every block reference is wrapped, with no lookup in _ListRS.
            For Each b1 In SolE1BlockReferenceList
                _Block_SolE1_List.Add(New _Block(b1))
            Next

            ' Unlike the block references, these texts are kept only when their text names a known
            ' list; the same applies to the WD texts below.
            For Each t1 In SolE1List
                Dim string_SE1 As String = t1.TextString.Trim.ToUpper

                _ListRS.Seek("=", string_SE1)
                If _ListRS.NoMatch = True Then Continue For

                Dim SolE1 As New _SolE1Text(t1)

                _SolE1TextList.Add(SolE1)

                Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                VarDicList_Add(string_SE1, Key)
            Next

            For Each t1 In SolWDList
                Dim string_WD As String = t1.TextString.Trim.ToUpper

                _ListRS.Seek("=", string_WD)
                If _ListRS.NoMatch = True Then Continue For

                Dim SolWD As New _SolWDText(t1)

                _SolWDTextList.Add(SolWD)

                Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                VarDicList_Add(string_WD, Key)
            Next
        End Sub

        ''' <summary>
        ''' For each registered item, its TextE1, TextWD and Entry values get their lists loaded as
        ''' well. Empty values, and values not found in _ListRS, are skipped, and VarDicList_Add
        ''' ignores names that were already loaded.
        ''' </summary>
        Private Sub SetVarMaster_Extend()

            Dim sString As String

            For Each nIndex In _ItemIndexList
                Dim Item As _StructItem = _ItemList(nIndex)

                sString = Item.TextE1.ToUpper
                If sString.Length > 0 Then
                    _ListRS.Seek("=", sString)
                    If _ListRS.NoMatch = False Then
                        Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                        VarDicList_Add(sString, Key)
                    End If
                End If

                sString = Item.TextWD.ToUpper
                If sString.Length > 0 Then
                    _ListRS.Seek("=", sString)
                    If _ListRS.NoMatch = False Then
                        Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                        VarDicList_Add(sString, Key)
                    End If
                End If

                sString = Item.Entry.ToUpper
                If sString.Length > 0 Then
                    _ListRS.Seek("=", sString)
                    If _ListRS.NoMatch = False Then
                        Dim Key As Integer = CInt(_ListRS.Fields("키").Value)
                        VarDicList_Add(sString, Key)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds one _VarList for a list name from the variable records and formula records that
        ''' carry its key, appends it to _VarMaster.VarDicList, and maps the name to its position. A
        ''' name already present returns at once, so each list is loaded at most once.
        ''' </summary>
        Private Sub VarDicList_Add(ByVal sListName As String, ByVal sListKey As Integer)
            If _VarMaster.VarDicListHash.ContainsKey(sListName) = True Then Exit Sub
            Dim VarList As New _VarList
            VarList.ListName = sListName

            ' The seek uses the key together with -1 as a second index value, landing on the first
            ' record whose list key is at least sListKey. The loop then reads forward and stops at
            ' the first record whose 목록키 differs, so only that key's contiguous block is read.
            _VarRS.Seek(">=", sListKey, -1)
            If _VarRS.NoMatch = False Then
                With _VarRS
                    Do While Not .EOF
                        If .Fields("목록키").Value <> sListKey Then Exit Do

                        Dim mVar As New _Var
                        ' Concatenating with "" turns a Null field value into an empty string.
                        mVar.Var = "" & .Fields("변수").Value
                        mVar.Name = "" & .Fields("명칭").Value
                        mVar.Func = "" & .Fields("함수").Value
                        mVar.Formula = "" & .Fields("산식").Value

                        VarList.VarList.Add(mVar)
                        VarList.VarListHash.Add(mVar.Var, mVar.Formula)

                        .MoveNext()
                    Loop
                End With
            End If

            _ForRS.Seek(">=", sListKey, -1)
            If _ForRS.NoMatch = False Then
                With _ForRS
                    Do While Not .EOF
                        If .Fields("목록키").Value <> sListKey Then Exit Do

                        Dim Form As New _Formula

                        Dim e3 As String = "" & .Fields("요소").Value

                        ' Records whose element gives no code from GetSanCode are skipped.
                        ' MoveNext must come before Continue Do, or the loop would keep rereading
                        ' the same record.
                        Form.Code = GetSanCode(e3)
                        If Form.Code.Length = 0 Then
                            .MoveNext()
                            Continue Do
                        End If

                        ' A multi-line element keeps only its first line, for example "A" & vbCrLf
                        ' & "B" becomes "A".
                        If e3.Length > 0 AndAlso e3.Contains(vbCrLf) = True Then
                            e3 = e3.Split({vbCrLf}, StringSplitOptions.None)(0)
                        End If

                        Form.Entry = e3

                        Dim sPart As String = "" & .Fields("부위").Value

                        ' A blank part is stored as "(없음)" rather than as an empty string.
                        If sPart.Trim.Length = 0 Then sPart = "(없음)"

                        Form.Part = sPart
                        Form.Name = "" & .Fields("명칭").Value
                        Form.Formula = "" & .Fields("산식").Value

                        VarList.FormulaList.Add(Form)

                        .MoveNext()
                    Loop
                End With

            End If

            ' A list with no variable or formula records is still added, so a later call for the
            ' same name does not query again. Its index is its position; for example, with three
            ' lists already present the new one maps to 3.
            _VarMaster.VarDicList.Add(VarList)
            _VarMaster.VarDicListHash.Add(sListName, _VarMaster.VarDicList.Count - 1)
        End Sub

        '기둥에 해당하는 기둥문자열 설정하기
        Private Function PillarTextSet(ByVal sFindPoint As Point3d, ByVal sText As String) As Integer
            ' Scans pillars in index-list order, and the first pillar whose box contains the point
            ' takes the text; later pillars are not checked.
            For Each nIndex In _PillarIndexList
                Dim Pillar As _Pillar = _ItemList(nIndex)

                '포함영역
                If gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, sFindPoint) Then
                    Pillar.Text = sText
                    Pillar.InsertPoint = sFindPoint
                    Return nIndex
                End If
            Next

            Return -1
        End Function

        '보에 해당하는 보문자열 설정하기
        Private Function GirderTextSet(ByVal sFindPoint As Point3d, ByVal sText As String) As Integer
            ' Same pattern as PillarTextSet, but a girder matches when its IsOnPoint accepts the
            ' point.
            For Each nIndex In _GirderIndexList
                Dim Girder As _Girder = _ItemList(nIndex)

                '포함영역
                If Girder.IsOnPoint(sFindPoint) = True Then
                    Girder.Text = sText
                    Girder.InsertPoint = sFindPoint
                    Return nIndex
                End If
            Next

            Return -1
        End Function

        Private Function SlabTextSet(ByVal sFindPoint As Point3d, ByVal sText As String) As Integer
            ' Slabs match when IsContain accepts the point; the first match wins.
            For Each nIndex In _SlabIndexList
                Dim Slab As _Slab = _ItemList(nIndex)

                '포함영역
                If Slab.IsContain(sFindPoint) = True Then
                    Slab.Text = sText
                    Slab.InsertPoint = sFindPoint
                    Return nIndex
                End If
            Next

            Return -1
        End Function

        Private Function WallTextSet(ByVal sFindPoint As Point3d, ByVal sText As String) As Integer
            ' Walls match through IsOnPoint; the first match wins.
            For Each nIndex In _WallIndexList
                Dim Wall As _Wall = _ItemList(nIndex)

                '포함영역
                If Wall.IsOnPoint(sFindPoint) = True Then
                    Wall.Text = sText
                    Wall.InsertPoint = sFindPoint
                    Return nIndex
                End If
            Next

            Return -1
        End Function

        '구조체 주변 검색
        Private Sub StructAroundCheck()
            ' Only registered items are examined. Slabs look only for E1 and WD texts, while
            ' pillars also look for slabs, and girders and walls also look for neighbouring
            ' members of their own kind, pillars and right-angle members.
            For Each nIndex In _ItemIndexList
                Dim ItemData As _StructItem = _ItemList(nIndex)
                Select Case ItemData.StructType
                    Case _ENUM_STRUCTTYPE.Pillar
                        Dim Pillar As _Pillar = ItemData
                        FindSlabSetByPillar(Pillar)
                        FindSolE1Text(Pillar)
                        FindSolWDText(Pillar)
                    Case _ENUM_STRUCTTYPE.Slab
                        Dim Slab As _Slab = ItemData
                        FindSolE1Text(Slab)
                        FindSolWDText(Slab)
                    Case _ENUM_STRUCTTYPE.Girder
                        Dim Girder As _Girder = ItemData
                        FindGirderLeftRightGirderSet(Girder)
                        FindGirderLeftRightSet(Girder)

                        FindSlabSetByGirder(Girder)
                        FindGirderLeftRightPillarSet(Girder)
                        FindGirderRAngleLeftRightSet(Girder)
                        FindSolE1Text(Girder)
                        FindSolWDText(Girder)
                    Case _ENUM_STRUCTTYPE.Wall
                        Dim Wall As _Wall = ItemData
                        FindWallLeftRightWallSet(Wall)
                        FindWallLeftRightPillarSet(Wall)
                        FindWallRAngleLeftRightSet(Wall)
                        FindSolE1Text(Wall)
                        FindSolWDText(Wall)
                End Select
            Next

        End Sub

        Private Sub Pillar_StructLine_Calc()
            ' Runs over every pillar in _PillarIndexList, including pillars that were never
            ' registered by a symbol.
            For Each nIndex In _PillarIndexList
                Dim Pillar As _Pillar = _ItemList(nIndex)
                FindStructLineCrossPoint(Pillar)

            Next
        End Sub


        Private Sub FindStructLineCrossPoint(ByRef sPillar As _Pillar)
            Dim sMinPoint As Point3d = sPillar.MinPoint
            Dim sMaxPoint As Point3d = sPillar.MaxPoint

            ' Collects the structure lines that intersect the pillar's box.
            Dim CalcList As New List(Of _StructLine)
            For Each SLine In _StructLineList
                '교차영역이 아니면..
                If gfIsIntersectBoxLine(sMinPoint, sMaxPoint, SLine.StartPoint, SLine.EndPoint) = False Then Continue For

                CalcList.Add(SLine)
            Next

            ' With no line, the box centre is used. With one line, the centre of its two box
            ' intersections is used; for example, box (0,0)-(10,10) and a line from (5,-5) to
            ' (5,15) give (5,0) and (5,10), hence (5,5). With two or more lines, only the first
            ' two are intersected with each other.
            Select Case CalcList.Count
                Case 0
                    sPillar.StructLineCrossPoint = GetCenter2d(sMinPoint, sMaxPoint)

                Case 1
                    Dim InterSetPoints As List(Of Point3d) = gfGetIntersectsBoxLine(sMinPoint, sMaxPoint, CalcList(0).StartPoint, CalcList(0).EndPoint)
                    If InterSetPoints.Count = 2 Then
                        sPillar.StructLineCrossPoint = GetCenter2d(InterSetPoints(0), InterSetPoints(1))
                    Else
                        sPillar.StructLineCrossPoint = GetCenter2d(sMinPoint, sMaxPoint)
                    End If

                Case Else
                    sPillar.StructLineCrossPoint = gfGetIntersectLineLine(CalcList(0).StartPoint, CalcList(0).EndPoint, CalcList(1).StartPoint, CalcList(1).EndPoint)
                    ' Point3d is a structure, so Nothing here is the default point at the origin.
                    ' A result equal to it falls back to the first line's box-intersection centre,
                    ' or to the box centre.
                    If sPillar.StructLineCrossPoint = Nothing Then
                        Dim InterSetPoints As List(Of Point3d) = gfGetIntersectsBoxLine(sMinPoint, sMaxPoint, CalcList(0).StartPoint, CalcList(0).EndPoint)
                        If InterSetPoints.Count = 2 Then
                            sPillar.StructLineCrossPoint = GetCenter2d(InterSetPoints(0), InterSetPoints(1))
                        Else
                            sPillar.StructLineCrossPoint = GetCenter2d(sMinPoint, sMaxPoint)
                        End If
                    End If
            End Select

        End Sub

        Private Sub Ref_In_Out_Calc()
            ' Runs in two passes: every girder, then every wall, gets its IN calculation before
            ' any girder or wall gets its OUT calculation.
            For Each nIndex In _GirderIndexList
                Dim Girder As _Girder = _ItemList(nIndex)
                IN_Calc_Girder(Girder)
            Next

            For Each nIndex In _WallIndexList
                Dim WallItem As _Wall = _ItemList(nIndex)
                IN_Calc_Wall(WallItem)
            Next

            For Each nIndex In _GirderIndexList
                Dim Girder As _Girder = _ItemList(nIndex)
                OUT_Calc_Girder(Girder)
            Next
            For Each nIndex In _WallIndexList
                Dim WallItem As _Wall = _ItemList(nIndex)
                OUT_Calc_Wall(WallItem)
            Next
        End Sub
    End Class
End Namespace
