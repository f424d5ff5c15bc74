' Exports the quantity totals of collected box texts to an Excel workbook as summary sheets plus
' one detail sheet per color index or entry. Make_StepPerSumPerColorIndex filters _SymBolList by
' the given Level and groups each box's items by the first segments of its separator-split text.
' It sorts each group by code and hands the groups to MakeExcel_Complex_Level, which writes code
' rows with price formulas and a total row. The master collections are rebuilt at the start of
' each call and cleared in Finally. _IsFirstSheet is shared across calls, so only the first sheet
' produced reuses the workbook's existing first worksheet.
Imports cytalia.RalriLia.cCmd_AreaBoxNordatoText
Imports cytalia.Common.Excel
Imports Autodesk.AutoCAD

Imports Microsoft.Office.Interop

Namespace RalriLia
    Partial Friend Class cCmd_AreaBoxNordatoText

        '>>> DAO조작변수2
        Private _MainDicRS As Access.Dao.Recordset,
            _MainSanRS As Access.Dao.Recordset

        '>>> 산출위치 list

        '>>> 마스터 데이타
        Private _MasterDicList As List(Of _DicCodeSet),
        _MasterDicHash As Dictionary(Of String, Integer)
        Private _MasterSanList As List(Of _SanList),
        _MasterSanHash As Dictionary(Of String, Integer)

        ''' <summary>
        ''' _DefaultColorIndex replaces an empty data key. _SUMNAME and _SUMNAMEDETAIL are the
        ''' summary and detail sheet title stems used unless the color config or the Construct
        ''' option supplies others.
        ''' </summary>
        Private Const _DefaultColorIndex As String = "기본",
                      _SUMNAME As String = "집계표",
                      _SUMNAMEDETAIL As String = "산출근거"

        ''' <summary>
        ''' _IsFirstSheet must be True before the first export for Worksheets(1) to be reused; once
        ''' cleared, each later sheet is appended after the last one. _Separator is the character
        ''' set that splits BoxText into level segments.
        ''' </summary>
        Private _IsFirstSheet As Boolean,
            _ExcelOption As ExcelOption,
            _Separator As Char()

        ' <summary>
        ' STEP
        ' </summary>
        ' <param name="WB">엑셀</param>
        ' <param name="Level">레벨 설정 전체 인 경우 colorindex 값에 -1을 준다 : <see cref="_Level.Entry"/> / <see cref="_Level.ColorIndex"/></param>
        Private Function Make_StepPerSumPerColorIndex(WB As Object, Level As _Level) As Boolean
            ' Returns True after writing the summary sheets and the detail sheet for this Level,
            ' or False if any step throws; the exception is not rethrown. The ProgressMeter is
            ' created here and disposed in Finally.
            Dim lFilePath As String
            Dim ProBar As New Common.AutoCad.ProgressMeter

            ' The master collections are new for each call. MakeExcel_Complex_Level looks codes up
            ' in _MasterDicHash, so a code missing from it at that point throws and the call
            ' returns False.
            _MasterDicList = New List(Of _DicCodeSet)

            _MasterDicHash = New Dictionary(Of String, Integer)

            _MasterSanList = New List(Of _SanList)

            _MasterSanHash = New Dictionary(Of String, Integer)

            _MasterSanCodeHash = New Dictionary(Of String, String)

            Dim lColor As Integer '>>> 엑셀RGB
            Dim lDataKey As String '>>> 엑셀 Key
            Dim lSumSheetName As String '>>> Sheet 공종이름
            Dim lSumSheetWorkName As String '>>> Sheet 공종이름
            Dim lSumSheetDetail As String
            ' Only these two options color the sheet tabs. The AutoCAD color index is looked up as
            ' an RGB value and repacked with RGB for Excel's Tab.Color; otherwise lColor is never
            ' applied.
            If _ExcelOption = ExcelOption.ComplexPerColorIndex OrElse
                _ExcelOption = ExcelOption.Construct Then
                '>>> uRgb 를 만든다
                Dim MyColor As Color = Color.FromArgb(Colors.EntityColor.LookUpRgb(Level.ColorIndex))
                lColor = RGB(MyColor.R, MyColor.G, MyColor.B)

            End If

            ' The data key is the color index number for ComplexPerColorIndex and the Level's
            ' Entry otherwise; an empty Entry becomes the default key.
            If _ExcelOption = ExcelOption.ComplexPerColorIndex Then
                lDataKey = Level.ColorIndex.ToString
            Else
                lDataKey = Level.Entry
            End If
            If lDataKey.Length = 0 Then lDataKey = _DefaultColorIndex

            ' ComplexPerColorIndex takes sheet names from the color config, falling back to the
            ' default title and to the key or index number when the item or its fields are empty.
            If _ExcelOption = ExcelOption.ComplexPerColorIndex Then '>>> config 에서 명칭을 찾는다!
                Dim ColorItem As Admin.Config.QtySum.ColorItem = GetColorText(Level.ColorIndex)
                If ColorItem Is Nothing Then
                    lSumSheetName = _SUMNAME
                    lSumSheetWorkName = lDataKey
                Else
                    lSumSheetName = If(ColorItem.SheetName.Length = 0, _SUMNAME, ColorItem.SheetName)
                    lSumSheetWorkName = If(ColorItem.ColorName.Length = 0, Level.ColorIndex.ToString, ColorItem.ColorName)
                End If
                lSumSheetDetail = _SUMNAMEDETAIL
            ElseIf _ExcelOption = ExcelOption.Construct Then
                lSumSheetName = "층별집계표"
                lSumSheetWorkName = Choose(Level.ColorIndex, "기초", "기둥", "보", "슬래브", "옹벽", "계단")
                ' Choose returns Nothing when ColorIndex is below 1 or above 6, so such indexes
                ' fall back to the number itself; for example, ColorIndex 9 gives "9".
                If lSumSheetWorkName Is Nothing Then lSumSheetWorkName = Level.ColorIndex.ToString
                lSumSheetDetail = "산출서"
            Else
                lSumSheetName = _SUMNAME
                lSumSheetWorkName = lDataKey
                lSumSheetDetail = _SUMNAMEDETAIL
            End If

            Try
                ' The recordset index names depend on the database format flag.
                If _IsOldDB Then
                    _MainDicRS.Index = "SoltevikIndex3"
                    _MainSanRS.Index = "SoltevikIndex2"
                Else
                    _MainDicRS.Index = "sIndex3"
                    _MainSanRS.Index = "sIndex2"
                End If

                Dim lMaxLevel As Integer = Level.LevelCount + 1

                Dim lCurLevel As Integer = 0
                Dim lMaxLevelCount As Integer
                ' Construct starts the loop at LevelCount - 1 and so writes a single sheet for the
                ' deepest level. Other options start at -1, giving one whole-set sheet plus one
                ' per level; with LevelCount 2 the loop runs i = -1, 0, 1 and the progress texts
                ' read (1/3), (2/3), (3/3).
                If _ExcelOption = ExcelOption.Construct Then
                    lMaxLevelCount = Level.LevelCount - 1
                Else
                    lMaxLevelCount = -1
                End If

                Dim lSumSheetNameToLevel As String
                Dim lWorkText As String
                Dim WS As Object

                For i As Integer = lMaxLevelCount To Level.LevelCount - 1
                    lCurLevel += 1
                    If _ExcelOption = ExcelOption.Construct Then
                        lSumSheetNameToLevel = lSumSheetName & "(" & lSumSheetWorkName & ")"
                        lWorkText = lSumSheetNameToLevel

                        ProBar.SetLimit(1)
                        ProBar.Start(lWorkText & " 집계...")
                        ProBar.MeterProgress()
                    Else
                        ' i = -1 names the whole-set sheet; level i is shown as i + 1 in the name.
                        lSumSheetNameToLevel = If(i = -1, "전체", i + 1 & "단계") & lSumSheetName & "(" & lSumSheetWorkName & ")"
                        lWorkText = "(" & lCurLevel & "/" & lMaxLevel & ") " & lSumSheetNameToLevel

                        ProBar.SetLimit(1)
                        ProBar.Start(lWorkText & " 집계...")
                        ProBar.MeterProgress()
                    End If

                    ' KindPerHash maps each group text to its index in KindPerList, so boxes with
                    ' the same truncated text add into one group.
                    Dim KindPerList As New List(Of _KindPerList)
                    Dim KindPerHash As New Dictionary(Of String, Integer)
                    For Each bx As _SymbolText In _SymBolList

                        ' lUsageIndexColor stays -1 unless colors are in use under
                        ' ComplexPerColorIndex, where it carries the box's color into
                        ' SetKindPerItem.
                        Dim lUsageIndexColor As Integer = -1

                        ' Boxes outside this Level are skipped, matched by color index for
                        ' ComplexPerColorIndex and by entry otherwise.
                        If _ExcelOption = ExcelOption.ComplexPerColorIndex Then
                            If bx.ColorIndex <> Level.ColorIndex Then Continue For
                            If _IsColorUse Then lUsageIndexColor = bx.ColorIndex
                        Else
                            If bx.Entry <> Level.Entry Then Continue For
                        End If

                        '>>> BOXTEST~ADING[TEST><TEST2]IND~JUNG[TEST>F][SKFK]SLF
                        '>>>		=>BOX ==> ||TEST>	0TEST2 ==> |TEST[TEST2
                        '>>> 2단계인 경우 
                        '>>> TEST[TEST2~!~TEST>F][SKFK]SLF 로 변환하여
                        '>>> TEST[TEST2 추출 KEY TEST[TEST2 <=> Hash Key
                        '>>> TEST[TEST2 <=> BOX : ||TEST>	0TEST2, |TEST[TEST2
                        '>>> ||TEST>	0TEST2 -> TEST>TEST2
                        '>>> |TEST[TEST2 -> TEST[TEST2
                        '>>> [SKFK]SLF 는 Block(Const _USERTEXT_BLKNAME) 삭제

                        Dim KindPerText As String
                        ' At i = -1 every box shares the empty group text, so all quantities land
                        ' in one group.
                        If i = -1 Then
                            KindPerText = ""
                        Else
                            Dim lDataArr As String()
                            ' Separators are stripped from both ends before splitting, and only
                            ' the first i + 1 segments are kept and joined with ">". For example,
                            ' segments A, B, C at i = 1 give "A>B"; a text with fewer segments
                            ' keeps all of them.
                            lDataArr = bx.BoxText.TrimStart(_Separator).TrimEnd(_Separator).Split(_Separator)
                            If lDataArr.Length - 1 > i Then
                                Array.Resize(lDataArr, i + 1)
                            End If
                            KindPerText = Join(lDataArr, ">")
                        End If

                        If KindPerHash.ContainsKey(KindPerText) Then

                            Dim Index As Integer = KindPerHash(KindPerText)
                            Dim KindItem As _KindPerList = KindPerList(Index)

                            ' For an existing group, each item of the box is merged into it by
                            ' entry code and quantity.
                            For Each bx2 As _NordaToText In bx.NordaToTextList
                                SetKindPerItem(KindItem, bx2.EntryCode, bx2.SanQty, lUsageIndexColor)

                            Next

                        Else

                            ' A new group gets its own code list and code-to-index map before its
                            ' items are added, and it is registered under its text afterwards.
                            Dim KindList As New List(Of _SanCodeSet)
                            Dim SanCodeHash As New Dictionary(Of String, Integer)

                            Dim KindPerItem As New _KindPerList
                            KindPerItem.List = KindList
                            KindPerItem.Hash = SanCodeHash
                            KindPerItem.KindText = KindPerText

                            For Each bx2 As _NordaToText In bx.NordaToTextList
                                SetKindPerItem(KindPerItem, bx2.EntryCode, bx2.SanQty, lUsageIndexColor)

                            Next

                            KindPerList.Add(KindPerItem)
                            KindPerHash.Add(KindPerText, KindPerList.Count - 1)
                        End If

                    Next

                    KindPerHash.Clear() : KindPerHash = Nothing

                    '코드 순서로 소트 시킨다!

                    For Each bx As _KindPerList In KindPerList
                        ' Rows in each group are written in ascending code order using
                        ' String.CompareTo.
                        bx.List.Sort(Function(sx As _SanCodeSet, sy As _SanCodeSet)
                                         Return sx.Code.CompareTo(sy.Code)
                                     End Function)
                    Next

                    '>>> Sheet 셋팅 : 첫번째 Sheet Nmae 변경 : 
                    '>>> Nmae 가 있으면 Sheet 를 추가시킨다!
                    If _IsFirstSheet Then
                        ' Because _IsFirstSheet is a field, only the first sheet of the first call
                        ' reuses the existing worksheet.
                        _IsFirstSheet = False
                        WS = WB.Worksheets(1)
                    Else
                        WS = WB.Worksheets.Add(After:=WB.Worksheets(WB.Worksheets.Count))
                    End If

                    Dim myCount As String = ""
                    Dim myCountNo As Integer = 0
                    ' Assigning a name Excel rejects throws, so the loop retries with the suffixes
                    ' _1, _2 and so on until one is accepted; a second sheet with the same title
                    ' becomes "title_1".
                    Do
                        Try
                            WS.Name = ValidSheetName(lSumSheetNameToLevel, myCount)
                            Exit Do
                        Catch ex As Exception
                            myCountNo += 1
                            myCount = "_" & myCountNo
                        End Try
                    Loop

                    If _ExcelOption = ExcelOption.ComplexPerColorIndex OrElse
                        _ExcelOption = ExcelOption.Construct Then
                        With WS.Tab
                            .Color = lColor
                            .TintAndShade = 0
                        End With
                    End If

                    WS.Activate()
                    MakeExcel_Complex_Level(ProBar, WS, KindPerList, lWorkText)

                    ' The sheet reference is passed to ReleaseObject after each sheet, before WS
                    ' is reassigned.
                    ReleaseObject(WS, False)

                    KindPerList.Clear() : KindPerList = Nothing

                Next

                ' The detail sheet title uses the detail stem with the work name.
                lFilePath = lSumSheetDetail & "(" & lSumSheetWorkName & ")"

                WS = WB.Worksheets.Add(After:=WB.Worksheets(WB.Worksheets.Count))

                Dim lSheetCount As String = ""
                Dim lSheetCountNo As Integer = 0
                Do
                    Try
                        WS.Name = ValidSheetName(lFilePath, lSheetCount)
                        Exit Do
                    Catch ex As Exception
                        lSheetCountNo += 1
                        lSheetCount = "_" & lSheetCountNo
                    End Try
                Loop
                ' lFilePath is replaced by the name Excel accepted, which may carry a suffix or be
                ' truncated, and that name is what MakeExcel_ComplexPerColorIndex_San receives.
                lFilePath = WS.Name

                If _ExcelOption = ExcelOption.ComplexPerColorIndex OrElse
                    _ExcelOption = ExcelOption.Construct Then
                    WS.Tab.color = lColor
                End If

                WS.Activate()
                MakeExcel_ComplexPerColorIndex_San(ProBar, WS, lFilePath, Level)

                ReleaseObject(WS, False)

                Return True
            Catch ex As Exception
                ' Any failure, including a dictionary lookup or an Excel call, returns False;
                ' sheets written before the failure remain in the workbook.
                Return False
            Finally
                ' These are cleared even on failure, so the next call starts with empty master
                ' data.
                _MasterDicList.Clear() : _MasterDicList = Nothing
                _MasterDicHash.Clear() : _MasterDicHash = Nothing

                _MasterSanList.Clear() : _MasterSanList = Nothing
                _MasterSanHash.Clear() : _MasterSanHash = Nothing

                ProBar.Stop()
                ProBar.Dispose()
                ProBar = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Writes one block per group: a title row with the group text, one row per code with
        ''' quantity and price formulas, and a total row, with a blank row between blocks. Each
        ''' block goes to Excel in a single Range.Value assignment of a 2-D array.
        ''' </summary>
        Private Function MakeExcel_Complex_Level(ByRef ProBar As Common.AutoCad.ProgressMeter,
                                           ByRef WS As Object,
                                           ByRef KindPerList As List(Of _KindPerList),
                                           WorkText As String) As Boolean

            ' lLEN is the last column index, so each row has 15 cells, columns A to O.
            Dim lLEN As Integer = 14

            ProBar.SetLimit(KindPerList.Count)
            ProBar.Start(WorkText & "...")

            WS.Activate()

            ExcelDefaultSet_Complex_Level(WS)

            ' Data starts at row 3, and KcellRow always holds the last row used.
            Dim KcellRow As Integer = 2

            For Each bx As _KindPerList In KindPerList

                ProBar.MeterProgress()

                ' Empty groups are skipped without using any rows.
                If bx.List Is Nothing OrElse bx.List.Count = 0 Then Continue For

                ' The upper bounds Count + 1 and lLEN give Count + 2 rows: title, items and total.
                Dim PData(bx.List.Count + 1, lLEN) As Object

                ' If the first group holds 2 codes, cFirstRow is 3, the title is row 3, the items
                ' are rows 4 and 5 and the total is row 6. The range written is A3:O6, and the
                ' next block starts at row 8.
                Dim cFirstRow As Integer = KcellRow + 1
                Dim cCurRow As Integer = -1


                KcellRow += 1
                cCurRow += 1
                ' An empty group text marks the whole-set group.
                PData(cCurRow, 0) = If(bx.KindText.Length = 0, "전체", bx.KindText)

                For Each bx2 As _SanCodeSet In bx.List

                    KcellRow += 1
                    cCurRow += 1

                    Dim Index As Integer
                    Index = _MasterDicHash(bx2.Code)
                    Dim block As _DicCodeSet
                    block = _MasterDicList(Index)

                    PData(cCurRow, 0) = block.Code
                    PData(cCurRow, 1) = block.Name
                    PData(cCurRow, 2) = block.Size
                    PData(cCurRow, 3) = block.Unit
                    ' The quantity in E is rounded down to 4 decimals. G is E times (1 + F)
                    ' rounded down to 3 decimals, where F is the item premium.
                    PData(cCurRow, 4) = Common.MathF.Round(bx2.SanQty, 4, Common.MathF.RoundMode.RoundDown)
                    PData(cCurRow, 5) = block.ItemPremium
                    PData(cCurRow, 6) = "=ROUNDDOWN(E" & KcellRow & "*(1+F" & KcellRow & ")," & 3 & ")"
                    PData(cCurRow, 7) = block.Price1
                    ' I, K and M are G times the unit prices in H, J and L, each rounded down to a
                    ' whole number. N sums the three unit prices and O the three amounts.
                    PData(cCurRow, 8) = "=ROUNDDOWN(G" & KcellRow & "*H" & KcellRow & ",0)"
                    PData(cCurRow, 9) = block.Price2
                    PData(cCurRow, 10) = "=ROUNDDOWN(G" & KcellRow & "*J" & KcellRow & ",0)"
                    PData(cCurRow, 11) = block.Price3
                    PData(cCurRow, 12) = "=ROUNDDOWN(G" & KcellRow & "*L" & KcellRow & ",0)"
                    PData(cCurRow, 13) = "=H" & KcellRow & "+J" & KcellRow & "+L" & KcellRow
                    PData(cCurRow, 14) = "=I" & KcellRow & "+K" & KcellRow & "+M" & KcellRow
                Next

                KcellRow += 1
                cCurRow += 1
                PData(cCurRow, 1) = Space(10) & "합    계"
                ' Totals sum only the item rows, from cFirstRow + 1 to the row above, which is
                ' I4:I5 in the example. The total row's O adds that row's own I, K and M.
                PData(cCurRow, 8) = "=SUM(I" & cFirstRow + 1 & ":I" & KcellRow - 1 & ")"
                PData(cCurRow, 10) = "=SUM(K" & cFirstRow + 1 & ":K" & KcellRow - 1 & ")"
                PData(cCurRow, 12) = "=SUM(M" & cFirstRow + 1 & ":M" & KcellRow - 1 & ")"
                PData(cCurRow, 14) = "=I" & KcellRow & "+K" & KcellRow & "+M" & KcellRow

                Dim range As String = "A" & cFirstRow & ":O" & KcellRow
                ' The array's row count matches the range exactly, because the title, each item
                ' and the total take one row each.
                WS.Range(range).Value = PData

                ' Leaves a blank row before the next block.
                KcellRow += 1

            Next

            ExcelPrintSet(WS, -1, 2, False)

            WS.Range("A3").Select()

            Return True

        End Function

        ' Excel sheet names are at most 31 characters and may not contain : \ / ? * [ ]
        ' or start or end with an apostrophe.
        Private Shared Function ValidSheetName(Name As String, Suffix As String) As String
            ' Each forbidden character becomes an underscore, and apostrophes are trimmed from
            ' both ends before the length check.
            For Each c As Char In ":\/?*[]"
                Name = Name.Replace(c, "_"c)
            Next
            Name = Name.Trim("'"c)
            ' The name is cut so that name plus suffix fit in 31 characters, and trailing
            ' apostrophes exposed by the cut are trimmed again. For a 35-character name with
            ' suffix "_2", 29 characters are kept and the result is 31 long.
            If Name.Length + Suffix.Length > 31 Then Name = Name.Substring(0, Math.Max(0, 31 - Suffix.Length)).TrimEnd("'"c)
            Return Name & Suffix
        End Function



    End Class

End Namespace
