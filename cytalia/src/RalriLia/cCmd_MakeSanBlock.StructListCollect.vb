' Gathers the structural plan on the current AutoCAD screen into the parent command's lists, and
' links dimension symbol texts to the elements they label. SetAllStruct selects polylines and
' lines in a crossing window over the visible screen and sorts the polylines by layer into
' pillars, girders, slabs and walls. Each element gets a running index into _List and is recorded
' in that type's index list. Only elements whose ObjectId is in _ObjectIdHash also go into
' _RealIndexList, so SetObjectIdHash has to build that hash before SetAllStruct or SetVarMaster
' runs. SetAllWindow, SetAllText and SetVarMaster collect openings, texts and symbol variables the
' same way, and SetVarMaster looks each symbol up in the _ListRS recordset.
Imports System.Runtime.InteropServices
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.AutoCad
Imports cytalia.Admin.AutoCad.ExtDict
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Partial Class cCmd_MakeSanBlock
    Partial Private Class _StructList

        ''' <summary>
        ''' Returns the material code for Entry from the _SanDicRS recordset and caches it under a
        ''' key that joins the entry with the second seek value, so "A1" is cached as "A1|255". On
        ''' no match it returns "" without caching, so a missing entry is searched again on every
        ''' call.
        ''' </summary>
        Private Function GetSanCode(Entry As String) As String
            Dim HashKey As String = Entry & "|" & CStr(255)

            If _SanCodeHash.ContainsKey(HashKey) = True Then
                Return _SanCodeHash.Item(HashKey)
            End If

            '2. RecordSet에서 찾는다.
            _SanDicRS.Seek("=", Entry, 255)
            ' After a failed Seek the current record is undefined, so its fields must not be read.
            If _SanDicRS.NoMatch = True Then Return ""

            ' Prefixing "" makes the VB & operator turn a Null field value into an empty string
            ' rather than failing the String conversion.
            Dim OutStr As String = "" & _SanDicRS.Fields("자재코드").Value
            ' Add cannot hit a duplicate key here, because the cache was checked at the top.
            _SanCodeHash.Add(HashKey, OutStr)
            Return OutStr
        End Function

        ''' <summary>
        ''' Builds a membership set of the size-text ObjectIds; the stored 0 values are never read.
        ''' Add throws if _SizeTextObjectIds holds the same id twice.
        ''' </summary>
        Private Sub SetObjectIdHash()
            _ObjectIdHash = New Dictionary(Of ObjectId, Integer)()
            For Each oid As ObjectId In _SizeTextObjectIds
                _ObjectIdHash.Add(oid, 0)
            Next
        End Sub

        '도면에 있는 구조물위에 있는 기존의 치수문자들을 Erase한다.
        Private Sub DelOldBlockAll()
            ' Removes the symbols of every id in _SizeTextObjectIds at the element text height, so
            ' the marks can be drawn again.
            Dim delBlock As New Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText(_Editor, _Trans)
            delBlock.DeleteSymbolAll(_SizeTextObjectIds, _ElementTextHeight, False)
        End Sub

        '1. 화면에서 구조물 Polygon을 얻는다.
        Private Function GetPolylineAndStructLineByScreen() As SelectionSet
            ' FilterArray(9) declares ten entries, indices 0 to 9, so Length - 1 is the closing
            ' "or>" slot.
            Dim FilterArray(9) As TypedValue
            ' Keeps an LWPolyline on any layer matching "-####" (# matches one digit), or a Line
            ' only on "-0001". A "-0003" polyline passes; a line on "-0002" does not.
            FilterArray(0) = New TypedValue(-4, "<or")
            FilterArray(1) = New TypedValue(-4, "<and")
            FilterArray(2) = New TypedValue(8, "-####")         '계산서 입력 -BLOCK 에서 있어야 한다.
            FilterArray(3) = New TypedValue(0, "LWPolyline")
            FilterArray(4) = New TypedValue(-4, "and>")
            FilterArray(5) = New TypedValue(-4, "<and")
            FilterArray(6) = New TypedValue(8, "-0001")         '계산서 입력 -BLOCK 에서 있어야 한다.
            FilterArray(7) = New TypedValue(0, "Line")
            FilterArray(8) = New TypedValue(-4, "and>")
            FilterArray(FilterArray.Length - 1) = New TypedValue(-4, "or>")
            '>>>>>>>>>>>>>> 지정한 객체 유형만 사용한 선택 필터 정의
            Dim selFilter As SelectionFilter = New SelectionFilter(FilterArray)
            '>>>>>>>>>>>>>>>>>>>> 현재 화면의 크기 정보를 획득
            Dim area_box As cytalia.Admin.AutoCad.SolAreaBox = Util.GetCADScreenSize(_Editor)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '>>>>>>>>>>>>>>>>>>>>>>>>>>> 선택 옵션이 추가된 ssget 함수 <<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
            Dim pmptSel As PromptSelectionResult = _Editor.SelectCrossingWindow(area_box.MinPoint, area_box.MaxPoint, selFilter)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '>>>>>>>>>>> 작업이 취소된 후 엔터나 스페이스 바를 누르면 null 값을 반환
            If pmptSel.Status <> PromptStatus.OK Then Return Nothing
            '>>>>>>>>>>>>>>>>>>> 사용자가 객체를 하나도 선택하지 않고 엔터나 스페이스바를 누르면
            If pmptSel.Value.Count = 0 Then Return Nothing
            ' A cancelled prompt or an empty selection both return Nothing, which callers treat as
            ' "no elements".
            Return pmptSel.Value
        End Function

        '1-1. 구조물 Polygon을 Add한다.
        Private Sub SetAllStruct()
            ' One counter numbers every element type, and each increment is paired with one
            ' _List.Add, so the value is always the new item's position in _List. With one pillar,
            ' then a girder, then two slabs, the indices are 0, 1, 2, 3.
            Dim _PillarIndex As Integer = -1
            Dim TempSet As SelectionSet
            TempSet = Me.GetPolylineAndStructLineByScreen()
            ' With no selection every list stays as it was.
            If TempSet Is Nothing Then Exit Sub
            Dim tempPolylineList As New List(Of _SlabSortItem)
            For Each tempSelectedObject As SelectedObject In TempSet
                Dim tempEnt As Entity = _Trans.GetObject(tempSelectedObject.ObjectId, OpenMode.ForRead)
                ' Lines can only come from layer "-0001" under the filter; they become structure
                ' lines and skip the polyline handling.
                If TypeOf (tempEnt) Is Line Then
                    Dim tempLine As New _StructLine(CType(tempEnt, Line))
                    _StructLineList.Add(tempLine)
                    Continue For
                End If
                ' Anything that is not a Line passed the filter as an LWPolyline, so this implicit
                ' cast holds. Every such polyline is recorded here, even on layers that match no
                ' case below.
                Dim tempPolyline As Polyline = tempEnt
                Dim tempPolylineItem As New _PolylineItem(tempPolyline)
                _SolTypePolylineList.Add(tempPolylineItem)
                Select Case tempPolyline.Layer
                    Case "-0002"    '기둥
                        ' An open polyline on the pillar layer is not counted, so it takes no
                        ' index.
                        If tempPolyline.Closed = False Then Continue For
                        '기둥 추가...
                        _PillarIndex += 1
                        Dim tempPillar As New _Pillar(tempPolyline)
                        tempPillar.AddVar_Entry = GetEntityValue_EntryDouble(_Trans, tempPolyline)
                        _List.Add(tempPillar)
                        _PillarList.Add(_PillarIndex)
                        ' Every pillar goes into _List, but it only counts as a real element when
                        ' its own polyline is among the size-text ids.
                        If _ObjectIdHash.ContainsKey(tempPolyline.ObjectId) = False Then Continue For
                        _RealIndexList.Add(_PillarIndex)
                    ' Girders and walls get no Closed check, so open polylines are accepted for
                    ' them.
                    Case "-0003"    '보
                        _PillarIndex += 1
                        Dim tempGirder As New _Girder(tempPolyline)
                        tempGirder.AddVar_Entry = GetEntityValue_EntryDouble(_Trans, tempPolyline)
                        _List.Add(tempGirder)
                        _GirderList.Add(_PillarIndex)
                        If _ObjectIdHash.ContainsKey(tempPolyline.ObjectId) = False Then Continue For
                        _RealIndexList.Add(_PillarIndex)
                    Case "-0004"    '슬라브
                        '일단 CLOSE안된것은 제외한다.
                        '면적을 기준으로 소-> 대로 정렬해서 Add한다.
                        If tempPolyline.NumberOfVertices < 3 Then Continue For
                        Dim tempItem As New _SlabSortItem(tempPolyline)
                        tempPolylineList.Add(tempItem)
                    Case "-0005"    '벽체
                        _PillarIndex += 1
                        Dim tempWall As New _Wall(tempPolyline)
                        tempWall.AddVar_Entry = GetEntityValue_EntryDouble(_Trans, tempPolyline)
                        _List.Add(tempWall)
                        _WallList.Add(_PillarIndex)
                        If _ObjectIdHash.ContainsKey(tempPolyline.ObjectId) = False Then Continue For
                        _RealIndexList.Add(_PillarIndex)
                End Select
            Next
            '에어리어가 작은것에서 부터 슬라브를 추가한다.
            tempPolylineList.Sort(
                Function(a As _SlabSortItem, b As _SlabSortItem) a.Area.CompareTo(b.Area)
            )
            ' Slabs get their indices after all pillars, girders and walls, in ascending area
            ' order. With areas 40, 10 and 25 and the counter at 5, the slabs get 6 (area 10), 7
            ' (area 25) and 8 (area 40). Open candidates are dropped here and take no index.
            For Each item As _SlabSortItem In tempPolylineList
                Dim tempSlab As New _Slab(item.Polyline)
                If item.Polyline.Closed = True Then
                    tempSlab.AddVar_Entry = GetEntityValue_EntryDouble(_Trans, item.Polyline)
                    _PillarIndex += 1
                    _List.Add(tempSlab)
                    _SlabList.Add(_PillarIndex)
                    If _ObjectIdHash.ContainsKey(item.Polyline.ObjectId) = False Then Continue For
                    _RealIndexList.Add(_PillarIndex)
                End If
            Next
            ' The sort list only holds references to the polylines, so clearing it leaves the
            ' _Slab objects intact.
            tempPolylineList.Clear()
            tempPolylineList = Nothing
        End Sub

        '2. 화면에서 개구를 얻는다.
        Private Sub SetAllWindow()
            ' The three lists are recreated on each call, so a rerun starts fresh. _WindowIndex is
            ' the position in _WindowList. Closed outlines are slab openings, and open ones are
            ' girder openings. Closed, open, closed gives _WindowSlabList {0, 2} and
            ' _WindowGirderList {1}.
            Dim _WindowIndex As Integer = -1
            _WindowList = New List(Of _Window)
            _WindowSlabList = New List(Of Integer)
            _WindowGirderList = New List(Of Integer)
            Dim TempSet As SelectionSet = mAutoCADSelection.gfGetPolylineAtScreen(_Editor, "-Sol-WD")
            ' With no "-Sol-WD" polylines the lists stay empty.
            If TempSet Is Nothing = False Then
                For Each tempSelectedObject As SelectedObject In TempSet
                    Dim tempPolyline As Polyline = _Trans.GetObject(tempSelectedObject.ObjectId, OpenMode.ForRead)
                    If tempPolyline.Closed = True Then
                        Dim tempWindow As New _WindowSlab(tempPolyline)
                        _WindowIndex += 1
                        _WindowList.Add(tempWindow)
                        _WindowSlabList.Add(_WindowIndex)
                    Else
                        Dim tempGW As New _WindowGirder(tempPolyline)
                        _WindowIndex += 1
                        _WindowList.Add(tempGW)
                        _WindowGirderList.Add(_WindowIndex)
                    End If
                Next
            End If
        End Sub

        '5. 화면에서 SolType-0000을 얻는다.
        Private Sub SetAllText()

            Dim TempSet As SelectionSet
            ' _Text0000List is cleared only when this selection finds texts, so an empty selection
            ' keeps the previous contents.
            TempSet = mAutoCADSelection.gfGetTextAtScreen(_Editor, "-0000") '기본 건축구조도 문자 - 회색
            If TempSet Is Nothing = False Then
                _Text0000List.Clear()
                For Each tempSelectedObject As SelectedObject In TempSet
                    Dim tempText As Autodesk.AutoCAD.DatabaseServices.DBText = _Trans.GetObject(tempSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim tempMyText As New _T0000(tempText)
                    _Text0000List.Add(tempMyText)
                Next
            End If

            ' The element text height comes from the settings value, defaulting to 50 when empty.
            ' Assigning 50 to the String gives "50", and Val then reads the leading number, so
            ' text such as "abc" yields 0.
            Dim tempElementTextHeight As String = GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            If tempElementTextHeight.Length = 0 Then
                tempElementTextHeight = 50
            End If
            Dim ElementTextHeight As Double = Val(tempElementTextHeight)
            ' Selects texts of exactly that height. Those on "-0000" are skipped below because
            ' they were gathered above.
            TempSet = Me.GetTextByScreen(ElementTextHeight)
            If TempSet Is Nothing = False Then
                _TextList.Clear()
                For Each tempSelectedObject As SelectedObject In TempSet
                    Dim tempText As Autodesk.AutoCAD.DatabaseServices.DBText = _Trans.GetObject(tempSelectedObject.ObjectId, OpenMode.ForRead)
                    If tempText.Layer <> "-0000" Then
                        Dim tempMyText As New _T0000(tempText)
                        _TextList.Add(tempMyText)
                    End If
                Next
            End If
        End Sub

        '1. 화면에서 문자열을 얻는다.(SolType)
        Private Function GetTextByScreen(ByVal sTextHeight As Double) As SelectionSet
            ' The five filter entries require all of these: a layer matching "-####", type Text,
            ' and group code 40 (text height) equal to sTextHeight.
            Dim FilterArray(4) As TypedValue
            FilterArray(0) = New TypedValue(-4, "<and")
            FilterArray(1) = New TypedValue(8, "-####")
            FilterArray(2) = New TypedValue(0, "Text")
            FilterArray(3) = New TypedValue(40, sTextHeight)
            FilterArray(FilterArray.Length - 1) = New TypedValue(-4, "and>")
            '>>>>>>>>>>>>>> 지정한 객체 유형만 사용한 선택 필터 정의
            Dim selFilter As SelectionFilter = New SelectionFilter(FilterArray)
            '>>>>>>>>>>>>>>>>>>>> 현재 화면의 크기 정보를 획득
            Dim area_box As cytalia.Admin.AutoCad.SolAreaBox = Util.GetCADScreenSize(_Editor)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '>>>>>>>>>>>>>>>>>>>>>>>>>>> 선택 옵션이 추가된 ssget 함수 <<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
            Dim pmptSel As PromptSelectionResult = _Editor.SelectCrossingWindow(area_box.MinPoint, area_box.MaxPoint, selFilter)
            '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            '>>>>>>>>>>> 작업이 취소된 후 엔터나 스페이스 바를 누르면 null 값을 반환
            If pmptSel.Status <> PromptStatus.OK Then Return Nothing
            '>>>>>>>>>>>>>>>>>>> 사용자가 객체를 하나도 선택하지 않고 엔터나 스페이스바를 누르면
            If pmptSel.Value.Count = 0 Then Return Nothing
            ' Selection uses the same visible-screen crossing window as the structure selection,
            ' and returns Nothing on cancel or when nothing is found.
            Return pmptSel.Value
        End Function

        ''' <summary>
        ''' Rebuilds the variable list and its lookup hash from scratch on each call.
        ''' </summary>
        Private Sub SetVarMaster()
            Me._VarMaster.VarDicList = New List(Of _VarList)
            Me._VarMaster.VarDicListHash = New Dictionary(Of String, Integer)

            Dim sel = New Admin.AutoCad.SolSelect()
            Dim CADTextList As List(Of Autodesk.AutoCAD.DatabaseServices.DBText) = sel.GetSolSymbolList(_Editor, _Trans, Nothing)

            For Each ACADText As Autodesk.AutoCAD.DatabaseServices.DBText In CADTextList
                Dim TextRotation As Double = ACADText.Rotation
                ' Trims and uppercases the text so it matches the key that _ListRS is seeked on.
                Dim TextStr As String = ACADText.TextString.Trim.ToUpper

                _ListRS.Seek("=", TextStr)
                ' Texts not found in the recordset are ignored entirely and register no variable.
                If _ListRS.NoMatch = True Then Continue For

                Dim Idx As Integer
                ' The text colour selects the element type: 2 is pillar, 3 girder, 4 slab and 5
                ' wall. The helper's result is used as an index into _List, and -1 or less means
                ' no element.
                Select Case ACADText.ColorIndex
                    Case 2
                        Idx = PillarTextSet(ACADText.Position, TextStr)
                    Case 3
                        Idx = GirderTextSet(ACADText.Position, TextStr)
                    Case 4
                        Idx = SlabTextSet(ACADText.Position, TextStr)
                    Case 5
                        Idx = WallTextSet(ACADText.Position, TextStr)
                    Case Else
                        Idx = -1
                End Select

                '기본치수표시블럭(SolE0,SolE1....)은 _RealIndexList에 포함시키지 않는다.
                If Idx <= -1 Then GoTo LoopT
                ' Unlinked texts, and texts not among the size-text ids, still reach LoopT and
                ' register their variable.
                If _ObjectIdHash.ContainsKey(ACADText.ObjectId) = False Then GoTo LoopT
                ' The first qualifying text for an element sets its entries, and later texts for
                ' the same index leave them unchanged.
                If _RealIndexList.Contains(Idx) = False Then
                    _RealIndexList.Add(Idx)

                    '1. Entry 설정
                    _List(Idx).SymbolEntry = GetEntityValue_Entry(_Trans, ACADText)

                    '2. Code 설정
                    Dim tempEnt As Autodesk.AutoCAD.DatabaseServices.Entity = _Trans.GetObject(_List(Idx).ObjectId, OpenMode.ForRead)
                    ' The element's own entry is read from its drawing object and stored
                    ' uppercase, while SymbolEntry keeps the text's entry as read.
                    Dim tempEntry As String = GetEntityValue_Entry(_Trans, tempEnt)
                    _List(Idx).Entry = tempEntry.ToUpper
                End If

LoopT:
                ' Every path to LoopT passed a successful Seek, so the current record is the match
                ' for TextStr.
                Dim varOID As Integer = _ListRS.Fields("키").Value
                Me.VarDicList_Add(TextStr, varOID)
            Next

            ' Every block reference on "-Sol-E1" is collected, with no recordset check.
            Dim SymbolList As Autodesk.AutoCAD.EditorInput.SelectionSet = mAutoCADSelection.gfGetBlockRefAtScreen(_Editor, "-Sol-E1")
            If SymbolList Is Nothing = False Then
                '   Block 모두를 _Block_SolE1_List에 Add한다.
                For Each SymbolObj As SelectedObject In SymbolList
                    Dim tempBlock As Autodesk.AutoCAD.DatabaseServices.BlockReference = _Trans.GetObject(SymbolObj.ObjectId, OpenMode.ForRead)
                    Me._Block_SolE1_List.Add(New _Block(tempBlock))
                Next
            End If

            '4-2. Text Symbol - <SOL-E1>
            Dim TextList = mAutoCADSelection.gfGetTextAtScreen(_Editor, "-Sol-E1", 200)
            ' "-Sol-E1" texts are taken at height 200 and kept only when their normalized content
            ' is found in _ListRS.
            If TextList Is Nothing = False Then
                '   TextList 모두를 _SolE1TextList에 Add한다.
                For Each textObj As SelectedObject In TextList
                    Dim tempDBText As Autodesk.AutoCAD.DatabaseServices.DBText = _Trans.GetObject(textObj.ObjectId, OpenMode.ForRead)
                    Dim TextContents As String = tempDBText.TextString
                    '3-2. TEXT 내용-Trim, ToUpper 를 시킨다.
                    TextContents = TextContents.Trim.ToUpper

                    _ListRS.Seek("=", TextContents)
                    ' An unmatched text adds neither a text item nor a variable.
                    If _ListRS.NoMatch = True Then GoTo LoopE1
                    Dim tempSolE1 As New _SolE1Text(tempDBText)
                    Me._SolE1TextList.Add(tempSolE1)
                    Dim varOID As Integer = _ListRS.Fields("키").Value
                    Me.VarDicList_Add(TextContents, varOID)
LoopE1:

                Next
            End If

            '-Sol-WD
            Dim TextList_WD = mAutoCADSelection.gfGetTextAtScreen(_Editor, "-Sol-WD", _Entry_TextHeight)
            ' "-Sol-WD" texts are selected at _Entry_TextHeight, and each one found in _ListRS is
            ' kept and registered as a variable.
            If TextList_WD Is Nothing = False Then
                '   TextList 모두를 _SolWDTextList에 Add한다.
                For Each textObj As SelectedObject In TextList_WD
                    Dim tempDBText As Autodesk.AutoCAD.DatabaseServices.DBText = _Trans.GetObject(textObj.ObjectId, OpenMode.ForRead)
                    Dim TextContents As String = tempDBText.TextString
                    '3-2. TEXT 내용-Trim, ToUpper 를 시킨다.
                    TextContents = TextContents.Trim.ToUpper

                    _ListRS.Seek("=", TextContents)
                    If _ListRS.NoMatch = True Then GoTo LoopE3
                    Dim tempSolWD As New _SolWDText(tempDBText)
                    Me._SolWDTextList.Add(tempSolWD)
                    Dim varOID As Integer = _ListRS.Fields("키").Value
                    ' The key comes from the record just found, because the unmatched case jumped
                    ' past this line.
                    Me.VarDicList_Add(TextContents, varOID)
LoopE3:

                Next
            End If
        End Sub

    End Class

End Class
End Namespace
