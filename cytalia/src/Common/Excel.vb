' Wraps late-bound COM automation of Excel. It finds or starts an Excel.Application instance and
' hands back the application, workbook and active sheet through ByRef arguments, then releases
' those COM references when it is done. It also reads Excel and Office settings from the registry,
' converts between column numbers and letters, and bulk-writes cell blocks. GetOrCreateExcel calls
' ProcessUtil.KillByNoneTitle first and then attaches or creates depending on
' ProcessUtil.ExcelCount. Its failure paths release WS, WB and the application, in that order,
' through ReleaseObject. RefreshOff and RefreshOn switch Excel's updating off and back on, so they
' should be paired around bulk work such as WriteRange.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports cytalia.Common.Util
Imports cytalia.Common.Windows

Namespace Common
''' <summary>
''' Holds only Shared members and constants, so it is used without an instance and keeps no state of
''' its own between calls.
''' </summary>
Public Class Excel
    ''' <summary>
    ''' xlExcelName is passed as the process name to ProcessUtil and used as the Excel subkey under
    ''' each Office version in the registry.
    ''' </summary>
    Public Const xlExcelName As String = "Excel"
    ''' <summary>
    ''' xlApplicationName is the ProgID given to CreateObject and GetActiveObject and looked up
    ''' under HKEY_CLASSES_ROOT by IsThereExcel and Version.
    ''' </summary>
    Public Const xlApplicationName As String = "Excel.Application"

    ''' <summary>
    ''' Every Excel object here is typed As Object and late-bound, so enumeration values are written
    ''' as these literal constants and passed straight to Excel properties.
    ''' </summary>
    Public Const xlEdgeLeft = 7
    Public Const xlEdgeTop = 8
    Public Const xlEdgeBottom = 9
    Public Const xlEdgeRight = 10
    Public Const xlInsideVertical As Integer = 11
    Public Const xlInsideHorizontal As Integer = 12

    ''' <summary>
    ''' xlDefault and xlNormal share the same value. Refresh uses xlDefault as a cursor value, while
    ''' GetExcel uses xlNormal as a window state.
    ''' </summary>
    Public Const xlDefault = -4143 'ws.pagesetup.Orientation
    Public Const xlWait As Integer = 2 'app.cursor
    Public Const xlContinuous As Integer = 1 'pagesetup.pagemargins      
    Public Const xlThin As Integer = 2
    Public Const xlNormal = -4143
    Public Const xlMinimized As Integer = -4140 'app.windowstate
    Public Const xlMaximized As Integer = -4137
    Public Const xlDistributed = -4117 'alignment
    Public Const xlJustify = -4130
    Public Const xlLeft As Integer = -4131
    Public Const xlRight As Integer = -4152
    Public Const xlNone As Integer = -4142
    Public Const xlUp As Integer = -4162
    Public Const xlCalculationManual As Integer = -4135
    Public Const xlAutomatic As Integer = -4105
    Public Const xlCalculationSemiautomatic As Integer = 2
    Public Const xlColorIndexAutomatic As Integer = -4105
    Public Const xlHairline As Integer = 1
    Public Const xlCenter As Integer = -4108

    Public Const xlPrintNoComments = -4142 'ws.PageSetup.PrintComments
    Public Const xlPortrait = 1
    Public Const xlLandscape = 2
    Public Const xlPaperA4 = 9
    Public Const xlPaperB4 = 12

    Public Const xlDownThenOver = 1
    Public Const xlPageBreakPreview As Integer = 2

    Public Const xlSheetVisible = -1
    Public Const xlDiagonalDown = 5
    Public Const xlDiagonalUp = 6
    Public Const xlSolid = 1
    Public Const xlWhole = 1
    Public Const xlValues = -4163

    ''' <summary>
    ''' Office tri-state values, where msoTrue is -1 rather than 1. AttachImage passes xlmsoFalse
    ''' and xlmsoTrue to AddPicture and to the fill settings.
    ''' </summary>
    Public Const xlmsoCTrue As Integer = 1
    Public Const xlmsoFalse As Integer = 0
    Public Const xlmsoTrue As Integer = -1
    Public Const xlmsoTriStateMixed As Integer = -2
    Public Const xlmsoTriStateToggle As Integer = -3
    Public Const xlmsoThemeColorMixed As Integer = -2
    Public Const xlmsoNotThemeColor As Integer = 0
    Public Const xlmsoThemeColorDark1 As Integer = 1
    Public Const xlmsoThemeColorLight1 As Integer = 2
    Public Const xlmsoThemeColorAccent1 As Integer = 5
    Public Const xlmsoThemeColorHyperlink As Integer = 11
    Public Const xlmsoThemeColorText1 As Integer = 13
    Public Const xlmsoThemeColorText2 As Integer = 15
    Public Const xlmsoThemeColorBackground1 As Integer = 14
    Public Const xlmsoThemeColorBackground2 As Integer = 16
    Public Const DataPackSize As Integer = 1024

    '''<summary>
    ''' Excel Kill
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub KillProcessByNoneTitle()
        ' Passes the process name "Excel" on to ProcessUtil. GetOrCreateExcel calls this before
        ' counting Excel processes.
        ProcessUtil.KillByNoneTitle(xlExcelName)
    End Sub

    Public Shared Sub ActivateApplication(ByVal Excel As Object)
        ' The window is made visible before its handle, Application.Hwnd, is handed to
        ' Misc.ActivateApplication.
        Excel.Visible = True : cytalia.Common.Windows.Misc.ActivateApplication(Excel.Application.Hwnd)
    End Sub

    ''' <summary>
    ''' 오브젝트 ReleaseObject, ReleaseObject하고 싶은 객체에 ByRef로 넘겨야 한다.
    ''' </summary>
    ''' <param name="sObj"  >ReleaseObject하고 싶은 객체</param>
    ''' <param name="sGCCollect"></param>
    ''' <remarks></remarks>
    Public Shared Sub ReleaseObject(ByRef sObj As Object, Optional ByVal sGCCollect As Boolean = False)
        Try
            ' The object is released only when a reference is held. Because the argument is ByRef,
            ' the caller's own variable is set to Nothing afterwards.
            If Not sObj Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(sObj)
                sObj = Nothing
            End If
        Catch ex As Exception
            sObj = Nothing
        Finally
            ' Runs on every path. Callers pass True only on the last release of a sequence, here
            ' the application object, so a collection happens once per cleanup.
            If sGCCollect Then System.GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' 작업툴 [오브젝트-ToExcel]([ToDB-FromExcel]) 필요 시 엑셀생성
    ''' </summary>
    ''' <param name="Excel"></param>
    ''' <param name="WB"></param>
    ''' <param name="WS"></param>
    ''' <param name="Visible"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrCreateExcel(ByRef Excel As Object, ByRef WB As Object, ByRef WS As Object, ByVal Visible As Boolean) As Boolean
        ' ProcessUtil.KillByNoneTitle runs before ExcelCount is read, so the count reflects the
        ' processes left after that call.
        KillProcessByNoneTitle()
        ' Attaches to a running Excel when the count is above zero; otherwise a new instance with
        ' a fresh one-sheet workbook is created. Either path fills Excel, WB and WS and returns
        ' True on success.
        If ProcessUtil.ExcelCount > 0 Then
            GetOrCreateExcel = GetExcel(Excel, WB, WS, Visible)
        Else
            GetOrCreateExcel = CreateExcel(Excel, WB, WS, Visible)
        End If
    End Function

    ''' <summary>
    ''' This overload returns the application object alone, or Nothing on failure, and sets up no
    ''' workbook or sheet.
    ''' </summary>
    Public Shared Function GetOrCreateExcel() As Object
        KillProcessByNoneTitle()
        If ProcessUtil.ExcelCount > 0 Then
            GetOrCreateExcel = GetExcel()
        Else
            GetOrCreateExcel = CreateExcel()
        End If
    End Function

    ''' <summary>
    ''' 엑셀 생성
    ''' </summary>
    ''' <param name="Excel"></param>
    ''' <param name="WB"></param>
    ''' <param name="WS"></param>
    ''' <param name="Visible"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateExcel(ByRef Excel As Object, ByRef WB As Object, ByRef WS As Object, ByVal Visible As Boolean) As Boolean
        Try
            ' A failure to create the COM object, for example when Excel is not installed or
            ' registered, shows a message and returns False with all three references untouched.
            Excel = CreateObject(xlApplicationName)
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            CreateExcel = False
            Exit Function
        End Try
        Try
            ' Sets the application option so that the workbook added on the next line holds a
            ' single sheet, which then becomes WS.
            Excel.SheetsInNewWorkbook = 1
            WB = Excel.Workbooks.Add()
            WS = WB.ActiveSheet
            Excel.Visible = Visible
            '... 생성 시 활성화
            WS.Activate()
            CreateExcel = True
        Catch ex As Exception
            Call ReleaseObject(WS, False)
            Call ReleaseObject(WB, False)
            Call ReleaseObject(Excel, True)
            CreateExcel = False
        End Try
    End Function

    Public Shared Function CreateExcel() As Object
        Try
            ' Returns Nothing instead of False on failure, so callers of this overload must test
            ' the result for Nothing.
            CreateExcel = CreateObject(xlApplicationName)
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            CreateExcel = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Active Excel
    ''' </summary>
    ''' <param name="Excel"></param>
    ''' <param name="WB"></param>
    ''' <param name="WS"></param>
    ''' <param name="Visible"></param>
    ''' <remarks></remarks>
    Public Shared Function GetExcel(ByRef Excel As Object, ByRef WB As Object, ByRef WS As Object, ByVal Visible As Boolean) As Boolean
        Try
            ' ProcessUtil.Marshal.GetActiveObject is asked for the running instance registered
            ' under the ProgID. Any exception in this block, including a second lookup that fails,
            ' shows the administrator-rights message and returns False.
            Excel = ProcessUtil.Marshal.GetActiveObject(xlApplicationName, False)
            ' An instance without an active workbook is dropped and another is looked for once.
            ' If that one has no workbook either, the code below fails and False is returned.
            If Excel.ActiveWorkBook Is Nothing Then
                Call ReleaseObject(Excel, True)
                KillProcessByNoneTitle() '' [OnError] 엑셀과 매크로가 개체에 액세스할 수 없습니다. 요청한 개체가 이미 사라졌습니다
                Excel = ProcessUtil.Marshal.GetActiveObject(xlApplicationName, False)
            End If
        Catch ex As Exception
            MessageBox.Show("엑셀을 활성화 할 수 없습니다" & vbCrLf & vbCrLf & "엑셀을 관리자 권한으로 실행하여 확인 하세요")
            GetExcel = False
            Exit Function
        End Try
        Try
            ' Reuses the workbook and sheet the user currently has active rather than adding a new
            ' workbook.
            WB = Excel.ActiveWorkBook
            WS = WB.ActiveSheet
            Excel.Visible = Visible
            WS.Activate()
            '... 기존 워크북 활성화
            WB.Activate()
            ' A minimized window is restored to the normal state so the activated workbook can be
            ' seen; maximized and normal windows are left as they are.
            If Excel.WindowState = xlMinimized Then Excel.WindowState = xlNormal
            GetExcel = True
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Call ReleaseObject(WS, False)
            Call ReleaseObject(WB, False)
            Call ReleaseObject(Excel, True)
            GetExcel = False
        End Try
    End Function

    Public Shared Function GetExcel() As Object
        Try
            ' Attaches to the running instance only. No workbook check or retry is made, unlike
            ' the ByRef overload.
            GetExcel = ProcessUtil.Marshal.GetActiveObject(xlApplicationName, False)
        Catch ex As Exception
            MessageBox.Show("엑셀을 활성화 할 수 없습니다" & vbCrLf & vbCrLf & "엑셀을 관리자 권한으로 실행하여 확인 하세요")
            GetExcel = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Excel 이 설치되어 있는지 확인
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsThereExcel() As Boolean
        Dim HKCR As RegistryKey = Registry.ClassesRoot
        ' Excel is treated as installed when the Excel.Application ProgID key exists under
        ' HKEY_CLASSES_ROOT. The key is only tested, never read.
        Dim ExcelClassKey As RegistryKey = HKCR.OpenSubKey(xlApplicationName)
        HKCR.Close()
        Return Not ExcelClassKey Is Nothing
    End Function

    ''' <summary>
    ''' [레지스트리]Excel의 버전을 가져온다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Version() As Integer
        Dim HKCR As RegistryKey = Registry.ClassesRoot

        Dim ExcelClassKey As RegistryKey = HKCR.OpenSubKey(xlApplicationName)
        HKCR.Close()

        ' Returns 0 straight away when the ProgID is not registered, before any Office keys are
        ' read.
        If ExcelClassKey Is Nothing Then Return 0
        Dim AppName As String = xlExcelName.ToLower
        Dim Curver As Integer
        Try
            ' Registry key names are matched case-insensitively, so this path resolves whatever
            ' the casing. If a key along the chain is missing, the next call throws and the Catch
            ' returns 0.
            Dim Regsub As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE").OpenSubKey("MicroSoft").OpenSubKey("Office")
            Dim VerList() As String = Regsub.GetSubKeyNames
            For i As Integer = 0 To VerList.Length - 1
                ' Only numeric subkey names count as Office versions; "16.0", for example, passes
                ' IsNumeric.
                If IsNumeric(VerList(i)) Then
                    Dim tAppName() As String = Regsub.OpenSubKey(VerList(i)).GetSubKeyNames
                    Dim itemExist As Boolean = False
                    For Each item As String In tAppName
                        ' A version counts only if it has a subkey named "excel" in any casing,
                        ' which shows Excel settings were stored for that version.
                        If item.ToLower = AppName Then
                            itemExist = True
                            Exit For
                        End If
                    Next
                    If itemExist Then
                        ' Val("16.0") gives 16. Curver keeps the highest such value, so subkeys
                        ' "15.0" and "16.0", both holding Excel, yield 16. It stays 0 when no
                        ' version matches.
                        Dim tVersion As Integer = CInt(Val(VerList(i)))
                        If tVersion > Curver Then Curver = tVersion
                    Else
                        Continue For
                    End If
                End If
            Next
        Catch ex As Exception
            Return 0
        End Try
        Return Curver
    End Function

    ''' <summary>
    ''' Excel Security Setting
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AccessVBOM_Write() As Boolean
        ' CreateSubKey opens each level writable and creates it if absent, so the Office key is
        ' always obtained here.
        Dim OfficeKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey("Software").CreateSubKey("Microsoft").CreateSubKey("Office")
        Dim VerList() As String = OfficeKey.GetSubKeyNames
        Dim Success As Boolean = True
        For i As Integer = 0 To VerList.Length - 1
            ' Each numeric version is handled on its own. Only versions whose Excel\Security key
            ' already exists are touched; versions without it are skipped and still count as
            ' success.
            If IsNumeric(VerList(i)) Then
                ' A failure on one version, such as a non-numeric AccessVBOM value, is recorded
                ' and the loop goes on. The function returns False if any version failed.
                Try
                    Dim temp As RegistryKey = OfficeKey.OpenSubKey(VerList(i))
                    If Not temp Is Nothing Then
                        Dim temp2 As RegistryKey = temp.OpenSubKey(xlExcelName)
                        If Not temp2 Is Nothing Then
                            Dim SecurityR As RegistryKey = temp2.OpenSubKey("Security")
                            If Not SecurityR Is Nothing Then
                                Dim Data As Object = SecurityR.GetValue("AccessVBOM")
                                ' The value is rewritten when it is missing or equal to 0. Any
                                ' other value is left alone, and a value Convert.ToInt32 cannot
                                ' read throws into the Catch below.
                                If (Data Is Nothing) OrElse (Convert.ToInt32(Data) = 0) Then
                                    SecurityR.Close()
                                    ' The Security key was opened read-only by OpenSubKey, so it
                                    ' is closed and reopened writable through the CreateSubKey
                                    ' chain before the value is set.
                                    Dim verKey As RegistryKey = OfficeKey.CreateSubKey(VerList(i))
                                    Dim xlKey As RegistryKey = verKey.CreateSubKey(xlExcelName)
                                    SecurityR = xlKey.CreateSubKey("Security")
                                    xlKey.Close()
                                    verKey.Close()
                                    ' Stores 1 as an Integer, which the registry saves as a DWORD.
                                    SecurityR.SetValue("AccessVBOM", 1)
                                End If
                                SecurityR.Close()
                                SecurityR = Nothing
                            End If
                            temp2.Close()
                        End If
                        temp.Close()
                    End If
                Catch ex As Exception
                    Success = False
                End Try
            End If
        Next
        OfficeKey.Close()
        OfficeKey = Nothing
        ' True when no version raised an exception, including when there are no numeric versions
        ' at all.
        Return Success
    End Function

    ''' <summary>
    ''' 컬럼번호를 알파벳str로 반환 
    ''' </summary>
    ''' <param name="sCol">Integer 숫자</param>
    ''' <returns>String 알파벳</returns>
    ''' <remarks></remarks>
    Public Shared Function ColumntoAlpha(ByVal sCol As Integer) As String
        Try
            ' Takes the last letter first, with a remainder of 0 mapped to 26 so that multiples of
            ' 26 end in Z. Chr(i4 + 64) turns 1..26 into A..Z.
            Dim i4 As Integer = sCol Mod 26
            If i4 = 0 Then i4 = 26
            Dim X4 As String = Chr(i4 + 64)

            ' Removes the last letter's share. For 28: 28 Mod 26 = 2 gives "B", sCol becomes 26,
            ' the loop adds Floor(26/26) = 1 as "A", and the result is "AB".
            sCol = sCol - i4
            If sCol = 0 Then
                Return X4
            Else
                Do
                    ' Values up to 26 here become the leading letter and end the loop. Larger ones
                    ' are reduced again. For 703: "A" is taken first, sCol becomes 702, Floor
                    ' gives 27, which reduces to "A" with sCol 27, then Floor gives 1, and the
                    ' result is "AAA".
                    i4 = Math.Floor(sCol / 26)
                    If i4 > 26 Then
                        sCol = i4
                        i4 = sCol Mod 26
                        If i4 = 0 Then
                            i4 = 26
                            sCol = sCol - 1
                        End If
                        X4 = Chr(i4 + 64) + X4
                    Else
                        X4 = Chr(i4 + 64) + X4
                        Exit Do
                    End If
                Loop
                Return X4
            End If

        Catch ex As Exception
            ' Any exception shows a message box, and the text "열문자 오류" is returned in place of a
            ' column string.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "숫자를 알파벳문자열로 변환!")
            Return "열문자 오류"
        End Try
    End Function

    ''' <summary>
    ''' 엑셀열문자 알파벳 를 숫자(0)로 변환 
    ''' </summary>
    ''' <param name="ColStr">열문자 알파벳(영문대문자)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AlphatoColumn(ByVal ColStr As String) As Integer
        Try
            ' The input is upper-cased first, so "ab" and "AB" give the same number.
            Dim ColStrCap As String = ColStr.ToUpper
            'length-1
            Dim Length1 As Integer = ColStrCap.Length - 1

            'length-1 자리수의 숫자
            Dim singularNum As Integer = Asc(ColStrCap(Length1).ToString) - 64
            Dim retNum As Integer = singularNum

            For i As Integer = 1 To Length1
                singularNum = Asc(ColStrCap(Length1 - i).ToString) - 64
                ' Each letter further left is weighted by the next power of 26. For "AB": B gives
                ' 2, then A adds 26 * 1, giving 28. An empty string throws on the index, and -1 is
                ' returned.
                retNum = retNum + (26 ^ i) * singularNum
            Next
            Return retNum
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "알파벳문자열을 숫자로 변환!")
            Return -1
        End Try
    End Function

    '변환된 열문자의 +추가 열 문자(0)
    Public Shared Function AlphaAddColumn(ByVal tSTR As String, ByVal AddLong As Integer) As String
        ' Round-trips through the column number. For "Z" with AddLong 1: 26 + 1 = 27, which
        ' becomes "AA".
        Return ColumntoAlpha(AlphatoColumn(tSTR) + AddLong)
    End Function

    ''' <summary>
    ''' 알파벳 문자열 ColText가 유효한 열 번호 범위 내에 있는지 확인하고, 사용자 친화적인 오류 메시지를 반환
    ''' </summary>
    ''' <param name="ColText"></param>
    ''' <param name="ReturnErrorMessage"></param>
    ''' <returns>True, False</returns>
    ''' <remarks>System.Text.RegularExpressions.Regex.IsMatch("입력문자", "^[a-zA-Z]+$")   '영문자만 허용 </remarks> 
    Public Shared Function IsColAlpha(ByVal ColText As String, ByRef ReturnErrorMessage As String) As Boolean
        ' Checks run in order, so each input gets only the first matching message.
        ' ReturnErrorMessage is left unchanged when True is returned.
        If ColText.Length = 0 Then
            ReturnErrorMessage = "열 문자가 없습니다"
            Return False
        ElseIf ColText.Length > 3 Then
            ReturnErrorMessage = "열 문자가 너무 깁니다"
            Return False
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ColText, "^[a-zA-Z]+$") = False Then
            ReturnErrorMessage = "열 문자는 영문자만 사용 가능합니다"
            Return False
        ElseIf (ColText.Length = 3) AndAlso (ColText.ToUpperInvariant() > "XFD") Then
            ReturnErrorMessage = "열 문자가 범위를 초과 합니다"
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Add Image into Excel
    ''' </summary>
    ''' <param name="WS"        >Worksheet Object</param>
    ''' <param name="ImageFileName"   >image File Path</param>
    ''' <param name="InsertRow"  >insert start Row</param>
    ''' <param name="InsertCol"  >insert start Col</param>
    ''' <param name="BackColor"   >Excel Back Color</param>
    ''' <param name="IsHori"  >start direction IsHori = Hori</param>
    ''' <param name="Size"  >pic size</param>
    ''' <returns>좌표셀의 row index에 2row 더해주기</returns>
    ''' <remarks></remarks>
    Public Shared Function AttachImage(ByVal WS As Object, _
                                        ByVal ImageFileName As String, _
                                        ByVal InsertRow As Integer, _
                                        ByVal InsertCol As Integer, _
                                        ByVal BackColor As Integer, _
                                        ByVal IsHori As Boolean, _
                                       ByVal Size As Integer) As Integer
        ' Builds an A1 address from the numbers. InsertCol 3 with InsertRow 5 gives "C5", and the
        ' picture is placed at that cell's top-left corner.
        Dim TargetCell As Object = WS.Range(ColumntoAlpha(InsertCol) & InsertRow)
        ' The file is embedded rather than linked (LinkToFile msoFalse, SaveWithDocument msoTrue).
        ' Width and height of -1 keep the image's own size until one side is set below.
        With WS.Shapes.AddPicture(ImageFileName, xlmsoFalse, xlmsoTrue, 0, 0, -1, -1)
            .Left = TargetCell.Left
            .Top = TargetCell.Top
            ' Only one side is set from Size: the width when IsHori is True, otherwise the height.
            If IsHori Then
                .Width = Size
            Else
                .Height = Size
            End If
            With .Fill
                .Visible = xlmsoTrue
                ' The picture's fill is made solid with BackColor at no transparency, so it shows
                ' behind transparent parts of the image.
                .ForeColor.RGB = BackColor
                .Transparency = 0
                .Solid()
            End With
            ' Returns the row two below the cell under the picture's bottom-right corner, which
            ' the caller can use as the next free row.
            Return .BottomRightCell.Row + 2
        End With
    End Function

    ''' <summary>
    ''' Excel keeps these application settings until they are set again. A RefreshOff without a
    ''' later RefreshOn leaves calculation manual, events off and the wait cursor showing.
    ''' </summary>
    Private Shared Sub Refresh(ByVal Excel As Object, ByVal IsON As Boolean)
        If IsON Then
            With Excel
                .ScreenUpdating = True                      '화면 업데이트 실행  
                .Calculation = xlAutomatic                  '계산 자동실행
                .EnableEvents = True                        '이벤트 실행
                .Cursor = xlDefault
            End With
        Else
            With Excel
                .ScreenUpdating = False                      '화면 업데이트 중지  
                .Calculation = xlCalculationManual           '계산 수동실행
                .EnableEvents = False                        '이벤트 중지
                .Cursor = xlWait
            End With
        End If
    End Sub

    ''' <summary>
    ''' Excel Screen Update On
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RefreshOn(ByVal Excel As Object)
        Refresh(Excel, True)
    End Sub

    ''' <summary>
    ''' Excel Screen Update Off
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RefreshOff(ByVal Excel As Object)
        Refresh((Excel), False)
    End Sub

    ''' <summary>
    ''' Write Cell Data
    ''' </summary>
    ''' <param name="WS"        >Worksheet Object</param>
    ''' <param name="PackSize"  >Excel Data Pack Size</param>
    ''' <param name="DataColBound">Excel Data Col Size</param>
    ''' <param name="StartColAlpha"   >Start Col Alpha Str</param>
    ''' <param name="EndColAlpha"   >End Col Alpha Str</param>
    ''' <param name="CellDataExcelStartRow"  >Start Row</param>
    ''' <param name="CellDataRow"  >Last Data Row Index</param>
    ''' <param name="CellData"   >Cell Data</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteRange(ByVal WS As Object, _
                                 ByVal PackSize As Integer, _
                                 ByVal DataColBound As Integer, _
                                 ByVal StartColAlpha As String, ByVal EndColAlpha As String, _
                                 ByRef CellDataExcelStartRow As Integer,
                                 ByRef CellDataRow As Integer, ByRef CellData(,) As Object)
        ' CellDataRow is the last filled row index of the buffer, counting from 0. With start row
        ' 2 and CellDataRow 9 the range covers rows 2 to 11, so ten rows are written.
        Dim CellDataExcelEndRow As Integer = CellDataExcelStartRow + CellDataRow

        ' The whole buffer is assigned to the range. Excel takes only the top-left part that fits,
        ' so the unused rows beyond CellDataRow are not written.
        WS.Range(StartColAlpha & CellDataExcelStartRow & ":" & EndColAlpha & CellDataExcelEndRow).Value = CellData
        ' The ByRef state is reset for the caller. The row index goes back to -1, so the next
        ' increment lands on 0, a fresh (PackSize, DataColBound) buffer replaces the old one, and
        ' the start row moves to the row after the block, 12 in the example.
        CellDataRow = -1
        CellData = New Object(PackSize, DataColBound) {}
        CellDataExcelStartRow = CellDataExcelEndRow + 1
    End Sub
End Class
End Namespace
