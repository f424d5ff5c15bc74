' Draws quantity boxes in the active AutoCAD drawing for symbol texts on layer "!솔부호" inside the
' user's area. Each symbol names a list in an Access variable dictionary. The list's formulas are
' filled with values measured from the entity the symbol points at, evaluated, and written as a
' text table framed by a rectangle at the symbol. Run opens the DAO recordsets and calls
' RunAtWorkArea, which runs the steps in a fixed order. Each step fills class fields (item lists,
' grids, caches) that later steps read. All drawing changes share one transaction, committed at
' the end of Run.
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace RalriLia
Class cCmd_MakeSanBlock_Simple

    '' 변수사전
    Dim _VarDB As DAO.Database
    ''' <summary>
    ''' Table-type recordsets over 목록, 변수 and 산식, opened by OpenVarDic and closed in Run's Finally.
    ''' Seek only works on them after their Index is set.
    ''' </summary>
    Dim _ListRS As DAO.Recordset
    Dim _VarRS As DAO.Recordset
    Dim _ForRS As DAO.Recordset

    ''' <summary>
    ''' Element dictionary opened by OpenSanDic. Its 사전 recordset is sought with a two-part key
    ''' (entry, color) by GetSanCode and FormulaRepace.
    ''' </summary>
    Dim _SanDicDB As DAO.Database
    Dim _SanDicRS As DAO.Recordset

    ''' <summary>
    ''' When True, FormulaRepace drops every formula whose entry has no 사전 row for the symbol's
    ''' color index, and rewrites Part and Name from that row according to _FormulaEntryEditOption.
    ''' </summary>
    Dim _IsColorUse As Boolean
    ''' <summary>
    ''' When False, SetItemList keeps only block references named "-Sol-E1" (case-insensitive). When
    ''' True, every selected block reference becomes a _Block item.
    ''' </summary>
    Dim _IsBlockAll As Boolean
    ''' <summary>
    ''' Cache of lists read from the database, keyed by upper-cased list name. SetVarMaster
    ''' deep-copies one entry into each symbol's _SanBlock, so per-symbol formula edits never reach
    ''' the cached copy.
    ''' </summary>
    Dim _MasterDictionary As Dictionary(Of String, _List)

    '' 변수명칭 공통
    Const _ADDVARNAME_LEVEL As String = "LEVEL"
    ''' <summary>
    ''' Standard variable names. FormulaRepace adds them to a symbol's variable map only when the
    ''' list's own 변수 rows do not already define the same name.
    ''' </summary>
    Const _ADDVARNAME_BASE As String = "BASE"
    Const _ADDVARNAME_ENTRY As String = "ENTRY"
    Const _ADDVARNAME_BENTRY As String = "BENTRY"
    Const _ADDVARNAME_BENTRYL As String = "BENTRYL"
    Const _ADDVARNAME_BENTRYR As String = "BENTRYR"
    Const _ADDVARNAME_LBENTRY As String = "LBENTRY"
    Const _ADDVARNAME_LBENTRYL As String = "LBENTRYL"
    Const _ADDVARNAME_LBENTRYR As String = "LBENTRYR"

    '' 변수명칭 종별
    Const _ADDVARNAME_WIDTH As String = "WIDTH"
    ''' <summary>
    ''' Kind-specific variable names. KindPerVarDictionaryAdd adds them for the matching item kind,
    ''' again without overriding names the list already defines.
    ''' </summary>
    Const _ADDVARNAME_HEIGHT As String = "HEIGHT"
    Const _ADDVARNAME_FLOOR As String = "FLOOR"
    Const _ADDVARNAME_FENCE As String = "FENCE"
    Const _ADDVARNAME_DEEP As String = "DEEP"
    Const _ADDVARNAME_LONG As String = "LONG"
    Const _ADDVARNAME_SHORT As String = "SHORT"
    Const _ADDVARNAME_LENGTH As String = "LENGTH"
    Const _ADDVARNAME_HOR As String = "HOR"
    Const _ADDVARNAME_VER As String = "VER"
    Const _ADDVARNAME_BLINE As String = "BLINE"
    Const _ADDVARNAME_BPLINE As String = "BPLINE"
    Const _ADDVARNAME_BLLINE As String = "BLLINE"
    Const _ADDVARNAME_BPAREA As String = "BPAREA"
    Const _ADDVARNAME_PBENTRY As String = "PBENTRY"
    Const _ADDVARNAME_PLBENTRY As String = "PLBENTRY"

    Const _ErrorMessageSanBox As String = "산출공종 영역/명칭이 없습니다"

    '' 산출영역 목록 아이템
    Private _ItemList_Line As List(Of _Item)
    ''' <summary>
    ''' One list per item kind, rebuilt by SetItemList. An item's ListIndex is its position in its
    ''' own list, which SortCandidates uses to put grid hits back into insertion order.
    ''' </summary>
    Private _ItemList_Arc As List(Of _Item)
    Private _ItemList_Circle As List(Of _Item)
    Private _ItemList_Ellipse As List(Of _Item)
    Private _ItemList_Polyline As List(Of _Item)
    Private _ItemList_DBText As List(Of _Item)
    Private _ItemList_PipeText As List(Of _Item)
    Private _ItemList_Block As List(Of _Item)
    Private _ItemList_Hatch As List(Of _Item)
    Private _ItemList_Polygon As List(Of _Item)

    ' 그리드
    Private _Grid_Line As Common.AutoCad.SpatialGrid2d(Of _Item)
    ''' <summary>
    ''' Spatial grids over the item lists, used to narrow geometric lookups to nearby candidates.
    ''' Lines and polylines are stored by bounding box, texts and hatches by point. Blocks are
    ''' stored twice: _Grid_Block by center and _Grid_BlockBox by extents.
    ''' </summary>
    Private _Grid_Arc As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Circle As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Ellipse As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Polyline As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_DBText As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Block As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_BlockBox As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Hatch As Common.AutoCad.SpatialGrid2d(Of _Item)
    Private _Grid_Polygon As Common.AutoCad.SpatialGrid2d(Of _Item)
    ''' <summary>
    ''' Cell size shared by every grid, including the temporary grids built in DelOldBlockAll.
    ''' </summary>
    Private Const _GRID_CELLSIZE As Double = 300

    ''' <summary>
    ''' Cache from "entry|255" to 자재코드, recreated at the start of each Run so codes never carry over
    ''' between runs. Only hits are stored.
    ''' </summary>
    Private _SanCodeDictionary As Dictionary(Of String, String)

    '' 여백문자수
    Private Const _MARGINCHARCOUNT As Double = 1

    '' 산식입력 편집옵션
    Private _FormulaEntryEditOption As Integer

    '' 조닝 실행
    Private _SanBlock_ExclusionZero As Boolean  '' 집계대상에서 0 제외
    ''' <summary>
    ''' When True, symbol names need not be five characters with a numeric tail. FindItem,
    ''' FindItem_Line and FindItem_Polygon then return the first hit without comparing the layer
    ''' number.
    ''' </summary>
    Private _IsMachine As Boolean
    ''' <summary>
    ''' Passed to each _Polyline. When True, its BaseValue is the per-segment formula from cPolyline
    ''' instead of one rounded total length.
    ''' </summary>
    Private _IsPolylineSegmentPerValue As Boolean

    '' 사용자  작업영역
    Private _UserSelectWorkArea As Admin.AutoCad.SolAreaBox

    ''' <summary>
    ''' Decimal places for line and polyline lengths, read from setting SanBlock_ItemDecPoint
    ''' (default 3). _SanBlockQtyDecPoint sets the rounding of evaluated quantities, from
    ''' SanBlock_DecPoint (default 3).
    ''' </summary>
    Private _ItemDecPoint As Integer
    Private _SanBlockQtyDecPoint As Integer
    Private _IsNew As Boolean

    ''' <summary>
    ''' Stores the optional flag in _IsNew. Every other field is set up by Run and the steps it
    ''' calls, so an instance carries no state between runs.
    ''' </summary>
    Public Sub New(Optional IsNew As Boolean = False)
        _IsNew = IsNew
    End Sub

#Region "변수 치환"

    ''' <summary>
    ''' Entry point for one command. It picks the prompt, stores the flags in fields, reads
    ''' settings, opens both dictionaries, finds the area boxes that overlap the user's box, ensures
    ''' the layers exist, runs the work, then commits. IsFireEquipment only changes the prompt text.
    ''' Every early Exit Sub happens before Commit, so nothing is written, and the Finally still
    ''' closes all recordsets and disposes the transaction.
    ''' </summary>
    Public Sub Run(ByVal IsPart As Boolean,
                   ByVal IsColorUse As Boolean,
                   ByVal IsBlockAll As Boolean,
                   ByVal IsMachine As Boolean,
                   ByVal IsFireEquipment As Boolean,
                   ByVal UserSelectWorkArea As Admin.AutoCad.SolAreaBox,
                   ByVal IsPolylineSegmentPerValue As Boolean,
                   ByVal CommandDescription As String)     ' 폴리선 구간별 Value, 폴리선 > 블록 Value
        ' Everything works on the active document's editor and database.
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim dPrompt As String = CommandDescription
        ' A non-empty CommandDescription is used as the prompt unchanged and no start message is
        ' written. Otherwise fire equipment takes precedence. For example,
        ' IsPolylineSegmentPerValue with IsMachine gives "폴리선 객체별 기계설비 산출부호 산출박스 쓰기".
        If dPrompt.Length = 0 Then
            If IsFireEquipment Then
                dPrompt = "소화설비 산출부호 산출박스 쓰기"
            ElseIf IsPolylineSegmentPerValue Then
                dPrompt = "폴리선 객체별"
                If IsMachine Then
                    dPrompt = dPrompt & " 기계설비 산출부호 산출박스 쓰기"
                Else
                    dPrompt = dPrompt & " 산출부호 산출박스 쓰기"
                End If
            ElseIf IsMachine Then
                dPrompt = "기계설비 산출부호 산출박스 쓰기"
            Else
                dPrompt = "산출부호 산출박스 쓰기"
            End If
            Admin.AutoCad.Editor.WriteMessage(Editor, dPrompt)
        End If

        ' Reaches FormulaRepace as IsPart, where it adds "^" and the formula's part to the label
        ' inside the angle brackets.
        Dim bPart As Boolean = IsPart   '' ### 부위 이름 추가
        _IsColorUse = IsColorUse
        _IsBlockAll = IsBlockAll
        _IsMachine = IsMachine
        _IsPolylineSegmentPerValue = IsPolylineSegmentPerValue
        _UserSelectWorkArea = UserSelectWorkArea

        Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
        ' One transaction covers layer creation, erasing old boxes and writing new ones. If
        ' anything throws before Commit, the Finally disposes it uncommitted and all of those
        ' changes are dropped together.
        Dim Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = CadDB.TransactionManager.StartTransaction
        Try
            ' Settings are read with VB GetSetting and fall back to the given defaults. Zero
            ' exclusion is on only for exactly "1". A non-numeric decimal setting makes CInt
            ' throw, which the outer Catch reports as an error.
            _SanBlock_ExclusionZero = (GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1")
            _SanBlockQtyDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"))
            _ItemDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3"))

            ' Val returns 0 for an empty or non-numeric value, so an unset font height becomes 10.
            ' This height is both the text height and the row step in WriteSanBox.
            Dim FontHeight As Double = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
            If FontHeight = 0 Then FontHeight = 10
            Dim ElementFontHeight As Double = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
            Dim SolTextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            ' Width of one character of the created text style at FontHeight. FormulaRepace
            ' multiplies character counts by it to size each column of the box.
            Dim NordaToTextDefaultWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(FontHeight, SolTextStyleId)

            ' Exit Sub inside the Try still runs the Finally, which closes whatever OpenVarDic
            ' left open.
            If Not OpenVarDic(dPrompt) Then
                Exit Sub
            End If
            If Not OpenSanDic(dPrompt) Then
                Exit Sub
            End If

            ' PolyLine Plan으로 산출박스 찾기
            Dim WorkAreas As List(Of Admin.AutoCad.SolAreaBox) = Admin.AutoCad.SolAreaBox.GetSanAreaBoxList(Trans).Where(Function(Box) RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(UserSelectWorkArea.MinPoint, UserSelectWorkArea.MaxPoint, Box.MinPoint, Box.MaxPoint)).ToList
            If WorkAreas.Count = 0 Then
                Editor.WriteMessage(vbLf & dPrompt & " - 산출공종 영역/명칭이 없습니다")
                Exit Sub
            End If

            ' The code cache is recreated here, before any lookup, so GetSanCode never sees codes
            ' from an earlier run.
            _SanCodeDictionary = New Dictionary(Of String, String)

            ' Layer 체크
            Dim LayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.LayerTable)
            Admin.AutoCad.Layer.CreateLayerSolBox(Trans, CadDB, LayerTable)
            Admin.AutoCad.Layer.CreateLayerNordaTo(Trans, CadDB, LayerTable)

            ' 산출박스쓰기
            Dim Cnt As Integer = RunAtWorkArea(Editor, CadDB, Trans, dPrompt, UserSelectWorkArea, WorkAreas, SolTextStyleId, FontHeight, NordaToTextDefaultWidth, bPart)
            ' The progress meter only covers Commit, which can take a while on large drawings; its
            ' inner Finally stops it even if Commit throws.
            Dim ProgressMeter As New Common.AutoCad.ProgressMeter
            ProgressMeter.SetLimit(1)
            ProgressMeter.Start(dPrompt & " - 저장 중...")
            Try
                Trans.Commit()
            Finally
                ProgressMeter.Stop()
                ProgressMeter.Dispose()
            End Try
            Editor.WriteMessage(vbLf & dPrompt & " 완료! (" & Cnt & ")")
        Catch ex As Exception
            Editor.WriteMessage(vbLf & dPrompt & " 오류! " & ex.Message)
        Finally
            ' Recordsets are closed before the databases that own them. This runs on every exit
            ' path, including the early exits above.
            If _ForRS IsNot Nothing Then
                _ForRS.Close()
                _ForRS = Nothing
            End If
            If _VarRS IsNot Nothing Then
                _VarRS.Close()
                _VarRS = Nothing
            End If
            If _ListRS IsNot Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If _VarDB IsNot Nothing Then
                _VarDB.Close()
                _VarDB = Nothing
            End If

            If _SanDicRS IsNot Nothing Then
                _SanDicRS.Close()
                _SanDicRS = Nothing
            End If
            If _SanDicDB IsNot Nothing Then
                _SanDicDB.Close()
                _SanDicDB = Nothing
            End If

            ' Disposing an uncommitted transaction discards its changes, which is what happens on
            ' every early exit and on error.
            Trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns False without opening anything when no dictionary file name is set or the upgrade
    ''' step fails. If opening throws, it closes whatever was opened, shows the message and returns
    ''' False. On success the three recordsets stay open in fields for SetVarMaster and
    ''' SetAddMaster.
    ''' </summary>
    Private Function OpenVarDic(CommandDescription As String) As Boolean

        ' 변수사전 DB 열기
        Dim VardicFileName As String = gfGetVarDicFile()
        If VardicFileName.Length = 0 Then
            Return False
        End If

        Try
            If Not Sol.SolDatabase.gfUpgradeVarDicDB(VardicFileName) Then
                Return False
            End If
            _VarDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(VardicFileName)
            _ListRS = _VarDB.OpenRecordset("목록")
            _VarRS = _VarDB.OpenRecordset("변수")
            _ForRS = _VarDB.OpenRecordset("산식")

            ' Seek needs these indexes. 명칭 serves the list lookup by name in SetVarMaster. 목록키화면순서
            ' lets SetAddMaster seek on (list key, order) and walk one list's rows in that order.
            _ListRS.Index = "명칭"
            _VarRS.Index = "목록키화면순서"
            _ForRS.Index = "목록키화면순서"

            ' The edit option is stored as a database property. If it is missing, the value 2 is
            ' created and appended, which writes the property into the dictionary file.
            If Prinevik.PrinevikGeneral.gfIsThere(_VarDB.Properties, "FormulaEntryEditOption") Then
                _FormulaEntryEditOption = CInt(_VarDB.Properties("FormulaEntryEditOption").Value)
            Else
                _FormulaEntryEditOption = 2
                _VarDB.Properties.Append(_VarDB.CreateProperty("FormulaEntryEditOption", DAO.DataTypeEnum.dbInteger, _FormulaEntryEditOption))
            End If

            Return True

        Catch ex As Exception
            If _ForRS IsNot Nothing Then
                _ForRS.Close()
                _ForRS = Nothing
            End If
            If _VarRS IsNot Nothing Then
                _VarRS.Close()
                _VarRS = Nothing
            End If
            If _ListRS IsNot Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If _VarDB IsNot Nothing Then
                _VarDB.Close()
                _VarDB = Nothing
            End If
            MessageBox.Show(ex.Message, CommandDescription, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as OpenVarDic for the element dictionary. On failure both objects are closed
    ''' and the error is shown. On success _SanDicRS is left indexed on 요소색상, a two-part key of
    ''' entry and color.
    ''' </summary>
    Private Function OpenSanDic(CommandDescription As String) As Boolean

        ' DB 열기
        Dim SandicFileName As String = gfGetSanDicFile()
        If SandicFileName.Length = 0 Then
            Return False
        End If

        Try
            If Not Sol.SolDatabase.gfUpgradeSanEntryDicDB(SandicFileName) Then
                Return False
            End If
            _SanDicDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(SandicFileName)
            _SanDicRS = _SanDicDB.OpenRecordset("사전")

            _SanDicRS.Index = "요소색상"

            Return True

        Catch ex As Exception
            If _SanDicRS IsNot Nothing Then
                _SanDicRS.Close()
                _SanDicRS = Nothing
            End If
            If _SanDicDB IsNot Nothing Then
                _SanDicDB.Close()
                _SanDicDB = Nothing
            End If
            MessageBox.Show(ex.Message, CommandDescription, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Window-selects inside Area, using a filter that ORs two groups. One group is texts on
    ''' "!솔부호". The other is lines, lightweight polylines, arcs, circles, ellipses, block
    ''' references, hatches and texts on layers matching "-####" ('#' matches one digit, so a dash
    ''' followed by four digits). It returns the selected ids as a set; an empty set means nothing
    ''' qualifies, and RunAtWorkArea stops on it.
    ''' </summary>
    Private Function GetAreaObjectDict(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Area As Admin.AutoCad.SolAreaBox) As Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId, Boolean)
        Dim FindDict As New Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId, Boolean)
        Dim TypedValueList As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔부호"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Arc"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Ellipse"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Hatch"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>")}
        ' Window mode keeps only objects lying wholly inside the area, so an entity crossing the
        ' boundary is not processed.
        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, TypedValueList.ToArray)
        If (PromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then Return FindDict
        If PromptSelectionResult.Value Is Nothing Then Return FindDict
        For Each ObjId As Autodesk.AutoCAD.DatabaseServices.ObjectId In PromptSelectionResult.Value.GetObjectIds
            FindDict.Add(ObjId, True)
        Next
        Return FindDict

    End Function

    ''' <summary>
    ''' Selects only the "-####" layer group from the same area and opens the results as entities
    ''' for SetItemList.
    ''' </summary>
    Private Function GetSolKnownTypeList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Area As Admin.AutoCad.SolAreaBox, ByVal ObjectIdDict As Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId, Boolean)) As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
        Dim TypedValueList As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Arc"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Ellipse"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Hatch"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, TypedValueList.ToArray)
        If (PromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then Return New List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
        If PromptSelectionResult.Value Is Nothing Then Return New List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
        Return Common.AutoCad.Entity.GetEntities(Trans, PromptSelectionResult.Value.GetObjectIds, Nothing)

    End Function

    ''' <summary>
    ''' Selects the symbol texts on "!솔부호" in the area. GetTexts receives the id set from
    ''' GetAreaObjectDict together with the selected ids.
    ''' </summary>
    Private Function GetSolSymbolList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Area As Admin.AutoCad.SolAreaBox, ByVal ObjectIdDict As Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId, Boolean)) As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
        Dim TypedValueList As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔부호"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, TypedValueList.ToArray)
        If (PromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then Return New List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
        If PromptSelectionResult.Value Is Nothing Then Return New List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
        Return Common.AutoCad.Entity.GetTexts(Trans, PromptSelectionResult.Value.GetObjectIds, ObjectIdDict)

    End Function

    ''' <summary>
    ''' Runs the steps in a required order: erase old boxes, build items and grids, compute block
    ''' entries and block strings, build one _SanBlock per matched symbol, add pass-through entries,
    ''' evaluate formulas, then draw. Each step reads fields the earlier ones fill; for example,
    ''' FormulaRepace reads PBEntryValue, which SetAddVarAfter must have set. The view saved here is
    ''' restored on every exit.
    ''' </summary>
    Private Function RunAtWorkArea(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database,
                ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal CommandDescription As String,
                ByVal UserSelectWorkArea As Admin.AutoCad.SolAreaBox, ByVal WorkAreas As List(Of Admin.AutoCad.SolAreaBox),
                ByVal SolTextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId,
                ByVal NordaToTextHeight As Double,
                ByVal NordaToTextDefaultWidth As Double, ByVal IsPart As Boolean) As Integer

        Dim BView As Autodesk.AutoCAD.DatabaseServices.ViewTableRecord = Editor.GetCurrentView

        ' 조닝 해당 영역
        '' 영역 속에 영역이 있을 수 있다. 가장 외부것의 정보만 사용하도록 한다.
        Try
            ' Three empty checks return 0 before DelOldBlockAll runs, so an area with no symbols
            ' or no known entities leaves old boxes untouched.
            Dim ObjectIdDict As Dictionary(Of Autodesk.AutoCAD.DatabaseServices.ObjectId, Boolean) = GetAreaObjectDict(Editor, Trans, UserSelectWorkArea)
            If ObjectIdDict.Count = 0 Then Return 0

            '' 영역 속의 심볼을 먼저 찾는다.
            Dim AllSymbols As List(Of Autodesk.AutoCAD.DatabaseServices.DBText) = GetSolSymbolList(Editor, Trans, UserSelectWorkArea, ObjectIdDict)
            ' With no symbol texts there is nothing to annotate, so the remaining selections are
            ' skipped.
            If AllSymbols.Count = 0 Then Return 0

            '' 영역 속의 규정 객체를 가져온다.
            Dim SolAllEntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity) = GetSolKnownTypeList(Editor, Trans, UserSelectWorkArea, ObjectIdDict)
            ' The symbol list drives both box deletion and box creation. Only old boxes sitting at
            ' these symbols are erased; boxes elsewhere in the drawing are left alone.
            If SolAllEntityList.Count = 0 Then Return 0

            ' 기존 심볼 체크 - 영역 밖은 패스해야 한다.
            DelOldBlockAll(Editor, Trans, AllSymbols)

            ' 작업영역 내 항목 정보 가져오기
            SetItemList(Trans, CommandDescription, SolAllEntityList)

            ' SetAddVar
            SetAddVar(WorkAreas)

            ' SetVarMaster
            Dim SanBlockList As List(Of _SanBlock) = SetVarMaster(Trans, WorkAreas, AllSymbols)

            ' SetAddVarAfter
            SetAddVarAfter()

            ' 산출식 변환
            FormulaRepace(NordaToTextDefaultWidth, IsPart, SanBlockList)

            ' 박스 그리기
            Return WriteSanBox(CadDB, Trans, SolTextStyleId, NordaToTextHeight, SanBlockList)

        Catch ex As Exception
            ' Rethrowing keeps the original exception for Run's Catch, after the Finally has
            ' restored the view.
            Throw
        Finally
            ' The view saved on entry is put back whether the steps succeed or throw.
            Editor.SetCurrentView(BView)
        End Try

    End Function

    ''' <summary>
    ''' Draws each symbol's box with the symbol position as its top-left corner. Each kept formula
    ''' becomes one row of name, calculated value and labelled formula, spaced 2×text height apart.
    ''' A closed rectangle on "!솔박스" with color 190 frames the rows. Those layer and color values
    ''' are exactly what GetSolBoxAll and GetBoxInnerTextsAll select on the next run, so changing
    ''' them would stop old boxes from being erased. Returns the number of boxes drawn.
    ''' </summary>
    Private Function WriteSanBox(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                ByVal SolTextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId,
                ByVal NordaToTextHeight As Double,
                ByVal SanBlockList As List(Of _SanBlock)) As Integer

        ' New texts and rectangles go into the current space (model or paper), opened for write.
        Dim BTR As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = CType(Trans.GetObject(CadDB.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)
        Dim ProgressMeter As New Common.AutoCad.ProgressMeter
        ' The limit is kept at least 1 so the meter has a valid range even with no symbols.
        Dim limit As Integer = SanBlockList.Count
        If limit < 1 Then limit = 1
        ProgressMeter.SetLimit(limit)
        ProgressMeter.Start("산출박스 쓰기...")
        Try

            Dim Ret As Integer
            For Each SanBlock As _SanBlock In SanBlockList
                ProgressMeter.MeterProgress()

                Dim List As _List = SanBlock.List
                ' A symbol whose list has no formulas, or lost them all to the color filter, gets
                ' no rectangle and is not counted.
                If List.FormulaList.Count = 0 Then Continue For

                Dim sX As Double = SanBlock.InsertPoint.X
                ' sY starts one text height below the symbol, and each row steps down one more
                ' height before it is drawn.
                Dim sY As Double = SanBlock.InsertPoint.Y - NordaToTextHeight
                Dim sZ As Double = SanBlock.InsertPoint.Z
                For Each Formula As _Formula In List.FormulaList
                    ' The comparison is with the string "0". Formulas with empty text are given
                    ' exactly "0" in FormulaRepace, so they are skipped here when exclusion is on.
                    If _SanBlock_ExclusionZero Then
                        If Formula.FormulaCalcValue = "0" Then Continue For
                    End If
                    Dim SPoint1 As Double = sX
                    ' Row trace with height 10 and symbol Y 100: the first row's text sits at Y 80
                    ' and sY ends at 70; the second at 60, ending at 50.
                    sY = sY - NordaToTextHeight
                    SPoint1 = SPoint1 + NordaToTextHeight

                    ' The name text is skipped when empty, but the column offset still advances by
                    ' FormulaNameWidth, so the columns stay aligned across rows.
                    If Formula.Name.Length > 0 Then
                        Dim strValue As String = Formula.Name
                        Dim ThisDBText As New Autodesk.AutoCAD.DatabaseServices.DBText With {
                            .TextString = strValue,
                            .Layer = "!솔박스",
                            .Height = NordaToTextHeight,
                            .ColorIndex = 255,
                            .Position = New Autodesk.AutoCAD.Geometry.Point3d(SPoint1, sY, sZ)
                        }
                        Common.AutoCad.Version.SetTextStyleId(ThisDBText, SolTextStyleId)
                        BTR.AppendEntity(ThisDBText)
                        Trans.AddNewlyCreatedDBObject(ThisDBText, True)
                    End If

                    ' Columns run name, calculated value, formula, each starting where the
                    ' previous column's width ends.
                    SPoint1 = SPoint1 + SanBlock.FormulaNameWidth

                    '### 산식값
                    If Formula.FormulaCalcValue.Trim.Length > 0 Then
                        Dim strValue As String = Formula.FormulaCalcValue
                        Dim ThisDBText As New Autodesk.AutoCAD.DatabaseServices.DBText With {
                            .TextString = strValue,
                            .Layer = "!솔박스",
                            .Height = NordaToTextHeight,
                            .Position = New Autodesk.AutoCAD.Geometry.Point3d(SPoint1, sY, sZ),
                            .ColorIndex = 2
                        }
                        Common.AutoCad.Version.SetTextStyleId(ThisDBText, SolTextStyleId)
                        BTR.AppendEntity(ThisDBText)
                        Trans.AddNewlyCreatedDBObject(ThisDBText, True)
                    End If

                    SPoint1 = SPoint1 + SanBlock.FormulaFormulaCalcValueWidth

                    '### 산식
                    If Formula.FormulaValue.Trim.Length > 0 Then
                        Dim strValue As String = Formula.FormulaValue
                        Dim ThisDBText As New Autodesk.AutoCAD.DatabaseServices.DBText With {
                            .TextString = strValue,
                            .Layer = "-Sol-BIM",
                            .Height = NordaToTextHeight,
                            .Position = New Autodesk.AutoCAD.Geometry.Point3d(SPoint1, sY, sZ),
                            .ColorIndex = 255
                        }
                        Common.AutoCad.Version.SetTextStyleId(ThisDBText, SolTextStyleId)
                        BTR.AppendEntity(ThisDBText)
                        ' SetEntityEntryValue runs after AddNewlyCreatedDBObject, so the text is
                        ' already in the database when its entry is set.
                        Trans.AddNewlyCreatedDBObject(ThisDBText, True)

                        ' entry 쓰기
                        Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, ThisDBText, Formula.Code)
                    End If
                    ' The second step down leaves one blank line between rows.
                    sY = sY - NordaToTextHeight
                Next

                ' Box width is one text height of left margin plus the three column widths. For
                ' example, height 10 with widths 81, 150 and 45 gives 286.
                Dim Width As Double = NordaToTextHeight +
                                          SanBlock.FormulaNameWidth +
                                          SanBlock.FormulaFormulaValueWidth +
                                          SanBlock.FormulaFormulaCalcValueWidth
                ' Height is an absolute Y coordinate, the final sY below the last row, not a size.
                Dim Height As Double = sY
                Dim RectangleBox As New Autodesk.AutoCAD.DatabaseServices.Polyline
                With RectangleBox
                    .SetDatabaseDefaults()
                    ' Each vertex is inserted at index 0, so the stored order is the reverse of
                    ' the listed order. The closed rectangle's shape is the same either way.
                    .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(
                                       SanBlock.InsertPoint.X,
                                       SanBlock.InsertPoint.Y), 0, 0, 0)
                    .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(
                                       SanBlock.InsertPoint.X + Width,
                                       SanBlock.InsertPoint.Y), 0, 0, 0)
                    .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(
                                       SanBlock.InsertPoint.X + Width,
                                       Height), 0, 0, 0)
                    .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(
                                       SanBlock.InsertPoint.X,
                                       Height), 0, 0, 0)
                    .Closed = True

                    .Layer = "!솔박스"
                    ' Color 190 on "!솔박스" is the pair GetSolBoxAll filters on when the next run
                    ' erases this box.
                    .ColorIndex = 190
                    .Elevation = SanBlock.InsertPoint.Z
                End With

                BTR.AppendEntity(RectangleBox)
                Trans.AddNewlyCreatedDBObject(RectangleBox, True)

                ' Only symbols that reach this point count toward the total Run reports.
                Ret += 1

            Next
            Return Ret
        Finally
            ' The meter is stopped and disposed even if writing throws mid-loop.
            ProgressMeter.Stop()
            ProgressMeter.Dispose()
        End Try

    End Function

#End Region

#Region "엔트리 찾기"
    ''' <summary>
    ''' Looks up the 자재코드 for an element, always with color index 255 as the second key part. Hits
    ''' are cached under "entry|255". A miss returns "" and is not cached, so the same missing entry
    ''' is sought again each time. SetAddMaster drops any formula whose code comes back empty.
    ''' </summary>
    Private Function GetSanCode(Entry As String) As String
        Dim DicKey As String = Entry & "|" & (255).ToString
        If _SanCodeDictionary.ContainsKey(DicKey) Then
            Return _SanCodeDictionary(DicKey)
        Else
            '' 심볼 엔트리 가져오기
            _SanDicRS.Seek("=", Entry, 255)
            If _SanDicRS.NoMatch Then
                Return ""
            Else
                ' The "" prefix makes the field value a String before it is cached.
                Dim Code As String = "" & _SanDicRS.Fields("자재코드").Value
                _SanCodeDictionary.Add(DicKey, Code)
                Return Code
            End If
        End If
    End Function
#End Region

#Region "기존 심볼 체크 - 영역 밖은 패스"
    ''' <summary>
    ''' Before new boxes are drawn, this erases boxes from an earlier run whose top-left corner lies
    ''' within ±1 unit of a current symbol's position. It also erases every "!솔박스" or "-Sol-BIM"
    ''' text positioned inside such a box's extents, keeping the symbol itself. Boxes at symbols
    ''' outside the selected area are never erased, because only the selected symbols are tested.
    ''' The two hash sets stop a box or text from being erased twice when symbols share a location.
    ''' </summary>
    Private Sub DelOldBlockAll(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal AllSymbols As List(Of Autodesk.AutoCAD.DatabaseServices.DBText))
        ' !솔박스 레이어의 사각박스 및 그 내부 text 삭제
        If AllSymbols.Count = 0 Then Exit Sub

        ' 화면 내 솔박스 속성 데이터 취득
        Dim SolBoxAllSelectedSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolBoxAll(Editor)
        ' No candidate boxes in the drawing means nothing to erase.
        If SolBoxAllSelectedSet Is Nothing Then Exit Sub

        Dim SanBoxList As New List(Of _SanBox)
        ' The grid is keyed by each box's top-left point, the same corner WriteSanBox anchors at
        ' the symbol position.
        Dim SanBoxGrid As New Common.AutoCad.SpatialGrid2d(Of _SanBox)(_GRID_CELLSIZE)
        For Each SelectBoxObj As Autodesk.AutoCAD.EditorInput.SelectedObject In SolBoxAllSelectedSet
            Dim BoxPoly As Autodesk.AutoCAD.DatabaseServices.Polyline = CType(Trans.GetObject(SelectBoxObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Polyline)
            Dim SanBox As New _SanBox(BoxPoly)
            SanBoxList.Add(SanBox)
            SanBoxGrid.Add(SanBox, SanBox.Point)
        Next
        If SanBoxList.Count = 0 Then Exit Sub

        ' 화면 내 솔박스 내부 심볼 데이터 취득
        Dim BoxTextList As List(Of _BoxText) = GetBoxInnerTextsAll(Editor, Trans)
        Dim BoxTextGrid As New Common.AutoCad.SpatialGrid2d(Of _BoxText)(_GRID_CELLSIZE)
        For Each BoxTextItem As _BoxText In BoxTextList
            BoxTextGrid.Add(BoxTextItem, BoxTextItem.Position)
        Next

        Dim DicDeleteBox As New HashSet(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
        Dim DicDeleteText As New HashSet(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
        For Each SymbolText As Autodesk.AutoCAD.DatabaseServices.DBText In AllSymbols
            ' 심볼의 사각박스 구하기
            Dim Min1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(SymbolText.Position.X - 1, SymbolText.Position.Y - 1, SymbolText.Position.Z)
            Dim Max1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(SymbolText.Position.X + 1, SymbolText.Position.Y + 1, SymbolText.Position.Z)

            For Each BoxItem As _SanBox In SanBoxGrid.GetCandidates(Min1, Max1)
                ' The rounding variant of the containment test is used for the box corner. The
                ' inner text test below uses the plain variant.
                If Not RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Min1, Max1, BoxItem.Point) Then Continue For     ' 포인트가 영역 내 없을 시 
                ' A box already erased for an earlier symbol at the same spot is skipped, since
                ' erasing it again would fail.
                If DicDeleteBox.Contains(BoxItem.ObjectId) Then Continue For

                DicDeleteBox.Add(BoxItem.ObjectId)

                ' 박스 삭제
                Dim BoxPoly As Autodesk.AutoCAD.DatabaseServices.Polyline = CType(Trans.GetObject(BoxItem.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Polyline)
                ' The extents are read before Erase, because the erased polyline can no longer be
                ' queried.
                Dim Min2 As Autodesk.AutoCAD.Geometry.Point3d = BoxPoly.GeometricExtents.MinPoint
                Dim Max2 As Autodesk.AutoCAD.Geometry.Point3d = BoxPoly.GeometricExtents.MaxPoint
                BoxPoly.Erase()

                ' 박스 내부 text 삭제
                For Each BoxText In BoxTextGrid.GetCandidates(Min2, Max2)
                    ' The symbol text is never erased, even when it lies inside its own old box.
                    If BoxText.ObjectId = SymbolText.ObjectId Then Continue For     ' 심볼 text는 제외
                    If DicDeleteText.Contains(BoxText.ObjectId) Then Continue For

                    ' Only texts whose insertion position lies inside the box extents are treated
                    ' as that box's contents.
                    If Not RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(Min2, Max2, BoxText.Position) Then Continue For      ' 포인트가 영역 내 없을 시 
                    DicDeleteText.Add(BoxText.ObjectId)

                    ' Each text is opened for write only at the moment it is erased.
                    CType(Trans.GetObject(BoxText.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Entity).Erase()
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Selects from the whole drawing every lightweight polyline on "!솔박스" with color index 190.
    ''' These match the rectangles WriteSanBox draws. Returns Nothing when the selection fails or is
    ''' empty, which DelOldBlockAll treats as nothing to erase.
    ''' </summary>
    Private Function GetSolBoxAll(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        '-------------------------------------------------------
        ' Get Entity By Polygon
        '-------------------------------------------------------
        '' Filter Make
        Dim TValue(4) As Autodesk.AutoCAD.DatabaseServices.TypedValue
        TValue(0) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")
        TValue(1) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔박스")
        TValue(2) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline")
        TValue(3) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.ColorNumber, 190)
        TValue(4) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")

        Dim prResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(New Autodesk.AutoCAD.EditorInput.SelectionFilter(TValue))
        If prResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        If prResult.Value Is Nothing OrElse prResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return prResult.Value
    End Function
    ''' <summary>
    ''' Selects from the whole drawing every text on "!솔박스" or "-Sol-BIM", the two layers
    ''' WriteSanBox writes to, and records each one's id and position. Returns an empty list when
    ''' none are found.
    ''' </summary>
    Private Function GetBoxInnerTextsAll(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction) As List(Of _BoxText)
        Dim FindList As New List(Of _BoxText)
        Dim TValue(6) As Autodesk.AutoCAD.DatabaseServices.TypedValue
        TValue(0) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")
        TValue(1) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")
        TValue(2) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or")
        TValue(3) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔박스")
        TValue(4) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-Sol-BIM")
        TValue(5) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>")
        TValue(6) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")

        Dim prResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(New Autodesk.AutoCAD.EditorInput.SelectionFilter(TValue))
        If prResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return FindList
        End If
        If prResult.Value Is Nothing OrElse prResult.Value.Count = 0 Then
            Return FindList
        End If

        For Each SelectObj As Autodesk.AutoCAD.EditorInput.SelectedObject In prResult.Value
            Dim BoxText As Autodesk.AutoCAD.DatabaseServices.DBText = TryCast(Trans.GetObject(SelectObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.DBText)
            If BoxText IsNot Nothing Then
                FindList.Add(New _BoxText(BoxText))
            End If
        Next
        Return FindList
    End Function

#End Region

#Region "규격항목에 맞게 정렬"
    ' 규격항목에 맞게 정렬
    Private Sub SetItemList(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal CommandDescription As String, ByVal SolKnownEntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity))

        ' Item List 정렬
        _ItemList_Line = New List(Of _Item)
        ' SetItemList recreates every list and grid on each call, then wraps each selected entity
        ' into its _Item subclass and indexes it. Closed polylines are held back and added after
        ' sorting by area.
        _ItemList_Arc = New List(Of _Item)
        _ItemList_Circle = New List(Of _Item)
        _ItemList_Ellipse = New List(Of _Item)
        _ItemList_Polyline = New List(Of _Item)
        _ItemList_DBText = New List(Of _Item)
        _ItemList_Block = New List(Of _Item)
        _ItemList_Hatch = New List(Of _Item)
        _ItemList_Polygon = New List(Of _Item)

        ' Grid 초기화
        _Grid_Line = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        ' Every grid shares _GRID_CELLSIZE, and each grid indexes exactly the items of one list.
        _Grid_Arc = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Circle = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Ellipse = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Polyline = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_DBText = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Block = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_BlockBox = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Hatch = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)
        _Grid_Polygon = New Common.AutoCad.SpatialGrid2d(Of _Item)(_GRID_CELLSIZE)

        ' An entity whose wrapper throws is logged and skipped, so one bad entity does not stop
        ' the others. The log is shown at the end only if anything failed.
        Dim ErrorLog As New Common.IO.CadErrorLog(CommandDescription)

        ' Closed polylines are collected first so they can become polygons in ascending area
        ' order.
        Dim SlabSortItemList As New List(Of _SlabSortItem)
        For Each ThisEntity As Autodesk.AutoCAD.DatabaseServices.Entity In SolKnownEntityList
            Try
                ' Select Case True takes the first TypeOf test that matches. Polyline here is the
                ' lightweight polyline type the selection filter asks for.
                Select Case True

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                        Dim ThisPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Polyline)
                        ' A closed polyline becomes a polygon item. An open one becomes a
                        ' _Polyline with start and end points for the block entry logic.
                        If ThisPolyline.Closed Then
                            ' Closed - 마감(Polygon) 사양 추가
                            Dim SortItem As New _SlabSortItem(ThisPolyline)
                            SlabSortItemList.Add(SortItem)
                        Else
                            ' Open 배관(Polyline)
                            Dim Item As New _Polyline(Trans, ThisPolyline, _IsPolylineSegmentPerValue, _ItemDecPoint)
                            ' Open polylines are indexed by the bounding rectangle of their
                            ' cPolyline.
                            AddItem_Poly(_ItemList_Polyline, Item, _Grid_Polyline, Item.BasePolyline)
                        End If

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Line
                        ' Line 배관
                        Dim Item As New _Line(Trans, TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Line), _ItemDecPoint)
                        AddItem_Line(_ItemList_Line, Item, _Grid_Line)

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Arc
                        ' Arc 배관
                        Dim ThisArc As Autodesk.AutoCAD.DatabaseServices.Arc = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Arc)
                        Dim Item As New _Arc(Trans, ThisArc)
                        AddItem_Poly(_ItemList_Arc, Item, _Grid_Arc, Item.BasePolyline)

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Circle
                        ' Circle 구조도형(기타)
                        Dim ThisCircle As Autodesk.AutoCAD.DatabaseServices.Circle = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Circle)
                        Dim Item As New _Circle(Trans, ThisCircle)
                        AddItem_Poly(_ItemList_Circle, Item, _Grid_Circle, Item.BasePolyline)

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                        ' Ellipse 구조도형(기타)
                        Dim ThisEllipse As Autodesk.AutoCAD.DatabaseServices.Ellipse = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Ellipse)
                        Dim Item As New _Ellipse(Trans, ThisEllipse)
                        AddItem_Poly(_ItemList_Ellipse, Item, _Grid_Ellipse, Item.BasePolyline)

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.DBText
                        ' 문자 품명
                        Dim ThisDBText As Autodesk.AutoCAD.DatabaseServices.DBText = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.DBText)
                        ' Rotated texts are not turned into items, so a "T" symbol cannot match
                        ' one.
                        If ThisDBText.Rotation <> 0 Then
                            Continue For
                        End If

                        Dim Item As New _DBText(Trans, ThisDBText)
                        AddItem_Point(_ItemList_DBText, Item, _Grid_DBText)

                    ' Without the block-all flag, only blocks named "-Sol-E1" pass. Each kept
                    ' block is indexed both by center and by extents.
                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.BlockReference
                        ' 블록 품명 추가
                        If Not _IsBlockAll AndAlso Not CType(ThisEntity, Autodesk.AutoCAD.DatabaseServices.BlockReference).Name.Equals("-Sol-E1", StringComparison.CurrentCultureIgnoreCase) Then Continue For

                        Dim ThisBlock As Autodesk.AutoCAD.DatabaseServices.BlockReference = TryCast(ThisEntity, Autodesk.AutoCAD.DatabaseServices.BlockReference)

                        Dim Item As New _Block(Trans, ThisBlock)
                        AddItem_Block(Item)

                    Case TypeOf ThisEntity Is Autodesk.AutoCAD.DatabaseServices.Hatch
                        ' A hatch item is indexed by the center of its extents.
                        Dim ThisHatch As Autodesk.AutoCAD.DatabaseServices.Hatch = CType(ThisEntity, Autodesk.AutoCAD.DatabaseServices.Hatch)
                        Dim Item As New _Hatch(Trans, ThisHatch)
                        AddItem_Point(_ItemList_Hatch, Item, _Grid_Hatch)
                End Select
            Catch ex As Exception
                ' The failing entity and its message are recorded and the loop continues.
                ErrorLog.Append(ThisEntity, ex.Message)
            End Try
        Next

        ' Slab 면적순 정렬
        SlabSortItemList.Sort(
            Function(a As _SlabSortItem, b As _SlabSortItem) As Integer
                ' Ascending area gives smaller polygons lower ListIndex values. SortCandidates
                ' then puts them first, so FindItem_Polygon returns the smallest containing
                ' polygon. For example, a symbol inside both a 20-area room and a 500-area floor
                ' matches the room.
                Return a.Area.CompareTo(b.Area)
            End Function
        )

        ' Slab 순서대로 Item_Polygon로 처리
        For Each SortItem As _SlabSortItem In SlabSortItemList
            Dim Item As New _Polygon(Trans, SortItem.Polyline)
            AddItem_Poly(_ItemList_Polygon, Item, _Grid_Polygon, Item.BasePolyline)
        Next
        SlabSortItemList.Clear()
        SlabSortItemList = Nothing

        ' The log is shown and cleared only when at least one entity failed.
        If ErrorLog.IsError Then
            ErrorLog.ShowLogByNotePad()
            ErrorLog.Clear()
        End If

    End Sub
#Region "AddItem"
    ''' <summary>
    ''' ListIndex is set before Add, so it equals the item's position in the list. The grid entry
    ''' covers the box spanned by the two endpoints.
    ''' </summary>
    Private Sub AddItem_Line(List As List(Of _Item), Item As _Line, Grid As Common.AutoCad.SpatialGrid2d(Of _Item))
        Item.ListIndex = List.Count
        List.Add(Item)
        Grid.Add(Item, Item.StartPoint, Item.EndPoint)
    End Sub
    ''' <summary>
    ''' Used for arcs, circles, ellipses, open polylines and polygons. Each is indexed by its
    ''' cPolyline bounding rectangle.
    ''' </summary>
    Private Sub AddItem_Poly(List As List(Of _Item), Item As _Item, Grid As Common.AutoCad.SpatialGrid2d(Of _Item), BasePolyline As cPolyline)
        Item.ListIndex = List.Count
        List.Add(Item)
        Grid.Add(Item, BasePolyline.GetRectangleMinPoint, BasePolyline.GetRectangleMaxPoint)
    End Sub
    ''' <summary>
    ''' Used for texts and hatches, which are indexed only by their insertion point.
    ''' </summary>
    Private Sub AddItem_Point(List As List(Of _Item), Item As _Item, Grid As Common.AutoCad.SpatialGrid2d(Of _Item))
        Item.ListIndex = List.Count
        List.Add(Item)
        Grid.Add(Item, Item.InsertPoint)
    End Sub

    ''' <summary>
    ''' A block goes into both block grids: by center for "B" and "N" symbol lookup, and by extents
    ''' for endpoint and pass-through tests.
    ''' </summary>
    Private Sub AddItem_Block(Item As _Block)
        Item.ListIndex = _ItemList_Block.Count
        _ItemList_Block.Add(Item)
        _Grid_Block.Add(Item, Item.InsertPoint)
        _Grid_BlockBox.Add(Item, Item.MinPoint, Item.MaxPoint)
    End Sub
#End Region

#End Region

#Region "변수정보 가져오기"
    ''' <summary>
    ''' Two passes fill the block-related variables. First, each line, arc and open polyline whose
    ''' midpoint lies in some area box gets its block entries from SetBEntry. Then each block gets
    ''' BLINE, BPLINE, BLLINE and BPAREA strings built from the items touching its extents. Items
    ''' outside every area box keep zero block entries.
    ''' </summary>
    Private Sub SetAddVar(WorkAreas As List(Of Admin.AutoCad.SolAreaBox))

        For Each Item As _Line In _ItemList_Line
            ' The area box is found from the item's InsertPoint, the point 0.493 along it. That
            ' box supplies the comparison entry used in SetBEntry.
            Dim WorkArea As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.FindBox(WorkAreas, Item.InsertPoint)
            If WorkArea Is Nothing Then Continue For
            SetBEntry(Item, Item.StartPoint, Item.EndPoint, WorkArea, _ItemList_Block)
        Next

        For Each Item As _Arc In _ItemList_Arc
            Dim WorkArea As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.FindBox(WorkAreas, Item.InsertPoint)
            If WorkArea Is Nothing Then Continue For
            SetBEntry(Item, Item.StartPoint, Item.EndPoint, WorkArea, _ItemList_Block)
        Next

        For Each Item As _Polyline In _ItemList_Polyline
            Dim WorkArea As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.FindBox(WorkAreas, Item.InsertPoint)
            If WorkArea Is Nothing Then Continue For
            SetBEntry(Item, Item.StartPoint, Item.EndPoint, WorkArea, _ItemList_Block)
        Next

        ' Values are joined in ListIndex order, so the same drawing always produces the same
        ' string.
        For Each Block As _Block In _ItemList_Block

            ' 블럭 사각박스 영역 구하기
            Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d = Block.MinPoint
            Dim MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = Block.MaxPoint

            ' Each string collects "+value" pieces, and its counter decides whether
            ' GetBlockValueString wraps the result in parentheses.
            Dim BLINE As String = ""
            Dim BPLINE As String = ""
            Dim BLLINE As String = ""
            Dim BPAREA As String = ""
            Dim BLINEcnt As Integer = 0
            Dim BPLINEcnt As Integer = 0
            Dim BLLINEcnt As Integer = 0
            Dim BPAREAcnt As Integer = 0

            ' 블럭 영역 내인 폴리선, 폴리곤, 선분만 대상 - 다행초과 경우 ()묶음처리
            For Each PolyLineItem As _Polyline In SortCandidates(_Grid_Polyline.GetCandidates(MinPoint, MaxPoint))
                ' 블럭 영역 안에 폴리선 지남
                If PolyLineItem.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) OrElse
                          PolyLineItem.BasePolyline.IsInBoxPointOne(Block.MinPoint, Block.MaxPoint) Then
                    ' An open polyline that crosses the block's extents or has a point inside them
                    ' adds its BaseValue to both BLINE and BPLINE.
                    BLINEcnt += 1
                    BPLINEcnt += 1
                    BLINE &= "+" & PolyLineItem.BaseValue
                    BPLINE &= "+" & PolyLineItem.BaseValue
                End If
            Next
            ' A polygon touching the block adds its perimeter (Length) to BLINE and BPLINE, and
            ' its area (BaseValue) to BPAREA.
            For Each PolygonItem As _Polygon In SortCandidates(_Grid_Polygon.GetCandidates(MinPoint, MaxPoint))
                ' 블럭 영역 안에 폴리곤 지남
                If PolygonItem.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) OrElse
                          PolygonItem.BasePolyline.IsInBoxPointOne(Block.MinPoint, Block.MaxPoint) Then
                    BLINEcnt += 1
                    BPLINEcnt += 1
                    BPAREAcnt += 1
                    BLINE &= "+" & PolygonItem.Length
                    BPLINE &= "+" & PolygonItem.Length
                    BPAREA &= "+" & PolygonItem.BaseValue
                End If
            Next
            ' A line adds its length to BLINE and BLLINE when either endpoint lies in the block's
            ' extents or the segment crosses them.
            For Each LineItem As _Line In SortCandidates(_Grid_Line.GetCandidates(MinPoint, MaxPoint))
                ' 블럭 영역 내에 선분을 포함하거나 한쪽은 포함되나 영역 밖 선분을 포함
                If (RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, LineItem.StartPoint)) OrElse
                   (RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, LineItem.EndPoint)) OrElse
                   (RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(MinPoint, MaxPoint, LineItem.StartPoint, LineItem.EndPoint)) Then
                    BLINEcnt += 1
                    BLLINEcnt += 1
                    BLINE &= "+" & LineItem.BaseValue
                    BLLINE &= "+" & LineItem.BaseValue
                End If
            Next

            ' For example, polylines of 3.5 and 2 give "+3.5+2", which becomes "(3.5+2)". One
            ' polyline gives "3.5". None gives "0".
            Block.BLine = GetBlockValueString(BLINE, BLINEcnt)
            Block.BPLine = GetBlockValueString(BPLINE, BPLINEcnt)
            Block.BLLine = GetBlockValueString(BLLINE, BLLINEcnt)
            Block.BPArea = GetBlockValueString(BPAREA, BPAREAcnt)

        Next

    End Sub
    ''' <summary>
    ''' For each open polyline, it finds the blocks whose extents the polyline crosses while neither
    ''' endpoint lies inside them. Each such block gets the polyline's BEntry added to PBEntryValue
    ''' and its LBEntry to PLBEntryValue. It needs SetAddVar's values and must run before
    ''' FormulaRepace reads PBENTRY and PLBENTRY.
    ''' </summary>
    Private Sub SetAddVarAfter()

        Dim LDic As New List(Of _Block)
        For Each Item As _Polyline In _ItemList_Polyline
            For Each Block As _Block In SortCandidates(_Grid_BlockBox.GetCandidates(Item.BasePolyline.GetRectangleMinPoint, Item.BasePolyline.GetRectangleMaxPoint))
                ' A block holding either endpoint is a block the polyline starts or ends in, and
                ' those were already counted by SetBEntry.
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Item.StartPoint) Then Continue For
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Item.EndPoint) Then Continue For

                If Item.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) Then
                    LDic.Add(Block)
                End If
            Next

            ' Values accumulate, so a block crossed by two polylines gets the sum of both.
            For Each SelR As _Block In LDic
                SelR.PBEntryValue += Item.BEntry
                SelR.PLBEntryValue += Item.LBEntry
            Next
            ' The matches are cleared for each polyline so no block is credited twice for the same
            ' polyline.
            LDic.Clear()
        Next

    End Sub
    ''' <summary>
    ''' Removes the leading "+" and wraps the rest in parentheses when more than one value was
    ''' joined. For example, "+4+5" with count 2 becomes "(4+5)". An empty string gives "0", so the
    ''' formula variable always has an operand.
    ''' </summary>
    Private Function GetBlockValueString(ValueString As String, FindCount As Integer) As String
        If ValueString.Length > 0 Then ValueString = ValueString.Remove(0, 1)
        If FindCount > 1 Then
            Return "(" & ValueString & ")"
        ElseIf ValueString.Length = 0 Then
            Return "0"
        Else
            Return ValueString
        End If
    End Function

    ''' <summary>
    ''' Turns each symbol text into a _SanBlock. The trimmed, upper-cased text is the list name.
    ''' Pipe texts only need a list row. Other names choose the target item kind from their first
    ''' letter and match the rest to the layer number. The list's variables and formulas are loaded
    ''' once into the cache and copied into the block. Symbols with no list row, or no target item,
    ''' are skipped.
    ''' </summary>
    Private Function SetVarMaster(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, WorkAreas As List(Of Admin.AutoCad.SolAreaBox), SolSymbolList As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)) As List(Of _SanBlock)
        Dim SanBlockList As New List(Of _SanBlock)
        _MasterDictionary = New Dictionary(Of String, _List)
        ' The name index is set again here because the Seek calls below depend on it.
        _ListRS.Index = "명칭"
        For Each Symbol As Autodesk.AutoCAD.DatabaseServices.DBText In SolSymbolList
            '' 목록명칭
            Dim ListName As String = Symbol.TextString.Trim.ToUpper
            Dim SymbolColor As Integer = Symbol.ColorIndex

            ' 기계설비일 경우
            Dim Item As _Item = Nothing
            Dim SanBlock As _SanBlock

            ' A text accepted by gfIsPipeText gets no geometric item. Its _PipeText has BaseValue
            ' "1".
            If RalriLiaGeneral.gfIsPipeText(ListName) Then
                '' 배관 TEXT 처리

                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch Then
                    ' 합성사양인 경우 PIPE SIZE만 취득해서 재시도
                    Dim SizeList() As String = ListName.Split("-")
                    Dim PipeSpecName As String = SizeList(0) & "-" & SizeList(1)
                    _ListRS.Seek("=", PipeSpecName)
                    If _ListRS.NoMatch Then
                        Continue For
                    End If
                End If
                ' The list key ties the 변수 and 산식 rows to this list.
                Dim listKey As Integer = CInt(_ListRS.Fields("키").Value)

                ' The list is cached under the full name even when it was found through the
                ' shorter name.
                SetAddMaster(ListName, listKey)

                Item = New _PipeText(Symbol)

            Else

                '' 기계설비
                Dim NumName As String
                ' In machine mode the name is not checked for shape, and NumName is "" because the
                ' layer number is not compared.
                If _IsMachine Then
                    NumName = ""
                Else
                    ' 앞 1문자 제거
                    If ListName.Length <> 5 Then Continue For
                    ' Names must be five characters. For example, "L0012" leaves NumName "0012",
                    ' which must be numeric and must equal the target's LayerTail (layer "-0012"
                    ' minus its first character).
                    NumName = ListName.Remove(0, 1)

                    '' 숫자로 변환 가능해야 진행
                    If Not IsNumeric(NumName) Then Continue For
                End If
                ' The list row is sought with the full name, letter included.
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch Then Continue For
                Dim listKey As Integer = CInt(_ListRS.Fields("키").Value)

                SetAddMaster(ListName, listKey)

                ' The first letter picks the item kind. "B" and "N" both search blocks. Any other
                ' letter leaves Item as Nothing, and the symbol is skipped.
                Select Case ListName.Substring(0, 1)    ' LAYER0 L A C E P B T G H N   전체업무 폴리곤 추가 G 화재추가 N 소화추가
                    Case "L"
                        Item = FindItem_Line(Symbol.Position, NumName)
                    Case "A"
                        Item = FindItem_Arc(Symbol.Position, NumName)
                    Case "C"
                        Item = FindItem_Circle(Symbol.Position, NumName)
                    Case "E"
                        Item = FindItem_Ellipse(Symbol.Position, NumName)
                    Case "P"
                        Item = FindItem_Polyline(Symbol.Position, NumName)
                    Case "T"
                        Item = FindItem(_ItemList_DBText, Symbol.Position, NumName, _Grid_DBText)
                    Case "B"
                        Item = FindItem(_ItemList_Block, Symbol.Position, NumName, _Grid_Block)
                    Case "H"
                        Item = FindItem(_ItemList_Hatch, Symbol.Position, NumName, _Grid_Hatch)
                    Case "G"
                        Item = FindItem_Polygon(Symbol.Position, NumName)
                    Case "N"
                        Item = FindItem(_ItemList_Block, Symbol.Position, NumName, _Grid_Block)
                End Select

                ' A symbol with no item at its position produces no box.
                If Item Is Nothing Then
                    Continue For
                End If
            End If

            ' One _SanBlock per matched symbol, anchored at the symbol's position, which becomes
            ' the box's top-left corner.
            SanBlock = New _SanBlock
            With SanBlock
                .ColorIndex = SymbolColor
                .ListName = ListName
                .InsertPoint = Symbol.Position
                ' The symbol's own entry value. FormulaRepace negates every formula of the symbol
                ' when it is "-".
                .SymbolEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Symbol)
                ' The LEVEL value comes from the area box containing the symbol.
                .LevelValue = Admin.AutoCad.SolAreaBox.GetBoxEntry(WorkAreas, Symbol.Position, Symbol.ObjectId)
                .Item = New _Item
                .Item = Item
                ' CopyTo builds new _Var and _Formula objects in the block's own list, so the
                ' edits FormulaRepace makes stay local to this symbol.
                _MasterDictionary(ListName).CopyTo(.List)
            End With

            SanBlockList.Add(SanBlock)

        Next
        Return SanBlockList
    End Function

    ''' <summary>
    ''' Sorts the candidate list in place by ListIndex. Within one grid, results then come in the
    ''' order items were added, so "first match" means lowest list position.
    ''' </summary>
    Private Function SortCandidates(Candidates As List(Of _Item)) As List(Of _Item)
        Candidates.Sort(
            Function(a As _Item, b As _Item) As Integer
                Return a.ListIndex.CompareTo(b.ListIndex)
            End Function
        )
        Return Candidates
    End Function

#Region "Find"
    ''' <summary>
    ''' Builds a 2×2 box around the symbol position and returns the first item, by list order, whose
    ''' insertion point lies inside it. Outside machine mode the item's LayerTail must also equal
    ''' the symbol's number. Returns Nothing when no item qualifies.
    ''' </summary>
    Private Function FindItem(ByRef ItemList As List(Of _Item), FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String, Grid As Common.AutoCad.SpatialGrid2d(Of _Item)) As _Item
        ' FindPoint 영역 내인 Item 찾기

        Dim Min1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim Max1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)

        ' Point 영역 내 item 찾기
        For Each Item As _Item In SortCandidates(Grid.GetCandidates(Min1, Max1))
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Min1, Max1, Item.InsertPoint) Then
                If _IsMachine Then
                    Return Item
                Else
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            End If
        Next

        Return Nothing

    End Function
    ''' <summary>
    ''' A line matches when the segment crosses the 2×2 box around the symbol, so the symbol can sit
    ''' anywhere along the line, not only at its midpoint. Outside machine mode the layer number
    ''' must also match.
    ''' </summary>
    Private Function FindItem_Line(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기

        Dim Min1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim Max1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)

        ' Point 영역 내 item 찾기
        For Each Item As _Line In SortCandidates(_Grid_Line.GetCandidates(Min1, Max1))

            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(Min1, Max1, Item.StartPoint, Item.EndPoint) Then
                If _IsMachine Then
                    Return Item
                Else
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            End If
        Next

        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the first arc, by list order, that the symbol position lies on. The layer number is
    ''' not compared.
    ''' </summary>
    Private Function FindItem_Arc(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기
        For Each Item As _Arc In SortCandidates(_Grid_Arc.GetCandidates(FindPoint))
            If Item.BasePolyline.IsOnPoint(FindPoint) Then
                Return Item
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the first circle containing the symbol position. The layer number is not compared.
    ''' </summary>
    Private Function FindItem_Circle(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기
        For Each Item As _Circle In SortCandidates(_Grid_Circle.GetCandidates(FindPoint))
            If Item.BasePolyline.IsContain(FindPoint) Then
                Return Item
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the first ellipse containing the symbol position. The layer number is not compared.
    ''' </summary>
    Private Function FindItem_Ellipse(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기
        For Each Item As _Ellipse In SortCandidates(_Grid_Ellipse.GetCandidates(FindPoint))
            If Item.BasePolyline.IsContain(FindPoint) Then
                Return Item
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the first open polyline that the symbol position lies on. The layer number is not
    ''' compared.
    ''' </summary>
    Private Function FindItem_Polyline(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기
        For Each Item As _Polyline In SortCandidates(_Grid_Polyline.GetCandidates(FindPoint))
            If Item.BasePolyline.IsOnPoint(FindPoint) Then
                Return Item
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Because polygons were added in ascending area order, the first containing polygon with a
    ''' matching layer number is the smallest one.
    ''' </summary>
    Private Function FindItem_Polygon(FindPoint As Autodesk.AutoCAD.Geometry.Point3d, FindLayerNumberString As String) As _Item
        ' FindPoint 영역 내인 Item 찾기
        For Each Item As _Polygon In SortCandidates(_Grid_Polygon.GetCandidates(FindPoint))
            If Item.BasePolyline.IsContain(FindPoint) Then
                If _IsMachine Then
                    Return Item
                Else
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            End If
        Next
        Return Nothing

    End Function
#End Region

    ''' <summary>
    ''' Loads a list into the cache once per name. It reads all 변수 rows and then all 산식 rows for the
    ''' key, stopping at the first row of another key or at the end. When no row sits at or after
    ''' (key, -1), that part is left empty. When the key has no rows, the first row found belongs to
    ''' another key and the loop stops at once.
    ''' </summary>
    Private Sub SetAddMaster(sListName As String, sListKey As Integer)
        If Not _MasterDictionary.ContainsKey(sListName) Then
            Dim Master As New _List
            Master.ListName = sListName
            ' Seeking ">=" on (key, -1) positions before the key's rows, so iteration starts with
            ' that key's first row in display order.
            _VarRS.Seek(">=", sListKey, -1)
            If Not _VarRS.NoMatch Then
                Dim Rs As DAO.Recordset = _VarRS
                While Not Rs.EOF
                    ' The index keeps each key's rows together, so the first row of a different
                    ' key ends this list.
                    If Rs.Fields("목록키").Value <> sListKey Then Exit While
                    Dim VarT As New _Var
                    VarT.Var = "" & Rs.Fields("변수").Value
                    VarT.Name = "" & Rs.Fields("명칭").Value
                    VarT.Func = "" & Rs.Fields("함수").Value
                    VarT.Formula = "" & Rs.Fields("산식").Value
                    Master.VarList.Add(VarT)
                    Rs.MoveNext()
                End While
                Rs = Nothing
            End If
            ' Formulas use the same seek-and-walk pattern over 산식.
            _ForRS.Seek(">=", sListKey, -1)
            If Not _ForRS.NoMatch Then
                Dim Rs As DAO.Recordset = _ForRS
                While Not Rs.EOF
                    If Rs.Fields("목록키").Value <> sListKey Then
                        Exit While
                    End If

                    Dim Formula As New _Formula
                    Dim jaryo As String = "" & Rs.Fields("요소").Value
                    ' The code is looked up with the full 요소 text, before it is cut to its first
                    ' line below.
                    Formula.Code = GetSanCode(jaryo)
                    If Formula.Code.Length = 0 Then
                        ' MoveNext has to come before Continue While, or the loop would read the
                        ' same row forever.
                        Rs.MoveNext()
                        Continue While
                    End If
                    ' Only the first line of a multi-line element is kept as Entry. Entry is what
                    ' the color filter seeks and what the formula label shows.
                    If jaryo.Length > 0 Then
                        If jaryo.Contains(vbCrLf) Then
                            jaryo = jaryo.Split(vbCrLf)(0)
                        End If
                    End If

                    Formula.Entry = jaryo
                    Dim bui As String = "" & Rs.Fields("부위").Value
                    ' A blank part is stored as "(없음)", so a part is never empty in the label or
                    ' in the part/name cache key.
                    If bui.Trim.Length = 0 Then bui = "(없음)"
                    Formula.Part = bui
                    Formula.Name = "" & Rs.Fields("명칭").Value
                    Formula.Formula = "" & Rs.Fields("산식").Value
                    Master.FormulaList.Add(Formula)
                    Rs.MoveNext()
                End While
                Rs = Nothing
            End If
            ' The list is cached even when both parts are empty; such a list later gives no box.
            _MasterDictionary.Add(sListName, Master)
        End If

    End Sub

    ''' <summary>
    ''' For each symbol block, builds a variable map: the list's own 변수 rows first, then standard
    ''' and kind-specific values the list did not define. It then filters and renames formulas when
    ''' colors are used, substitutes and evaluates each formula, and records the longest text per
    ''' column. The lengths become column widths in drawing units. Formulas filtered out by color
    ''' are removed at the end.
    ''' </summary>
    Private Sub FormulaRepace(NordaToTextDefaultWidth As Double, IsPart As Boolean, ByVal SanBlockList As List(Of _SanBlock))
        ' The part/name cache lives for one call and is shared by every symbol in it.
        Dim PartAndNameDictionary As New Dictionary(Of String, _PartAndName)
        For Each SanBlock As _SanBlock In SanBlockList
            ' Empty lists are replaced so the loops below always run over a list.
            If SanBlock.List.FormulaList Is Nothing Then SanBlock.List.FormulaList = New List(Of _Formula)
            If SanBlock.List.VarList Is Nothing Then SanBlock.List.VarList = New List(Of _Var)
            Dim ColorIndex As Integer = SanBlock.ColorIndex
            Dim PartLen As Integer = 0
            Dim NameLen As Integer = 0
            Dim FormulaValueLen As Integer = 0
            Dim FormulaCalcValueLen As Integer = 0
            '변수값 설정 및 산식 값 처리
            Dim VarsT As New Dictionary(Of String, String)
            ' Each 변수 maps to its 산식 text. A list with two rows for the same 변수 makes Add throw,
            ' which ends the run through Run's Catch.
            For Each sVar As _Var In SanBlock.List.VarList
                VarsT.Add(sVar.Var, sVar.Formula)
            Next
            'level
            If Not VarsT.ContainsKey(_ADDVARNAME_LEVEL) Then
                ' Every standard variable is added only when absent, so a list-defined value of
                ' the same name always wins.
                VarsT.Add(_ADDVARNAME_LEVEL, CStr(SanBlock.LevelValue))
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_BASE) Then
                ' BASE is the item's base value as text: a length for lines and polylines, an area
                ' for hatches and closed shapes, the text for DBText, and "1" for blocks and pipe
                ' texts.
                VarsT.Add(_ADDVARNAME_BASE, SanBlock.Item.BaseValue)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_ENTRY) Then
                VarsT.Add(_ADDVARNAME_ENTRY, SanBlock.Item.Entry)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_BENTRY) Then
                ' The block entry values come from SetBEntry. They stay 0 for kinds SetBEntry
                ' never visits.
                VarsT.Add(_ADDVARNAME_BENTRY, SanBlock.Item.BEntry)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_BENTRYL) Then
                VarsT.Add(_ADDVARNAME_BENTRYL, SanBlock.Item.BEntryL)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_BENTRYR) Then
                VarsT.Add(_ADDVARNAME_BENTRYR, SanBlock.Item.BEntryR)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_LBENTRY) Then
                VarsT.Add(_ADDVARNAME_LBENTRY, SanBlock.Item.LBEntry)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_LBENTRYL) Then
                VarsT.Add(_ADDVARNAME_LBENTRYL, SanBlock.Item.LBEntryL)
            End If
            If Not VarsT.ContainsKey(_ADDVARNAME_LBENTRYR) Then
                VarsT.Add(_ADDVARNAME_LBENTRYR, SanBlock.Item.LBEntryR)
            End If

            ' Kind-specific values follow the same rule: never overwrite a name already present.
            KindPerVarDictionaryAdd(VarsT, SanBlock.Item)

            Dim DeleteList As List(Of Integer) = Nothing
            ' Indices of formulas to drop are collected and removed after the loop, so the loop
            ' index stays valid while it runs.
            If _IsColorUse Then
                DeleteList = New List(Of Integer)
            End If
            For RC As Integer = 0 To SanBlock.List.FormulaList.Count - 1
                Dim Formula As _Formula = SanBlock.List.FormulaList(RC)
                If _IsColorUse Then
                    ' The seek positions _SanDicRS on the row the option cases below read. When
                    ' the part/name comes from the cache, that row is not used.
                    _SanDicRS.Seek("=", Formula.Entry, ColorIndex)
                    If _SanDicRS.NoMatch Then
                        DeleteList.Add(RC)
                        Continue For
                    End If

                    '### 부위 이름 추가
                    Dim PartAndNameDic As String = Formula.Entry & "|" & CStr(ColorIndex) & "|" & Formula.Part & "|" & Formula.Name
                    ' The part/name cache is shared by all symbols for this run, keyed
                    ' "entry|color|part|name". Each key reads 사전 once, and later symbols reuse the result.
                    If PartAndNameDictionary.ContainsKey(PartAndNameDic) Then
                        With PartAndNameDictionary(PartAndNameDic)
                            Formula.Part = .Part
                            Formula.Name = .Name
                        End With
                    Else
                        Dim PartAndName As New _PartAndName
                        ' The option comes from the dictionary's FormulaEntryEditOption property,
                        ' which defaults to 2. Option 2, for example, keeps the row's part and
                        ' sets the name to "명칭 / 규격 / 단위" from 사전.
                        Select Case _FormulaEntryEditOption
                            Case 0
                                '' 부위명칭 필드 사용, 명칭 산식사전 사용
                                PartAndName.Part = Formula.Part
                                PartAndName.Name = Formula.Name
                            Case 1
                                '' 부위명칭 산식사전 사용, 규격/단위 사전 사용
                                PartAndName.Part = Formula.Part
                                PartAndName.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                            Case 2
                                '' 부위명칭 필드 사용, 명칭/규격/단위 사전 사용
                                PartAndName.Part = Formula.Part
                                PartAndName.Name = _SanDicRS.Fields("명칭").Value & " / " & _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                            Case 3
                                '' 부위명칭, 명칭/규격/단위 사전 사용
                                PartAndName.Part = "" & _SanDicRS.Fields("명칭").Value
                                PartAndName.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                        End Select
                        Formula.Part = PartAndName.Part
                        Formula.Name = PartAndName.Name
                        PartAndNameDictionary.Add(PartAndNameDic, PartAndName)
                    End If
                End If

                ' A formula with blank text shows no label and gets the value "0". With zero
                ' exclusion on, WriteSanBox then skips the row.
                If Formula.Formula.Trim.Length = 0 Then
                    Formula.FormulaValue = ""
                    Formula.FormulaCalcValue = "0"
                Else
                    Dim Part As String
                    ' The label prefix is the list name, or "list^part" when parts are on. For
                    ' example, "L0012^(없음)".
                    If Not IsPart Then                          '' 부위 이름 추가
                        Part = SanBlock.List.ListName
                    Else
                        Part = SanBlock.List.ListName & "^" & Formula.Part
                    End If
                    ' gfReplaceFormula substitutes the map's values for the variable names in the
                    ' formula text.
                    Dim NewFormula As String = RalriLiaGeneral.gfReplaceFormula(Formula.Formula, VarsT)

                    '' 기계실 배관 부호 산출시 U 의 산식에
                    '' 기존 솔캐드에서는 음수는 [] 로 출력/계산후 복원
                    If SanBlock.SymbolEntry = "-" AndAlso NewFormula.Length > 0 Then
                        ' A symbol whose entry is "-" negates the whole expression. For example,
                        ' "2*3" becomes "-(2*3)" and evaluates to -6.
                        NewFormula = "-(" & NewFormula & ")"
                    End If


                    ' The label has the form "<prefix>entry[expression]". It is written to
                    ' "-Sol-BIM", and its 자재코드 is attached as the text's entry value.
                    Dim FormulaValue As String = "<" & Part & ">" & Formula.Entry & "[" & NewFormula & "]"
                    Formula.FormulaValue = FormulaValue
                    ' The result is rounded to the configured decimals with midpoints away from
                    ' zero (2.5 at 0 decimals gives 3, -2.5 gives -3), then stored as a string. An
                    ' expression the evaluator rejects throws, which ends the whole run.
                    Formula.FormulaCalcValue = Math.Round(Sol.SolGlobal.gCalc.Evaluate(NewFormula), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                End If

                SanBlock.List.FormulaList(RC) = Formula

                ' Lengths are measured with gfLenH, and only the maximum of each column is kept.
                Dim lenSanPart As Integer = Prinevik.PrinevikGeneral.gfLenH(Formula.Part)
                Dim lenSanName As Integer = Prinevik.PrinevikGeneral.gfLenH(Formula.Name)
                Dim lenSanFormulaValue As Integer = Prinevik.PrinevikGeneral.gfLenH(Formula.FormulaValue)
                Dim lenSanFormulaCalcValue As Integer = Prinevik.PrinevikGeneral.gfLenH(Formula.FormulaCalcValue)
                If lenSanPart > PartLen Then
                    PartLen = lenSanPart
                End If
                If lenSanName > NameLen Then
                    NameLen = lenSanName
                End If
                If lenSanFormulaValue > FormulaValueLen Then
                    FormulaValueLen = lenSanFormulaValue
                End If
                If lenSanFormulaCalcValue > FormulaCalcValueLen Then
                    FormulaCalcValueLen = lenSanFormulaCalcValue
                End If
            Next
            ' Each width is the longest text plus one margin character, times the width of one
            ' character. For example, a longest name of 8 characters with a character width of 9
            ' gives (8+1)×9 = 81.
            SanBlock.FormulaPartWidth = (PartLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
            SanBlock.FormulaNameWidth = (NameLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
            SanBlock.FormulaFormulaValueWidth = (FormulaValueLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth
            SanBlock.FormulaFormulaCalcValueWidth = (FormulaCalcValueLen + _MARGINCHARCOUNT) * NordaToTextDefaultWidth

            If _IsColorUse Then
                ' Removal goes from the highest index down, so earlier indices stay valid. For
                ' example, dropping [1, 3] from five formulas removes 3 and then 1.
                For nn As Integer = DeleteList.Count - 1 To 0 Step -1
                    SanBlock.List.FormulaList.RemoveAt(DeleteList(nn))
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds the measured values for the item's kind, leaving any name already in the map untouched.
    ''' Pipe texts have no case here and add nothing. Block values come from SetAddVar and
    ''' SetAddVarAfter, which must already have run.
    ''' </summary>
    Private Sub KindPerVarDictionaryAdd(ByRef VarDictionary As Dictionary(Of String, String), ByRef Item As _Item)
        Select Case Item.ItemKind
            Case _ItemKind.Line
                Dim Item_Line As _Line = CType(Item, _Line)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then
                    ' Lines and arcs expose only HEIGHT, their thickness in units, or 1 when the
                    ' thickness is zero.
                    VarDictionary.Add(_ADDVARNAME_HEIGHT, CStr(Item_Line.HeightValue))
                End If

            Case _ItemKind.Arc
                Dim Item_Arc As _Arc = CType(Item, _Arc)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then
                    VarDictionary.Add(_ADDVARNAME_HEIGHT, CStr(Item_Arc.HeightValue))
                End If

            Case _ItemKind.Circle
                Dim Item_Circle As _Circle = CType(Item, _Circle)
                ' Circles expose perimeter (FENCE), thickness (DEEP), extent-based long and short
                ' sides, horizontal and vertical spans, and LENGTH, the square root of the area.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then
                    VarDictionary.Add(_ADDVARNAME_FENCE, CStr(Item_Circle.FenceValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_DEEP) Then
                    VarDictionary.Add(_ADDVARNAME_DEEP, CStr(Item_Circle.DeepValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then
                    VarDictionary.Add(_ADDVARNAME_LONG, CStr(Item_Circle.LongValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then
                    VarDictionary.Add(_ADDVARNAME_SHORT, CStr(Item_Circle.ShortValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then
                    VarDictionary.Add(_ADDVARNAME_HOR, CStr(Item_Circle.HorValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then
                    VarDictionary.Add(_ADDVARNAME_VER, CStr(Item_Circle.VerValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then
                    VarDictionary.Add(_ADDVARNAME_LENGTH, CStr(Item_Circle.LengthValue))
                End If

            Case _ItemKind.Ellipse
                Dim Item_Ellipse As _Ellipse = CType(Item, _Ellipse)
                ' Ellipses expose the same values as circles except DEEP.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then
                    VarDictionary.Add(_ADDVARNAME_FENCE, CStr(Item_Ellipse.FenceValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then
                    VarDictionary.Add(_ADDVARNAME_LONG, CStr(Item_Ellipse.LongValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then
                    VarDictionary.Add(_ADDVARNAME_SHORT, CStr(Item_Ellipse.ShortValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then
                    VarDictionary.Add(_ADDVARNAME_HOR, CStr(Item_Ellipse.HorValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then
                    VarDictionary.Add(_ADDVARNAME_VER, CStr(Item_Ellipse.VerValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then
                    VarDictionary.Add(_ADDVARNAME_LENGTH, CStr(Item_Ellipse.LengthValue))
                End If

            Case _ItemKind.Polyline
                Dim Item_Polyline As _Polyline = CType(Item, _Polyline)
                ' Open polylines expose WIDTH, HEIGHT and FLOOR, taken from constant width,
                ' thickness and elevation, each 1 when zero.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_WIDTH) Then
                    VarDictionary.Add(_ADDVARNAME_WIDTH, CStr(Item_Polyline.WidthValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then
                    VarDictionary.Add(_ADDVARNAME_HEIGHT, CStr(Item_Polyline.HeightValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then
                    VarDictionary.Add(_ADDVARNAME_FLOOR, CStr(Item_Polyline.FloorValue))
                End If

            Case _ItemKind.Polygon
                Dim Item_Polygon As _Polygon = CType(Item, _Polygon)
                ' Polygons expose the circle values plus FLOOR from elevation.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then
                    VarDictionary.Add(_ADDVARNAME_FENCE, CStr(Item_Polygon.FenceValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_DEEP) Then
                    VarDictionary.Add(_ADDVARNAME_DEEP, CStr(Item_Polygon.DeepValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then
                    VarDictionary.Add(_ADDVARNAME_LONG, CStr(Item_Polygon.LongValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then
                    VarDictionary.Add(_ADDVARNAME_SHORT, CStr(Item_Polygon.ShortValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then
                    VarDictionary.Add(_ADDVARNAME_HOR, CStr(Item_Polygon.HorValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then
                    VarDictionary.Add(_ADDVARNAME_VER, CStr(Item_Polygon.VerValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then
                    VarDictionary.Add(_ADDVARNAME_LENGTH, CStr(Item_Polygon.LengthValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then
                    VarDictionary.Add(_ADDVARNAME_FLOOR, CStr(Item_Polygon.FloorValue))
                End If

            Case _ItemKind.DBText
                Dim Item_DBText As _DBText = CType(Item, _DBText)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then
                    VarDictionary.Add(_ADDVARNAME_HEIGHT, CStr(Item_DBText.HeightValue))
                End If

            Case _ItemKind.Hatch

                Dim Item_Hatch As _Hatch = CType(Item, _Hatch)
                ' Hatches expose the extent-based sides and spans, LENGTH and FLOOR, but no FENCE
                ' or DEEP.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then
                    VarDictionary.Add(_ADDVARNAME_LONG, CStr(Item_Hatch.LongValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then
                    VarDictionary.Add(_ADDVARNAME_SHORT, CStr(Item_Hatch.ShortValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then
                    VarDictionary.Add(_ADDVARNAME_HOR, CStr(Item_Hatch.HorValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then
                    VarDictionary.Add(_ADDVARNAME_VER, CStr(Item_Hatch.VerValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then
                    VarDictionary.Add(_ADDVARNAME_LENGTH, CStr(Item_Hatch.LengthValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then
                    VarDictionary.Add(_ADDVARNAME_FLOOR, CStr(Item_Hatch.FloorValue))
                End If

            Case _ItemKind.Block
                Dim Item_Block As _Block = CType(Item, _Block)
                ' Block values are passed through as built. The line and area strings may be
                ' parenthesised sums such as "(3.5+2)", so the formula sees them as one operand.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BLINE) Then
                    VarDictionary.Add(_ADDVARNAME_BLINE, Item_Block.BLine)
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BPLINE) Then
                    VarDictionary.Add(_ADDVARNAME_BPLINE, Item_Block.BPLine)
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BLLINE) Then
                    VarDictionary.Add(_ADDVARNAME_BLLINE, Item_Block.BLLine)
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BPAREA) Then
                    VarDictionary.Add(_ADDVARNAME_BPAREA, Item_Block.BPArea)
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_PBENTRY) Then
                    VarDictionary.Add(_ADDVARNAME_PBENTRY, CStr(Item_Block.PBEntryValue))
                End If
                If Not VarDictionary.ContainsKey(_ADDVARNAME_PLBENTRY) Then
                    VarDictionary.Add(_ADDVARNAME_PLBENTRY, CStr(Item_Block.PLBEntryValue))
                End If

        End Select
    End Sub

    ''' <summary>
    ''' For a line-like item, every block whose extents contain the start point adds its Entry to
    ''' BEntryL. The first such block by list order also gives BoxEntryS, its entry in the area box.
    ''' The end point does the same for BEntryR and BoxEntryE. For example, a start point in one
    ''' block with Entry 2 and box entry 5, and an end point in no block, gives BEntryL 2, LBEntryL
    ''' 3, BEntry 2, LBEntry 3.
    ''' </summary>
    Private Sub SetBEntry(Item As _Item, StartPoint As Autodesk.AutoCAD.Geometry.Point3d, EndPoint As Autodesk.AutoCAD.Geometry.Point3d, AreaBox As Admin.AutoCad.SolAreaBox, BlockList As List(Of _Item))
        Dim IsS As Boolean
        Dim IsE As Boolean
        Dim BoxEntryS As Double
        Dim BoxEntryE As Double

        ' start point ===================================================
        For Each blockSelNode As _Block In SortCandidates(_Grid_BlockBox.GetCandidates(StartPoint))
            ' Only the first matching block sets the box entry, but every matching block adds to
            ' the sum.
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(blockSelNode.MinPoint, blockSelNode.MaxPoint, StartPoint) Then
                Item.BEntryL += blockSelNode.Entry
                If Not IsS Then
                    BoxEntryS = AreaBox.GetEntryDouble(blockSelNode.ObjectId)
                    IsS = True
                End If
            End If
        Next


        ' end point ===================================================
        For Each blockSelNode As _Block In SortCandidates(_Grid_BlockBox.GetCandidates(EndPoint))
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(blockSelNode.MinPoint, blockSelNode.MaxPoint, EndPoint) Then
                Item.BEntryR += blockSelNode.Entry
                If Not IsE Then
                    IsE = True
                    BoxEntryE = AreaBox.GetEntryDouble(blockSelNode.ObjectId)
                End If
            End If
        Next

        ' Items are created fresh on each run, so these sums start from zero every time.
        Item.BEntry = Item.BEntryL + Item.BEntryR

        ' With no block at an end, that side's remainder is 0 rather than the box entry itself.
        Item.LBEntryL = If(Item.BEntryL = 0, 0, BoxEntryS - Item.BEntryL)
        Item.LBEntryR = If(Item.BEntryR = 0, 0, BoxEntryE - Item.BEntryR)
        Item.LBEntry = Item.LBEntryL + Item.LBEntryR


    End Sub

#End Region

#Region "산출박스 객체(최종 산출박스 구성 Class)"

#Region "요소사전 Class"

    ''' <summary>
    ''' One cached result of the part/name rewrite, reused for every formula with the same entry,
    ''' color, part and name.
    ''' </summary>
    Private Class _PartAndName
        Public Part As String
        Public Name As String
    End Class
    ''' <summary>
    ''' One 변수 row. Var is the name placed in the formula map, and Formula is the text substituted
    ''' for it.
    ''' </summary>
    Private Class _Var
        Public Var As String
        Public Name As String
        Public Func As String
        Public Formula As String

        ''' <summary>
        ''' Copies every field into an existing instance, so the copy shares no object with the
        ''' cached list.
        ''' </summary>
        Public Overloads Sub CopyTo(ByRef sVar As _Var)
            With sVar
                .Var = Me.Var
                .Name = Me.Name
                .Func = Me.Func
                .Formula = Me.Formula
            End With
        End Sub
    End Class
    ''' <summary>
    ''' One 산식 row and its results. Code is the 자재코드, Entry the first line of 요소, FormulaValue the
    ''' label text, and FormulaCalcValue the rounded result as a string.
    ''' </summary>
    Private Class _Formula
        Public Code As String
        Public Entry As String
        Public Part As String
        Public Name As String
        Public Formula As String
        Public FormulaValue As String
        Public FormulaCalcValue As String

        ''' <summary>
        ''' Copies all seven fields into an existing instance, keeping cached formulas unchanged
        ''' when a symbol's copy is edited.
        ''' </summary>
        Public Overloads Sub CopyTo(ByRef sFormula As _Formula)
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
    ''' A closed polyline with its area captured once, so sorting does not read Area repeatedly.
    ''' </summary>
    Private Class _SlabSortItem
        Public Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline
        Public Area As Double
        Public Sub New(ByRef Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            Me.Polyline = Polyline
            Me.Area = Polyline.Area
        End Sub
    End Class
    ''' <summary>
    ''' A list with its variables and formulas. Both collections start empty, so a copy target can
    ''' be filled by CopyTo.
    ''' </summary>
    Private Class _List
        Public ListName As String
        Public VarList As New List(Of _Var)
        Public FormulaList As New List(Of _Formula)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Appends copies to the target's existing collections without clearing them, so the target
        ''' must be empty. Each _SanBlock starts with a new, empty _List.
        ''' </summary>
        Public Sub CopyTo(ByRef List As _List)
            With List
                .ListName = Me.ListName

                For Each Var As _Var In Me.VarList
                    Dim sVar As New _Var
                    Var.CopyTo(sVar)
                    .VarList.Add(sVar)
                Next
                For Each Formula As _Formula In Me.FormulaList
                    Dim sFormula As New _Formula
                    Formula.CopyTo(sFormula)
                    .FormulaList.Add(sFormula)
                Next

            End With

        End Sub

    End Class

    ''' <summary>
    ''' One box to draw. It holds the symbol's color, position and entry, the copied list, the
    ''' matched item, LEVEL, and the column widths FormulaRepace sets for WriteSanBox.
    ''' </summary>
    Private Class _SanBlock
        Public ListName As String
        Public ColorIndex As Integer
        Public InsertPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public List As New _List
        Public Item As New _Item
        Public LevelValue As Double
        Public SymbolEntry As String
        Public FormulaPartWidth As Double
        Public FormulaNameWidth As Double
        Public FormulaFormulaValueWidth As Double
        Public FormulaFormulaCalcValueWidth As Double
    End Class

#End Region

#Region "Box Class"
    ''' <summary>
    ''' An existing box rectangle, reduced to its id and its top-left corner (minimum X, maximum Y).
    ''' That corner is where WriteSanBox puts the symbol position, which lets DelOldBlockAll match
    ''' boxes to symbols.
    ''' </summary>
    Private Class _SanBox
        Public ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Public Point As Autodesk.AutoCAD.Geometry.Point3d
        Public Sub New(ByVal Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            Me.ObjectId = Polyline.ObjectId
            Me.Point = New Autodesk.AutoCAD.Geometry.Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, Polyline.GeometricExtents.MinPoint.Z)
        End Sub

    End Class
#End Region

#Region "Item"
    ''' <summary>
    ''' Data shared by every item kind. InsertPoint is where symbols are matched, BaseValue feeds
    ''' BASE, LayerTail is the layer name without its first character, and Entry is the numeric
    ''' entry value read from the entity.
    ''' </summary>
    Private Class _Item
        Friend ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Friend ItemKind As _ItemKind
        ''' <summary>
        ''' Position in the item's own kind list, set by the AddItem methods and used by
        ''' SortCandidates to order grid hits.
        ''' </summary>
        Friend ListIndex As Integer
        Friend InsertPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend BaseValue As String
        Friend LayerTail As String
        Friend Entry As Double

        ''' <summary>
        ''' Block entry sums and remainders, filled by SetBEntry for lines, arcs and open polylines
        ''' and left at 0 for other kinds.
        ''' </summary>
        Friend BEntry As Double
        Friend BEntryL As Double
        Friend BEntryR As Double
        Friend LBEntry As Double
        Friend LBEntryL As Double
        Friend LBEntryR As Double
    End Class
    ''' <summary>
    ''' Each subclass sets its kind in its constructor. KindPerVarDictionaryAdd switches on it and
    ''' casts to the matching subclass.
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
    ''' A line item. Its symbol point is taken 0.493 of the way from start to end, and its base
    ''' value is its rounded length in units.
    ''' </summary>
    Private Class _Line
        Inherits _Item
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Line As Autodesk.AutoCAD.DatabaseServices.Line, ItemDecPoint As Integer)
            ItemKind = _ItemKind.Line
            With Line
                ObjectId = Line.ObjectId
                InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                ' For example, a 2500-unit line with Common.AutoCad.Unit.Length 1000 gives "2.5".
                BaseValue = Math.Round(Line.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString '  Length
                ' With the "-####" layer filter, a layer "-0012" gives the tail "0012" that
                ' numeric symbol names are matched against.
                LayerTail = .Layer.Remove(0, 1)

                StartPoint = Line.StartPoint
                EndPoint = Line.EndPoint

                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Line))

                ' A zero thickness becomes 1, so a formula multiplying by HEIGHT keeps its base
                ' value.
                HeightValue = If(Line.Thickness = 0, 1, Math.Round(Line.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

            End With
        End Sub
    End Class
    ''' <summary>
    ''' An arc item. It matches symbols on its curve, through cPolyline, and its base value is its
    ''' length converted by the unit helper.
    ''' </summary>
    Private Class _Arc
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Arc As Autodesk.AutoCAD.DatabaseServices.Arc)
            ItemKind = _ItemKind.Arc
            BasePolyline = New cPolyline(Arc)
            With Arc
                ObjectId = Arc.ObjectId
                ' The symbol point is taken 0.493 of the way along the arc.
                InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointArcOnPercent(Arc, 0.493)
                BaseValue = Admin.AutoCad.Unit.GetLength(.Length).ToString
                LayerTail = .Layer.Remove(0, 1)

                StartPoint = .StartPoint
                EndPoint = .EndPoint

                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Arc))

                HeightValue = If(Arc.Thickness = 0, 1, Math.Round(Arc.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

            End With
        End Sub
    End Class
    ''' <summary>
    ''' An open polyline item. Its symbol point is 0.493 along its length, and its endpoints feed
    ''' SetBEntry.
    ''' </summary>
    Private Class _Polyline
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend WidthValue As Double
        Friend HeightValue As Double
        Friend FloorValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline, IsPolylineSegmentPerValue As Boolean, ItemDecPoint As Integer)
            ItemKind = _ItemKind.Polyline
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetPercentOnPoint(0.493)

                ' Per-segment mode takes the base value from cPolyline's segment formula instead
                ' of the single rounded total length.
                If IsPolylineSegmentPerValue Then
                    BaseValue = BasePolyline.GetFormulaSegmentPerLength(ItemDecPoint)
                Else
                    BaseValue = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                End If
                LayerTail = .Layer.Remove(0, 1)

                StartPoint = Polyline.StartPoint
                EndPoint = Polyline.EndPoint

                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))

                ' Width, thickness and elevation each become 1 when zero, and are otherwise
                ' converted to units at three decimals.
                WidthValue = If(Polyline.ConstantWidth = 0, 1, Math.Round(Polyline.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                HeightValue = If(Polyline.Thickness = 0, 1, Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                FloorValue = If(Polyline.Elevation = 0, 1, Math.Round(Polyline.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

            End With
        End Sub
    End Class
    ''' <summary>
    ''' A text item. Its symbol point is moved from the text position along the text's direction by
    ''' the text's unrotated width.
    ''' </summary>
    Private Class _DBText
        Inherits _Item
        Friend HeightValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef DBText As Autodesk.AutoCAD.DatabaseServices.DBText)
            ItemKind = _ItemKind.DBText
            With DBText
                ObjectId = DBText.ObjectId
                ' The rotation is set to 0 just long enough to measure the unrotated width, then
                ' restored. Changing it needs the text open for write.
                If .Rotation <> 0 Then
                    .UpgradeOpen()
                    Dim SaveRotation As Double = .Rotation
                    .Rotation = 0
                    Dim ThisLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = SaveRotation
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, ThisLength)
                Else
                    Dim ThisLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, ThisLength)
                End If

                ' Spaces are removed and letters upper-cased, so BASE gets a compact form of the
                ' text.
                BaseValue = .TextString.Replace(" ", "").ToUpper
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, DBText))
                ' Thickness becomes 1 when zero, and is otherwise converted to units.
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
    End Class
    ''' <summary>
    ''' The item for a pipe-text symbol. It uses the same symbol-point calculation as _DBText, with
    ''' BaseValue "1" and Entry 0. It is built from the symbol text itself, not from a separate
    ''' drawing entity.
    ''' </summary>
    Private Class _PipeText
        Inherits _Item
        Public Sub New(ByRef DBText As Autodesk.AutoCAD.DatabaseServices.DBText)
            ItemKind = _ItemKind.PipeText
            With DBText
                ObjectId = DBText.ObjectId
                If .Rotation <> 0 Then
                    Dim SaveRotation As Double = .Rotation
                    .Rotation = 0
                    Dim ThisLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = SaveRotation
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, ThisLength)
                Else
                    Dim ThisLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, ThisLength)
                End If
                BaseValue = "1"
                Entry = 0
            End With
        End Sub
    End Class
    ''' <summary>
    ''' A block item. Its extents come from a best-fit calculation, its symbol point is the center
    ''' of those extents, and its base value is "1".
    ''' </summary>
    Private Class _Block
        Inherits _Item
        Friend BaseBlock As Autodesk.AutoCAD.DatabaseServices.BlockReference  '' Layer0조건 Block 추가
        Friend MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend MaxPoint As Autodesk.AutoCAD.Geometry.Point3d

        ''' <summary>
        ''' Joined line and area values set by SetAddVar, each either "0", a single value, or a
        ''' parenthesised sum.
        ''' </summary>
        Friend BLine As String
        Friend BPLine As String
        Friend BLLine As String
        Friend BPArea As String

        '기계실 배관
        Friend PBEntryValue As Double
        ''' <summary>
        ''' Sums of BEntry and LBEntry from the open polylines passing through this block, added by
        ''' SetAddVarAfter and read as PBENTRY and PLBENTRY.
        ''' </summary>
        Friend PLBEntryValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Block As Autodesk.AutoCAD.DatabaseServices.BlockReference)
            ItemKind = _ItemKind.Block
            BaseBlock = Block
            With Block
                ObjectId = Block.ObjectId
                Dim ThisExtents As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                MinPoint = ThisExtents.MinPoint
                MaxPoint = ThisExtents.MaxPoint
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                BaseValue = "1"
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Block))
            End With
        End Sub
    End Class
    ''' <summary>
    ''' A hatch item. Its symbol point is the center of its extents, its base value is its area, and
    ''' its sizes come from the extents.
    ''' </summary>
    Private Class _Hatch
        Inherits _Item
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend FloorValue As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Hatch As Autodesk.AutoCAD.DatabaseServices.Hatch)
            ItemKind = _ItemKind.Hatch
            With Hatch
                ObjectId = Hatch.ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)

                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString()
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Hatch))

                '' volume
                Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MaxPoint
                ' Horizontal and vertical spans of the extents in units, used to choose the long
                ' side.
                Dim VolumeHor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim VolumeVer As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' Hatch 길이 LengthValue
                Dim HatchArea As Double = Admin.AutoCad.Unit.GetArea(.Area)
                ' LENGTH is the side of a square with the same area. For example, an area of 16
                ' gives 4.
                LengthValue = Math.Round(Math.Sqrt(HatchArea), 3, MidpointRounding.AwayFromZero)
                ' Hatch 긴변 LongValue 
                LongValue = Math.Max(VolumeHor, VolumeVer)
                ' Hatch 짧은변  ShortValue
                ShortValue = Math.Round((HatchArea) / LongValue, 3, MidpointRounding.AwayFromZero)
                ' 횡길이  HorValue
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' 종길이  VerValue
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' Elevation becomes 1 when zero.
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

            End With
        End Sub

    End Class
    ''' <summary>
    ''' A closed polyline item. Its symbol point is its centroid, BASE is its area, and its
    ''' perimeter (Length) is what it adds to a block's BLINE and BPLINE.
    ''' </summary>
    Private Class _Polygon
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d

        Friend FenceValue As Double
        Friend DeepValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend FloorValue As Double
        Friend Length As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            ItemKind = _ItemKind.Polygon
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetCentroid
                '' Polygon  둘레
                Length = Admin.AutoCad.Unit.GetLength(Polyline.Length)

                ' Polygon  면적
                BaseValue = Admin.AutoCad.Unit.GetArea(Polyline.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                ' FENCE is the perimeter in units, or 1 when the length is zero.
                FenceValue = If(Polyline.Length = 0, 1, Admin.AutoCad.Unit.GetLength(Polyline.Length))
                DeepValue = If(Polyline.Thickness = 0, 1, Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                '' volume
                Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MaxPoint
                Dim VolumeHor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim VolumeVer As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' Polygon 길이  LengthValue
                Dim PolygonArea As Double = Admin.AutoCad.Unit.GetArea(.Area)
                ' LENGTH is the square root of the area, for example 5 for an area of 25.
                LengthValue = Math.Round(Math.Sqrt(PolygonArea), 3, MidpointRounding.AwayFromZero)
                ' Polygon 긴변 LongValue 
                LongValue = Math.Max(VolumeHor, VolumeVer)
                ' Polygon 짧은변  ShortValue

                ShortValue = Math.Round((PolygonArea) / LongValue, 3, MidpointRounding.AwayFromZero)
                ' 횡길이  HorValue
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' 종길이  VerValue
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                ' Elevation becomes 1 when zero, otherwise it is converted to units.
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

            End With
        End Sub
    End Class
    ''' <summary>
    ''' A circle item. Its symbol point is the center of its extents, and symbols match when they
    ''' lie inside the circle.
    ''' </summary>
    Private Class _Circle
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d

        Friend FenceValue As Double
        Friend DeepValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend Length As Double

        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Circle As Autodesk.AutoCAD.DatabaseServices.Circle)
            ItemKind = _ItemKind.Circle
            BasePolyline = New cPolyline(Circle)
            With Circle
                ObjectId = Circle.ObjectId

                '' Circle
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)

                ' Length and FenceValue both hold the circumference in units; FenceValue becomes 1
                ' only when the circumference is zero.
                Length = Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Circle))
                ' Circle 둘레(원일 경우 Circumference) FENCE
                FenceValue = If(.Circumference = 0, 1, Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                ' Circle 높이(thickness) DEEP
                DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                '' volume
                Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MaxPoint
                Dim VolumeHor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim VolumeVer As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' The area in units, shared by LENGTH and SHORT below.
                Dim CircleArea As Double = Admin.AutoCad.Unit.GetArea(.Area)

                ' Circle 길이  LengthValue
                LengthValue = Math.Round(Math.Sqrt(CircleArea), 3, MidpointRounding.AwayFromZero)
                ' Circle 긴변 LongValue 
                LongValue = Math.Max(VolumeHor, VolumeVer)
                ' Circle 짧은변  ShortValue
                ShortValue = Math.Round((CircleArea) / LongValue, 3, MidpointRounding.AwayFromZero)
                ' 횡길이  HorValue
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' 종길이  VerValue
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
    End Class
    ''' <summary>
    ''' An ellipse item. Its perimeter is taken from the length of cPolyline's BasePolyline, and
    ''' symbols match when they lie inside it.
    ''' </summary>
    Private Class _Ellipse
        Inherits _Item
        Friend BasePolyline As cPolyline
        Friend StartPoint As Autodesk.AutoCAD.Geometry.Point3d
        Friend EndPoint As Autodesk.AutoCAD.Geometry.Point3d

        Friend FenceValue As Double
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend Length As Double
        Public Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Ellipse As Autodesk.AutoCAD.DatabaseServices.Ellipse)
            ItemKind = _ItemKind.Ellipse
            BasePolyline = New cPolyline(Ellipse)
            With Ellipse
                ObjectId = Ellipse.ObjectId
                '' Ellipse
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                ' This one perimeter value feeds both Length and FenceValue.
                Dim EllipseCircumference As Double = BasePolyline.BasePolyline.Length
                Length = Math.Round(EllipseCircumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = CDbl(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Ellipse))

                ' Ellipse 둘레 FENCE
                FenceValue = If(.MajorRadius = 0, 1, Math.Round(EllipseCircumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))

                '' volume
                Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MinPoint
                Dim MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = .GeometricExtents.MaxPoint
                Dim VolumeHor As Double = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim VolumeVer As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' Ellipse 길이  LengthValue
                Dim EllipseArea As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(EllipseArea), 3, MidpointRounding.AwayFromZero)
                ' Ellipse 긴변 LongValue 
                LongValue = Math.Max(VolumeHor, VolumeVer)
                ' Ellipse 짧은변  ShortValue
                ShortValue = Math.Round((EllipseArea) / LongValue, 3, MidpointRounding.AwayFromZero)
                ' Ellipse 횡길이  HorValue
                HorValue = Math.Round((MaxPoint.X - MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                ' Ellipse 종길이  VerValue
                VerValue = Math.Round((MaxPoint.Y - MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' An existing box text, reduced to its id and position so DelOldBlockAll can grid it and test
    ''' it against box extents.
    ''' </summary>
    Private Class _BoxText
        Public ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Public Position As Autodesk.AutoCAD.Geometry.Point3d
        Public Sub New(ByVal Text As Autodesk.AutoCAD.DatabaseServices.DBText)
            Me.ObjectId = Text.ObjectId
            Me.Position = Text.Position
        End Sub

    End Class
#End Region

#End Region

End Class
End Namespace
