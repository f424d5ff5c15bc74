' Builds Excel quantity reports from a drawing. It pairs each user-selected symbol text with the
' area box that contains it and with a calculation-box polyline. It then gathers the texts lying
' inside that polyline and passes the filtered, sorted list to the report builder chosen by
' ExcelOption. RunExcel runs the steps in a fixed order: ReadySymbolList, SetSymbolBoxText,
' SetSymbolBox, AddSolbomTextList, DeleteSymbolListByNullNordatoText, then Sorts. Each step reads
' what the previous one left in shared fields such as _SymBolList, _SymbolBoxList and _LevelHash.
' The Access dictionary database and recordsets are opened per run and closed in RunExcel's
' Finally block.
Imports Microsoft.Office.Interop
Imports ICSharpCode.SharpZipLib
Imports cytalia.RalriLia.GlobalSolCAD
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Sol
Imports cytalia.Common
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.Linq
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad.ObjectManager
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Widget
Imports cytalia.RalriLia.DiagramModule
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText


    Private _ED As Editor
    ''' <summary>
    ''' Opened at the start of each run on the "사전" table. AddSolbomTextList seeks its recordset,
    ''' and both are closed and set to Nothing before RunExcel returns.
    ''' </summary>
    Private _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
    Private _SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset
    ''' <summary>
    ''' True when the main database lacks the newer index names and the legacy index names had to be
    ''' used instead.
    ''' </summary>
    Private _IsOldDB As Boolean
    Private _MainDB As Microsoft.Office.Interop.Access.Dao.Database
    ''' <summary>
    ''' Read once in the constructor from a stored setting, with 200 used when the setting is empty.
    ''' </summary>
    Private _Entry_TextHeight As Double
    Private _SymBolList As List(Of _SymbolText)
    Private _SymbolBoxList As List(Of _SymbolBox)
    ''' <summary>
    ''' Deepest area-box level found over all symbols, kept only for the Complex option. It stays -1
    ''' until a symbol lands inside an area box.
    ''' </summary>
    Private _SumMaxLevel As Integer = -1
    ''' <summary>
    ''' Values start at -1 and are raised to the deepest level seen. The key is an entry string for
    ''' ComplexPerEntry and a boxed color index otherwise.
    ''' </summary>
    Private _LevelHash As Dictionary(Of Object, Integer) '칼라*-1 => 레벨
    Private _LevelList As List(Of _Level)

    Private _MasterSanCodeHash As Dictionary(Of String, String) '산출부호 => 산출목표부호


    Private Const _DecimalPoint_Qty As Integer = 3
    ''' <summary>
    ''' Decimal places kept for SanQty; the value is truncated, not rounded to nearest.
    ''' </summary>
    Private Const _DecimalPoint_QtySan As Integer = 4


    ''' <summary>
    ''' Set by RunExcel from the option. When True, AddSolbomTextList evaluates each collected
    ''' text's formula.
    ''' </summary>
    Private _IsSanQty As Boolean '산출수량 여부

    ''' <summary>
    ''' When True, any collected text whose entry code and symbol color have no dictionary row is
    ''' skipped.
    ''' </summary>
    Private _IsColorUse As Boolean
    Private _ColorConfigIndexHash As Dictionary(Of String, Admin.Config.QtySum.ColorItem)

    Private _Construct_ProjectName As String
    Private _Construct_Company As String
    Private _Construct_Floor As String
    Private _Construct_San As String

    Public Sub New()
        Dim FontHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If FontHeight.Length = 0 Then
            FontHeight = CStr(200.0)
        End If
        ' Relies on implicit String-to-Double conversion, so a non-numeric setting makes the
        ' constructor throw.
        _Entry_TextHeight = FontHeight

    End Sub

    ''' <summary>
    ''' Returns False when the selection is cancelled, a file is missing or invalid, no boxes are
    ''' found, or an exception occurs. Once a report builder has run, it returns True, and the
    ''' builder's own result is only written to the command line.
    ''' </summary>
    Public Function RunExcel(ByVal IsColorUse As Boolean, ByVal ExcelOption As ExcelOption) As Boolean
        _IsFirstSheet = True
        _IsColorUse = IsColorUse
        _ExcelOption = ExcelOption

        _ED = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim ProgressName As String = ""
        ' The option chooses both the progress title and whether formula quantities are computed.
        Select Case _ExcelOption
            Case ExcelOption.Basic
                ProgressName = "엑셀 기초산출서 만들기"
                _IsSanQty = False
            Case ExcelOption.A4
                ProgressName = "엑셀 기초산출서 만들기(A4)"
                _IsSanQty = False
            Case ExcelOption.Complex
                ProgressName = "엑셀 단계별집계/산출서 만들기"
                _IsSanQty = True
            Case ExcelOption.ComplexPerColorIndex
                ProgressName = "엑셀 단계별집계/산출서 만들기(부호색상별)"
                _IsSanQty = True
            Case ExcelOption.ComplexPerEntry
                ProgressName = "엑셀 단계별집계/산출서 만들기(부호엔트리별)"
                _IsSanQty = True
            Case ExcelOption.Construct
                ProgressName = "엑셀 건축부재별집계/산출서 만들기(부호색상별)"
                _IsSanQty = True
        End Select

        _ED.WriteMessage(vbLf & ProgressName)

        Dim tr As Transaction = _ED.Document.Database.TransactionManager.StartTransaction
        Dim pm As New Common.AutoCad.ProgressMeter

        ' Matches the seven MeterProgress calls made further down.
        pm.SetLimit(7)

        Try
            SolDatabase.gsSolPathStandBy()

            _Separator = {SolGlobal.gKindNameDelimiter, SolGlobal.gSanKindNameDelimiter}

            'select any entity
            Dim SolSizeTextSels As SelectionSet = mAutoCADSelection.gfGetTextUserSelection(_ED, "!솔부호")
            If SolSizeTextSels Is Nothing Then
                Return False
            End If

            Dim SanFile = gfGetSanDicFile()
            If SanFile.Length = 0 Then
                Return False
            End If

            Try
                ' The dictionary file is upgraded before opening, so the index set below exists.
                If Not SolDatabase.gfUpgradeSanEntryDicDB(SanFile) Then Return False

                _SanDicDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(SanFile)
                _SanDicRS = _SanDicDB.OpenRecordset("사전")
                ' The Seek in AddSolbomTextList passes an entry code and then a color index, and
                ' it depends on this index matching that key order.
                _SanDicRS.Index = "요소색상"
            Catch ex As Exception
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
                MessageBox.Show(ex.Message, ProgressName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Select Case _ExcelOption
                ' Only the summary options need the main database, and it must pass the old-format
                ' check before it is opened.
                Case ExcelOption.Complex, ExcelOption.ComplexPerColorIndex, ExcelOption.ComplexPerEntry, ExcelOption.Construct
                    Dim CurrentTargetFile As String = gfGetWorkFile()
                    If CurrentTargetFile.Length = 0 Then
                        Return False
                    Else
                        If Not SolDatabase.gfIsOldSolDB(CurrentTargetFile) Then
                            MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & CurrentTargetFile, MsgBoxStyle.Information, "SolNetApi")
                            Return False
                        End If
                    End If

                    _MainDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(CurrentTargetFile)
                    _MainDicRS = _MainDB.OpenRecordset("사전")
                    _MainSanRS = _MainDB.OpenRecordset("산목")

                    ' DAO throws when an index name does not exist, so a failure here switches
                    ' both recordsets to the legacy index names.
                    Try
                        _IsOldDB = False
                        _MainDicRS.Index = "sIndex3"
                        _MainSanRS.Index = "sIndex2"
                    Catch ex As Exception
                        _IsOldDB = True
                        _MainDicRS.Index = "SolmoonIndex3"
                        _MainSanRS.Index = "SolmoonIndex2"
                    End Try
            End Select

            pm.Start("분석...")

            pm.MeterProgress()
            ' Area boxes supply the text whose delimiter-separated parts give each symbol's level.
            Dim KindBoxs As List(Of SolAreaBox) = SolAreaBox.GetSanAreaBoxList(tr)
            If KindBoxs.Count = 0 Then
                pm.Stop()
                _ED.WriteMessage(vbLf & ProgressName & " 공종/산출공종 박스가 없습니다.")
                Return False
            End If

            pm.MeterProgress()
            Dim CalcBoxs As SelectionSet = mAutoCADSelection.gfGetPolylineAtScreen(_ED, "!솔박스")
            If CalcBoxs Is Nothing Then
                pm.Stop()
                _ED.WriteMessage(vbLf & ProgressName & " 산출박스 박스가 없습니다.")
                Return False
            End If

            ' Each polyline is wrapped once, and every symbol searches this same list in
            ' SetSymbolBox.
            _SymbolBoxList = New List(Of _SymbolBox)
            For Each Sym As SelectedObject In CalcBoxs
                Dim SymbolPLine As Polyline = DirectCast(tr.GetObject(Sym.ObjectId, OpenMode.ForRead), Polyline)
                Dim SymbolBox As New _SymbolBox(SymbolPLine)
                _SymbolBoxList.Add(SymbolBox)
            Next

            pm.MeterProgress()
            _SymBolList = New List(Of _SymbolText)
            ' Must run before SetSymbolBoxText, because that method reads _LevelHash keys with the
            ' indexer, which throws for an absent key.
            ReadySymbolList(tr, SolSizeTextSels)

            pm.MeterProgress()
            SetSymbolBoxText(KindBoxs)
            pm.MeterProgress()
            SetSymbolBox()

            pm.MeterProgress()
            AddSolbomTextList(tr)
            pm.MeterProgress()

            ' Removing unusable symbols before sorting keeps them out of every report builder.
            DeleteSymbolListByNullNordatoText()
            Sorts()

            Dim ret As Boolean
            Select Case _ExcelOption
                Case ExcelOption.Basic
                    ret = MakeExcel_Basic()
                Case ExcelOption.A4
                    ret = MakeExcel_A4()
                Case ExcelOption.Complex
                    ret = Make_StepPerSum()
                ' These three options share one builder, which works from the _LevelList built in
                ' Sorts.
                Case ExcelOption.ComplexPerColorIndex, ExcelOption.ComplexPerEntry, ExcelOption.Construct
                    ret = Make_StepPerSumPerColorIndexs()
            End Select
            If ret Then
                _ED.WriteMessage(vbLf & ProgressName & " 완료!")
            Else
                _ED.WriteMessage(vbLf & ProgressName & " 실패!")
            End If

            ' Closed and set to Nothing here, so the null checks in Finally skip them.
            _SanDicRS.Close()
            _SanDicRS = Nothing
            _SanDicDB.Close()
            _SanDicDB = Nothing

            Return True

        Catch ex As System.Exception
            _ED.WriteMessage(vbLf & ProgressName & " 오류! " & ex.Message)
            Return False
        Finally
            pm.Dispose()
            If _SanDicRS IsNot Nothing Then
                _SanDicRS.Close()
                _SanDicRS = Nothing
            End If
            If _SanDicDB IsNot Nothing Then
                _SanDicDB.Close()
                _SanDicDB = Nothing
            End If
            If _MainDicRS IsNot Nothing Then
                _MainDicRS.Close()
                _MainDicRS = Nothing
            End If
            If _MainSanRS IsNot Nothing Then
                _MainSanRS.Close()
                _MainSanRS = Nothing
            End If
            If _MainDB IsNot Nothing Then
                _MainDB.Close()
                _MainDB = Nothing
            End If
            tr.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Sorts the symbols, and for the per-color and per-entry options turns _LevelHash into
    ''' _LevelList ordered by color index or entry. _LevelHash is Nothing afterwards for those
    ''' options.
    ''' </summary>
    Private Sub Sorts()
        _SymBolList.Sort(New _SymbolText_Sorter)

        Select Case _ExcelOption
            Case ExcelOption.ComplexPerColorIndex, ExcelOption.Construct
                _LevelList = New List(Of _Level)
                For Each ColorIndex As Integer In _LevelHash.Keys
                    Dim Level As Integer = _LevelHash(ColorIndex)
                    ' A level still at -1 means no symbol with that key fell inside an area box,
                    ' so that key gets no level row.
                    If Level > 0 Then
                        Dim o As New _Level(ColorIndex, "", Level)
                        _LevelList.Add(o)
                    End If
                Next
                _LevelList.Sort(Function(a, b) a.ColorIndex.CompareTo(b.ColorIndex))
                _LevelHash.Clear()
                _LevelHash = Nothing
            Case ExcelOption.ComplexPerEntry
                _LevelList = New List(Of _Level)
                For Each Entry As String In _LevelHash.Keys
                    Dim Level As Integer = _LevelHash(Entry)
                    If Level > 0 Then
                        Dim o As New _Level(0, Entry, Level)
                        _LevelList.Add(o)
                    End If
                Next
                ' String.CompareTo is a culture-sensitive comparison, so entries are ordered by
                ' the current culture.
                _LevelList.Sort(Function(a, b) a.Entry.CompareTo(b.Entry))
                _LevelHash.Clear()
                _LevelHash = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Wraps every selected text as a _SymbolText and seeds _LevelHash with one -1 entry per
    ''' distinct key.
    ''' </summary>
    Private Sub ReadySymbolList(ByVal Trans As Transaction,
                                ByVal SolSizeTextSels As SelectionSet)
        _LevelHash = New Dictionary(Of Object, Integer)
        For Each Sym As SelectedObject In SolSizeTextSels
            Dim SolSizeText As DBText = DirectCast(Trans.GetObject(Sym.ObjectId, OpenMode.ForRead), DBText)
            ' ByLayer texts are all keyed by 255 here.
            Dim ColorIndex As Integer = If(SolSizeText.ColorIndex = gCAD_COLOR_BYLAYER, 255, SolSizeText.ColorIndex) '램덤칼라처리
            Dim SymbolText As New _SymbolText(SolSizeText, Trans, _ExcelOption)
            ' Dictionary(Of Object) compares boxed integers by value, so later lookups with a
            ' plain Integer find this key.
            Dim Key As Object = If(_ExcelOption = ExcelOption.ComplexPerEntry, CObj(SymbolText.Entry), ColorIndex)
            ' Repeated colors or entries keep a single key.
            If Not _LevelHash.ContainsKey(Key) Then
                _LevelHash.Add(Key, -1)
            End If
            _SymBolList.Add(SymbolText)
        Next
    End Sub

    ''' <summary>
    ''' For each symbol that has a calculation box, collects the texts inside that box, optionally
    ''' filters them through the dictionary, and computes their quantities.
    ''' </summary>
    Private Sub AddSolbomTextList(ByVal Trans As Transaction)

        For Each SymbolText As _SymbolText In _SymBolList
            If SymbolText.SymbolBox IsNot Nothing Then
                Dim SymbolBox As _SymbolBox = SymbolText.SymbolBox

                Dim SelectionSets As SelectionSet =
                    GetNordaToTextScreen(_ED, SymbolBox.MinPoint, SymbolBox.MaxPoint)

                If SelectionSets IsNot Nothing Then

                    Dim ColorIndex As Integer = SymbolText.ColorIndex

                    ' Walks the selection backwards, so NordaToTextList is filled in reverse
                    ' selection order.
                    For i As Integer = SelectionSets.Count - 1 To 0 Step -1
                        Dim DbTex2 As DBText = DirectCast(Trans.GetObject(SelectionSets.Item(i).ObjectId, OpenMode.ForRead), DBText)
                        Dim CenterPos As Point3d = Common.AutoCad.Geometry.GetCenter2d(DbTex2.GeometricExtents.MinPoint, DbTex2.GeometricExtents.MaxPoint)

                        ' For example, with a box from (0,0) to (100,50), a text whose extents run
                        ' from x=100 to x=110 has its center at x=105 and is left out.
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(SymbolBox.MinPoint, SymbolBox.MaxPoint, CenterPos) Then
                            Dim NordaToText As New _NordaToText(DbTex2)

                            If _IsColorUse Then
                                ' DAO Seek matches against the current index fields in order: the
                                ' entry code, then the symbol's color.
                                _SanDicRS.Seek("=", NordaToText.EntryCode, ColorIndex)
                                If _SanDicRS.NoMatch Then
                                    Continue For
                                End If
                            End If

                            If _IsSanQty Then
                                ' The formula result is cut to four decimals toward zero for
                                ' positive values; for example, 2.71828 becomes 2.7182.
                                NordaToText.SanQty = Common.MathF.Round(
                                    CDec(SolGlobal.gCalc.Evaluate(NordaToText.Formula)), _DecimalPoint_QtySan, Common.MathF.RoundMode.RoundDown)
                            End If
                            SymbolText.NordaToTextList.Add(NordaToText)
                        End If
                    Next

                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Drops symbols that lie outside every area box (empty BoxText) and symbols that collected no
    ''' texts.
    ''' </summary>
    Private Sub DeleteSymbolListByNullNordatoText()
        Dim DeleteIndexs As New List(Of Integer)
        ' Indices are gathered from high to low, so each RemoveAt leaves the indices still to be
        ' removed valid. For example, removing [4, 1] deletes 4 first and 1 still points to the
        ' same item.
        For i = _SymBolList.Count - 1 To 0 Step -1
            If String.IsNullOrEmpty(_SymBolList(i).BoxText) Then
                DeleteIndexs.Add(i)
            Else
                If _SymBolList(i).NordaToTextList Is Nothing Then
                    DeleteIndexs.Add(i)
                Else
                    If _SymBolList(i).NordaToTextList.Count = 0 Then
                        DeleteIndexs.Add(i)
                    End If
                End If
            End If
        Next
        For Each i In DeleteIndexs
            _SymBolList.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' Links each symbol to the first calculation box whose CheckPosition lies within the symbol
    ''' text's own extents. Symbols with no match keep SymbolBox as Nothing and are skipped by
    ''' AddSolbomTextList.
    ''' </summary>
    Private Sub SetSymbolBox()
        For Each SymbolText As _SymbolText In _SymBolList
            Dim SymbolTextMinPoint As Point3d = SymbolText.PosMinPoint
            Dim SymbolTextMaxPoint As Point3d = SymbolText.PosMaxPoint

            For Each SymbolBox As _SymbolBox In _SymbolBoxList
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(SymbolTextMinPoint, SymbolTextMaxPoint, SymbolBox.CheckPosition) Then
                    SymbolText.SymbolBox = SymbolBox
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gives each symbol the text of the first area box that contains its position. For the summary
    ''' options it also records the deepest level found.
    ''' </summary>
    Private Sub SetSymbolBoxText(ByRef KindBoxs As List(Of SolAreaBox))
        Select Case _ExcelOption
            Case ExcelOption.Basic, ExcelOption.A4
                For Each SymbolText As _SymbolText In _SymBolList
                    Dim SymbolTextPosition As Point3d = SymbolText.Position
                    For Each KindBox As SolAreaBox In KindBoxs
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(KindBox.MinPoint, KindBox.MaxPoint, SymbolTextPosition) Then
                            SymbolText.SetBoxText(KindBox.Text)
                            Exit For
                        End If
                    Next
                Next
            Case ExcelOption.Complex
                For Each SymbolText As _SymbolText In _SymBolList
                    Dim SymbolTextPosition As Point3d = SymbolText.Position
                    For Each KindBox As SolAreaBox In KindBoxs
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(KindBox.MinPoint, KindBox.MaxPoint, SymbolTextPosition) Then
                            SymbolText.SetBoxText(KindBox.Text)
                            ' Level is the count of parts after trimming the delimiters from both
                            ' ends. For example, with "|" as a delimiter, "|A|B|C|" becomes
                            ' "A|B|C", which gives 3.
                            Dim level As Integer = KindBox.Text.TrimStart(_Separator).TrimEnd(_Separator).Split(_Separator).Length
                            ' Keeps only the largest level seen over all symbols.
                            If _SumMaxLevel >= level Then Exit For
                            _SumMaxLevel = level
                            Exit For
                        End If
                    Next
                Next
            Case ExcelOption.ComplexPerColorIndex, ExcelOption.Construct
                For Each SymbolText As _SymbolText In _SymBolList
                    Dim SymbolTextPosition As Point3d = SymbolText.Position
                    Dim ColorIndex As Integer = SymbolText.ColorIndex

                    For Each KindBox As SolAreaBox In KindBoxs
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(KindBox.MinPoint, KindBox.MaxPoint, SymbolTextPosition) Then
                            SymbolText.SetBoxText(KindBox.Text)
                            Dim level As Integer = KindBox.Text.TrimStart(_Separator).TrimEnd(_Separator).Split(_Separator).Length
                            Dim OldLevel As Integer = _LevelHash(ColorIndex)
                            ' Only raises the stored level, so a key's level ends as the deepest
                            ' box depth among its symbols.
                            If OldLevel < level Then
                                OldLevel = level
                            End If
                            _LevelHash(ColorIndex) = OldLevel
                            Exit For
                        End If
                    Next
                Next
            Case ExcelOption.ComplexPerEntry
                For Each SymbolText As _SymbolText In _SymBolList
                    Dim SymbolTextPosition As Point3d = SymbolText.Position
                    Dim Entry As String = SymbolText.Entry

                    For Each KindBox As SolAreaBox In KindBoxs
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(KindBox.MinPoint, KindBox.MaxPoint, SymbolTextPosition) Then
                            SymbolText.SetBoxText(KindBox.Text)
                            Dim level As Integer = KindBox.Text.TrimStart(_Separator).TrimEnd(_Separator).Split(_Separator).Length
                            ' Same maximum tracking as the color case, but keyed by the symbol's
                            ' entry string.
                            Dim OldLevel As Integer = _LevelHash(Entry)
                            If OldLevel < level Then
                                OldLevel = level
                            End If
                            _LevelHash(Entry) = OldLevel
                            Exit For
                        End If
                    Next
                Next
        End Select
    End Sub

End Class

End Namespace
