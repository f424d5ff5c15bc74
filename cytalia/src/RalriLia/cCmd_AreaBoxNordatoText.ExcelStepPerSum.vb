' Builds an Excel workbook of quantity totals from the collected symbol texts. One path writes an
' overall sheet, then one sheet per box-path level, then a detail sheet. The other path writes the
' sheets for each entry of the level list. Both entry functions start Excel by late binding, turn
' off its screen updates, events and alerts, and add a one-sheet workbook with macro formulas
' before writing. Their Finally blocks restore those settings and release the COM references,
' whether or not writing succeeded. The colour helpers load a colour configuration once into a
' lookup that sheet writers query later.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Admin.Config
Imports cytalia.Common

Namespace RalriLia

Partial Friend Class cCmd_AreaBoxNordatoText

#Region "변수 및 프로퍼티"
#Region "기초 변수 및 프로퍼티"
#End Region
#Region "구성요소 변수 및 프로퍼티"
#End Region
#Region "출력 집합"
#End Region
    '색상숫자로 설정파일 색상값 찾을때 사용

#End Region

#Region "전체내역을 엑셀파일로 생성"
    ''' <summary>
    ''' Returns False if Excel cannot be started or if any sheet writing throws.
    ''' </summary>
    Private Function Make_StepPerSum() As Boolean
        Dim xlApp As Object
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try
        Dim MeterX As New Common.AutoCad.ProgressMeter
        With xlApp
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With
        ' With a single sheet in the new workbook, the first stage can reuse Worksheets(1) instead
        ' of adding one.
        xlApp.SheetsInNewWorkbook = 1
        Dim xlWb As Object = xlApp.Workbooks.Add
        Admin.Excel.InsertMacroFormula(xlWb)
        ' The master caches are created fresh on every call, so entries from an earlier run are
        ' not carried over.
        _MasterDicList = New List(Of _DicCodeSet)
        _MasterDicHash = New Dictionary(Of String, Integer)
        _MasterSanList = New List(Of _SanList)
        _MasterSanHash = New Dictionary(Of String, Integer)
        _MasterSanCodeHash = New Dictionary(Of String, String)
        Try
            '코드인덱스로 정렬된 상태유지
            If _IsOldDB Then
                ' Either index keeps the recordsets ordered by code; old-format databases use
                ' different index names.
                _MainDicRS.Index = "SoltevikIndex3"
                _MainSanRS.Index = "SoltevikIndex2"
            Else
                _MainDicRS.Index = "sIndex3"
                _MainSanRS.Index = "sIndex2"
            End If
            ' Stages run from i = -1 (the overall total) to _SumMaxLevel - 1, which is
            ' _SumMaxLevel + 1 passes. With _SumMaxLevel = 2 the sheets are 전체, 1단계 and 2단계,
            ' titled (1/3) to (3/3).
            Dim MaxProc As Integer = _SumMaxLevel + 1
            Dim ProcCnt As Integer = 0 ''진행상황 출력
            Dim ProcMessage As String
            For i As Integer = -1 To _SumMaxLevel - 1
                ProcCnt += 1
                If i = -1 Then
                    ProcMessage = "전체"
                Else
                    ProcMessage = (i + 1) & "단계"
                End If
                Dim statusTitle As String = "(" & ProcCnt & "/" & MaxProc & ") " & ProcMessage
                ' The meter has a limit of one and is ticked once, so it only marks the start of
                ' each stage.
                MeterX.SetLimit(1)
                MeterX.Start(statusTitle & " 집계...")
                MeterX.MeterProgress()
                Dim newKindPerList As New List(Of _KindPerList)
                Dim HashKindIndex As New Dictionary(Of String, Integer)
                For Each SymBolItem As _SymbolText In _SymBolList '심볼 및 문자개체
                    '색상인덱스
                    Dim ColorIndex As Integer = -1
                    ' Without colour use every symbol gets -1, so quantities are not split by
                    ' colour.
                    If _IsColorUse = True Then ColorIndex = SymBolItem.ColorIndex
                    Dim ChangeKindText As String
                    '전체내역
                    If i = -1 Then
                        ChangeKindText = ""
                    Else '해당 단계의 경로로 변경
                        ' The box path is trimmed of outer separators, split, and cut to its first
                        ' i + 1 segments. With separator / and BoxText /A/B/C/, i = 1 gives A>B
                        ' and i = 0 gives A. A path shorter than the stage keeps all its segments.
                        Dim V() As String = SymBolItem.BoxText.TrimStart(_Separator).TrimEnd(_Separator).Split(_Separator)
                        If (V.Length - 1) > i Then Array.Resize(V, i + 1)
                        ChangeKindText = Join(V, ">")
                    End If
                    ' Symbols with the same stage path share one group, and their quantities are
                    ' added into the group found through HashKindIndex.
                    If HashKindIndex.ContainsKey(ChangeKindText) Then
                        '동일 구분항목 찾으면 집계부터
                        Dim KindIndex As Integer = HashKindIndex(ChangeKindText)
                        Dim KindPerItem As _KindPerList = newKindPerList(KindIndex)
                        For Each NordatoTextItem As _NordaToText In SymBolItem.NordaToTextList
                            SetKindPerItem(KindPerItem,
                                           NordatoTextItem.EntryCode,
                                           NordatoTextItem.SanQty,
                                           ColorIndex)
                        Next
                        ' Skips creating a second group for a path already seen.
                        Continue For
                    End If
                    Dim AddKindItem As New _KindPerList
                    AddKindItem.List = New List(Of _SanCodeSet)
                    AddKindItem.Hash = New Dictionary(Of String, Integer)
                    AddKindItem.KindText = ChangeKindText
                    For Each NordatoTextItem As _NordaToText In SymBolItem.NordaToTextList
                        SetKindPerItem(AddKindItem,
                                       NordatoTextItem.EntryCode,
                                       NordatoTextItem.SanQty,
                                       ColorIndex)
                    Next
                    newKindPerList.Add(AddKindItem)
                    ' Stores the position just added, so later symbols with this path reach the
                    ' same group.
                    HashKindIndex.Add(ChangeKindText, newKindPerList.Count - 1)

                Next
                HashKindIndex.Clear()
                HashKindIndex = Nothing
                '정렬
                For Each item As _KindPerList In newKindPerList
                    ' Each group's entries are ordered by code before writing.
                    item.List.Sort(Function(a, b) a.Code.CompareTo(b.Code))
                Next
                Dim xlSheet As Object
                '첫번째 시트라면 앞의 템플릿을 그대로 사용(기존1번 시트에 덮어씌움)
                If _IsFirstSheet Then
                    _IsFirstSheet = False
                    xlSheet = xlWb.Worksheets(1)
                Else
                    xlSheet = xlWb.Worksheets.Add(After:=xlWb.Worksheets(xlWb.Worksheets.Count))
                End If
                ' The sheet name is the stage label, such as 전체 or 2단계.
                xlSheet.Name = ProcMessage
                xlSheet.Activate()
                MakeExcel_Complex_Level(MeterX, xlSheet, newKindPerList, statusTitle)
                Common.Excel.ReleaseObject(xlSheet, False)
                newKindPerList.Clear()
                newKindPerList = Nothing
            Next
            '산출근거 시트 생성
            Dim xlSheet2 As Object = xlWb.Worksheets.Add(After:=xlWb.Worksheets(xlWb.Worksheets.Count))
            xlSheet2.Name = _SUMNAMEDETAIL
            xlSheet2.Activate()
            MakeExcel_Complex_San(MeterX, xlSheet2, _SUMNAMEDETAIL)
            '시트 1번으로 이동
            Common.Excel.ReleaseObject(xlSheet2, False)
            ' Activates the first sheet, so the workbook is shown on it.
            xlWb.Worksheets(1).Activate()
            Return True
        Catch ex As Exception
            ' Any exception while writing gives False; the Finally block still releases the partly
            ' built workbook.
            Return False
        Finally
            '캐시내역 클리어
            _MasterDicList.Clear()
            _MasterDicList = Nothing
            _MasterDicHash.Clear()
            _MasterDicHash = Nothing
            _MasterSanList.Clear()
            _MasterSanList = Nothing
            _MasterSanHash.Clear()
            _MasterSanHash = Nothing
            MeterX.Stop()
            MeterX.Dispose()
            MeterX = Nothing
            '엑셀 앱 반환
            Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True
                .EnableEvents = True
                .DisplayAlerts = True
            End With
            Common.Excel.ReleaseObject(xlWb, False)
            Common.Excel.ReleaseObject(xlApp, True)
        End Try
    End Function
    ''' <summary>
    ''' Sets up Excel the same way as Make_StepPerSum, but each level entry writes its own sheets
    ''' through Make_StepPerSumPerColorIndex. No progress meter or master caches are used here.
    ''' </summary>
    Private Function Make_StepPerSumPerColorIndexs() As Boolean
        Dim xlApp As Object
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try
        With xlApp
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With
        xlApp.SheetsInNewWorkbook = 1
        Dim xlWb As Object = xlApp.Workbooks.Add
        Admin.Excel.InsertMacroFormula(xlWb)
        '색상설정 읽기
        If _ExcelOption = cCmd_AreaBoxNordatoText.ExcelOption.ComplexPerColorIndex Then
            ReadQtySumConfig()
        ElseIf _ExcelOption = cCmd_AreaBoxNordatoText.ExcelOption.Construct Then
            _Construct_ProjectName = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_PROJECTNAME")
            _Construct_Company = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_COMPANY")
            _Construct_Floor = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_FLOORPRINTTITLE")
            _Construct_San = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_SANPRINTTITLE")
        End If

        Try
            '각 단계별 정보 루프돌면서 시트생성
            For Each item In _LevelList
                ' The first level that returns False ends the loop, so later levels get no sheet;
                ' sheet 1 is still activated afterwards.
                If Make_StepPerSumPerColorIndex(xlWb, item) = False Then
                    Exit For
                End If
            Next
            xlWb.Worksheets(1).Activate()
            Return True
        Catch ex As Exception
            Return False
        Finally
            '엑셀 앱 반환
            Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True
                .EnableEvents = True
                .DisplayAlerts = True
            End With
            Common.Excel.ReleaseObject(xlWb, False)
            Common.Excel.ReleaseObject(xlApp, True)
        End Try
    End Function

    Private Sub ReadQtySumConfig()
        Dim _calculator As New QtySum
        Dim List = _calculator.ReadConfig()
        _ColorConfigIndexHash = New Dictionary(Of String, QtySum.ColorItem)
        For Each item In List
            ' The keys are colour indexes as text. When the configuration lists a colour twice,
            ' the first entry is kept and later ones are skipped.
            If _ColorConfigIndexHash.ContainsKey(item.ColorIndex) = True Then Continue For
            _ColorConfigIndexHash.Add(item.ColorIndex, item)
        Next
    End Sub

    Private Function GetColorText(ByVal ColorIndex As Integer) As QtySum.ColorItem
        ' Returns Nothing when the configuration was never read or has no entry for the colour, so
        ' callers must handle a missing item. The integer is converted to text to match the string
        ' keys.
        If _ColorConfigIndexHash Is Nothing Then Return Nothing
        If _ColorConfigIndexHash.ContainsKey(ColorIndex) = True Then
            Return _ColorConfigIndexHash(ColorIndex)
        Else
            Return Nothing
        End If
    End Function

#End Region


End Class
End Namespace
