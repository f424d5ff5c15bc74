Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Office.Interop

Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem
    ''' <summary>
    ''' The summary sheet's SUMIF formulas spell out 집계표 as literal text and do not read
    ''' _SheetNameSum, so renaming that sheet here would leave those formulas pointing at a sheet
    ''' that does not exist.
    ''' </summary>
    Const _SheetNameSummary = "총괄표"
    Const _SheetNameSum = "집계표"
    Const _SheetNamePerSubName = "부재별"

    ''' <summary>
    ''' psOpenVarDB sets these four together and, on any failure, clears all four. A non-Nothing
    ''' _VarDB therefore means the three recordsets below are open with their indexes set, which is
    ''' all GetClassNameForVarDic checks before it seeks.
    ''' </summary>
    Private _VarDB As Access.Dao.Database
    Private _VarFormulaRS As Access.Dao.Recordset
    Private _VarListRS As Access.Dao.Recordset
    Private _VarClassRS As Access.Dao.Recordset

    ''' <summary>
    ''' 평당분석표: -Sol-BIM 문자의 수량을 부재(요소)별/코드별로 집계하여 집계표 쉬트와 부재별 쉬트 작성
    ''' </summary>
    Public Sub RunPerPyung()
        Dim ThisDrawing As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        _CommandDescription = "평당분석표"
        ThisDrawing.WriteMessage(vbLf & _CommandDescription)

        ' The area is typed as free text. A cancel, a non-number, zero or a negative value ends
        ' the command before any file or transaction is opened. For example "120.5" passes, while
        ' "0" or "abc" stops here. Square is used only by psExcelPerPyung_Sum.
        Dim SquareResult As PromptResult = ThisDrawing.GetString(vbLf & "연면적(M2) : ")
        Dim Square As Double
        If SquareResult.Status <> PromptStatus.OK OrElse Not Double.TryParse(SquareResult.StringResult, Square) OrElse Square <= 0 Then Exit Sub

        _SanDicFile = gfGetSanDicFile()
        If _SanDicFile.Length = 0 Then Exit Sub

        ' The transaction only reads entities. The Finally block disposes it, and that also covers
        ' every Exit Sub inside the Try.
        Dim Trans As Transaction = ThisDrawing.Document.Database.TransactionManager.StartTransaction
        Try
            Dim Ss As SelectionSet = gfGetEntityUserSelection(ThisDrawing, "-Sol-BIM")
            If Ss Is Nothing Then Exit Sub
            ' This must come before the loop. It builds _DicHash and creates empty
            ' _SumRecordPartHash, _SumRecordPart and _CodeDictionary, and the loop and the sorts
            ' below rely on those.
            If pfSanDicHashing() = False Then Exit Sub

            Dim BimDB As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_WORK")
            ' OrElse stops at an empty path, so gfIsOldSolDB is never called with one.
            If BimDB.Length = 0 OrElse Not Sol.SolDatabase.gfIsOldSolDB(BimDB) Then
                MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & BimDB, vbInformation, "SolNetApi")
                Exit Sub
            End If
            _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(Name:=BimDB)
            _DicRS = _DB.OpenRecordset(Name:="사전")
            _SanRS = _DB.OpenRecordset(Name:="산목")
            ' Assigning an index name the table lacks throws. The catch then flags the old layout
            ' and sets both recordsets through psSetIndex3, which needs _IsOldDB set first.
            Try
                _IsOldDB = False
                _DicRS.Index = "sIndex3"
                _SanRS.Index = "sIndex3"
            Catch ex As Exception
                _IsOldDB = True
                psSetIndex3(_DicRS)
                psSetIndex3(_SanRS)
            End Try

            ' A text is skipped without any message when its string does not parse as an element
            ' formula, or when its layer entry and colour have no code.
            For Each Sel As SelectedObject In Ss
                Dim bimTextEnt As DBText = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                Dim elementStru As gElementEntryFormulaStru = Nothing
                If Not gfElementEntryFormula(bimTextEnt.TextString, elementStru) Then Continue For
                ' Built as "layer entry|colour", for example "A01|3", to match the "요소|색상" keys
                ' that pfSanDicHashing stores.
                Dim LayerEntryColor As String = elementStru.LayerEntry & "|" & CStr(bimTextEnt.ColorIndex)
                If Not _DicHash.ContainsKey(LayerEntryColor) Then Continue For
                ' 부재 = 요소명 ("품명^부위" 의 품명)
                psItemSetPerPyung(elementStru.Element.Split("^")(0), _DicHash.Item(LayerEntryColor).Code, Sol.SolGlobal.gCalc.Evaluate(elementStru.Formula))
            Next

            ' _PART_STRU is a structure, so Part in the loop below is a copy. Record is a List,
            ' though, so sorting it through the copy reorders the list that _SumRecordPart holds.
            _SumRecordPart.Sort(Function(a As _PART_STRU, b As _PART_STRU) a.Part.CompareTo(b.Part))
            For Each Part As _PART_STRU In _SumRecordPart
                Part.Record.Sort(Function(a As _REC_STRU, b As _REC_STRU) a.Code.CompareTo(b.Code))
            Next

            ' The first format is the current decimal setting and the other two are "0".
            Dim sDecFormat() As String = {CStr(Admin.AutoCad.Formula.GetDecCurrent), "0", "0"}
            Dim xlApp As Object = Common.Excel.CreateExcel
            If xlApp Is Nothing Then Exit Sub
            ' With this set, Workbooks.Add yields exactly the two worksheets indexed below.
            xlApp.SheetsInNewWorkbook = 2
            Dim WB As Object = xlApp.Workbooks.Add()
            Dim WsSum As Object = WB.Worksheets(1)
            Dim WsPerSubName As Object = WB.Worksheets(2)
            WsSum.Name = _SheetNameSum
            WsPerSubName.Name = _SheetNamePerSubName
            psExcelPerPyung_PerSubName(WsPerSubName, sDecFormat)
            WsSum.Activate()
            psExcelPerPyung_Sum(WsSum, Square)
            Common.Excel.ActivateApplication(xlApp)
            ' COM references are released from the sheets out to the application, and only the
            ' last call passes True.
            Common.Excel.ReleaseObject(WsPerSubName, False)
            Common.Excel.ReleaseObject(WsSum, False)
            Common.Excel.ReleaseObject(WB, False)
            Common.Excel.ReleaseObject(xlApp, True)

            ThisDrawing.WriteMessage(vbLf & _CommandDescription & " 완료!")
        Catch ex As Exception
            ThisDrawing.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
        Finally
            ' Each recordset is closed before the database that owns it.
            Trans.Dispose()
            If _DicRS IsNot Nothing Then _DicRS.Close() : _DicRS = Nothing
            If _SanRS IsNot Nothing Then _SanRS.Close() : _SanRS = Nothing
            If _DB IsNot Nothing Then _DB.Close() : _DB = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' 변수사전(SOLCAD_MDBFILE_VARDIC) 열기: 산식(요소) → 목록(키) → 분류(키). 열지 못하면 닫힌 채로 둔다.
    ''' </summary>
    Private Sub psOpenVarDB()
        ' Closing first means a repeat call never leaves earlier handles open.
        psCloseVarDB()

        Dim sPath As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_MDBFILE_VARDIC")
        ' With no path or no file, every handle stays Nothing, and GetClassNameForVarDic then
        ' gives "(없음)" for every element.
        If (sPath.Length = 0) OrElse (Not IO.File.Exists(sPath)) Then Exit Sub

        Try
            If Not Sol.SolDatabase.gfUpgradeVarDicDB(sPath) Then Exit Sub

            _VarDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sPath)
            _VarFormulaRS = _VarDB.OpenRecordset("산식")
            _VarFormulaRS.Index = "요소"
            _VarListRS = _VarDB.OpenRecordset("목록")
            _VarListRS.Index = "키"
            _VarClassRS = _VarDB.OpenRecordset("분류")
            _VarClassRS.Index = "키"
        Catch Ex As Exception
            psCloseVarDB()
        End Try
    End Sub

    Private Sub psCloseVarDB()
        If _VarFormulaRS IsNot Nothing Then _VarFormulaRS.Close() : _VarFormulaRS = Nothing
        If _VarListRS IsNot Nothing Then _VarListRS.Close() : _VarListRS = Nothing
        If _VarClassRS IsNot Nothing Then _VarClassRS.Close() : _VarClassRS = Nothing
        If _VarDB IsNot Nothing Then _VarDB.Close() : _VarDB = Nothing
    End Sub

    ''' <summary>
    ''' 요소의 변수사전 분류 명칭. 찾지 못하면 "(없음)". VarDic 에 요소별로 저장해 두고 다시 찾지 않는다.
    ''' </summary>
    Private Function GetClassNameForVarDic(ByRef VarDic As Dictionary(Of String, String), ByVal Element As String) As String
        ' Misses are cached as "(없음)" too, so each element is looked up at most once for each
        ' VarDic. The lookup chains 산식 by 요소, then 목록 by 목록키, then 분류 by 분류키, and ends at 명칭.
        If VarDic.ContainsKey(Element) Then Return VarDic.Item(Element)

        Dim ClassName As String = _NULL
        If _VarDB IsNot Nothing Then
            _VarFormulaRS.Seek("=", Element)
            If Not _VarFormulaRS.NoMatch Then
                _VarListRS.Seek("=", _VarFormulaRS.Fields("목록키").Value)
                If Not _VarListRS.NoMatch Then
                    _VarClassRS.Seek("=", _VarListRS.Fields("분류키").Value)
                    If Not _VarClassRS.NoMatch Then ClassName = "" & _VarClassRS.Fields("명칭").Value
                End If
            End If
        End If

        VarDic.Add(Element, ClassName)
        Return ClassName
    End Function

    ''' <summary>
    ''' 산출사전(_SanDicFile) 사전의 "요소|색상" → 자재코드/속성/목록키. 집계 목록도 새로 만든다.
    ''' </summary>
    Private Function pfSanDicHashing() As Boolean
        ' If the upgrade fails, nothing is opened and the caller stops.
        If Not Sol.SolDatabase.gfUpgradeSanEntryDicDB(_SanDicFile) Then Return False

        Dim db As Access.Dao.Database = Nothing
        Dim rs As Access.Dao.Recordset = Nothing
        Try
            db = Common.Database.MDB.DaoDBEngine.OpenDatabase(_SanDicFile)
            rs = db.OpenRecordset("Select 목록키,자재코드,요소,색상,속성 From 사전")

            _DicHash = New Dictionary(Of String, _CODEANDPROPSTRU)
            Do While Not rs.EOF
                ' For example, 요소 "A01" with 색상 3 gives "A01|3", the same form that the callers
                ' build from each text.
                Dim Key As String = rs.Fields("요소").Value & "|" & rs.Fields("색상").Value
                Dim Code As String = "" & rs.Fields("자재코드").Value
                ' 코드가 없는 행은 제외, 같은 키는 처음 행만
                If Code.Length > 0 AndAlso Not _DicHash.ContainsKey(Key) Then
                    Dim CodeStru As _CODEANDPROPSTRU
                    CodeStru.ListKey = rs.Fields("목록키").Value
                    CodeStru.Code = Code
                    ' Appending a space means an empty or Null 속성 yields ' ' instead of throwing.
                    ' For example "M1" gives 'M', and "" gives ' '.
                    CodeStru.Prop = ("" & rs.Fields("속성").Value & " ").Chars(0)
                    _DicHash.Add(Key, CodeStru)
                End If
                rs.MoveNext()
            Loop

            ' These are created fresh on every successful call, so each run aggregates from empty.
            _SumRecordPartHash = New Dictionary(Of String, Integer)
            _SumRecordPart = New List(Of _PART_STRU)
            _CodeDictionary = New Dictionary(Of String, _REC_STRU)
            Return True
        Catch ex As Exception
            ' Any failure while reading shows this message and returns False. The Finally block
            ' closes the recordset and then the database in both cases.
            MessageBox.Show("산출사전을 열 수 없습니다.", _CommandDescription, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            If rs IsNot Nothing Then rs.Close()
            If db IsNot Nothing Then db.Close()
        End Try
    End Function

    ''' <summary>
    ''' 엑셀 자재 산출서: 총괄표, 집계표, 산출근거 쉬트 (집계표는 총괄표 행을, 산출근거는 집계표 행을 참조)
    ''' </summary>
    Private Sub psMakeExcel(ByRef sDatas As List(Of gNordaToDataStru))
        Dim sDecFormat() As String = {CStr(Admin.AutoCad.Formula.GetDecCurrent), "0", "0"}
        ' These are recreated for every workbook. _PartRowHash is filled by psExcel_Summary, which
        ' runs first.
        _PartCodeHash = New Dictionary(Of String, Integer)
        _PartRowHash = New Dictionary(Of String, Integer)

        Dim xlApp As Object = Common.Excel.CreateExcel
        If xlApp Is Nothing Then Exit Sub
        xlApp.SheetsInNewWorkbook = 3
        Dim WB As Object = xlApp.Workbooks.Add()
        Dim WsSummary As Object = WB.Worksheets(1)
        Dim WsSum As Object = WB.Worksheets(2)
        Dim WsSan As Object = WB.Worksheets(3)
        WsSummary.Name = _SheetNameSummary
        WsSum.Name = _SheetNameSum
        WsSan.Name = _SheetNameSan

        ' The Summary sheet is written first so that its part rows are recorded before the other
        ' sheets are built.
        Try
            psExcel_Summary(WsSummary, sDecFormat)
            psExcel_Sum(WsSum, sDecFormat)
            psExcel_San(sDatas, WsSan, sDecFormat)
            WsSummary.Activate()
        Finally
            Common.Excel.ActivateApplication(xlApp)
            Common.Excel.ReleaseObject(WsSan, False)
            Common.Excel.ReleaseObject(WsSum, False)
            Common.Excel.ReleaseObject(WsSummary, False)
            Common.Excel.ReleaseObject(WB, False)
            Common.Excel.ReleaseObject(xlApp, True)
        End Try
    End Sub

    ''' <summary>
    ''' 총괄표: 부위(또는 분류, 부호 색상)별 재료비/노무비/경비/합계. 집계표 B열(부위)로 SUMIF.
    ''' </summary>
    Private Sub psExcel_Summary(ByRef sWS As Object, ByRef sDecFormat() As String)
        psExcelDefaultSet(sWS)
        psExcelSummaryColFormat(sWS, sDecFormat)

        sWS.Range("A1").Value = "부위"
        sWS.Range("B1").Value = "재료비"
        sWS.Range("C1").Value = "노무비"
        sWS.Range("D1").Value = "경비"
        sWS.Range("E1").Value = "합계"

        ' Row 1 holds the headers, so parts start on row 2.
        Dim nRow As Integer = 1
        For Each Line In _SumRecordPart
            nRow += 1
            ' Dictionary.Add throws on a repeated key, so each part may appear in _SumRecordPart
            ' only once.
            _PartRowHash.Add(Line.Part, nRow)
            sWS.Range("A" & nRow).Value = Line.Part
            ' Row 2, for example, sums column N of 집계표 over the rows whose B matches A2. N, P and
            ' R are the 금액 columns under 재료비, 노무비 and 경비 in the shared header.
            sWS.Range("B" & nRow).Value = "=SUMIF(집계표!B:B,A" & nRow & ",집계표!N:N)"
            sWS.Range("C" & nRow).Value = "=SUMIF(집계표!B:B,A" & nRow & ",집계표!P:P)"
            sWS.Range("D" & nRow).Value = "=SUMIF(집계표!B:B,A" & nRow & ",집계표!R:R)"
            sWS.Range("E" & nRow).Value = "=B" & nRow & "+C" & nRow & "+D" & nRow
        Next
        ' The totals row follows the last part. With three parts on rows 2 to 4, it lands on row 5
        ' as =SUM(B2:B4).
        nRow += 1
        sWS.Range("A" & nRow).Value = "[ 합  계 ]"
        For Each Col As String In {"B", "C", "D", "E"}
            sWS.Range(Col & nRow).Value = "=SUM(" & Col & "2:" & Col & (nRow - 1) & ")"
        Next

        Admin.Excel.LineDraw(sWS, "A1:E" & nRow)
    End Sub

    ''' <summary>
    ''' 집계표 헤더: 산출근거 헤더와 같은 열 구성(A, C~E 열은 숨김), U 열은 쓰지 않는다.
    ''' </summary>
    Private Sub psExcelSumHeader(ByRef sWS As Object)
        ' The full two-row header is reused and only U1's text is then cleared. The U1:U2 merge
        ' stays in place.
        psExcelSanHeader(sWS)
        sWS.Range("U1").Value = ""
    End Sub

    ''' <summary>
    ''' A single header row from A to H, with no merged cells.
    ''' </summary>
    Private Sub psExcelPerPyung_PerSubNameHeader(ByRef sWS As Object)
        With sWS
            .Range("A1").Value = "부재"
            .Range("B1").Value = "자재코드"
            .Range("C1").Value = "명칭"
            .Range("D1").Value = "규격"
            .Range("E1").Value = "단위"
            .Range("F1").Value = "수량"
            .Range("G1").Value = "환산계수"
            .Range("H1").Value = "환산수량"
        End With
    End Sub

End Class
End Namespace
