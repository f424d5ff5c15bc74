' Validates the settings dialog's fields and, if they all pass, writes them to two stores. Text
' heights, file paths, window symbol values, print titles and the SanBlock composition go through
' ExtDict.SetFileValue. Variable names, rebar and line distances, room info flags and export
' options go to the VB SaveSetting registry section SOLNETAPI\Config. Checks run group by group
' and stop at the first failure, which shows a message, switches the tab control to the page in
' nIndex, focuses that text box and returns False. A few values are stored while validation is
' still running; the rest, and the four grids, are written only after every check passes.
Imports cytalia.Common.Util
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Config

Namespace Sol
Partial Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every check has passed and every value has been written. On False,
    ''' nothing after the failing check runs, and the user has been shown a message with focus on
    ''' the field to correct.
    ''' </summary>
    Private Function pfSave() As Boolean
        ' nIndex is the tab page the tab control switches to when a check fails. It is 0 for the
        ' first group and is set to 1 before the second group.
        Dim nIndex As Int32 = 0
        ' These six fields use Trim, which removes only leading and trailing whitespace. Most
        ' later fields instead have every space character removed.
        Dim sTextHeight As String = Me.txtEntryFontHeight.Text.Trim()
        Dim sFontHeight As String = Me.txtFontHeight.Text.Trim()
        Dim sElementFontHeight As String = Me.txtElementFontHeight.Text.Trim()
        Dim sSolE1WrteNordaToTextHeight = Me.txtSolE1WrteNordaToTextHeight.Text.Trim()
        Dim sBlockAndLineTextHeight = Me.txtBlockAndLineFontHeight.Text.Trim()
        Dim sLxDefectText = Me.txtLXDeflect.Text.Trim()

        ' All six numeric checks run before any zero check, so a non-number in a later field is
        ' reported before a zero in an earlier one. For example, "0" in the first field and "x" in
        ' the sixth reports the sixth field. These checks also have to come first because the CDbl
        ' calls below throw on text that IsNumeric rejects.
        If IsNumeric(sTextHeight) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtEntryFontHeight.Focus()
            Return False
        End If

        If IsNumeric(sFontHeight) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtFontHeight.Focus()
            Return False
        End If

        If IsNumeric(sElementFontHeight) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtElementFontHeight.Focus()
            Return False
        End If

        If IsNumeric(sSolE1WrteNordaToTextHeight) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtSolE1WrteNordaToTextHeight.Focus()
            Return False
        End If

        If IsNumeric(sBlockAndLineTextHeight) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtBlockAndLineFontHeight.Focus()
            Return False
        End If

        ' This field gets only the numeric check and no zero check, so "0" or "-3" passes and is
        ' stored as typed.
        If IsNumeric(sLxDefectText) = False Then
            MessageBox.Show(_ERRMSG_NUMONLY)
            Me.tc.SelectedIndex = nIndex
            Me.txtLXDeflect.Focus()
            Return False
        End If

        ' Each text height rejects any value of zero or below, such as "0.0" or "-1".
        If CDbl(sTextHeight) <= 0 Then
            MessageBox.Show(_ERRMSG_NOTZERO)
            Me.tc.SelectedIndex = nIndex
            Me.txtEntryFontHeight.Focus()
            Return False
        End If

        If CDbl(sFontHeight) <= 0 Then
            MessageBox.Show(_ERRMSG_NOTZERO)
            Me.tc.SelectedIndex = nIndex
            Me.txtFontHeight.Focus()
            Return False
        End If

        If CDbl(sElementFontHeight) <= 0 Then
            MessageBox.Show(_ERRMSG_NOTZERO)
            Me.tc.SelectedIndex = nIndex
            Me.txtElementFontHeight.Focus()
            Return False
        End If

        If CDbl(sSolE1WrteNordaToTextHeight) <= 0 Then
            MessageBox.Show(_ERRMSG_NOTZERO)
            Me.tc.SelectedIndex = nIndex
            Me.txtSolE1WrteNordaToTextHeight.Focus()
            Return False
        End If

        If CDbl(sBlockAndLineTextHeight) <= 0 Then
            MessageBox.Show(_ERRMSG_NOTZERO)
            Me.tc.SelectedIndex = nIndex
            Me.txtBlockAndLineFontHeight.Focus()
            Return False
        End If

        ' Only the space character is removed, so " 1 2 " becomes "12". These values are checked
        ' for emptiness only, so any non-empty text is stored.
        Dim windowSymbol_X = Me.txtWindowSymbol_X.Text.Replace(" ", "")
        If windowSymbol_X.Length = 0 Then
            MessageBox.Show("창호부호 X 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtWindowSymbol_X.Focus()
            Return False
        End If

        Dim windowSymbol_Y = Me.txtWindowSymbol_Y.Text.Replace(" ", "")
        If windowSymbol_Y.Length = 0 Then
            MessageBox.Show("창호부호 Y 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtWindowSymbol_Y.Focus()
            Return False
        End If

        Dim windowSymbol_H = Me.txtWindowSymbol_H.Text.Replace(" ", "")
        If windowSymbol_H.Length = 0 Then
            MessageBox.Show("창호부호 H 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtWindowSymbol_H.Focus()
            Return False
        End If

        Dim writeCopyTextHeight = Me.txtWriteCopy_TextHeight.Text.Replace(" ", "")
        If writeCopyTextHeight.Length = 0 Then
            MessageBox.Show("복사내용 쓰기 - 문자 크기 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtWriteCopy_TextHeight.Focus()
            Return False
        End If
        ' Val reads only the leading numeric part and gives 0 when there is none. "2.5mm" is
        ' stored as "2.5" and "abc" as "0", while the emptiness check above still rejects "".
        Dim dWriteCopyTextHeight = Val(writeCopyTextHeight).ToString()

#Region "태그2"
        ' Every failure in this group and in the rest of the function reports tab index 1.
        nIndex = 1

        ' ToUpper stores these variable names in upper case. It also makes the duplicate check
        ' below ignore case.
        Dim sThickness As String = Me.txtThickness.Text.Replace(" ", "").ToUpper()
        If sThickness.Length = 0 Then
            MessageBox.Show(_ERRMSG_VARNOTHING)
            Me.tc.SelectedIndex = nIndex
            Me.txtThickness.Focus()
            Return False
        End If

        Dim sConstantWidth As String = Me.txtConstantWidth.Text.Replace(" ", "").ToUpper()
        If sConstantWidth.Length = 0 Then
            MessageBox.Show(_ERRMSG_VARNOTHING)
            Me.tc.SelectedIndex = nIndex
            Me.txtConstantWidth.Focus()
            Return False
        End If

        Dim sElevation As String = Me.txtElevation.Text.Replace(" ", "").ToUpper()
        If sElevation.Length = 0 Then
            MessageBox.Show(_ERRMSG_VARNOTHING)
            Me.tc.SelectedIndex = nIndex
            Me.txtElevation.Focus()
            Return False
        End If

        Dim sFloorHeight As String = Me.txtFloorHeight.Text.Replace(" ", "").ToUpper()
        If sFloorHeight.Length = 0 Then
            MessageBox.Show(_ERRMSG_VARNOTHING)
            Me.tc.SelectedIndex = nIndex
            Me.txtFloorHeight.Focus()
            Return False
        End If

        ' Unlike most values, chamfer radius and room info text height are written with
        ' SaveSetting as soon as they pass. They stay stored even if a later check returns False.
        Dim chamferRadius = Me.txtChamferRadius.Text.Replace(" ", "").ToUpper()
        If chamferRadius.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE)
            Me.tc.SelectedIndex = nIndex
            Me.txtChamferRadius.Focus()
            Return False
        Else
            SaveSetting("SOLNETAPI", "Config", "ChamferRadius", chamferRadius)
        End If

        Dim roomInfoTextHeight = Me.txtRoomInfoTextHeight.Text.Replace(" ", "").ToUpper()
        If roomInfoTextHeight.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE)
            Me.tc.SelectedIndex = nIndex
            Me.txtRoomInfoTextHeight.Focus()
            Return False
        Else
            SaveSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", roomInfoTextHeight)
        End If

        ' Each room info check box is saved immediately as "1" when checked and "0" when not,
        ' before the remaining checks run. A later failure therefore leaves these flags already
        ' updated.
        Dim roomInfoAreaVal = If(Me.chkRoomInfoArea.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_Area", roomInfoAreaVal)

        Dim roomInfoFenceLengthVal = If(Me.chkRoomInfoFenceLength.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_FenceLength", roomInfoFenceLengthVal)

        Dim roomInfoLengthVal = If(Me.chkRoomInfoLength.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_Length", roomInfoLengthVal)

        Dim roomShortSideVal = If(Me.chkRoomInfoShortSide.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_ShortSide", roomShortSideVal)

        Dim roomLongSideVal = If(Me.chkRoomInfoLongSide.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_LongSide", roomLongSideVal)

        Dim roomInfoHeightVal = If(Me.chkRoomInfoHeight.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_Height", roomInfoHeightVal)

        Dim roomInfoWindowVal = If(Me.chkRoomInfoWindow.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_Window", roomInfoWindowVal)

        Dim roomInfoAreaHeightVal = If(Me.chkRoomInfoAreaHeight.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_AreaHeight", roomInfoAreaHeightVal)

        Dim roomInfoFenceLengthHeightVal = If(Me.chkRoomInfoFenceLengthHeight.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "RoomInfo_FenceLengthHeight", roomInfoFenceLengthHeightVal)

        ' Both pillar values are read before either is checked, so an empty horizontal value is
        ' reported before the vertical one. Neither takes part in the duplicate check.
        Dim pillarDrawVars_Hori = Me.txtPillarDrawVars_Hori.Text.Replace(" ", "").ToUpper()
        Dim pillarDrawVars_Vert = Me.txtPillarDrawVars_Vert.Text.Replace(" ", "").ToUpper()

        If pillarDrawVars_Hori.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE)
            Me.tc.SelectedIndex = nIndex
            Me.txtPillarDrawVars_Hori.Focus()
            Return False
        End If

        If pillarDrawVars_Vert.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE)
            Me.tc.SelectedIndex = nIndex
            Me.txtPillarDrawVars_Vert.Focus()
            Return False
        End If

        ' sList collects the four reset variable names in order, and each new name is compared
        ' with all earlier ones. For example, thickness "t" and elevation " T" both become "T", so
        ' elevation is flagged and focused, not thickness.
        Dim sList As New List(Of String)
        sList.Add(sThickness)
        ' The constant width name is compared only with the thickness name here. It is added to
        ' the list when it differs.
        If sList.Contains(sConstantWidth) Then
            MessageBox.Show(_ERRMSG_VARDUPLICATE)
            Me.tc.SelectedIndex = nIndex
            Me.txtConstantWidth.Focus()
            Return False
        Else
            sList.Add(sConstantWidth)
        End If

        ' The elevation name is compared with the thickness and constant width names, then added.
        If sList.Contains(sElevation) Then
            MessageBox.Show(_ERRMSG_VARDUPLICATE)
            Me.tc.SelectedIndex = nIndex
            Me.txtElevation.Focus()
            Return False
        Else
            sList.Add(sElevation)
        End If

        ' The floor height name is checked last against all three earlier names.
        If sList.Contains(sFloorHeight) Then
            MessageBox.Show(_ERRMSG_VARDUPLICATE)
            Me.tc.SelectedIndex = nIndex
            Me.txtFloorHeight.Focus()
            Return False
        Else
            sList.Add(sFloorHeight)
        End If
#End Region

#Region "태그3"

        ' The page is chosen from the rebar tab page's TabIndex property instead of nIndex.
        Dim rebarLength = Me.txtRebarLengths.Text.Replace(" ", "")
        If rebarLength.Length = 0 Then
            MessageBox.Show("철근 길이 값이 없습니다.")
            Me.tc.SelectedIndex = Me.tpRebar.TabIndex
            Me.txtRebarLengths.Focus()
            Return False
        End If
        ' IsCommaDigit runs on the spaceless text, so "1000, 2000" is checked as "1000,2000". The
        ' same spaceless form is what gets stored.
        If StringUtil.IsCommaDigit(rebarLength) = False Then
            MessageBox.Show("철근 길이 - 컴마(,) 구분자와 숫자만 입력가능")
            Me.tc.SelectedIndex = Me.tpRebar.TabIndex
            Me.txtRebarLengths.Focus()
            Return False
        End If

        Dim rodStartDistance = Me.txtRodStartDistance.Text.Replace(" ", "")
        If rodStartDistance.Length = 0 Then
            MessageBox.Show("철근 시작 간격 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtRodStartDistance.Focus()
            Return False
        End If
        ' Val turns "300mm" into 300 and "abc" into 0. These distance values have no range check,
        ' so zero and negative numbers are stored. Each one is saved as a Double.
        Dim dRodStartDistance = Val(rodStartDistance)

        Dim rodRestDistance = Me.txtRodRestDistance.Text.Replace(" ", "")
        If rodRestDistance.Length = 0 Then
            MessageBox.Show("철근 나머지 간격 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtRodRestDistance.Focus()
            Return False
        End If
        Dim dRodRestDistance = Val(rodRestDistance)

        ' The same pattern repeats for each distance below: it must not be empty, then Val gives
        ' the number that is saved.
        Dim dis_reform_offset_girder = Me.txtReformOffsetGirder.Text.Replace(" ", "")
        If dis_reform_offset_girder.Length = 0 Then
            MessageBox.Show("보 교정 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtReformOffsetGirder.Focus()
            Return False
        End If
        Dim dDis_reform_offset_girder = Val(dis_reform_offset_girder)

        Dim dis_find_offset_girder = Me.txtFindOffsetGirder.Text.Replace(" ", "")
        If dis_find_offset_girder.Length = 0 Then
            MessageBox.Show("보 검색 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtFindOffsetGirder.Focus()
            Return False
        End If
        Dim dDis_find_offset_girder = Val(dis_find_offset_girder)

        Dim dis_find_offset_girderWidth = Me.txtFindOffsetGirderWidth.Text.Replace(" ", "")
        If dis_find_offset_girderWidth.Length = 0 Then
            MessageBox.Show("보 검색 폭 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtFindOffsetGirderWidth.Focus()
            Return False
        End If
        Dim dDis_find_offset_girderWidth = Val(dis_find_offset_girderWidth)

        Dim symbolChange_offset = Me.txtSymbolChangeDistance.Text.Replace(" ", "")
        If symbolChange_offset.Length = 0 Then
            MessageBox.Show("부호바꾸기 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtSymbolChangeDistance.Focus()
            Return False
        End If
        Dim dSymbolChange_offset = Val(symbolChange_offset)

        Dim lineConcatDistance = Me.txtLineConcatDistance.Text.Replace(" ", "")
        If lineConcatDistance.Length = 0 Then
            MessageBox.Show("선 연결 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtLineConcatDistance.Focus()
            Return False
        End If
        Dim dLineConcatDistance = Val(lineConcatDistance)

        Dim headCapConcatDistance = Me.txtHeadCapConcatDistance.Text.Replace(" ", "")
        If headCapConcatDistance.Length = 0 Then
            MessageBox.Show("헤드 캡 선 연결 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtHeadCapConcatDistance.Focus()
            Return False
        End If
        Dim dHeadCapConcatDistance = Val(headCapConcatDistance)

        Dim beamConnectDistance = Me.txtBeamConnectDistance.Text.Replace(" ", "")
        If beamConnectDistance.Length = 0 Then
            MessageBox.Show("철근 이음 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtBeamConnectDistance.Focus()
            Return False
        End If
        Dim dBeamConnectDistance = Val(beamConnectDistance)

        ' The maximum and minimum auto line distances are validated independently. Nothing
        ' compares them with each other.
        Dim lineMaxDistance = Me.txtAutoLineMaxDistance.Text.Replace(" ", "")
        If lineMaxDistance.Length = 0 Then
            MessageBox.Show("보 교정 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtAutoLineMaxDistance.Focus()
            Return False
        End If
        Dim dLineMaxDistance = Val(lineMaxDistance)

        Dim lineMixDistance = Me.txtAutoLineMinDistance.Text.Replace(" ", "")
        If lineMixDistance.Length = 0 Then
            MessageBox.Show("보 교정 거리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtAutoLineMinDistance.Focus()
            Return False
        End If
        Dim dLineMixDistance = Val(lineMixDistance)

        ' The raw text is parsed with no emptiness check; empty or non-integer text is treated as
        ' -1 and gets the range message. Only 0 to 28 inclusive passes.
        Dim nSanBlock_DecPoint As Int32
        If Not Int32.TryParse(Me.txtSanBlock_DecPoint.Text, nSanBlock_DecPoint) Then nSanBlock_DecPoint = -1
        If nSanBlock_DecPoint < 0 OrElse nSanBlock_DecPoint > 28 Then
            MessageBox.Show("산출박스 소수 자릿수는 0 부터 28까지의 숫자이어야 합니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtSanBlock_DecPoint.Focus()
            Return False
        End If

        Dim nSanBlock_ItemDecPoint As Int32
        ' The item decimal point follows the same rule as the one above, with -1 for unparsable
        ' text and the same 0 to 28 range message.
        If Not Int32.TryParse(Me.txtSanBlock_ItemDecPoint.Text, nSanBlock_ItemDecPoint) Then nSanBlock_ItemDecPoint = -1
        If nSanBlock_ItemDecPoint < 0 OrElse nSanBlock_ItemDecPoint > 28 Then
            MessageBox.Show("산출박스 소수 자릿수는 0 부터 28까지의 숫자이어야 합니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtSanBlock_ItemDecPoint.Focus()
            Return False
        End If

        ' An empty check comes first so that the message for a missing value differs from the one
        ' for a value that is too small.
        Dim excelExportImageSize = Me.txtExcelExportImageSize.Text.Replace(" ", "")
        If excelExportImageSize.Length = 0 Then
            MessageBox.Show("엑셀 연속 내보내기 이미지 크기 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtExcelExportImageSize.Focus()
            Return False
        End If
        ' CInt rounds a fractional string before the range check, so "9.6" becomes 10 and passes.
        ' Non-numeric text, such as "abc", is treated as 0 and gets the size message.
        Dim iExcelExportImageSize = If(IsNumeric(excelExportImageSize), CInt(excelExportImageSize), 0)
        If iExcelExportImageSize < 10 Then
            MessageBox.Show("엑셀 연속 내보내기 이미지 크기는 9보다 커야 합니다")
            Me.tc.SelectedIndex = nIndex
            Me.txtExcelExportImageSize.Focus()
            Return False
        End If

        '블록 시작 번호
        Dim blockStartNumber = Me.txtBlockStartNumber.Text.Replace(" ", "")
        ' Integer.TryParse parses the spaceless text, so " 12 " is read as 12.
        If blockStartNumber.Length = 0 Then
            MessageBox.Show("블록 시작 번호 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtBlockStartNumber.Focus()
            Return False
        End If
        ' Text such as "1.5" or values beyond Int32 are treated as 0, so they get the 1 to 9999
        ' range message.
        Dim blockStartNumberValue As Integer
        If Not Integer.TryParse(blockStartNumber, blockStartNumberValue) Then blockStartNumberValue = 0
        If blockStartNumberValue < 1 OrElse blockStartNumberValue > 9999 Then
            MessageBox.Show("블록 시작 번호 범위를 초과합니다 (1 ~ 9999)")
            Me.tc.SelectedIndex = nIndex
            Me.txtBlockStartNumber.Focus()
            Return False
        End If

        '중복 객체 선택 소수 자리
        Dim duplicateDec = Me.txtDuplicateDec.Text.Replace(" ", "")
        ' The emptiness check gives its own message before the 0 to 8 range check.
        If duplicateDec.Length = 0 Then
            MessageBox.Show("중복 객체 선택: 소수 자리 값이 없습니다.")
            Me.tc.SelectedIndex = nIndex
            Me.txtDuplicateDec.Focus()
            Return False
        End If
        ' Fractional or oversized text is treated as -1. Values outside 0 to 8 get a message.
        Dim duplicateDecValue As Integer
        If Not Integer.TryParse(duplicateDec, duplicateDecValue) Then duplicateDecValue = -1
        If duplicateDecValue < 0 OrElse duplicateDecValue > 8 Then
            MessageBox.Show("소수 자리 범위를 초과합니다 (0 ~ 8)")
            Me.tc.SelectedIndex = nIndex
            Me.txtDuplicateDec.Focus()
            Return False
        End If

#End Region

#Region "SAVEALL"
        '엔트리창 글자 크기
        ExtDict.SetFileValue("SOLCAD_ENTRY_FONTHEIGHT", sTextHeight)

        '창호 수량집계 문자크기
        ExtDict.SetFileValue("SOLCAD_FONTHEIGHT", sFontHeight)

        '통합속성 문자크기
        ExtDict.SetFileValue("SOLCAD_ELEMENT_FONTHEIGHT", sElementFontHeight)

        'SOLE1WRITE_SOLBIMTEXT_HEIGHT
        ExtDict.SetFileValue("SOLE1WRITE_SOLBIMTEXT_HEIGHT", sSolE1WrteNordaToTextHeight)

        'BlockAndLine TextHeight
        ExtDict.SetFileValue("BLOCKANDLINE_TEXTHEIGHT", sBlockAndLineTextHeight)

        '작업파일 위치
        ExtDict.SetFileValue("SOLCAD_FILE_WORK", Me.txtWorkFile.Text)

        '본작업파일 위치
        ExtDict.SetFileValue("SOLCAD_FILE_MAIN", Me.txtMainFile.Text)

        '본작업서브파일 위치
        ExtDict.SetFileValue("SOLCAD_FILE_MAINSUB", Me.txtMainSubFile.Text)

        '변수사전그룹  위치
        ExtDict.SetFileValue("SOLCAD_MDBFILE_VARDIC", Me.txtVarDicFile.Text)

        '산출요소사전그룹  위치
        ExtDict.SetFileValue("SOLCAD_MDBFILE_ENTRYDIC", Me.txtSanDicFile.Text)

        '창호부호 X값
        ExtDict.SetFileValue("SOLCAD_WINDOWSYMBOL_X", windowSymbol_X)

        '창호부호 Y값
        ExtDict.SetFileValue("SOLCAD_WINDOWSYMBOL_Y", windowSymbol_Y)

        '창호부호 H값
        ExtDict.SetFileValue("SOLCAD_WINDOWSYMBOL_H", windowSymbol_H)

        '복사내용 쓰기 - 문자 크기
        ExtDict.SetFileValue("WRITECOPY_TEXTHEIGHT", dWriteCopyTextHeight)

        '엘리베이터 구십도 처짐각 변형 거리
        ExtDict.SetFileValue("LXDEFLECT", sLxDefectText)

        ' The project name, company and print titles are stored as typed, untrimmed and
        ' unvalidated, so empty text is saved as well.
        ExtDict.SetFileValue("SOLCAD_CONSTRUCTSUM_PROJECTNAME", Me.txtProjectName.Text)
        ExtDict.SetFileValue("SOLCAD_CONSTRUCTSUM_COMPANY", Me.txtCompany.Text)
        ExtDict.SetFileValue("SOLCAD_CONSTRUCTSUM_FLOORPRINTTITLE", Me.txtFloorPrintTitle.Text)
        ExtDict.SetFileValue("SOLCAD_CONSTRUCTSUM_SANPRINTTITLE", Me.txtSanPrintTitle.Text)

        '변수 초기화 (두께)
        SaveSetting("SOLNETAPI", "Config", "ResetVar_Thickness", sThickness)

        '변수 초기화 (사양변천 폭)
        SaveSetting("SOLNETAPI", "Config", "ResetVar_ConstantWidth", sConstantWidth)

        '변수 초기화 (INEL)
        SaveSetting("SOLNETAPI", "Config", "ResetVar_Elevation", sElevation)

        '변수 초기화 (CFL)
        SaveSetting("SOLNETAPI", "Config", "ResetVar_FloorHeight", sFloorHeight)

        ' Numeric settings are stored in their parsed form rather than the raw text. "0300" for
        ' the start distance is saved as 300, and the rebar length list keeps its spaceless text.
        SaveSetting("SOLNETAPI", "Config", "RebarLength", rebarLength)
        SaveSetting("SOLNETAPI", "Config", "Rod_StartDistance", dRodStartDistance)
        SaveSetting("SOLNETAPI", "Config", "Rod_RestDistance", dRodRestDistance)
        SaveSetting("SOLNETAPI", "Config", "Reform_Offset_Girder", dDis_reform_offset_girder)
        SaveSetting("SOLNETAPI", "Config", "Find_Offset_Girder", dDis_find_offset_girder)
        SaveSetting("SOLNETAPI", "Config", "Find_Offset_GirderWidth", dDis_find_offset_girderWidth)
        SaveSetting("SOLNETAPI", "Config", "SymbolChange_Offset", dSymbolChange_offset)
        SaveSetting("SOLNETAPI", "Config", "LineConcat_Offset", dLineConcatDistance)
        SaveSetting("SOLNETAPI", "Config", "HeadCapConcat_Offset", dHeadCapConcatDistance)
        SaveSetting("SOLNETAPI", "Config", "BeamConnectDistance_Offset", dBeamConnectDistance)
        SaveSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Max", dLineMaxDistance)
        SaveSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Min", dLineMixDistance)
        SaveSetting("SOLNETAPI", "Config", "PillarDrawVars_Hori", pillarDrawVars_Hori)
        SaveSetting("SOLNETAPI", "Config", "PillarDrawVars_Vert", pillarDrawVars_Vert)

        ' The radio mapping is reversed compared with the check boxes. A checked select-cell
        ' option saves "0", and any other choice saves "1".
        SaveSetting("SOLNETAPI", "Config", "ExcelContinueOption", If(Me.optExcelExportSelectCell.Checked, "0", "1"))

        ' ToArgb packs the label's back colour into a signed 32-bit integer, and SaveSetting
        ' stores it as text. Opaque white, for example, is saved as -1.
        SaveSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImage", Me.lblExcelExportBackColorImage.BackColor.ToArgb()) '배경색 저장
        ' A checked horizontal option saves "0" and the vertical choice saves "1". The read-back
        ' below depends on this mapping.
        SaveSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageIsHori", If(Me.optExcelExportImageHori.Checked, "0", "1"))
        ' The rounded integer is stored, not the typed text, so "9.6" is saved as 10.
        SaveSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageSize", iExcelExportImageSize)

        ' Both values are stored as the parsed integers, so "007" becomes 7. They are already
        ' known to be within their 1 to 9999 and 0 to 8 ranges.
        SaveSetting("SOLNETAPI", "Config", "BlockStartNumber", blockStartNumberValue)

        SaveSetting("SOLNETAPI", "Config", "DuplicateDec", duplicateDecValue)

        ' The orientation just written is read back and applied to the radio buttons, so the
        ' controls show the stored value. The "0" default matters only if the key cannot be found.
        If CInt(GetSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageIsHori", "0")) = 0 Then
            Me.optExcelExportImageHori.Checked = True
        Else
            Me.optExcelExportImageVert.Checked = True
        End If

        ' The text box is refreshed from the value just stored, so a typed "9.6" now shows as
        ' "10". The "600" default applies only when the key is missing.
        Me.txtExcelExportImageSize.Text = GetSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageSize", "600")

#Region "ElecLineLengthSortVal"
        ' A checked big-first sort option saves "0", and the other option saves "1".
        Dim elecLineLengthSortVal As String
        If Me.optLineLengthMakeSortBig.Checked Then
            elecLineLengthSortVal = CStr(0)
        Else
            elecLineLengthSortVal = CStr(1)
        End If
        SaveSetting("SOLNETAPI", "Config", "ElecLineLengthSort", elecLineLengthSortVal)
#End Region

        ' These check boxes all follow the same rule: "1" when checked, "0" when not.
        Dim elecLineLengthUseStartPointBoxVal As String = If(Me.chkLineLengthMakeUseStartPointBox.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "ElecLineLengthUseStartPointBox", elecLineLengthUseStartPointBoxVal)

        'SanBlock_ExclusionZero
        Dim sanBlock_ExclusionZeroVal As String = If(Me.chkSanBlock_ExclusionZero.Checked, "1", "0")
        ' Both decimal point counts below are stored as the parsed integers, already limited to
        ' the 0 to 28 range.
        SaveSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", sanBlock_ExclusionZeroVal)

        '산출박스 소수자릿수
        SaveSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", nSanBlock_DecPoint)

        '산출박스 - 산출항목 소수자릿수
        SaveSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", nSanBlock_ItemDecPoint)

        'SanDic - ProjectSubDicBindName
        Dim sanDic_ProjectSubDicBindName As String = If(Me.chkProjectSubDicBindName.Checked, "1", "0")
        ' The three project bind-name flags are saved under separate SanDic keys, each as "1" or
        ' "0".
        SaveSetting("SOLNETAPI", "Config", "SanDic_ProjectSubDicBindName", sanDic_ProjectSubDicBindName)

        'SanDic - ProjectWorkFileBindName
        Dim sanDic_ProjectWorkFileBindName As String = If(Me.chkProjectWorkFileBindName.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "SanDic_ProjectWorkFileBindName", sanDic_ProjectWorkFileBindName)

        'SanDic - ProjectVarDicBindName
        Dim sanDic_ProjectVarDicBindName As String = If(Me.chkProjectVarDicBindName.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "SanDic_ProjectVarDicBindName", sanDic_ProjectVarDicBindName)

        Dim drawSanAreaAfterEntryInputWindowVal As String = If(Me.chkDrawSanAreaAfterEntryInputWindow.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "DrawSanAreaAfterEntryInputWindow", drawSanAreaAfterEntryInputWindowVal)

        Dim lineWeightOnAtNumberLayerCommandVal As String = If(Me.chkLineWeightOnAtNumberLayerCommand.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "LineWeightOnAtNumberLayerCommand", lineWeightOnAtNumberLayerCommandVal)

        Dim qayPreviewVal As String = If(Me.chkQAYPreview.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "QAYPreview", qayPreviewVal)

        ' The three layer exclusion flags for the QA tool are stored under separate keys, each as
        ' "1" or "0".
        Dim qaToolIsOffLayerVal As String = If(Me.chkQAToolIsOffLayer.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", qaToolIsOffLayerVal)

        Dim qaToolIsFrozenLayerVal As String = If(Me.chkQAToolIsFrozenLayer.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", qaToolIsFrozenLayerVal)

        Dim qaToolIsLockedLayerVal As String = If(Me.chkQAToolIsLockedLayer.Checked, "1", "0")
        SaveSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", qaToolIsLockedLayerVal)

        ' Nine 0/1 flags are joined with commas in a fixed order, starting with EntryBox and
        ' ending with FormulaFormula. Any reader has to split the string by position in that
        ' order. For example, everything checked except EntryBox gives "0,1,1,1,1,1,1,1,1".
        Dim sanBlock_Composition As String = CStr(If(Me.chkSanBlock_Composition_EntryBox.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_EntryText.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_AddVar.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_VarName.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_VarValue.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_FormulaPart.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_FormulaName.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_FormulaValue.Checked, 1, 0)) & "," &
            CStr(If(Me.chkSanBlock_Composition_FormulaFormula.Checked, 1, 0))

        '산출박스 구성 여부
        ExtDict.SetFileValue("SOLCAD_SANBLOCK_COMPOSITION", sanBlock_Composition)
#End Region

        ' The four grids are handed to their config objects only after every check has passed and
        ' every other value has been written.
        _QtySumConfig.SaveGrid(Me.grdQtySum)
        _SprinklerConfig.SaveGrid(Me.grdSprinkler)
        _PerPyungCodeRangeConfig.SaveGrid(Me.grdPerPyung)
        _RebarConnectConfig.SaveGrid(Me.grdRebar)

        ' Reaching this point means every check passed and every write call above has run.
        Return True

    End Function

End Class
End Namespace
