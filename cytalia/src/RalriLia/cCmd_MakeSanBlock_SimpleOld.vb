' Builds quantity boxes beside symbol texts in the active AutoCAD drawing, compiled only when the
' bit64 symbol is defined. Run reads settings and opens two DAO databases: a variable dictionary
' with list, variable and formula tables, and an entry dictionary indexed by entry and color.
' RunAtWorkArea then drives a fixed pipeline. It collects symbol texts and known entities, deletes
' earlier boxes, wraps entities into _Item subclasses, and derives block and end-point values. It
' then matches each symbol to a list record and a nearby item, substitutes variables into the
' list's formulas, evaluates them, and draws one row per formula plus a closed outline. Each step
' reads class fields filled by the steps before it, so the call order in RunAtWorkArea must be
' kept. All drawing happens in one transaction, committed only after RunAtWorkArea returns.
#If bit64 Then

Imports System.Collections.Generic

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.VisualBasic.Information
Imports Microsoft.Office.Interop.Access

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Internal
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports OpenMode = Autodesk.AutoCAD.DatabaseServices.OpenMode


Namespace RalriLia
''' <summary>
''' Keeps all per-run state in fields. Run resets the caches, lists and recordsets it needs, so one
''' instance can be run again; the Finally block leaves every DAO field set to Nothing.
''' </summary>
Friend Class cCmd_MakeSanBlock_SimpleOld
    '변수사전
    Private _VarDB As DAO.Database
    ''' <summary>
    ''' Table-type recordset on the list table, indexed by name. SetVarMaster seeks it with the
    ''' trimmed, upper-cased symbol text and reads the key field of the matching record.
    ''' </summary>
    Private _ListRS As DAO.Recordset
    ''' <summary>
    ''' Indexed by list key and screen order. SetAddMaster seeks (key, -1) with "&gt;=" and walks
    ''' forward while the key field still equals the list key.
    ''' </summary>
    Private _VarRS As DAO.Recordset
    ''' <summary>
    ''' Formula rows of a list. They are read the same way as _VarRS, and each row becomes one
    ''' _Formula and so one printed row of a box.
    ''' </summary>
    Private _ForRS As DAO.Recordset
    '수량사전
    Dim _SanDicDB As DAO.Database
    ''' <summary>
    ''' Entry dictionary indexed by entry and color. GetSanCode seeks it with color 255, and
    ''' FormulaRepace seeks it with the symbol's own color when color use is on.
    ''' </summary>
    Dim _SanDicRS As DAO.Recordset
    ''' <summary>
    ''' When True, a formula row is kept only if the entry dictionary has a record for its entry and
    ''' the symbol text's color. Part and Name are then rewritten from that record.
    ''' </summary>
    Private _IsColorUse As Boolean
    ''' <summary>
    ''' When False, only block references named "-Sol-E1" (compared case-insensitively) become block
    ''' items; every other block reference is ignored.
    ''' </summary>
    Private _IsBlockAll As Boolean
    ''' <summary>
    ''' Text heights read from file values in Run. A zero or unreadable value falls back to 200, 10
    ''' and 50 respectively.
    ''' </summary>
    Private _EntryTextHeight As Double
    ''' <summary>
    ''' Height of every text drawn in a box and also the vertical step between rows, so a larger
    ''' value makes taller boxes.
    ''' </summary>
    Private _NordaToTextHeight As Double
    Private _ElementTextHeight As Double
    ''' <summary>
    ''' Width of one character at _NordaToTextHeight for the solution text style. FormulaRepace
    ''' multiplies it by character counts to size each box column.
    ''' </summary>
    Private _NordaToTextDefaultWidth As Double
    Private _ElementTextDefaultWidth As Double
    ''' <summary>
    ''' Snapshot of the selected symbol texts. It is sized exactly to the selection count in
    ''' RunAtWorkArea and read by DelOldBlock and SetVarMaster.
    ''' </summary>
    Private _SolSymbols() As DBText
    ''' <summary>
    ''' Snapshot of the selected candidate entities; SetItemList turns them into typed items.
    ''' </summary>
    Private _SolKnownEntities() As Entity
    '변수사전 전용
    Private _MasterDictionary As Dictionary(Of String, _List)
    ''' <summary>
    ''' One entry per symbol that found both a list record and a matching item, in _SolSymbols
    ''' order. FormulaRepace fills it in and WriteSanBox draws it.
    ''' </summary>
    Private _SanBlockList As List(Of _SanBlock)
    ''' <summary>
    ''' Per-kind item lists rebuilt by SetItemList. Lines, arcs and open polylines also receive
    ''' end-point block values in SetAddVar.
    ''' </summary>
    Private _ItemList_Line As List(Of _Item)
    Private _ItemList_Arc As List(Of _Item)
    Private _ItemList_Circle As List(Of _Item)
    Private _ItemList_Ellipse As List(Of _Item)
    Private _ItemList_Polyline As List(Of _Item)
    Private _ItemList_DBText As List(Of _Item)
    Private _ItemList_PipeText As List(Of _Item)
    Private _ItemList_Block As List(Of _Item)
    ''' <summary>
    ''' Hatches become items only when a BlockReference, Hatch or other known entity reaches
    ''' SetItemList; they are matched by the "H" symbol prefix.
    ''' </summary>
    Private _ItemList_Hatch As List(Of _Item)
    ''' <summary>
    ''' Closed polylines, added in ascending order of area. Because FindItem_Polygon returns its
    ''' first hit, the smallest enclosing polygon wins.
    ''' </summary>
    Private _ItemList_Polygon As List(Of _Item)
    ''' <summary>
    ''' Cache from "entry|255" to material code, filled by GetSanCode. Only found codes are stored,
    ''' so a missing entry is looked up again each time.
    ''' </summary>
    Private _SanCodeDictionary As Dictionary(Of String, String)
    '올림하여 나누기 산출기준 여백글자수 정수형표시
    Private Const _MARGINCHARCOUNT As Double = 1.0
    'Option
    Private _FormulaEntryEditOption As Integer
    ''' <summary>
    ''' When True, a formula row whose calculated value is exactly the string "0" is not drawn,
    ''' although its outline is still drawn.
    ''' </summary>
    Private _SanBlock_ExclusionZero As Boolean
    ''' <summary>
    ''' Text style id created or fetched in Run and applied to every DBText written in a box.
    ''' </summary>
    Private _SolTextStyleId As ObjectId
    ''' <summary>
    ''' Machine mode. Symbol names need not be five characters, and finders return the first
    ''' geometric hit without comparing layer tails.
    ''' </summary>
    Private _IsMachine As Boolean
    ''' <summary>
    ''' Passed to each _Polyline. When True, a polyline's base value is a per-segment formula string
    ''' instead of one rounded total length.
    ''' </summary>
    Private _IsPolylineSegmentPerValue As Boolean
    '기본제공추가변수명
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
    'ErrorMessage
    Private Const _ErrorMessageSanBox As String = "산출공종 영역/명칭이 없습니다"
    ''' <summary>
    ''' Decimal places for line and polyline base values, read from setting "SanBlock_ItemDecPoint",
    ''' default 3.
    ''' </summary>
    Private _ItemDecPoint As Integer
    ''' <summary>
    ''' Decimal places for calculated quantities, read from setting "SanBlock_DecPoint", default 3;
    ''' rounding is away from zero.
    ''' </summary>
    Private _SanBlockQtyDecPoint As Integer
    ''' <summary>
    ''' Tag set by each _Item subclass constructor. KindPerVarDictionaryAdd switches on it to cast
    ''' the item and add kind-specific variables.
    ''' </summary>
    Private Enum _ItemKind
        Line
        Arc
        Circle
        Ellipse
        Polyline
        Polygon
        DBText
        Block
        Hatch
        PipeText
    End Enum

    ''' <summary>
    ''' Command entry point. It sets the option fields, reads settings and text sizes, opens both
    ''' dictionaries, prepares layers and runs the pipeline inside one transaction. An empty
    ''' CommandDescription is replaced by a default text chosen from the flags, and only then is it
    ''' echoed. The description also titles error message boxes and the error log.
    ''' </summary>
    Public Sub Run(  _
            ByVal IsPart As Boolean, _
            ByVal IsColorUse As Boolean, _
            ByVal IsBlockAll As Boolean, _
            ByVal IsMachine As Boolean, _
            ByVal IsFireEquipment As Boolean, _
            ByVal UserSelectWorkArea As Admin.AutoCad.SolAreaBox, _
            ByVal IsPolylineSegmentPerValue As Boolean, _
            ByVal CommandDescription As String)
        Dim C1Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCommandDescription As String = CommandDescription
        ' Fire equipment overrides the other flags. Otherwise the polyline flag adds a prefix and
        ' the machine flag picks the machine wording, so four other defaults are possible.
        If CommandDescription.Length = 0 Then
            If IsFireEquipment = True Then
                sCommandDescription = "소화설비 산출부호 산출박스 쓰기"
            Else
                If IsPolylineSegmentPerValue = True Then
                    sCommandDescription = "폴리선 객체별"
                    If IsMachine = True Then
                        sCommandDescription = sCommandDescription & " 기계설비 산출부호 산출박스 쓰기"
                    Else
                        sCommandDescription = sCommandDescription & " 산출부호 산출박스 쓰기"
                    End If
                Else
                    If IsMachine = True Then
                        sCommandDescription = "기계설비 산출부호 산출박스 쓰기"
                    Else
                        sCommandDescription = "산출부호 산출박스 쓰기"
                    End If
                End If
            End If
            Admin.AutoCad.Editor.WriteMessage(C1Editor, sCommandDescription)
        End If

        ' Only handed on to FormulaRepace. When True, the list tag written into each formula value
        ' becomes "name^part" instead of just the name.
        Dim bIsPart As Boolean = IsPart
        _IsColorUse = IsColorUse
        _IsBlockAll = IsBlockAll
        _IsMachine = IsMachine
        _IsPolylineSegmentPerValue = IsPolylineSegmentPerValue
        Dim CadDB As Database = C1Editor.Document.Database
        ' A single transaction serves every read and write. It is committed only after
        ' RunAtWorkArea returns, so an early Exit Sub or an exception disposes it uncommitted and
        ' nothing drawn or deleted is kept.
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction
        Try
            ' Settings are read on every run. Only the exact string "1" enables zero exclusion,
            ' and a non-numeric decimal-point setting makes CInt throw, which ends in the Catch
            ' below.
            _SanBlock_ExclusionZero = GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1"
            _SanBlockQtyDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"))
            _ItemDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3"))
            ' Val yields 0 for an empty or non-numeric value, so the following zero check covers
            ' both a missing setting and an explicit zero.
            _EntryTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
            If _EntryTextHeight = 0 Then _EntryTextHeight = 200
            _NordaToTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
            If _NordaToTextHeight = 0 Then _NordaToTextHeight = 10
            _ElementTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
            If _ElementTextHeight = 0 Then _ElementTextHeight = 50
            ' The style must exist before the width calls below, because GetWidth measures a
            ' character with that style.
            _SolTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            ' Computed once per run and used in FormulaRepace for all symbols, so every box uses
            ' the same character width.
            _NordaToTextDefaultWidth = Admin.AutoCad.SolTextStyle.GetWidth(_NordaToTextHeight, _SolTextStyleId)
            _ElementTextDefaultWidth = Admin.AutoCad.SolTextStyle.GetWidth(_ElementTextHeight, _SolTextStyleId)
            ' Exit Sub here still runs Finally, which closes whatever either Open function left
            ' open and disposes the transaction without committing.
            If OpenVarDic(sCommandDescription) = False Then Exit Sub
            If OpenSanDic(sCommandDescription) = False Then Exit Sub
            '산출영역 가져오기 #2017.08.17
            Dim SanAreaBoxList As List(Of Admin.AutoCad.SolAreaBox) = Admin.AutoCad.SolAreaBox.GetSanAreaBoxList(Trans)
            ' 산출부호 - 자재코드
            _SanCodeDictionary = New Dictionary(Of String, String)
            'Layer Set
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            ' Layers are prepared before any entity is placed on "!솔박스", so the appends in
            ' WriteSanBox find an existing layer.
            Admin.AutoCad.Layer.CreateLayerSolBox(Trans, CadDB, LayerTable)
            Admin.AutoCad.Layer.CreateLayerNordaTo(Trans, CadDB, LayerTable)
            ' The returned count is the number of outlines drawn and appears in the completion
            ' message.
            Dim SanBlockCount As Integer = RunAtWorkArea(C1Editor, CadDB, Trans, sCommandDescription, UserSelectWorkArea, SanAreaBoxList, bIsPart)
            Trans.Commit()
            C1Editor.WriteMessage(vbLf & sCommandDescription & " 완료! (" & SanBlockCount & ")")
        Catch ex As System.Exception
            ' Any failure in the pipeline, including a symbol outside every work area, is reported
            ' here; because Commit was not reached, the drawing is left unchanged.
            C1Editor.WriteMessage(vbLf & sCommandDescription & " 오류! " & ex.Message)
        Finally
            ' Recordsets are closed before the database that owns them. Each field is then set to
            ' Nothing so a later Run, or the Open functions' own cleanup, never closes them twice.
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
            ' Disposing a transaction that was not committed aborts its changes, so this line is
            ' what rolls back a failed run.
            Trans.Dispose
        End Try
    End Sub

    ''' <summary>
    ''' 산출부호 사전 오픈, + 버전 체크 및 업그레이드 루틴
    ''' </summary>
    Private Function OpenVarDic(ByVal CommandDescription As String) As Boolean
        ' An empty path returns False without a message. A failed upgrade check also returns False
        ' silently, which makes Run exit without committing.
        Dim FilePath As String = gfGetVarDicFile()
        If FilePath.Length = 0 Then
            Return False
        End If
        Try
            If Sol.SolDatabase.gfUpgradeVarDicDB(FilePath) = False Then Return False
            ' Opened as table-type recordsets so the Index and Seek calls in SetVarMaster and
            ' SetAddMaster can be used.
            _VarDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(FilePath)
            _ListRS = _VarDB.OpenRecordset("목록")
            _VarRS = _VarDB.OpenRecordset("변수")
            _ForRS = _VarDB.OpenRecordset("산식")
            ' Each index name must exist in its table; a missing index raises an error that goes
            ' to the Catch below.
            _ListRS.Index = "명칭"
            _VarRS.Index = "목록키화면순서"
            _ForRS.Index = "목록키화면순서"
            ' The edit option is stored as a database property. If it is absent, value 2 is
            ' created and appended, so later runs read the stored value; FormulaRepace interprets
            ' 0 to 3.
            If (Prinevik.PrinevikGeneral.gfIsThere(_VarDB.Properties, "FormulaEntryEditOption") = True) Then
                _FormulaEntryEditOption = _VarDB.Properties("FormulaEntryEditOption").Value
            Else
                _FormulaEntryEditOption = 2
                _VarDB.Properties.Append(_VarDB.CreateProperty("FormulaEntryEditOption", DAO.DataTypeEnum.dbInteger, _FormulaEntryEditOption))
            End If
            Return True
        Catch ex As System.Exception
            ' Only objects already opened are non-Nothing, so this cleanup handles a failure at
            ' any step. The message box is shown before Run's Finally finds nothing left to close.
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
    ''' 산출부호 사전 오픈, + 버전 체크
    ''' </summary>
    Private Function OpenSanDic(ByVal CommandDescription As String) As Boolean
        ' Same pattern as OpenVarDic, with a single table. An empty path or a failed version check
        ' returns False without showing a message.
        Dim FilePath As String = gfGetSanDicFile()
        If FilePath.Length = 0 Then
            Return False
        End If
        Try
            If Sol.SolDatabase.gfUpgradeSanEntryDicDB(FilePath) = False Then Return False
            _SanDicDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(FilePath)
            _SanDicRS = _SanDicDB.OpenRecordset("사전")
            ' The two-field index lets callers seek with an entry and a color in one call.
            _SanDicRS.Index = "요소색상"
            Return True
        Catch ex As System.Exception
            ' Closes the recordset before its database, so a failure after either open leaves
            ' neither open.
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
    ''' Runs the pipeline in its required order. Symbols and entities are captured, old boxes are
    ''' deleted and items are built. Block values are derived, symbols are matched to lists,
    ''' end-point block values are summed, formulas are resolved and boxes are written. Returns 0
    ''' without deleting or drawing anything when either selection is empty.
    ''' </summary>
    Private Function RunAtWorkArea(ByVal Editor As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, _
            ByVal CommandDescription As String, _
            ByVal UserSelectWorkArea As Admin.AutoCad.SolAreaBox, _
            ByVal BoxList As List(Of Admin.AutoCad.SolAreaBox), _
            ByVal IsPart As Boolean) As Integer
        Dim SolSelect As New Admin.AutoCad.SolSelect
        Dim SolSymbolTextList As IEnumerable(Of Entity) = SolSelect.GetSolSymbolList(Editor, Trans, UserSelectWorkArea, Nothing)
        ' Count on an IEnumerable enumerates the sequence; the ToList calls below enumerate it
        ' again.
        If SolSymbolTextList.Count = 0 Then Return 0
        '가지고 있는 Block or AsText 블록(SolE1) or Text-Part블록 then
        Dim SolKnownList As IEnumerable(Of Entity) = SolSelect.GetSolKnownTypeList(Editor, Trans, UserSelectWorkArea)
        If SolKnownList.Count = 0 Then Return 0
        '있으면 산출부호(TEXT) 리스트 리턴
        ReDim _SolSymbols(SolSymbolTextList.Count - 1)
        SolSymbolTextList.ToList.CopyTo(_SolSymbols)
        ReDim _SolKnownEntities(SolKnownList.Count - 1)
        SolKnownList.ToList.CopyTo(_SolKnownEntities)
        'SolSymbols에 해당되며 SolknownEntites에 해당되지 않는 기존 '!솔박스 레이어 아이템에 해당되는 박스를 찾아서 삭제
        DelOldBlock(Editor, Trans, _NordaToTextHeight)
        '아이템 리스트 - !Sol-BIM 아이템 및 기타객체
        Call SetItemList(Trans, CommandDescription)
        '아이템 리스트 - BLine, BPLine, BLLine, BPArea 값입력, Entity Level
        Call SetAddVar(BoxList)
        '산출부호 리스트에서 품명별 계산된 결과 추출
        Call SetVarMaster(Trans, BoxList)
        '품명별 계산된 결과로
        Call SetAddVarAfter()
        'SanBlockList
        Call FormulaRepace(IsPart)
        '산출박스 작성
        Return WriteSanBox(CadDB, Trans)
    End Function

    ''' <summary>
    ''' Draws one box per symbol that has at least one formula. Rows go downward from the symbol
    ''' position in steps of _NordaToTextHeight. With height 10 and the symbol at Y 1000, MoveY
    ''' starts at 990 and the first row's text sits at 980, after which MoveY becomes 970. A second
    ''' row sits at 960 and leaves 950, so the outline spans Y 1000 down to 950.
    ''' </summary>
    Private Function WriteSanBox(ByVal CadDB As Database, ByVal Trans As Transaction) As Integer
        Dim BlockTableRecord As BlockTableRecord
        Dim SanBlockCount As Integer
        Dim Polyline As Polyline
        ' The current space is opened for write once, and every text and outline is appended to
        ' it.
        BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        '박스를 작성해야 하는 블록리스트
        For Each SanBlock As _SanBlock In _SanBlockList
            ' A symbol with no formulas left, for example after color filtering removed them all,
            ' gets no outline and is not counted.
            If SanBlock.List.FormulaList.Count <> 0 Then
                '박스 좌표의 기준점
                Dim MoveX As Double = SanBlock.InsertPoint.X
                '박스 좌표의 기준점 좌표가 영역의 하한선이라고 했을 때, 바로 위의 Step 설정
                Dim MoveY As Double = SanBlock.InsertPoint.Y - _NordaToTextHeight
                '박스 좌표의 Z값
                Dim MoveZ As Double = SanBlock.InsertPoint.Z
                '산출부호
                For Each Formula As _Formula In SanBlock.List.FormulaList
                    ' OrElse short-circuits, so with exclusion off every row is drawn. With
                    ' exclusion on, only a row whose value string is exactly "0" is skipped, for
                    ' example an empty formula.
                    If _SanBlock_ExclusionZero = False OrElse Formula.FormulaCalcValue <> "0" Then
                        '박스의 "서식명 + 계산식 + 서식값 + 결과값" 한줄 출력에 대한 미리보기 위치값
                        Dim TextMoveX As Double = MoveX
                        'Step
                        MoveY = MoveY - _NordaToTextHeight
                        ' Columns follow a left margin of one text height: name, then calculated
                        ' value, then formula value. Each column's X is the previous X plus that
                        ' column's width from FormulaRepace.
                        TextMoveX = TextMoveX + _NordaToTextHeight
                        ' The name text is drawn only when the row has a name, in color 255, at
                        ' the margin-shifted X.
                        If Formula.Name.Length > 0 Then
                            Dim Name As String = Formula.Name
                            Dim EntryText As DBText = New DBText
                            EntryText.TextString = Name
                            EntryText.Layer = "!솔박스"
                            EntryText.Height = _NordaToTextHeight
                            EntryText.ColorIndex = 255
                            EntryText.Position = New Point3d(TextMoveX, MoveY, MoveZ)
                            Common.AutoCad.Version.SetTextStyleId(EntryText, _SolTextStyleId)
                            BlockTableRecord.AppendEntity(EntryText)
                            Trans.AddNewlyCreatedDBObject(EntryText, True)
                        End If
                        '계산식에 대한 미개체
                        TextMoveX = TextMoveX + SanBlock.FormulaNameWidth
                        ' The calculated value column is drawn in color 2 and skipped when it is
                        ' blank after trimming.
                        If Formula.FormulaCalcValue.Trim.Length > 0 Then
                            Dim EntryText As DBText = New DBText
                            EntryText.TextString = Formula.FormulaCalcValue
                            EntryText.Layer = "!솔박스"
                            EntryText.Height = _NordaToTextHeight
                            EntryText.Position = New Point3d(TextMoveX, MoveY, MoveZ)
                            EntryText.ColorIndex = 2
                            Common.AutoCad.Version.SetTextStyleId(EntryText, _SolTextStyleId)
                            BlockTableRecord.AppendEntity(EntryText)
                            Trans.AddNewlyCreatedDBObject(EntryText, True)
                        End If
                        TextMoveX = TextMoveX + SanBlock.FormulaFormulaCalcValueWidth
                        ' The formula value goes on layer "-Sol-BIM" rather than the box layer.
                        ' The material code is attached with SetEntityEntryValue only after the
                        ' text has been appended and registered with the transaction.
                        If Formula.FormulaValue.Trim.Length > 0 Then
                            Dim EntryText As DBText = New DBText
                            EntryText.TextString = Formula.FormulaValue
                            EntryText.Layer = "-Sol-BIM"
                            EntryText.Height = _NordaToTextHeight
                            EntryText.Position = New Point3d(TextMoveX, MoveY, MoveZ)
                            EntryText.ColorIndex = 255
                            Common.AutoCad.Version.SetTextStyleId(EntryText, _SolTextStyleId)
                            BlockTableRecord.AppendEntity(EntryText)
                            Trans.AddNewlyCreatedDBObject(EntryText, True)
                            Call Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, EntryText, Formula.Code)
                        End If
                        'Step
                        MoveY = MoveY - _NordaToTextHeight
                    End If
                Next
                ' Box width is the margin plus three column widths, each sized in FormulaRepace as
                ' (maximum characters + 1) × character width.
                Dim Width As Double = _NordaToTextHeight + SanBlock.FormulaNameWidth + SanBlock.FormulaFormulaValueWidth + SanBlock.FormulaFormulaCalcValueWidth
                ' Holds the absolute Y of the box bottom, the last MoveY after all row steps, not
                ' a height.
                Dim Height As Double = MoveY
                Polyline = New Polyline
                Dim polyline1 As Polyline = Polyline
                polyline1.SetDatabaseDefaults()
                ' Every vertex is inserted at index 0, so the stored order is the reverse of the
                ' insertion order. The closed outline is the same rectangle either way.
                polyline1.AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, SanBlock.InsertPoint.Y), 0, 0, 0)
                polyline1.AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + Width, SanBlock.InsertPoint.Y), 0, 0, 0)
                polyline1.AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + Width, Height), 0, 0, 0)
                polyline1.AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, Height), 0, 0, 0)
                polyline1.Closed = True
                polyline1.Layer = "!솔박스"
                polyline1.ColorIndex = 190
                ' A lightweight polyline stores its Z as Elevation, so this places the outline at
                ' the symbol's Z like the row texts.
                polyline1.Elevation = MoveZ
                BlockTableRecord.AppendEntity(Polyline)
                Trans.AddNewlyCreatedDBObject(Polyline, True)
                ' Counted once per outline drawn, including boxes whose rows were all skipped by
                ' zero exclusion.
                SanBlockCount = SanBlockCount + 1
            End If
        Next
        Return SanBlockCount
    End Function

    ''' <summary>
    ''' Returns the material code for an entry at fixed color 255, using the cache first.
    ''' SetAddMaster drops every formula row for which this returns an empty string.
    ''' </summary>
    Private Function GetSanCode(ByVal Entry As String) As String
        Dim SanCodeKey As String = Entry & "|" & 255.ToString
        If _SanCodeDictionary.ContainsKey(SanCodeKey) = True Then Return _SanCodeDictionary.Item(SanCodeKey)
        ' Seek on the two-field entry/color index. The color is always 255 here, independent of
        ' the symbol's color.
        _SanDicRS.Seek("=", Entry, 255)
        If _SanDicRS.NoMatch = True Then Return ""
        ' Concatenating with "" turns a Null field into an empty string, which callers treat as no
        ' code.
        Dim SanCode As String = "" & _SanDicRS.Fields.Item("자재코드").Value
        _SanCodeDictionary.Add(SanCodeKey, SanCode)
        Return SanCode
    End Function

    ''' <summary>
    ''' 기존 솔박스 블록 삭제, 새로 만들어지는 블록/해치/폴리곤 객체 삭제
    ''' Item이 있는 Entity
    ''' </summary>
    Private Sub DelOldBlock(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal DelTextHeight As Double)
        ' Deletes earlier boxes tied to the current symbols, passing the box text height used when
        ' they were drawn. It runs before new boxes are written, so fresh boxes are not removed.
        With New Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText(Editor, Trans)
            .DeleteBySymbolText(_SolSymbols, _NordaToTextHeight, 0, False)
        End With
    End Sub

    ''' <summary>
    ''' 아이템 리스트
    ''' </summary>
    Private Sub SetItemList(ByVal Trans As Transaction, ByVal CommandDescription As String)
        ' All item lists are recreated, so items from a previous run never remain.
        _ItemList_Line = New List(Of _Item)
        _ItemList_Arc = New List(Of _Item)
        _ItemList_Circle = New List(Of _Item)
        _ItemList_Ellipse = New List(Of _Item)
        _ItemList_Polyline = New List(Of _Item)
        _ItemList_DBText = New List(Of _Item)
        _ItemList_Block = New List(Of _Item)
        _ItemList_Hatch = New List(Of _Item)
        _ItemList_Polygon = New List(Of _Item)
        ' Errors are collected per entity instead of stopping the loop; one bad entity only loses
        ' its own item.
        Dim SolError As New Common.IO.CadErrorLog(CommandDescription)
        '해치객체가 커넥션되어 폴리곤 객체를 면적별로 정렬하여 추가해야 하기에 리스트(폴리곤 아이템)에 추가해 주어야 함.
        Dim SlabSortItemList As New List(Of _SlabSortItem)
        Dim Polyline As Polyline
        Dim Block As BlockReference
        Dim Hatch As Hatch
        ' Select Case True takes the first TypeOf that matches, so each entity lands in at most
        ' one list.
        For Each KnownEntity As Entity In _SolKnownEntities
            Try
                Select Case True
                    Case TypeOf KnownEntity Is Polyline
                        Polyline = KnownEntity
                        ' Closed polylines are held back and turned into polygons after sorting;
                        ' open ones become _Polyline items at once.
                        If Polyline.Closed = True Then
                            SlabSortItemList.Add(New _SlabSortItem(Polyline))
                        Else
                            Dim Item As New _Polyline(Trans, Polyline, _IsPolylineSegmentPerValue, _ItemDecPoint)
                            _ItemList_Polyline.Add(Item)
                        End If
                    Case TypeOf KnownEntity Is Line
                        Dim Item As New _Line(Trans, KnownEntity, _ItemDecPoint)
                        _ItemList_Line.Add(Item)
                    Case TypeOf KnownEntity Is Arc
                        Dim Item As New _Arc(Trans, KnownEntity)
                        _ItemList_Arc.Add(Item)
                    Case TypeOf KnownEntity Is Circle
                        Dim Item As New _Circle(Trans, KnownEntity)
                        _ItemList_Circle.Add(Item)
                    Case TypeOf KnownEntity Is Ellipse
                        Dim Item As New _Ellipse(Trans, KnownEntity)
                        _ItemList_Ellipse.Add(Item)
                    Case TypeOf KnownEntity Is DBText
                        ' Rotated texts are skipped entirely, so every _DBText built from this
                        ' loop has zero rotation.
                        If CType(KnownEntity, DBText).Rotation <> 0 Then
                            Continue For
                        End If
                        Dim Item As New _DBText(Trans, KnownEntity)
                        _ItemList_DBText.Add(Item)
                    Case TypeOf KnownEntity Is BlockReference
                        ' Unless all blocks are wanted, only "-Sol-E1" references pass, compared
                        ' case-insensitively with the current culture.
                        If _IsBlockAll = False AndAlso CType(KnownEntity, BlockReference).Name.Equals("-Sol-E1", StringComparison.CurrentCultureIgnoreCase) = False Then Continue For
                        Block = KnownEntity
                        Dim Item As New _Block(Trans, Block)
                        _ItemList_Block.Add(Item)
                    Case TypeOf KnownEntity Is Hatch
                        Hatch = KnownEntity
                        Dim Item As New _Hatch(Trans, Hatch)
                        _ItemList_Hatch.Add(Item)
                End Select
            Catch ex As System.Exception
                ' The entity and the exception text are logged, and the loop moves on to the next
                ' entity.
                SolError.Append(KnownEntity, ex.Message)
            End Try
        Next
        '폴리곤 아이템
        SlabSortItemList.Sort(Function(first As _SlabSortItem, second As _SlabSortItem) first.Area.CompareTo(second.Area))
        For Each SlabItem As _SlabSortItem In SlabSortItemList
            Dim Item As New _Polygon(Trans, SlabItem.Polyline)
            _ItemList_Polygon.Add(Item)
        Next
        SlabSortItemList.Clear()
        SlabSortItemList = Nothing
        ' The log is shown and cleared only when at least one entity failed.
        If SolError.IsError = True Then
            SolError.ShowLogByNotePad()
            SolError.Clear()
        End If
    End Sub

    ''' <summary>
    ''' 아이템 리스트 - BLine, BPLine, BLLine, BPArea 값입력, Entity Level
    ''' </summary>
    Private Sub SetAddVar(ByVal BoxList As List(Of Admin.AutoCad.SolAreaBox))
        ' Gives lines, arcs and open polylines their end-point block values through SetBEntry.
        ' Then, for every block, it builds expression strings from the items touching its extents.
        ' Each of these items must lie in a work-area box; otherwise an exception aborts the whole
        ' command.
        Dim BEntryLine As _Line
        Dim Box As Admin.AutoCad.SolAreaBox
        For Each sline As _Item In _ItemList_Line
            'It's for Optimization,
            'If you do not have to loop points on all magnitudes.
            BEntryLine = sline
            ' The work-area box is found from the item's insert point, the point 49.3% along its
            ' length, not from either end point.
            Box = Admin.AutoCad.SolAreaBox.FindBox(BoxList, BEntryLine.InsertPoint)
            If Box Is Nothing Then
                Throw New System.Exception(_ErrorMessageSanBox)
            End If
            Call SetBEntry(BEntryLine, BEntryLine.StartPoint, BEntryLine.EndPoint, Box, _ItemList_Block)
        Next
        Dim BEntryArc As _Arc
        For Each sArc As _Item In _ItemList_Arc
            'It's for Optimization,
            'If you do not have to loop points on all magnitudes.
            BEntryArc = sArc
            Box = Admin.AutoCad.SolAreaBox.FindBox(BoxList, BEntryArc.InsertPoint)
            If Box Is Nothing Then
                Throw New System.Exception(_ErrorMessageSanBox)
            End If
            Call SetBEntry(BEntryArc, BEntryArc.StartPoint, BEntryArc.EndPoint, Box, _ItemList_Block)
        Next
        Dim BEntryPolyline As _Polyline
        For Each sPolyline As _Item In _ItemList_Polyline
            'It's for Optimization,
            'If you do not have to loop points on all magnitudes.
            BEntryPolyline = sPolyline
            Box = Admin.AutoCad.SolAreaBox.FindBox(BoxList, BEntryPolyline.InsertPoint)
            If Box Is Nothing Then
                Throw New System.Exception(_ErrorMessageSanBox)
            End If
            Call SetBEntry(BEntryPolyline, BEntryPolyline.StartPoint, BEntryPolyline.EndPoint, Box, _ItemList_Block)
        Next
        For Each Sblock As _Block In _ItemList_Block
            Dim BLine As String = ""
            Dim BPLine As String = ""
            Dim BLLine As String = ""
            Dim BPArea As String = ""
            Dim intL_Length As Integer = 0
            Dim intP_Length As Integer = 0
            Dim intLL_Length As Integer = 0
            Dim intPA As Integer = 0
            Dim BlockMinPoint As Point3d = Sblock.MinPoint
            Dim BlockMaxPoint As Point3d = Sblock.MaxPoint
            For Each item As _Polyline In _ItemList_Polyline
                ' A polyline counts when it crosses the block extents or has at least one point
                ' inside them, so one wholly inside the block also counts.
                If item.BasePolyline.IsIntersectBox(Sblock.MinPoint, Sblock.MaxPoint) = True OrElse _
                        item.BasePolyline.IsInBoxPointOne(Sblock.MinPoint, Sblock.MaxPoint) = True Then
                    intL_Length = intL_Length + 1
                    intP_Length = intP_Length + 1
                    BLine = BLine & "+" & item.BaseValue
                    BPLine = BPLine & "+" & item.BaseValue
                End If
            Next
            ' Polygons add their perimeter (Length) to BLine and BPLine but their area (BaseValue)
            ' to BPArea, and they are counted in all three.
            For Each item As _Polygon In _ItemList_Polygon
                If item.BasePolyline.IsIntersectBox(Sblock.MinPoint, Sblock.MaxPoint) = True OrElse _
                        item.BasePolyline.IsInBoxPointOne(Sblock.MinPoint, Sblock.MaxPoint) = True Then
                    intL_Length = intL_Length + 1
                    intP_Length = intP_Length + 1
                    intPA = intPA + 1

                    BLine = BLine & "+" & item.Length
                    BPLine = BPLine & "+" & item.Length
                    BPArea = BPArea & "+" & item.BaseValue
                End If
            Next
            For Each item As _Item In _ItemList_Line
                ' Lines count when either end point is inside the block extents or the segment
                ' crosses them; they feed BLine and BLLine only.
                If gfIsContainBoxPoint(BlockMinPoint, BlockMaxPoint, _
                    CType(item, _Line).StartPoint) = True OrElse _
                gfIsContainBoxPoint(BlockMinPoint, BlockMaxPoint, _
                    CType(item, _Line).EndPoint) = True OrElse _
                gfIsIntersectBoxLine(BlockMinPoint, BlockMaxPoint, _
                    CType(item, _Line).StartPoint, CType(item, _Line).EndPoint) = True Then
                    intL_Length = intL_Length + 1
                    intLL_Length = intLL_Length + 1
                    BLine = BLine & "+" & item.BaseValue
                    BLLine = BLLine & "+" & item.BaseValue
                End If
            Next
            ' Each string is finalized by GetBlockValueString, which strips the leading "+" and
            ' adds parentheses when there is more than one term.
            Sblock.BLine = GetBlockValueString(BLine, intL_Length)
            Sblock.BPLine = GetBlockValueString(BPLine, intP_Length)
            Sblock.BLLine = GetBlockValueString(BLLine, intLL_Length)
            Sblock.BPArea = GetBlockValueString(BPArea, intPA)
        Next
    End Sub

    ''' <summary>
    ''' 아이템 리스트 - PBEntry, PLBEntry 값입력, Entity Level
    ''' </summary>
    Private Sub SetAddVarAfter()
        ' Adds, to each block, the BEntry and LBEntry of every open polyline that passes through
        ' it. The polyline must cross the block box with neither end point inside it. SetVarMaster
        ' stores item references, so these sums reach the symbols before FormulaRepace reads
        ' PBENTRY and PLBENTRY.
        Dim IntersectBlockList As New List(Of _Block)
        For Each PolylineItem As _Item In _ItemList_Polyline
            Dim Polyline As _Polyline = CType(PolylineItem, _Polyline)
            For Each BlockItem As _Item In _ItemList_Block
                Dim Block As _Block = CType(BlockItem, _Block)
                ' Excluding end points inside the box separates polylines passing through a block
                ' from those starting or ending in it, which SetBEntry already counted.
                If gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Polyline.StartPoint) = False AndAlso _
                        gfIsContainBoxPoint_Round(Block.MinPoint, Block.MaxPoint, Polyline.EndPoint) = False AndAlso _
                        Polyline.BasePolyline.IsIntersectBox(Block.MinPoint, Block.MaxPoint) = True Then
                    IntersectBlockList.Add(Block)
                End If
            Next
            For Each Block As _Block In IntersectBlockList
                ' Accumulated with +=, so the values are only correct because items are rebuilt in
                ' SetItemList before each call.
                Block.PBEntryValue += Polyline.BEntry
                Block.PLBEntryValue += Polyline.LBEntry
            Next
            IntersectBlockList.Clear()
        Next
    End Sub

    ''' <summary>
    ''' BLine, BPLine, BLLine, BPArea의 카운트에 따른 문자값 리턴
    ''' </summary>
    Private Function GetBlockValueString(ByVal ValueString As String, ByVal FindCount As Integer) As String
        ' Turns a "+"-joined string into a formula term. "+3.5+2" with count 2 gives "(3.5+2)",
        ' "+4" with count 1 gives "4", and an empty string gives "0".
        If ValueString.Length > 0 Then
            ValueString = ValueString.Remove(0, 1)
        End If
        If 1 < FindCount Then
            Return "(" & ValueString & ")"
        ElseIf ValueString.Length = 0 Then
            Return "0"
        Else
            Return ValueString
        End If
    End Function

    ''' <summary>
    ''' Master필드 담기
    ''' </summary>
    Private Sub SetVarMaster(ByVal Trans As Transaction, ByVal BoxList As List(Of Admin.AutoCad.SolAreaBox))
        ' Matches each symbol text to a list record and to a drawn item, then creates one
        ' _SanBlock per match. A symbol that matches nothing is skipped silently. Both collections
        ' are recreated, so the master cache lasts only one run.
        _SanBlockList = New List(Of _SanBlock)
        _MasterDictionary = New Dictionary(Of String, _List)
        ' The name index is reset because this method seeks by name regardless of any earlier
        ' index change.
        _ListRS.Index = "명칭"
        For Each SolSymbol As DBText In _SolSymbols
            ' Trimmed and upper-cased, so " l0101 " and "L0101" use the same list and cache key.
            Dim ListName As String = SolSymbol.TextString.Trim.ToUpper
            Dim ColorIndex As Integer = SolSymbol.ColorIndex
            Dim Item As _Item = Nothing
            '배관부호
            If gfIsPipeText(ListName) = True Then
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch = True Then
                    Dim ListNames() As String = ListName.Split("-")
                    Dim FindListName As String = ListNames(0) & "-" & ListNames(1)
                    _ListRS.Seek("=", FindListName)
                    If _ListRS.NoMatch = True Then
                        Continue For
                    End If
                End If
                ' Read right after a successful seek, so it is the key of the matched list record.
                Dim ListKey As Integer = _ListRS.Fields.Item("키").Value
                SetAddMaster(ListName, ListKey)
                ' A pipe text is its own item, built from the symbol, so no geometry search is
                ' needed.
                Item = New _PipeText(SolSymbol)
            Else
                Dim FindString As String
                ' Outside machine mode, a name must be five characters long and its last four must
                ' be numeric. Those four become the layer tail to match; for example "L0101" gives
                ' "0101". In machine mode the tail is empty and the finders ignore it.
                If _IsMachine = True Then
                    FindString = ""
                Else
                    If ListName.Length <> 5 Then Continue For
                    FindString = ListName.Remove(0, 1)
                    If IsNumeric(FindString) = False Then Continue For
                End If
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch = True Then
                    Continue For
                End If
                Dim ListKey As Integer = _ListRS.Fields.Item("키").Value
                SetAddMaster(ListName, ListKey)
                ' The first letter selects the finder. "B" and "N" both search blocks, and any
                ' other letter leaves Item as Nothing so the symbol is skipped; its master list
                ' was already cached above.
                Dim SolCADCode As String = ListName.Substring(0, 1)
                Select Case SolCADCode
                    Case "L"
                        Item = FindItem_Line(SolSymbol.Position, FindString)
                    Case "A"
                        Item = FindItem_Arc(SolSymbol.Position, FindString)
                    Case "C"
                        Item = FindItem_Circle(SolSymbol.Position, FindString)
                    Case "E"
                        Item = FindItem_Ellipse(SolSymbol.Position, FindString)
                    Case "P"
                        Item = FindItem_Polyline(SolSymbol.Position, FindString)
                    Case "T"
                        Item = FindItem(_ItemList_DBText, SolSymbol.Position, FindString)
                    Case "B"
                        Item = FindItem(_ItemList_Block, SolSymbol.Position, FindString)
                    Case "H"
                        Item = FindItem(_ItemList_Hatch, SolSymbol.Position, FindString)
                    Case "G"
                        Item = FindItem_Polygon(SolSymbol.Position, FindString)
                    Case "N"
                        Item = FindItem(_ItemList_Block, SolSymbol.Position, FindString)
                End Select
                If Item Is Nothing Then
                    Continue For
                End If
            End If
            Dim addSanBlock As New _SanBlock
            With addSanBlock
                .ColorIndex = ColorIndex
                .ListName = ListName
                .InsertPoint = SolSymbol.Position
                ' The symbol's stored entry string. FormulaRepace negates every formula when it is
                ' "-".
                .SymbolEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, SolSymbol)
                ' The level comes from the work-area box at the symbol position and feeds the
                ' LEVEL reserved variable.
                .LevelValue = Admin.AutoCad.SolAreaBox.GetBoxEntry(BoxList, SolSymbol.Position, SolSymbol.ObjectId)
                .Item = New _Item
                ' The found item replaces the placeholder by reference, so later changes to the
                ' item, such as PBEntryValue, are seen through the block.
                .Item = Item
                ' A deep copy into the block's own, initially empty, list. FormulaRepace can then
                ' rewrite rows per symbol without touching the master.
                _MasterDictionary.Item(ListName).CopyTo(.List)
            End With
            _SanBlockList.Add(addSanBlock)
        Next
    End Sub

    ''' <summary>
    ''' ItemList에서 PipeText 및 Selected BlockTargetLayerNumber를 찾아 리턴
    ''' To Find Item FindPoint, FindSanCode, SanPart, SanName
    ''' </summary>
    Private Function FindItem(ByRef ItemList As List(Of _Item), ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        ' Searches a 2 × 2 square centred on the symbol; a symbol at (100, 200) checks (99, 199)
        ' to (101, 201). The first item whose insert point is inside the square, and whose layer
        ' tail matches outside machine mode, is returned.
        Dim BasePoint1 As New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim BasePoint2 As New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)
        '도면층 법선벡터 Z축 회전각도와 무관하게 유사한, 주어진 좌표 검색 구현
        For Each Item As _Item In ItemList
            If gfIsContainBoxPoint_Round(BasePoint1, BasePoint2, Item.InsertPoint) = True Then
                If _IsMachine = True Then
                    Return Item
                Else
                    If Item.LayerTail = FindLayerNumberString Then
                        Return Item
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same square as FindItem, but tested for intersection with the line segment, so a symbol
    ''' anywhere on the line matches, not only near its insert point.
    ''' </summary>
    Private Function FindItem_Line(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        Dim BasePoint1 As New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
        Dim BasePoint2 As New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)
        '도면층 법선벡터 Z축 회전각도와 무관하게 유사한, 주어진 좌표 검색 구현
        Dim LineItem As _Line
        For Each item As _Item In _ItemList_Line
            LineItem = item
            If gfIsIntersectBoxLine(BasePoint1, BasePoint2, LineItem.StartPoint, LineItem.EndPoint) = True Then
                If _IsMachine = True Then
                    Return LineItem
                Else
                    If LineItem.LayerTail = FindLayerNumberString Then
                        Return LineItem
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches when the symbol position lies on the arc's curve. The layer tail is not compared
    ''' here, so arcs match on any layer even outside machine mode.
    ''' </summary>
    Private Function FindItem_Arc(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each item As _Item In _ItemList_Arc
            Dim arcItem As _Arc = item
            If arcItem.BasePolyline.IsOnPoint(FindPoint) Then
                Return arcItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches the first circle whose shape contains the symbol position, on any layer.
    ''' </summary>
    Private Function FindItem_Circle(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each item As _Item In _ItemList_Circle
            Dim circleItem As _Circle = item
            If circleItem.BasePolyline.IsContain(FindPoint) Then
                Return circleItem
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Matches the first ellipse whose shape contains the symbol position, on any layer.
    ''' </summary>
    Private Function FindItem_Ellipse(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each item As _Item In _ItemList_Ellipse
            Dim ellipseItem As _Ellipse = item
            If ellipseItem.BasePolyline.IsContain(FindPoint) Then
                Return ellipseItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches when the symbol lies on the open polyline, on any layer.
    ''' </summary>
    Private Function FindItem_Polyline(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each item As _Item In _ItemList_Polyline
            Dim PolylineItem As _Polyline = item
            If PolylineItem.BasePolyline.IsOnPoint(FindPoint) Then
                Return PolylineItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches a closed polyline containing the symbol, checking the layer tail outside machine
    ''' mode. Thanks to the area sort, the smallest matching enclosing polygon is returned.
    ''' </summary>
    Private Function FindItem_Polygon(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
        For Each item As _Item In _ItemList_Polygon
            Dim PolylineItem As _Polygon = item
            If PolylineItem.BasePolyline.IsContain(FindPoint) Then
                If _IsMachine = True Then
                    Return PolylineItem
                Else
                    If PolylineItem.LayerTail = FindLayerNumberString Then
                        Return PolylineItem
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Add the Master field.
    ''' </summary>
    Private Sub SetAddMaster(ByVal sListName As String, ByVal sListKey As Integer)
        ' Builds a list's variables and formulas only the first time its name is seen in a run;
        ' later symbols with the same name reuse the cached copy.
        If _MasterDictionary.ContainsKey(sListName) = False Then
            Dim ListItem As New _List
            ' ListItem Set
            ListItem.ListName = sListName
            ' Variable Define Set
            _VarRS.Seek(">=", sListKey, -1)
            If _VarRS.NoMatch = False Then
                With _VarRS
                    Do Until .EOF
                        If .Fields.Item("목록키").Value <> sListKey Then Exit Do
                        Dim VarItem As New _Var
                        VarItem.Var = "" & .Fields.Item("변수").Value
                        VarItem.Name = "" & .Fields.Item("명칭").Value
                        VarItem.Func = "" & .Fields.Item("함수").Value
                        VarItem.Formula = "" & .Fields.Item("산식").Value
                        ListItem.VarList.Add(VarItem)
                        .MoveNext()
                    Loop
                End With
            End If
            ' Formula Set
            _ForRS.Seek(">=", sListKey, -1)
            If _ForRS.NoMatch = False Then
                With _ForRS
                    Do Until .EOF
                        If .Fields.Item("목록키").Value <> sListKey Then Exit Do
                        Dim FormulaItem As New _Formula
                        Dim sEntry As String = "" & .Fields.Item("요소").Value
                        ' A row whose entry has no material code is skipped. MoveNext must come
                        ' before Continue Do, or the loop would read the same record forever.
                        FormulaItem.Code = GetSanCode(sEntry)
                        If FormulaItem.Code.Length = 0 Then
                            .MoveNext()
                            Continue Do
                        End If
                        ' The material code is looked up with the full entry text. Only the text
                        ' before the first line break is then kept as the entry used for color
                        ' seeks and display.
                        If sEntry.Length > 0 AndAlso sEntry.Contains(vbCrLf) = True Then
                            sEntry = sEntry.Split(vbCrLf)(0)
                        End If
                        FormulaItem.Entry = sEntry
                        Dim sPart As String = "" & .Fields.Item("부위").Value
                        ' An empty or blank part is stored as "(없음)", so part-based tags and
                        ' widths never see an empty part.
                        If sPart.Trim.Length = 0 Then sPart = "(없음)"
                        FormulaItem.Part = sPart
                        FormulaItem.Name = "" & .Fields.Item("명칭").Value
                        FormulaItem.Formula = "" & .Fields.Item("산식").Value
                        ListItem.FormulaList.Add(FormulaItem)
                        .MoveNext()
                    Loop
                End With
            End If
            _MasterDictionary.Add(sListName, ListItem)
            ' Complate
        End If
    End Sub

    ''' <summary>
    ''' Resolves each symbol's formulas into display strings and values and sizes its columns. It
    ''' builds a variable dictionary from the list and the reserved names and optionally filters and
    ''' renames rows by color. It then substitutes and evaluates each formula and finally removes
    ''' filtered rows. The Part/Name cache is shared across all symbols of the run.
    ''' </summary>
    Private Sub FormulaRepace(ByVal IsPart As Boolean)
        Dim PartAndNameDictionary As New Dictionary(Of String, _PartAndName)
        For Each SanBlock As _SanBlock In _SanBlockList
            ' Guards against Nothing lists even though _List initializes both, so later loops can
            ' assume non-null lists.
            If SanBlock.List.FormulaList Is Nothing Then SanBlock.List.FormulaList = New List(Of _Formula)
            If SanBlock.List.VarList Is Nothing Then SanBlock.List.VarList = New List(Of _Var)
            Dim BlockColor As Integer = SanBlock.ColorIndex
            Dim SanPartTextCharWidth As Integer = 0
            Dim NameTextCharWidth As Integer = 0
            Dim FormulaValueTextCharWidth As Integer = 0
            Dim FormulaCalcValueTextCharWidth As Integer = 0
            '변수는 나중에 치환 확인후 삭제한다.
            Dim VarDictionary As New Dictionary(Of String, String)
            For Each VarItem As _Var In SanBlock.List.VarList
                VarDictionary.Add(VarItem.Var, VarItem.Formula)
            Next
            '변수 리스트와 예약어 합체.
            If VarDictionary.ContainsKey(_ADDVARNAME_LEVEL) = False Then VarDictionary.Add(_ADDVARNAME_LEVEL, SanBlock.LevelValue)
            If VarDictionary.ContainsKey(_ADDVARNAME_BASE) = False Then VarDictionary.Add(_ADDVARNAME_BASE, SanBlock.Item.BaseValue)
            If VarDictionary.ContainsKey(_ADDVARNAME_ENTRY) = False Then VarDictionary.Add(_ADDVARNAME_ENTRY, SanBlock.Item.Entry)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRY) = False Then VarDictionary.Add(_ADDVARNAME_BENTRY, SanBlock.Item.BEntry)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRYL) = False Then VarDictionary.Add(_ADDVARNAME_BENTRYL, SanBlock.Item.BEntryL)
            If VarDictionary.ContainsKey(_ADDVARNAME_BENTRYR) = False Then VarDictionary.Add(_ADDVARNAME_BENTRYR, SanBlock.Item.BEntryR)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRY, SanBlock.Item.LBEntry)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYL) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRYL, SanBlock.Item.LBEntryL)
            If VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYR) = False Then VarDictionary.Add(_ADDVARNAME_LBENTRYR, SanBlock.Item.LBEntryR)
            ' Adds the variables that exist only for the item's kind; pipe text items get none.
            KindPerVarDictionaryAdd(VarDictionary, SanBlock.Item)
            'Color및 Var 치환
            Dim RemoveFormulaIndexList As List(Of Integer) = Nothing
            If _IsColorUse = True Then
                RemoveFormulaIndexList = New List(Of Integer)
            End If
            For fi As Integer = 0 To SanBlock.List.FormulaList.Count - 1
                Dim FormulaItem As _Formula = SanBlock.List.FormulaList.Item(fi)
                'Color을 구별했을 경우.
                If _IsColorUse = True Then
                    ' Uses the symbol text's color, not 255. A row with no dictionary record for
                    ' that color is marked for removal and skips width sizing, so it never widens
                    ' the box.
                    _SanDicRS.Seek("=", FormulaItem.Entry, BlockColor)
                    If _SanDicRS.NoMatch = True Then
                        RemoveFormulaIndexList.Add(fi)
                        Continue For
                    End If
                    Dim PartAndNameKey As String = FormulaItem.Entry & "|" & BlockColor
                    ' The cache key is entry plus block color, and the cache is shared by all
                    ' symbols in this run. Only the values read from the dictionary are reused;
                    ' a Part or Name that comes from the formula row itself is kept.
                    If PartAndNameDictionary.ContainsKey(PartAndNameKey) = True Then
                        Dim PartAndName As _PartAndName = PartAndNameDictionary.Item(PartAndNameKey)
                        If _FormulaEntryEditOption = 3 Then FormulaItem.Part = PartAndName.Part
                        If _FormulaEntryEditOption <> 0 Then FormulaItem.Name = PartAndName.Name
                    Else
                        Dim NewPartAndName As New _PartAndName
                        ' Option 0 keeps the row's own part and name. Option 1 sets the name to
                        ' "spec / unit", and option 2 to "name / spec / unit". Option 3 uses the
                        ' dictionary name as the part and "spec / unit" as the name.
                        Select Case _FormulaEntryEditOption
                            Case 0 '공종수정 + 서식(명칭,규격,단위) 수정
                                NewPartAndName.Part = FormulaItem.Part
                                NewPartAndName.Name = FormulaItem.Name
                            Case 1 '서식(규격,단위) 수정
                                NewPartAndName.Part = FormulaItem.Part
                                NewPartAndName.Name = _SanDicRS.Fields.Item("규격").Value & " / " & _SanDicRS.Fields.Item("단위").Value
                            Case 2 '서식(명칭,규격,단위) 수정
                                NewPartAndName.Part = FormulaItem.Part
                                NewPartAndName.Name = _SanDicRS.Fields.Item("명칭").Value & " / " & _SanDicRS.Fields.Item("규격").Value & " / " & _SanDicRS.Fields.Item("단위").Value
                            Case 3 '공종 + 서식(규격,단위) 수정
                                NewPartAndName.Part = "" & _SanDicRS.Fields.Item("명칭").Value
                                NewPartAndName.Name = _SanDicRS.Fields.Item("규격").Value & " / " & _SanDicRS.Fields.Item("단위").Value
                        End Select
                        FormulaItem.Part = NewPartAndName.Part
                        FormulaItem.Name = NewPartAndName.Name
                        PartAndNameDictionary.Add(PartAndNameKey, NewPartAndName)
                    End If
                End If
                'Formula 없는 경우.
                If FormulaItem.Formula.Trim.Length = 0 Then
                    FormulaItem.FormulaValue = ""
                    FormulaItem.FormulaCalcValue = "0"
                    GoTo Point1
                End If
                'Formula 있는 경우.
                Dim ListName As String
                ' With parts, the tag separates rows of one list by part, for example
                ' "<L0101^Wall>" rather than "<L0101>".
                If IsPart = False Then
                    ListName = SanBlock.List.ListName
                Else
                    ListName = SanBlock.List.ListName & "^" & FormulaItem.Part
                End If
                '계산식의 예약변수 및 변수치환
                Dim CalcFormula As String = gfReplaceFormula(FormulaItem.Formula, VarDictionary)
                ' A "-" symbol entry negates the whole expression, for example "2*3" becomes
                ' "-(2*3)" and evaluates to -6.
                If SanBlock.SymbolEntry = "-" AndAlso CalcFormula.Length > 0 Then
                    CalcFormula = "-(" & CalcFormula & ")"
                End If
                ' The formula value reads "<list>entry[expression]", for example
                ' "<L0101>ENTRY[2*3]", and is drawn in the third column.
                FormulaItem.FormulaValue = "<" & ListName & ">" & FormulaItem.Entry & "[" & CalcFormula & "]"
                ' The evaluated result is rounded away from zero and stored as a string, so with 3
                ' places 2.0005 becomes "2.001".
                FormulaItem.FormulaCalcValue = Math.Round(Sol.SolGlobal.gCalc.Evaluate(CalcFormula), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
Point1:
                SanBlock.List.FormulaList.Item(fi) = FormulaItem
                ' Column widths track the largest character count seen so far, as measured by
                ' gfLenH.
                Dim lenSanPart As Integer = Prinevik.PrinevikGeneral.gfLenH(FormulaItem.Part)
                Dim lenSanName As Integer = Prinevik.PrinevikGeneral.gfLenH(FormulaItem.Name)
                Dim lenSanFormulaValue As Integer = Prinevik.PrinevikGeneral.gfLenH(FormulaItem.FormulaValue)
                Dim lenSanFormulaCalcValue As Integer = Prinevik.PrinevikGeneral.gfLenH(FormulaItem.FormulaCalcValue)
                If lenSanPart > SanPartTextCharWidth Then SanPartTextCharWidth = lenSanPart
                If lenSanName > NameTextCharWidth Then NameTextCharWidth = lenSanName
                If lenSanFormulaValue > FormulaValueTextCharWidth Then FormulaValueTextCharWidth = lenSanFormulaValue
                If lenSanFormulaCalcValue > FormulaCalcValueTextCharWidth Then FormulaCalcValueTextCharWidth = lenSanFormulaCalcValue
                ' Recomputed after every row, so the final value reflects all kept rows; a maximum
                ' of 12 characters with character width 7 gives (12 + 1) × 7 = 91.
                SanBlock.FormulaPartWidth = (SanPartTextCharWidth + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                SanBlock.FormulaNameWidth = (NameTextCharWidth + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                SanBlock.FormulaFormulaValueWidth = (FormulaValueTextCharWidth + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                SanBlock.FormulaFormulaCalcValueWidth = (FormulaCalcValueTextCharWidth + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
            Next
            ' Rows are removed from the highest index down, so earlier indices stay valid; indices
            ' [1, 3] remove 3 first, then 1.
            If _IsColorUse = True Then
                For ri As Integer = RemoveFormulaIndexList.Count - 1 To 0 Step -1
                    SanBlock.List.FormulaList.RemoveAt(RemoveFormulaIndexList.Item(ri))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every kind per the additional variable dictionary add
    ''' </summary>
    Private Sub KindPerVarDictionaryAdd(ByRef VarDictionary As Dictionary(Of String, String), ByRef Item As _Item)
        ' Adds the variables only meaningful for the item's kind, each skipped when the list
        ' already defines it. Block values are expression strings; geometric values are numbers
        ' converted to strings when added.
        Select Case Item.ItemKind
            Case _ItemKind.Line
                Dim LineItem As _Line = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, LineItem.HeightValue)
            Case _ItemKind.Arc
                Dim ArcItem As _Arc = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, ArcItem.HeightValue)
            Case _ItemKind.Circle
                Dim CircleItem As _Circle = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, CircleItem.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_DEEP) = False Then VarDictionary.Add(_ADDVARNAME_DEEP, CircleItem.DeepValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, CircleItem.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, CircleItem.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, CircleItem.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, CircleItem.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, CircleItem.LengthValue)
            Case _ItemKind.Ellipse
                Dim EllipseItem As _Ellipse = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, EllipseItem.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, EllipseItem.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, EllipseItem.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, EllipseItem.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, EllipseItem.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, EllipseItem.LengthValue)
            Case _ItemKind.Polyline
                Dim PolylineItem As _Polyline = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_WIDTH) = False Then VarDictionary.Add(_ADDVARNAME_WIDTH, PolylineItem.WidthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, PolylineItem.HeightValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, PolylineItem.FloorValue)
            Case _ItemKind.Polygon
                Dim PolygonItem As _Polygon = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_FENCE) = False Then VarDictionary.Add(_ADDVARNAME_FENCE, PolygonItem.FenceValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_DEEP) = False Then VarDictionary.Add(_ADDVARNAME_DEEP, PolygonItem.DeepValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, PolygonItem.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, PolygonItem.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, PolygonItem.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, PolygonItem.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, PolygonItem.LengthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, PolygonItem.FloorValue)
            Case _ItemKind.DBText
                Dim DBTextItem As _DBText = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) = False Then VarDictionary.Add(_ADDVARNAME_HEIGHT, DBTextItem.HeightValue)
            Case _ItemKind.Hatch
                Dim HatchItem As _Hatch = Item
                If VarDictionary.ContainsKey(_ADDVARNAME_LONG) = False Then VarDictionary.Add(_ADDVARNAME_LONG, HatchItem.LongValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_SHORT) = False Then VarDictionary.Add(_ADDVARNAME_SHORT, HatchItem.ShortValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_HOR) = False Then VarDictionary.Add(_ADDVARNAME_HOR, HatchItem.HorValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_VER) = False Then VarDictionary.Add(_ADDVARNAME_VER, HatchItem.VerValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) = False Then VarDictionary.Add(_ADDVARNAME_LENGTH, HatchItem.LengthValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) = False Then VarDictionary.Add(_ADDVARNAME_FLOOR, HatchItem.FloorValue)
            Case _ItemKind.Block
                Dim Block As _Block = Item
                ' Block variables expose the expressions from SetAddVar and the sums from
                ' SetAddVarAfter, so a block formula can refer to what touches or crosses it.
                If VarDictionary.ContainsKey(_ADDVARNAME_BLINE) = False Then VarDictionary.Add(_ADDVARNAME_BLINE, Block.BLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BPLINE) = False Then VarDictionary.Add(_ADDVARNAME_BPLINE, Block.BPLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BLLINE) = False Then VarDictionary.Add(_ADDVARNAME_BLLINE, Block.BLLine)
                If VarDictionary.ContainsKey(_ADDVARNAME_BPAREA) = False Then VarDictionary.Add(_ADDVARNAME_BPAREA, Block.BPArea)
                If VarDictionary.ContainsKey(_ADDVARNAME_PBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_PBENTRY, Block.PBEntryValue)
                If VarDictionary.ContainsKey(_ADDVARNAME_PLBENTRY) = False Then VarDictionary.Add(_ADDVARNAME_PLBENTRY, Block.PLBEntryValue)
        End Select
    End Sub

    ''' <summary>
    ''' 입력변수의 포인트가 영역에 속하는지 판단
    ''' </summary>
    Private Sub SetBEntry(ByVal Item As _Item, ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal AreaBox As Admin.AutoCad.SolAreaBox, ByVal BlockList As List(Of _Item))
        ' For each block containing the item's start point, the block's Entry is added to BEntryL;
        ' the end point does the same for BEntryR. Only the first containing block supplies the
        ' work-area entry used for the LB values. For example, a start inside one block with Entry
        ' 2.5 and box entry 10, and an end in none, gives BEntryL 2.5, LBEntryL 7.5, BEntry 2.5
        ' and LBEntry 7.5.
        Dim IsSetStartLayerEntry As Boolean
        Dim IsSetEndLayerEntry As Boolean
        Dim StartLayerEntry As Double
        Dim EndLayerEntry As Double
        For Each bItem As _Item In BlockList
            Dim sBlock As _Block = bItem
            ' A point inside several overlapping blocks adds all their entries, but the layer
            ' entry stays that of the first one found.
            If gfIsContainBoxPoint_Round(sBlock.MinPoint, sBlock.MaxPoint, StartPoint) = True Then
                Item.BEntryL += sBlock.Entry
                If IsSetStartLayerEntry = False Then
                    StartLayerEntry = AreaBox.GetEntryDouble(sBlock.ObjectId)
                    IsSetStartLayerEntry = True
                End If
            End If
            If gfIsContainBoxPoint_Round(sBlock.MinPoint, sBlock.MaxPoint, EndPoint) = True Then
                Item.BEntryR += sBlock.Entry
                If IsSetEndLayerEntry = False Then
                    IsSetEndLayerEntry = True
                    EndLayerEntry = AreaBox.GetEntryDouble(sBlock.ObjectId)
                End If
            End If
        Next
        Item.BEntry = Item.BEntryL + Item.BEntryR
        ' When no block holds that end, the LB value is forced to 0 rather than equalling the raw
        ' layer entry.
        Item.LBEntryL = If(Item.BEntryL = 0, 0, StartLayerEntry - Item.BEntryL)
        Item.LBEntryR = If(Item.BEntryR = 0, 0, EndLayerEntry - Item.BEntryR)
        Item.LBEntry = Item.LBEntryL + Item.LBEntryR
    End Sub

#Region "Private Class"
    ''' <summary>
    ''' Cached rewrite result for one entry and color pair, reused by later symbols within the same
    ''' FormulaRepace call.
    ''' </summary>
    Private Class _PartAndName
        Public Part As String
        Public Name As String
    End Class

    ''' <summary>
    ''' One list variable row. CopyTo copies the field values into an existing instance supplied by
    ''' the caller.
    ''' </summary>
    Private Class _Var
        Public Var As String
        Public Name As String
        Public Func As String
        Public Formula As String
        Public Sub CopyTo(ByRef sVar As _Var)
            With sVar
                .Var = Var
                .Name = Name
                .Func = Func
                .Formula = Formula
            End With
        End Sub
    End Class

    ''' <summary>
    ''' One formula row. Code is the material code from GetSanCode, FormulaValue is the displayed
    ''' expression and FormulaCalcValue is the rounded result as a string.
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
                .Code = Code
                .Entry = Entry
                .Part = Part
                .Name = Name
                .Formula = Formula
                .FormulaValue = FormulaValue
                .FormulaCalcValue = FormulaCalcValue
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a closed polyline with its area, read once at construction, so sorting needs no
    ''' further geometry calls.
    ''' </summary>
    Private Class _SlabSortItem
#Region "Property Set"
        Public Polyline As Polyline
        Public Area As Double
#End Region
#Region "Process Zone Set"
        Public Sub New(ByRef Polyline As Polyline)
            Me.Polyline = Polyline
            Area = Polyline.Area
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' A list's variables and formulas. CopyTo appends fresh copies to the target's lists without
    ''' clearing them, so the target must start empty, as a new _SanBlock's List does.
    ''' </summary>
    Private Class _List
        Public ListName As String
        Public VarList As New List(Of _Var)
        Public FormulaList As New List(Of _Formula)
        Public Sub CopyTo(ByRef List As _List)
            With List
                .ListName = ListName
                For Each Var As _Var In VarList
                    Dim newVar As New _Var
                    Var.CopyTo(newVar)
                    .VarList.Add(newVar)
                Next
                For Each Formula As _Formula In FormulaList
                    Dim newFormula As New _Formula
                    Formula.CopyTo(newFormula)
                    .FormulaList.Add(newFormula)
                Next
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Per-symbol data: the position, color and level of the symbol text, its matched item, its own
    ''' list copy and the column widths. FormulaRepace sets the widths and WriteSanBox reads them.
    ''' </summary>
    Private Class _SanBlock
#Region "Property Set"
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
#End Region
    End Class

    ''' <summary>
    ''' Common item data. InsertPoint is the position symbols are matched against, and BaseValue
    ''' feeds BASE. LayerTail is the layer name minus its first character, and the B and LB fields
    ''' are filled by SetBEntry.
    ''' </summary>
    Private Class _Item
#Region "Property Set"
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
#End Region
    End Class

    Private Class _Line
        Inherits _Item
#Region "Property Set"
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend HeightValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a line item. Its insert point lies 49.3% along from the start point, and
        ''' BaseValue is the length divided by the unit length, rounded to ItemDecPoint. For
        ''' example, a length of 2500 with a unit length of 1000 would give "2.5".
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByVal Line As Line, ByVal ItemDecPoint As Integer)
            ItemKind = _ItemKind.Line
            With Line
                ObjectId = Line.ObjectId
                InsertPoint = gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                ' Dropping the first character leaves the numeric tail; layer "L0101" gives
                ' "0101", which SetVarMaster compares with the symbol's last four characters.
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Line))
                ' Zero thickness yields 1, so a formula multiplying by HEIGHT keeps the plain
                ' length.
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
#End Region
    End Class

    Private Class _Arc
        Inherits _Item
#Region "Property Set"
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend HeightValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds an arc item with a polyline wrapper for on-curve tests. The insert point is 49.3%
        ''' along the arc, and the length is converted by Unit.GetLength.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Arc As Arc)
            ItemKind = _ItemKind.Arc
            BasePolyline = New cPolyline(Arc)
            With Arc
                ObjectId = .ObjectId
                InsertPoint = gfGetPointArcOnPercent(Arc, 0.493)
                BaseValue = Admin.AutoCad.Unit.GetLength(.Length).ToString
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Arc))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
#End Region
    End Class

    Private Class _Polyline
        Inherits _Item
#Region "Property Set"
        Friend BasePolyline As cPolyline
        Friend StartPoint As Point3d
        Friend EndPoint As Point3d
        Friend WidthValue As Double
        Friend HeightValue As Double
        Friend FloorValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds an open polyline item. The base value is either one rounded total length or a
        ''' per-segment formula string, depending on the flag.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline, _
                ByVal IsPolylineSegmentPerValue As Boolean, _
                ByVal ItemDecPoint As Integer)
            ItemKind = _ItemKind.Polyline
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetPercentOnPoint(0.493)
                If IsPolylineSegmentPerValue = True Then
                    BaseValue = BasePolyline.GetFormulaSegmentPerLength(ItemDecPoint)
                Else
                    BaseValue = Math.Round(.Length / Common.AutoCad.Unit.Length, ItemDecPoint, MidpointRounding.AwayFromZero).ToString
                End If
                LayerTail = .Layer.Remove(0, 1)
                StartPoint = .StartPoint
                EndPoint = .EndPoint
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                ' Constant width, thickness and elevation each become 1 when zero, so WIDTH,
                ' HEIGHT and FLOOR act as neutral multipliers.
                WidthValue = If(.ConstantWidth = 0, 1, Math.Round(.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
#End Region
    End Class

    Private Class _DBText
        Inherits _Item
#Region "Property Set"
        Friend HeightValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a text item whose insert point is moved from the text position by its width along
        ''' its rotation. For rotated text, the rotation is zeroed to measure the unrotated width
        ''' and then restored, which needs the object opened for write.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef DBText As DBText)
            ItemKind = _ItemKind.DBText
            With DBText
                ObjectId = DBText.ObjectId
                If .Rotation <> 0 Then
                    .UpgradeOpen()
                    Dim TextRotation As Double = .Rotation
                    .Rotation = 0
                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = TextRotation
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)
                Else
                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)
                End If
                ' Spaces are removed and letters upper-cased, so "a b" gives base value "AB".
                BaseValue = .TextString.Replace(" ", "").ToUpper
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, DBText))
                HeightValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub

#End Region
    End Class

    Private Class _PipeText
        Inherits _Item
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds an item from a pipe symbol text itself, measuring its width like _DBText.
        ''' BaseValue "1" makes it count as one, Entry is 0 and no layer tail is set.
        ''' </summary>
        Public Sub New(ByRef DBText As DBText)
            ItemKind = _ItemKind.PipeText
            With DBText
                ObjectId = DBText.ObjectId
                If .Rotation <> 0 Then
                    Dim TextRotation As Double = .Rotation
                    .Rotation = 0
                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    .Rotation = TextRotation
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)
                Else
                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                    InsertPoint = gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)
                End If
                BaseValue = "1"
                Entry = 0
            End With
        End Sub
#End Region
    End Class

    Private Class _Block
        Inherits _Item
#Region "Property Set"
        Friend BaseBlock As BlockReference
        Friend MinPoint As Point3d
        Friend MaxPoint As Point3d
        Friend BLine As String
        Friend BPLine As String
        Friend BLLine As String
        Friend BPArea As String
        Friend PBEntryValue As Double
        Friend PLBEntryValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a block item from best-fit extents. The extents' centre is the insert point, and
        ''' BaseValue "1" counts each block as one; MinPoint and MaxPoint are the box every
        ''' containment and intersection test uses.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Block As BlockReference)
            ItemKind = _ItemKind.Block
            BaseBlock = Block
            With Block
                ObjectId = Block.ObjectId
                Dim BlockExtents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                MinPoint = BlockExtents.MinPoint
                MaxPoint = BlockExtents.MaxPoint
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                BaseValue = "1"
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Block))
            End With
        End Sub
#End Region
    End Class

    Private Class _Hatch
        Inherits _Item
#Region "Property Set"
        Friend LongValue As Double
        Friend ShortValue As Double
        Friend HorValue As Double
        Friend VerValue As Double
        Friend LengthValue As Double
        Friend FloorValue As Double
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a hatch item. LONG is the larger extent side, SHORT is area / LONG and LENGTH is
        ''' the square root of the area. For example, area 6 in a 3 × 2 extent gives LONG 3, SHORT 2
        ''' and LENGTH 2.449.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Hatch As Hatch)
            ItemKind = _ItemKind.Hatch
            With Hatch
                ObjectId = .ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Hatch))
                Dim minPoint As Point3d = .GeometricExtents.MinPoint
                Dim maxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim width As Double = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim height As Double = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(width, height)
                ShortValue = Math.Round(area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
#End Region
    End Class

    Private Class _Polygon
        Inherits _Item
#Region "Property Set"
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
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a closed polyline item centred on its centroid. BaseValue is the area and Length
        ''' the perimeter, so SetAddVar adds the perimeter to line sums and the area to BPArea.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline)
            ItemKind = _ItemKind.Polygon
            BasePolyline = New cPolyline(Polyline)
            With Polyline
                ObjectId = Polyline.ObjectId
                InsertPoint = BasePolyline.GetCentroid()
                Length = Admin.AutoCad.Unit.GetLength(.Length)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Polyline))
                ' FENCE is the converted perimeter, or 1 for a zero-length outline, and DEEP is
                ' the converted thickness, or 1 when zero.
                FenceValue = If(.Length = 0, 1, Admin.AutoCad.Unit.GetLength(.Length))
                DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim minPoint As Point3d = .GeometricExtents.MinPoint
                Dim maxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim width As Double = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim height As Double = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(width, height)
                ShortValue = Math.Round(area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                FloorValue = If(.Elevation = 0, 1, Math.Round(.Elevation / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
            End With
        End Sub
#End Region
    End Class

    Private Class _Circle
        Inherits _Item
#Region "Property Set"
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
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds a circle item. The insert point is the extents' centre, BaseValue is the area,
        ''' and both Length and FENCE are the circumference divided by the unit length.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Circle As Circle)
            ItemKind = _ItemKind.Circle
            BasePolyline = New cPolyline(Circle)
            With Circle
                ObjectId = Circle.ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                Length = Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Circle))
                FenceValue = If(.Circumference = 0, 1, Math.Round(.Circumference / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                DeepValue = If(.Thickness = 0, 1, Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim minPoint As Point3d = .GeometricExtents.MinPoint
                Dim maxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim width As Double = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim height As Double = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(width, height)
                ShortValue = Math.Round(area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
#End Region
    End Class


    Private Class _Ellipse
        Inherits _Item
#Region "Property Set"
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
#End Region
#Region "Process Zone Set"
        ''' <summary>
        ''' Builds an ellipse item. Its length comes from the wrapper's underlying polyline rather
        ''' than the ellipse itself, and FENCE reuses that length unless the major radius is zero.
        ''' </summary>
        Public Sub New(ByRef Trans As Transaction, ByRef Ellipse As Ellipse)
            ItemKind = _ItemKind.Ellipse
            BasePolyline = New cPolyline(Ellipse)
            With Ellipse
                ObjectId = Ellipse.ObjectId
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                Dim bLength As Double = BasePolyline.BasePolyline.Length
                Length = Math.Round(bLength / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                BaseValue = Admin.AutoCad.Unit.GetArea(.Area).ToString
                LayerTail = .Layer.Remove(0, 1)
                Entry = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trans, Ellipse))
                FenceValue = If(.MajorRadius = 0, 1, Math.Round(bLength / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero))
                Dim minPoint As Point3d = .GeometricExtents.MinPoint
                Dim maxPoint As Point3d = .GeometricExtents.MaxPoint
                Dim width As Double = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim height As Double = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Dim area As Double = Admin.AutoCad.Unit.GetArea(.Area)
                LengthValue = Math.Round(Math.Sqrt(area), 3, MidpointRounding.AwayFromZero)
                LongValue = Math.Max(width, height)
                ShortValue = Math.Round(area / LongValue, 3, MidpointRounding.AwayFromZero)
                HorValue = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                VerValue = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
#End Region
    End Class

#End Region
End Class
End Namespace
#End If
