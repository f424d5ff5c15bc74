' Builds an Excel material take-off from "-Sol-BIM" texts in the active drawing, grouped by part,
' by variable-dictionary class or by symbol colour. Run collects the texts, parses each one, and
' keeps only those whose layer entry and colour are found in _DicHash. It then counts identical
' entries per element and part, sorts the groups and hands them to psMakeExcel. The DAO recordsets
' and the transaction are opened inside Run and released in its outer Finally. The _DicHash and
' _SumRecordPartHash dictionaries are set to Nothing when the run ends.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Office.Interop
Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem
    ''' <summary>
    ''' Set to True only when the "sIndex3" index cannot be assigned directly and psSetIndex3 is
    ''' used for the three recordsets instead.
    ''' </summary>
    Private _IsOldDB As Boolean
    Const _NULL As String = "(없음)"
    Private _DB As Access.Dao.Database
    Private _DicRS As Access.Dao.Recordset
    Private _SanRS As Access.Dao.Recordset
    Private _ListRS As Access.Dao.Recordset

    ''' <summary>
    ''' Cleared and set to Nothing after the Excel step, so it lives only for one Run.
    ''' </summary>
    Private _SumRecordPartHash As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Sorted by Part after the counting loop, and each entry's Record list is sorted by Code.
    ''' </summary>
    Private _SumRecordPart As List(Of _PART_STRU)
    ''' <summary>
    ''' Keyed by "LayerEntry|ColorIndex"; an item without a key here is left out of the take-off
    ''' altogether.
    ''' </summary>
    Private _DicHash As Dictionary(Of String, _CODEANDPROPSTRU)
    Private _SanDicFile As String
    ''' <summary>
    ''' Prefix for every status message, chosen from the mode at the start of Run.
    ''' </summary>
    Private _CommandDescription As String
    Private _ExcelOption As ExcelOption

    ''' <summary>
    ''' Runs one take-off in the given mode: selection, counting, sorting, the Excel output, then
    ''' cleanup in the outer Finally.
    ''' </summary>
    Public Sub Run(ByVal ExcelOption As ExcelOption)
        _ExcelOption = ExcelOption
        Dim ThisDrawing As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' There is no Case Else, so any other option value leaves the description unchanged.
        Select Case _ExcelOption
            Case ExcelOption.Part
                _CommandDescription = "자재 산출서(부위별)"
            Case ExcelOption.ClassName
                _CommandDescription = "자재 산출서(변수사전 분류별)"
            Case ExcelOption.SymbolColor
                _CommandDescription = "자재 산출서(부호 색상별)"
        End Select

        ThisDrawing.WriteMessage(vbLf & _CommandDescription)
        ' Before the Try block the Finally is not yet active, so the early exits here must call
        ' psCloseVarDB themselves.
        psOpenVarDB()
        _SanDicFile = gfGetSanDicFile()   '2023.05 산목 변수사전 추가
        If _SanDicFile.Length = 0 Then psCloseVarDB() : Exit Sub
        ' The first three entries are read as separators, so the config must return at least
        ' three.
        Dim pSeparations() As String = Sol.SolDatabase.gfConfigSeps()
        If pSeparations Is Nothing Then psCloseVarDB() : Exit Sub
        Dim lpLayerEntrySep As String = pSeparations(0)
        Dim lpEntTextSep As String = pSeparations(1)
        Dim lpSubPartSep As String = pSeparations(2)
        ' The transaction is only used to open entities for reading and is disposed in the outer
        ' Finally without a commit.
        Dim Trans As Transaction = ThisDrawing.Document.Database.TransactionManager.StartTransaction

        Try
            Dim BimList As New List(Of _NordaToText)
            ' Symbol-colour mode needs three screen selections; if any one returns Nothing, the
            ' command ends and the Finally still releases everything.
            If _ExcelOption = ExcelOption.SymbolColor Then
                Dim NordaToE1Text As SelectionSet = GetNordaToTextAndColorE1Text(ThisDrawing)
                If NordaToE1Text Is Nothing Then Exit Sub
                Dim NordatoTextScreen As SelectionSet = GetNordatoTextAtScreen(ThisDrawing)  '-Sol-Bim
                If NordatoTextScreen Is Nothing Then Exit Sub
                Dim ScreenSolBox As SelectionSet = GetSolBoxAtScreen(ThisDrawing)
                If ScreenSolBox Is Nothing Then Exit Sub

                Dim NordaToTextList As New List(Of _NordaToText)
                For Each sol As SelectedObject In NordatoTextScreen
                    Dim bimTextEnt As DBText = Trans.GetObject(sol.ObjectId, OpenMode.ForRead)
#Disable Warning BC40000 ' 형식 또는 멤버가 사용되지 않습니다.
                    Dim BimTextClass As New _NordaToText(bimTextEnt, ExcelOption.Part)
#Enable Warning BC40000 ' 형식 또는 멤버가 사용되지 않습니다.
                    NordaToTextList.Add(BimTextClass)
                Next
                Dim SolBoxList As New List(Of _SolBox)
                For Each sol As SelectedObject In ScreenSolBox
                    Dim boxPoly As Polyline = Trans.GetObject(sol.ObjectId, OpenMode.ForRead)
                    Dim BimBoxClass As New _SolBox(boxPoly)
                    SolBoxList.Add(BimBoxClass)
                Next
                ' Maps each colour index to the text of the first "-Sol-E1" text with that colour;
                ' later texts of the same colour are ignored.
                Dim SymbolTextHash As New Dictionary(Of Integer, String)
                For Each sol As SelectedObject In NordaToE1Text
                    Dim E1Text As DBText = Trans.GetObject(sol.ObjectId, OpenMode.ForRead)
                    If E1Text.Layer = "-Sol-E1" Then '색상이 다르면 두개를 가져온다
                        Dim SymbolColorIndex As Integer = E1Text.ColorIndex
                        If Not SymbolTextHash.ContainsKey(SymbolColorIndex) Then SymbolTextHash.Add(SymbolColorIndex, E1Text.TextString)
                    End If
                Next
                ' Every "!솔부호" text picks the box GetSolBox returns for its position and labels it
                ' with the matching colour text. For example, colour 3 with no "-Sol-E1" text of
                ' colour 3 gives the label "3".
                For Each sol As SelectedObject In NordaToE1Text
                    Dim TextSymbol As DBText = Trans.GetObject(sol.ObjectId, OpenMode.ForRead)
                    If TextSymbol.Layer = "!솔부호" Then
                        Dim bimBox As _SolBox = GetSolBox(SolBoxList, TextSymbol.Position)
                        If bimBox Is Nothing = False Then
                            Dim SymbolColorText As String
                            If SymbolTextHash.ContainsKey(TextSymbol.ColorIndex) Then
                                SymbolColorText = SymbolTextHash.Item(TextSymbol.ColorIndex)
                            Else
                                SymbolColorText = CStr(TextSymbol.ColorIndex)
                            End If
                            Dim Bims As List(Of _NordaToText) = GetNordaToTextList(NordaToTextList, bimBox, SymbolColorText)
                            If Bims Is Nothing = False Then BimList.AddRange(Bims)
                        End If
                    End If
                Next
            Else
                '접미사 _SUM이 있는 자재 산출서....부분
                Dim Ss As SelectionSet = gfGetEntityUserSelection(ThisDrawing, "-Sol-BIM")
                If Ss Is Nothing Then Exit Sub
                For Each Sol As SelectedObject In Ss
                    Dim bimTextEnt As DBText = Trans.GetObject(Sol.ObjectId, OpenMode.ForRead)
                    Dim bimTextColor As Integer = bimTextEnt.ColorIndex
                    BimList.Add(New _NordaToText(bimTextEnt, CStr(bimTextEnt.ColorIndex)))
                    bimTextEnt.Dispose()
                Next
            End If
            ' _DicHash is only read after pfSanDicHashing returns True; a False result ends the
            ' command.
            If pfSanDicHashing() = False Then Exit Sub
            Dim BimDB As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_WORK")
            If BimDB.Length = 0 Then Exit Sub
            ' A file that is not accepted as an old Sol database empties _DicHash and stops,
            ' before any recordset is opened.
            If Sol.SolDatabase.gfIsOldSolDB(BimDB) = False Then
                _DicHash.Clear()
                _DicHash = Nothing
                MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & BimDB,
                         vbInformation, "SolNetApi")
                Exit Sub
            End If

            _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(Name:=BimDB)

            _DicRS = _DB.OpenRecordset(Name:="사전") '변수사전
            _SanRS = _DB.OpenRecordset(Name:="산목") '산목
            _ListRS = _DB.OpenRecordset(Name:="일목") '일반품셈
            ' Assigning an index name that the table lacks throws, and that exception is what
            ' switches the run to the psSetIndex3 path.
            Try
                _IsOldDB = False
                _DicRS.Index = "sIndex3"
                _SanRS.Index = "sIndex3"
                _ListRS.Index = "sIndex3"
            Catch ex As Exception
                _IsOldDB = True
                psSetIndex3(_DicRS)
                psSetIndex3(_SanRS)
                psSetIndex3(_ListRS)
            End Try
            '--------------------------
            Dim hashPartList As New Dictionary(Of String, Integer) '집계를 위해서
            Dim HashSumList As New Dictionary(Of String, Integer) '집계를 위해서
            Dim gNordaToDataList As New List(Of gNordaToDataStru) 'sum
            ' Both counters start at -1 so the first increment gives 0. PartNo stays equal to the
            ' index of the last group added, because each increment goes with one Add to
            ' gNordaToDataList.
            Dim PartNo As Integer = -1
            Dim HashCount As Integer = -1
            Dim VarDic As Dictionary(Of String, String) = Nothing
            ' VarDic exists only in ClassName mode, the only mode that passes it to
            ' GetClassNameForVarDic and clears it afterwards.
            If _ExcelOption = ExcelOption.ClassName Then VarDic = New Dictionary(Of String, String)
            Dim meter As New Common.AutoCad.ProgressMeter
            meter.Start("집계")
            meter.SetLimit(BimList.Count)

            Try
                For Each item In BimList
                    meter.MeterProgress()
                    Dim ColorIndex As Integer = item.ColorIndex
                    Dim elementStru As gElementEntryFormulaStru = Nothing
                    ' Texts that gfElementEntryFormula cannot parse are skipped without a message.
                    If gfElementEntryFormula(item.TextString, elementStru) Then
                        Dim fLayerEntry As String = elementStru.LayerEntry
                        Dim LayerEntryColor As String = fLayerEntry & "|" & CStr(ColorIndex)
                        If _DicHash.ContainsKey(LayerEntryColor) Then 'CODE가 존재해야 한다

                            Dim CodeStru As _CODEANDPROPSTRU = _DicHash.Item(LayerEntryColor)
                            Dim gNordaToRecord As gNordaToRecordStru = Nothing
                            ' Only the part before the first "^" is kept as the element name. In
                            ' Part mode the second piece becomes the part, for example "Pipe^Wall"
                            ' gives element "Pipe" and part "Wall".
                            Dim elementNames() As String = elementStru.Element.Split("^")
                            ''품명에 한해서 부위, 색상을 추가
                            elementStru.Element = elementNames(0)
                            Dim Part As String = ""
                            Select Case _ExcelOption
                                Case ExcelOption.Part
                                    Part = If(elementNames.Length = 1, _NULL, elementNames(1))
                                Case ExcelOption.ClassName
                                    Part = GetClassNameForVarDic(VarDic, elementStru.Element)
                                Case ExcelOption.SymbolColor
                                    Part = item.SymbolColorText
                            End Select
                            Dim elementPart As String = elementStru.Element & "|" & CStr(ColorIndex)
                            ' For element "Pipe", colour 5, part "Wall", layer entry "A" and
                            ' formula "2*3", elementPart is "Pipe|5" and Summary is
                            ' "Pipe|5|Wall|A|2*3". Repeats of that exact Summary add to
                            ' FormulaCount instead of adding a row.
                            Dim Summary As String = elementPart & "|" & Part & "|" & fLayerEntry & "|" & elementStru.Formula
                            Dim SummaryPart As String = Part
                            ' A known element and colour with a new Summary adds a record to that
                            ' group; an unseen element and colour starts a new group.
                            If hashPartList.ContainsKey(elementPart) Then
                                Dim LastPartTotalIndex As Integer = hashPartList.Item(elementPart)
                                If HashSumList.ContainsKey(Summary) Then
                                    Dim LastTotalIndex As Integer = gNordaToDataList(LastPartTotalIndex).RecordHash.Item(Summary)
                                    Dim LastDataRecord As gNordaToRecordStru = gNordaToDataList(LastPartTotalIndex).Record(LastTotalIndex)
                                    LastDataRecord.FormulaCount += 1
                                    gNordaToRecord = LastDataRecord
                                    ' The record is a structure, so the incremented copy must be
                                    ' written back into the list or the new count is lost.
                                    gNordaToDataList(LastPartTotalIndex).Record(LastTotalIndex) = LastDataRecord
                                Else
                                    gNordaToRecord.Part = Part
                                    gNordaToRecord.LayerEntry = fLayerEntry
                                    gNordaToRecord.Formula = elementStru.Formula
                                    gNordaToRecord.FormulaCount = 1
                                    gNordaToRecord.Code = CodeStru.Code
                                    gNordaToRecord.Prop = CodeStru.Prop
                                    gNordaToRecord.ListKey = CStr(CodeStru.ListKey)
                                    HashCount += 1
                                    HashSumList.Add(Summary, HashCount)
                                    gNordaToDataList(LastPartTotalIndex).Record.Add(gNordaToRecord)
                                    ' The new record's position equals the RecordHash count before
                                    ' the Add, which matches its index in the Record list.
                                    Dim SumIndex As Integer = gNordaToDataList(LastPartTotalIndex).RecordHash.Count
                                    gNordaToDataList(LastPartTotalIndex).RecordHash.Add(Summary, SumIndex)
                                End If
                            Else '첫번째만
                                gNordaToRecord.Part = Part
                                gNordaToRecord.LayerEntry = fLayerEntry
                                gNordaToRecord.Formula = elementStru.Formula
                                gNordaToRecord.FormulaCount = 1
                                gNordaToRecord.Code = CodeStru.Code
                                gNordaToRecord.Prop = CodeStru.Prop
                                gNordaToRecord.ListKey = CStr(CodeStru.ListKey)
                                PartNo += 1
                                hashPartList.Add(elementPart, PartNo)  'pLayerItem 검색하면 자재의 아이템 위치값읠 뱉어낸다
                                HashCount += 1
                                HashSumList.Add(Summary, HashCount)
                                Dim NewElementData As gNordaToDataStru
                                NewElementData.ElementName = elementStru.Element
                                NewElementData.Record = New List(Of gNordaToRecordStru)
                                NewElementData.Record.Add(gNordaToRecord)
                                NewElementData.RecordHash = New Dictionary(Of String, Integer)
                                NewElementData.RecordHash.Add(Summary, 0)
                                gNordaToDataList.Add(NewElementData)
                            End If

                            ' Called for every accepted item, including repeats, with the part
                            ' label and the record's code.
                            psItemSet(SummaryPart, gNordaToRecord.Code)
                        End If
                    End If
                Next
                '-----
                If _ExcelOption = ExcelOption.ClassName Then VarDic.Clear()
                psCloseVarDB()
                ' Sorting happens after the loop, so the stored group indices no longer match
                ' positions; this is why both hash lists are discarded below.
                _SumRecordPart.Sort(Function(a As _PART_STRU, b As _PART_STRU) a.Part.CompareTo(b.Part))
                For j As Integer = 0 To _SumRecordPart.Count - 1
                    Dim Part As String = _SumRecordPart(j).Part
                    _SumRecordPart(j).Record.Sort(Function(a As _REC_STRU, b As _REC_STRU)
                                                      Return a.Code.CompareTo(b.Code)
                                                  End Function)
                    _SumRecordPart(j).RecordCode.Sort()
                Next

                gNordaToDataList.Sort(Function(a As gNordaToDataStru, b As gNordaToDataStru) a.ElementName.CompareTo(b.ElementName))
                For j As Integer = 0 To gNordaToDataList.Count - 1
                    gNordaToDataList.Item(j).Record.Sort(Function(a As gNordaToRecordStru, b As gNordaToRecordStru)
                                                            Dim retVal As Integer
                                                            ' Records inside a group are ordered by Part, and by
                                                            ' LayerEntry when the Parts are equal.
                                                            If a.Part = b.Part Then retVal = a.LayerEntry.CompareTo(b.LayerEntry) Else retVal = a.Part.CompareTo(b.Part)
                                                            Return retVal
                                                        End Function)
                Next
                HashSumList.Clear()
                HashSumList = Nothing
                hashPartList.Clear()
                hashPartList = Nothing
            Finally
                meter.Stop()
                meter.Dispose()
            End Try
            ' An Excel failure is only reported, and the command still goes on to its cleanup and
            ' completion message.
            Try
                psMakeExcel(gNordaToDataList)
            Catch ex As Exception
                ThisDrawing.WriteMessage($"{vbLf}엑셀 작성 오류! {ex.Message}")
            End Try
            _SumRecordPartHash.Clear()
            _SumRecordPartHash = Nothing

            gNordaToDataList.Clear()
            gNordaToDataList = Nothing
            _DicHash.Clear()
            _DicHash = Nothing
            ThisDrawing.WriteMessage(vbLf & _CommandDescription & " 완료!")
        Catch ex As Exception
            ThisDrawing.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
        Finally
            ' Each recordset and the database are checked for Nothing because an early exit may
            ' come before they are opened. The recordsets are closed before the database that owns
            ' them.
            Trans.Dispose()
            psCloseVarDB()
            If _DicRS Is Nothing = False Then
                _DicRS.Close()
                _DicRS = Nothing
            End If
            If _SanRS Is Nothing = False Then
                _SanRS.Close()
                _SanRS = Nothing
            End If
            If _ListRS Is Nothing = False Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If _DB Is Nothing = False Then
                _DB.Close()
                _DB = Nothing
            End If

        End Try
    End Sub
End Class
End Namespace
