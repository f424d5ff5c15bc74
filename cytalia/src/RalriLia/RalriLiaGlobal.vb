Namespace RalriLia
''' <summary>
''' Members are reachable without qualification throughout the namespace. Each public variable holds
''' one value shared by the whole add-on.
''' </summary>
Module RalriLiaGlobal


    ''' <summary>
    ''' 간판그림 컨트롤 타입
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum gENUM_MAKESANBLOCK
        ''' <summary>
        ''' The later members take implicit values: Wall = 1, Girder_Slab = 2 and Pillar_Wall = 3.
        ''' Inserting or reordering members renumbers every later one, which changes the meaning of
        ''' any value already stored as a number.
        ''' </summary>
        Pillar_Girder_Slab_Wall = 0
        Wall
        Girder_Slab
        Pillar_Wall
    End Enum


#Region "바로가기 명령어"

    Public gQACommands As AutoCadCommand.QACommands
#End Region

#Region "레지스트리 오류"
    ''' <summary>
    ''' Starts as "" rather than Nothing, so it can be compared or concatenated before any error is
    ''' recorded.
    ''' </summary>
    Public gRegMsg As String = ""
#End Region

#Region "전역적 상수"

    Public Const gCIRCLE_PLANCOUNT As Integer = 64


    ''' <summary>
    ''' Characters treated as invalid in layer names. The doubled quote at the end is how VB writes
    ''' one double-quote character, so the set holds 18 characters, including ".
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOL_FAULT As String = "[]<>/\:;?*|,=`#~%"""

    ''' <summary>
    ''' 코드명칭 1자리 (코드문자열 앞에 1글자)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gKINDCHAR As Char = "1"c
    ''' <summary>
    ''' 코드명칭 두문자 (코드문자열 앞에 2글자)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gKINDSANCHAR As Char = "2"c
    ''' <summary>
    ''' 품목코드 (코드문자열 앞에 3글자)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gITEMCHAR As Char = "3"c
    ''' <summary>
    ''' 산출코드 (코드문자열 앞에 4글자)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gSANCHAR As Char = "4"c
    ''' <summary>
    ''' LIST 코드 (기호 앞에 포함)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gLISTCHAR As Char = "5"c
    ''' <summary>
    ''' 문자열 TAG용
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gTAGCHAR As Char = "6"c

#End Region

#Region "전역적변수"

    ''' <summary>
    ''' 간판그림 폭
    ''' </summary>
    ''' <remarks></remarks>
    Public gSanBlockFontWidth As Double

    ''' <summary>
    ''' 간판그림안의 오브젝트 폰트높이
    ''' </summary>
    ''' <remarks></remarks>
    Public gSanBlockElementFontWidth As Double

#End Region

#Region "CAD 텍스트 관련"

    Public Const gCAD_NORDATO_TEXTHEIGHT_DEFAULT As Double = 10.0#
    Public Const gCAD_ELEMENT_TEXTHEIGHT_DEFAULT As Double = 50.0#

    Public Const gCAD_SOLE1WRITE_SOLBIMTEXT_HEIGHT_DEFAULT As Double = 10.0#
    Public Const gCAD_DECIMALPOINT As Integer = 3

    Public Const gCAD_TEXT_LINEMARGIN As Double = 200.0#
    Public Const gCAD_TEXT_HEIGHT As Double = 200.0#
    Public Const gCAD_SOLBIMTEXT_HEIGHT As Double = 20.0#
    ''' <summary>
    ''' AutoCAD control code that toggles underline in single-line text. "%%U" before a string turns
    ''' underline on, and a second "%%U" turns it off.
    ''' </summary>
    Public Const gCAD_TEXT_UNDERLINE = "%%U"
#End Region

#Region "환경셋팅 관련"
    ''' <summary>
    ''' 환경설정 이름(윈도우부호x좌표)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_X As String = "SOLCAD_WINDOWSYMBOL_X"
    ''' <summary>
    ''' 환경설정 이름(윈도우부호y좌표)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_Y As String = "SOLCAD_WINDOWSYMBOL_Y"
    ''' <summary>
    ''' 환경설정 이름(윈도우부호높이)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_H As String = "SOLCAD_WINDOWSYMBOL_H"
    ''' <summary>
    ''' 환경설정 디폴트값(윈도우부호x)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_X_DEFAULT As String = "X"
    ''' <summary>
    ''' 환경설정 디폴트값(윈도우부호y)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_Y_DEFAULT As String = "Y"
    ''' <summary>
    ''' 환경설정 디폴트값(윈도우부호높이)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_WINDOWSYMBOL_H_DEFAULT As String = "H"

    ''' <summary>
    ''' 환경설정 이름(산그림 사전입력창 폰트높이)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_SANBLOCK_ENTRY_FONTHEIGHT As String = "SOLCAD_ENTRY_FONTHEIGHT"
    ''' <summary>
    ''' 환경설정 이름(산그림안의 텍스트들 일반 폰트높이)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_SANBLOCK_NORMAL_FONTHEIGHT As String = "SOLCAD_FONTHEIGHT"
    ''' <summary>
    ''' 환경설정 이름(산그림안의 텍스트들 산출 요소용 폰트높이)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gCAD_CFGNAME_SANBLOCK_ELEMENT_FONTHEIGHT As String = "SOLCAD_ELEMENT_FONTHEIGHT"
    ''' <summary>
    ''' 환경설정 이름(울력 's1 print bim' 옵션용 건물정보) - 의미없음
    ''' </summary>
    Public Const gCAD_CFGNAME_SOLE1WRITE_SOLBIMTEXT_HEIGHT As String = "SOLE1WRITE_SOLBIMTEXT_HEIGHT"

    ''' <summary>
    ''' 환경설정 이름(간판 조합)
    ''' </summary>
    Public Const gCAD_CFGNAME_SANBLOCK_COMPOSITION As String = "SOLCAD_SANBLOCK_COMPOSITION"
    ''' <summary>
    ''' 환경설정 이름(간판 조합)
    ''' </summary>
    Public Const gCAD_CFGNAME_SANBLOCK_COMPOSITION_DEFAULT As String = "0,0,0,0,0,0,1,1,1"

    ''' <summary>
    ''' 환경설정 이름(사본쓰기 텍스트높이)
    ''' </summary>
    Public Const gCAD_CFGNAME_WRITECOPY_TEXTHEIGHT As String = "WRITECOPY_TEXTHEIGHT"
    ''' <summary>
    ''' 기본 높이
    ''' </summary>
    Public Const gCAD_CFGNAME_WRITECOPY_TEXTHEIGHT_DEFAULT As Double = 200.0

    ''' <summary>
    ''' 환경설정 이름(블럭선분 텍스트높이)
    ''' </summary>
    Public Const gCAD_CFGNAME_BLOCKANDLINE_TEXTHEIGHT As String = "BLOCKANDLINE_TEXTHEIGHT"
    ''' <summary>
    ''' 기본 높이
    ''' </summary>
    Public Const gCAD_CFGNAME_BLOCKANDLINE_TEXTHEIGHT_DEFAULT As Double = 200.0

    ''' <summary>
    ''' 환경설정 이름(숙박 외단열용 편위각)
    ''' </summary>
    Public Const gCAD_CFGNAME_LXDEFLECT As String = "LXDEFLECT"
    ''' <summary>
    ''' 기본값
    ''' </summary>
    Public Const gCAD_CFGNAME_LXDEFLECT_DEFAULT As Double = 0.0

#Region "구조개산서 관련"
    ''' <summary>
    ''' 환경설정 이름(사업명)
    ''' </summary>
    Public Const gCAD_CFGNAME_CONSTRUCTSUM_PROJECTNAME As String = "SOLCAD_CONSTRUCTSUM_PROJECTNAME"

    ''' <summary>
    ''' 환경설정 이름(회사명)
    ''' </summary>
    Public Const gCAD_CFGNAME_CONSTRUCTSUM_COMPANY As String = "SOLCAD_CONSTRUCTSUM_COMPANY"

    ''' <summary>
    ''' 환경설정 이름(구조개산서 출력제목(평면도))
    ''' </summary>
    Public Const gCAD_CFGNAME_CONSTRUCTSUM_FLOORPRINTTITLE As String = "SOLCAD_CONSTRUCTSUM_FLOORPRINTTITLE"
    ''' <summary>
    ''' 환경설정 이름(구조개산서 출력제목(SAN도))
    ''' </summary>
    Public Const gCAD_CFGNAME_CONSTRUCTSUM_SANPRINTTITLE As String = "SOLCAD_CONSTRUCTSUM_SANPRINTTITLE"

#End Region

    ''' <summary>
    ''' 환경설정 이름(디폴트간판그림 변환 테이블 파일 주소)
    ''' </summary>
    Public Const gCAD_MDBFILE_SANDIC As String = "SOLCAD_MDBFILE_ENTRYDIC"

    ''' <summary>
    ''' 사본쓰기현장변수 파일 주소
    ''' </summary>
    Public Const gCAD_MDBFILE_VARDIC As String = "SOLCAD_MDBFILE_VARDIC"

    ''' <summary>
    ''' 환경설정 이름(작업파일주소)
    ''' </summary>
    Public Const gCAD_CFGNAME_FILE_WORK As String = "SOLCAD_FILE_WORK"

    ''' <summary>
    ''' 환경설정 이름(주메뉴 탭파일주소)
    ''' </summary>
    Public Const gCAD_CFGNAME_FILE_MAIN As String = "SOLCAD_FILE_MAIN"
    ''' <summary>
    ''' 환경설정 이름(편집용 탭파일주소)
    ''' </summary>
    Public Const gCAD_CFGNAME_FILE_MAINSUB As String = "SOLCAD_FILE_MAINSUB"
#End Region

#Region "레지스트리 - names "
    ''' <summary>
    ''' Registry value names. The strings themselves are what get stored, so renaming one orphans
    ''' settings already saved under the old name.
    ''' </summary>
    Public Const gCAD_REG_KEY_SELECTAUTO As String = "SelectAuto"
    Public Const gCAD_REG_KEY_AUTOCOLORSAVESOLCAD As String = "AutoColorSaveRalriLia"
    Public Const gCAD_REG_KEY_SELECTMOVECENTER As String = "SelectMoveCenter"
    Public Const gCAD_REG_KEY_SELECTITEM_ZOOMPERCENT_ATSCREEN As String = "SelectItemPercentAtScreen"
#Region "선택된 아이템 in화면의 퍼센트 : REG_KEY_SELECTITEM_ZOOMPERCENT_ATSCREEN : names"
    ''' <summary>
    ''' Default kept as text. The key name gives it as a percentage of the screen.
    ''' </summary>
    Public Const gCAD_REG_KEY_SELECTITEM_ZOOMPERCENT_ATSCREEN_DEFAULT As String = "30"
#End Region
#End Region

#Region "CAD 레이어 관련"

    ''' <summary>
    ''' 솔번호 레이아웃 (솔번호 작성시 번호입력칸 자리수를 알리는 텍스트개념)
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLNUMBERTYPE As String = "-####"

    ''' <summary>
    ''' 솔우물 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLWD As String = "-Sol-WD"

    ''' <summary>
    ''' FH 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLFH As String = "-Sol-FH"

    ''' <summary>
    ''' BIM 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_NORDATO As String = "-Sol-BIM"

    ''' <summary>
    ''' 영역 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLAREA As String = "!솔영역"

    ''' <summary>
    ''' 부호 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLSYMBOL As String = "!솔부호"

    ''' <summary>
    ''' 박스 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLBOX As String = "!솔박스"

    ''' <summary>
    ''' 추가변수박스 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLADDVARBOX As String = "!솔추가변수박스"

    ''' <summary>
    ''' 규격 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLSIZE As String = "!솔규격"

    ''' <summary>
    ''' 레포트 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLREPORT As String = "-Sol-Report"

    ''' <summary>
    ''' 원도 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLE1 As String = "-Sol-E1"

    ''' <summary>
    ''' 임시텍스트 레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_TEMPTEXT As String = "!임시텍스트"
    ''' <summary>
    ''' 전체산출용 라인들
    ''' </summary>
    Public Const gCAD_LAYERNAME_SOLZERO = "-0000"
    ''' <summary>
    ''' 추적선용레이어
    ''' </summary>
    Public Const gCAD_LAYERNAME_TRACELINE As String = "!추적선"

#Region "구조개산서 레이어"


    ''' <summary>
    ''' 구조라인
    ''' </summary>
    Public Const gCAD_LAYERNAME_STRUCTLINE As String = "-0001"

    ''' <summary>
    ''' Structural layers share the "-" plus four-digit form of "-0000" and "-0001", so the number
    ''' alone tells them apart.
    ''' </summary>
    Public Const gCAD_LAYERNAME_PILLAR As String = "-0002"

    Public Const gCAD_LAYERNAME_GIRDER As String = "-0003"

    Public Const gCAD_LAYERNAME_SLAB As String = "-0004"

    Public Const gCAD_LAYERNAME_WALL As String = "-0005"

    Public Const gCAD_LAYERNAME_CENTERLINE As String = "-0006"

    ''' <summary>
    ''' 금속라인
    ''' </summary>
    Public Const gCAD_LAYERNAME_METALLINE As String = "-0008"
#End Region

    ''' <summary>
    ''' DEFPOINTS is the AutoCAD layer whose contents are never plotted.
    ''' </summary>
    Public Const gCAD_LAYERNAME_DEFPOINTS As String = "DEFPOINTS"

    ''' <summary>
    ''' Layer "0" exists in every drawing and cannot be deleted or renamed.
    ''' </summary>
    Public Const gCAD_LAYERNAME_ZERO As String = "0"

#End Region

#Region "CAD 층고 관련"
    ''' <summary>
    ''' Labels for pillar, girder, slab and wall, in the same order as layers -0002 to -0005.
    ''' </summary>
    Public Const gCAD_TEXT_PILLAR As String = "C1"
    Public Const gCAD_TEXT_GIRDER As String = "G1"
    Public Const gCAD_TEXT_SLAB As String = "S1"
    Public Const gCAD_TEXT_WALL As String = "W1"
#End Region

#Region "CAD 색상관련"

    Public Const gCAD_COLOR_AREA_ENTRY As Integer = 252

    Public Const gCAD_COLOR_AREA_NORDATO_BLUE As Integer = 170
    Public Const gCAD_COLOR_AREA_NORDATO_GREEN As Integer = 70

    Public Const gCAD_COLOR_AREA_SOLFH As Integer = 255

    Public Const gCAD_COLOR_AREA_SOLBOX_PINK As Integer = 210
    Public Const gCAD_COLOR_AREA_SOLBOX_PURPLE As Integer = 190

    ''' <summary>
    ''' AutoCAD Color Index values. 256 means ByLayer and 0 means ByBlock, so they defer the colour
    ''' to the layer or the inserting block instead of naming one.
    ''' </summary>
    Public Const gCAD_COLOR_BYLAYER As Integer = 256
    Public Const gCAD_COLOR_BYBLOCK As Integer = 0

    ''' <summary>
    ''' ACI 255 is a fixed white, while index 7 switches between white and black with the
    ''' background. It is the same value as gCAD_COLOR_AREA_SOLFH, but the two are separate
    ''' constants.
    ''' </summary>
    Public Const gCAD_COLOR_WHITE As Integer = 255
    ''' <summary>
    ''' Indexes 1 to 6 are the standard ACI colours, and 6 is the one named pink here.
    ''' </summary>
    Public Const gCAD_COLOR_RED As Integer = 1
    Public Const gCAD_COLOR_YELLOW As Integer = 2
    Public Const gCAD_COLOR_GREEN As Integer = 3
    Public Const gCAD_COLOR_CYAN As Integer = 4
    Public Const gCAD_COLOR_BLUE As Integer = 5
    Public Const gCAD_COLOR_PINK As Integer = 6
    ''' <summary>
    ''' Same index as gCAD_COLOR_YELLOW.
    ''' </summary>
    Public Const gCAD_COLOR_SOLE1 As Integer = 2

#Region "구조개산서 색상"
    '기둥, 보, 슬래브, 벽체

    Public Const gCAD_COLOR_STRUCT As Integer = 1

    ''' <summary>
    ''' Indexes 2, 3, 4 and 5 follow the same order as layers -0002 to -0005 and the labels C1, G1,
    ''' S1 and W1.
    ''' </summary>
    Public Const gCAD_COLOR_PILLAR As Integer = 2
    Public Const gCAD_COLOR_GIRDER As Integer = 3
    Public Const gCAD_COLOR_SLAB As Integer = 4

    ''' <summary>
    ''' Declared before wall but holds 6, one above wall's 5.
    ''' </summary>
    Public Const gCAD_COLOR_CENTERLINE As Integer = 6
    Public Const gCAD_COLOR_WALL As Integer = 5
    Public Const gCAD_COLOR_SOLWD As Integer = 7
#End Region

#End Region

#Region "산출용 변수관련"

    ''' <summary>
    ''' 간판그림에서 보 벽체 기호위치 바탕선 높이 비율
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gGIRDERWALL_POSITION_PERCENT As Double = 0.493
#End Region

#Region "확장딕셔너리(XRECORD) 이름"
    ''' <summary>
    ''' Names of extended-dictionary XRecords. Renaming one hides data already saved in drawings
    ''' under the old name.
    ''' </summary>
    Public Const gCAD_GLOBAL As String = "CAD_GLOBAL"

    Public Const gCAD_PROP_ADDRULE_META As String = "CAD_ADDRULE_META"
    Public Const gCAD_PROP_ADDRULE_SAN As String = "CAD_ADDRULE_SAN"
    Public Const gCAD_PROP_ADDRULE_SAN2 As String = "CAD_ADDRULE_SAN2"
    ''' <summary>
    ''' Defaults are two fields joined by '|'. For example, splitting "11|PANEL" on '|' gives "11"
    ''' and "PANEL".
    ''' </summary>
    Public Const gCAD_PROP_ADDRULE_META_DEFAULT As String = "11|PANEL"
    Public Const gCAD_PROP_ADDRULE_SAN_DEFAULT As String = "11|EA"
    ''' <summary>
    ''' Differs from the SAN default only in the text after '|'. It is spelled SAN_DEFAULT2, while
    ''' the key constant is spelled ADDRULE_SAN2.
    ''' </summary>
    Public Const gCAD_PROP_ADDRULE_SAN_DEFAULT2 As String = "11|MA"
#End Region

#Region "배관용 상수,변수"
    '' 목적:배관 라인 head text명 지정

    Public Const gPIPE_HEADTEXT As String = "C-,D-,E-,H-,K-,M-,R-,S-,T-,U-,Y-,X-"
#End Region

#Region "외곽선 색상 steelBlue6"
    ''' <summary>
    ''' Holds ACI 6, the same index as gCAD_COLOR_PINK.
    ''' </summary>
    Public Const gLAYER_COLOR_MOD6 As Integer = 6
#End Region

#Region "setup QA Config"

    ''' <summary>
    ''' 전체프로그램 Config Table
    '''
    ''' </summary>
    Public Const gQA_MENUCONFIG As String = "qamenuset.mdb"

    ''' <summary>
    ''' 테이블명 : 탭
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_TABLENAME_TAB As String = "탭"

    ''' <summary>
    ''' 테이블명 : 메뉴
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_TABLENAME_MENU As String = "메뉴"

    ''' <summary>
    ''' 필드명 : 키(탭,메뉴)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_KEY As String = "키"

    ''' <summary>
    ''' 필드명 : 탭키(메뉴)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_TABKEY As String = "탭키"
    ''' <summary>
    ''' 필드명 : 명령
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_COMMAND As String = "명령"

    ''' <summary>
    ''' 필드명 : 명칭
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_NAME As String = "명칭"

    ''' <summary>
    ''' 필드명 : 사용자명칭
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_USERNAME As String = "사용자명칭"

    ''' <summary>
    ''' 필드명 : 화면순서
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_FIELDNAME_SEQ As String = "화면순서"


    ''' <summary>
    ''' 인덱스명 : 키(탭,메뉴)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_INDEXNAME_KEY As String = "키"

    ''' <summary>
    ''' 인덱스명 : 명칭
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_INDEXNAME_NAME As String = "명칭"

    ''' <summary>
    ''' 인덱스명 : 화면순서
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_INDEXNAME_SEQ As String = "화면순서"

    ''' <summary>
    ''' 인덱스명 : 탭키화면순서
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_INDEXNAME_TABKEYSEQ As String = "탭키화면순서"

    ''' <summary>
    ''' 인덱스명 : 탭키명령
    ''' </summary>
    ''' <remarks></remarks>
    Public Const gQA_INDEXNAME_TABKEYCOMMAND As String = "탭키명령"


#End Region

End Module
End Namespace
