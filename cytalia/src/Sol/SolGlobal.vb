Option Strict On

Imports Microsoft.Office.Interop.Access
Imports System.IO
Imports cytalia.Sol
Imports cytalia.Sol.Calc
Imports cytalia.Sol.Common
Imports cytalia.Common.Text.Calc


Namespace Sol
''' <summary>
''' A module makes every member shared. One copy serves the whole process, so all forms read and
''' write the same handles, paths and flags. The field initializers below run once, when the module
''' is first used.
''' </summary>
Module SolGlobal

#Region "App 기본"
    '//////////////////////////////////////////////////////////////////////////////////
    ' 구조체 선언부
    '//////////////////////////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////////////////////////
    ' 상수 선언부
    '//////////////////////////////////////////////////////////////////////////////////
    Public Const gAPPNAME As String = "SOLNETAPI"
    Public Const gAPPSANNAME As String = "솔산출 캐드"
    Public Const gAPPNENAME As String = "솔산출 캐드"
    Public Const gAPPNAME_SAN As String = "솔산출2012"
    Public Const gAPPNAME_NE As String = "솔내역2012"

    '''<summary>사전 버전관리 2018.3 추가</summary>
    Public Const gVersion_CurrentDic As String = "2018.3"
    Public Const gVersion_Current As String = "2024.03.28"
    Public Const gVersion_20180319 As String = "2018.03.19"
    Public Const gNewDBVersion As String = "4.0"

    '//////////////////////////////////////////////////////////////////////////////////
    ' 전역변수 선언부
    '//////////////////////////////////////////////////////////////////////////////////

    ''<summary>메인 데이터 베이스</summary>
    Public gMainDB As Dao.Database
    ''<summary>메인 내역서 레코드 셋</summary>
    Public gMainNeRS As Dao.Recordset
    ''<summary>메인 산출서 레코드 셋</summary>
    Public gMainSanRS As Dao.Recordset
    ''<summary>산출서 레코드 셋</summary>
    Public gSanRS As Dao.Recordset
    ''<summary>수량산출내역서 레코드셋</summary>
    Public gListRS As Dao.Recordset
    ''<summary>단가사전 레코드셋</summary>
    Public gDicRS As Dao.Recordset
    ''<summary>발주처 관리사전 레코드셋</summary>
    Public gRentRS As Dao.Recordset
    ''<summary>메타 파일 레코드셋</summary>
    Public gMetaFileRS As Dao.Recordset
    ''<summary>메타 파일 레이어 규칙 레코드셋</summary>
    Public gMetaLayerRS As Dao.Recordset

    ''<summary>서브 내역서 데이터베이스</summary>
    Public gSubDB As Dao.Database
    ''<summary>서브 내역서 레코드셋</summary>
    Public gSubRS As Dao.Recordset
    ''<summary>서브 산출서 레코드셋</summary>
    Public gSubSanRS As Dao.Recordset
    ''<summary>서브 수량산출내역서 레코드셋(일단 사용하지 않음)</summary>
    Public gSubListRS As Dao.Recordset
    ''<summary>서브 내역서 발주처 관리사전 레코드셋</summary>
    Public gSubRentRS As Dao.Recordset

    ''' <summary>
    ''' These strings are Nothing until assigned. VB's = treats Nothing as equal to "", but calling
    ''' a member such as Length on one throws.
    ''' </summary>
    Public gProjectFile As String
    Public gProjectCode As String
    Public gProjectName As String
    Public gProjectKind As String
    Public gProjectKindText As String
    Public gMainDBName As String
    Public gSubDBName As String

    ''<summary>기본운용사전 파일명</summary>
    Public gDicPath As String
    ''<summary>환경설정 파일명</summary>
    Public gConfigName As String

    ''<summary>추가사전 폴더 명</summary>
    Public gAddPath As String
    ''<summary>임시폴더</summary>
    Public gTmpPath As String
    ''<summary>백업 폴더</summary>
    Public gBakPath As String

    ''<summary>메인 손실률 문자열</summary>
    Public gMainLossChar As String
    ''<summary>서브 손실률 문자열</summary>
    Public gSubLossChar As String

    Public gGubun_Meta As String
    Public gGubun_San As String
    Public gGubun_List As String

    ''<summary>세부목차 분리 키값</summary>
    Public Const gSUBMARK As Char = "+"c
    ''<summary>파일 키</summary>
    Public Const gFILECHAR As Char = "0"c
    ''<summary>공종 키</summary>
    Public Const gKINDCHAR As Char = "1"c
    ''<summary>공종 산출 키</summary>
    Public Const gKINDSANCHAR As Char = "2"c
    ''<summary>품목 키</summary>
    Public Const gITEMCHAR As Char = "3"c
    ''<summary>산출 키</summary>
    Public Const gSANCHAR As Char = "4"c
    ''<summary>SELECT 키</summary>
    Public Const gLISTCHAR As Char = "5"c
    ''<summary>TAG 키</summary>
    Public Const gTAGCHAR As Char = "6"c

    ''<summary>솔인덱스키지정</summary>
    Public Const gSOLINDEX1 As String = "sIndex1"
    Public Const gSOLINDEX2 As String = "sIndex2"
    Public Const gSOLINDEX3 As String = "sIndex3"
    Public Const gSOLINDEX4 As String = "sIndex4"
    Public Const gSOLINDEX5 As String = "sIndex5"
    Public Const gSOLINDEX6 As String = "sIndex6"
    Public Const gSOLINDEX7 As String = "sIndex7"
    Public Const gSOLINDEX8 As String = "sIndex8"
    Public Const gSOLINDEX9 As String = "sIndex9"
    Public Const gSOLINDEX10 As String = "sIndex10"
    Public Const gSOLINDEX11 As String = "sIndex11"
    Public Const gSOLINDEX12 As String = "sIndex12"
    Public Const gSOLINDEX13 As String = "sIndex13"

    ''<summary>키값 조정 문자열 구분자</summary>
    Public Const gPIPE As String = "|"
    Public Const gNullString As String = ""

    Public gKind As String
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is assigned or ReDim'd. Reading an
    ''' element before that throws.
    ''' </summary>
    Public gCalExclusion() As Boolean


    ''<summary>TreeView Label 옵션 (0: code, 1: 품명...)</summary>
    Public gTreeLabel As Integer
    ''' <summary>
    ''' String = is case-sensitive under the default Option Compare Binary, so "on" does not equal
    ''' gGRIDON.
    ''' </summary>
    Public Const gGRIDON As String = "ON"
    Public Const gGRIDOFF As String = "OFF"

    Public gBakFileCreate As Boolean
    ''' <summary>
    ''' Until assigned this is Color.Empty, whose IsEmpty is True, not a visible colour.
    ''' </summary>
    Public gUserColor As System.Drawing.Color
    ''<summary>0:SANAPI, 1:NEAPI, 2:SAN, 3:NE</summary>
    Public gAppKind As Integer

    '///////////////////////////////////////////////////////////
    ' 산출서 관련
    '///////////////////////////////////////////////////////////
    Public Const gCREATECODE_ITEM As String = "900100"

    Public Const gCREATECODE_LIST As String = "569500"

    '////////////////////////////////////////////////////////
    ' 산출메타 관련
    '////////////////////////////////////////////////////////
    Public gPumCodeRange() As String

    Public gSortMain As Boolean

    '///////////////////////////////////////////////////
    ' 산출서 자동계산 관련
    '///////////////////////////////////////////////////
    Public Const gCREATECODE_SAN As String = "009100"
    Public Const gCREATECODE_DUCT As String = "009200"
    Public Const gCREATECODE_DUCTMACHINE As String = "009300"
    Public Const gCREATECODE_DRAIN As String = "009400"
    Public Const gSHAREDMARK As String = "◎"
    Public Const gFUNCMARK As String = "="

    Public gGridMoving As Boolean
    Public gBeforeText As String

    Public gisEditing As Boolean
    Public gSanKindNameDelimiter As String
    Public gKindNameDelimiter As String

    ''' <summary>
    ''' Typed Object, so with Option Strict On a caller must cast it to a form type before using
    ''' form members. It is Nothing until set.
    ''' </summary>
    Public gActiveForm As Object

    '//////////////////////////////////////////////////////////////////////////////////
    ' Native Code 관련
    '//////////////////////////////////////////////////////////////////////////////////
    Public Const gSOLDAO_CALL_ERROR_MSG As String = "산출공종 집계용" & " Native 코드가 없거나 작동하지 않으므로 CLR로 작성 합니다." & vbCrLf & "(Native 코드가 빠릅니다)" & vbCrLf & "최신 버전 'SolDaoProc64.dll'을 공급 받으세요!"
    ''' <summary>
    ''' Constants joined with &amp; stay a compile-time constant.
    ''' </summary>
    Public Const gSOLDAO_CALL_ERROR_CAPTION As String = "SolDaoProc64.dll" & " 오류!"
    Public gCopying As Boolean

    ''<summary>산출기준명 '명칭 관련 => Option 처리 되어 명칭이 바뀔수 있는 경우 Option 불러 와야 함</summary>
    Public gOtherCodeName As String

    '//////////////////////////////////////////////////////////////////////////////////
    ' 엑셀파일 관련
    '//////////////////////////////////////////////////////////////////////////////////
    ''산출Data 컬럼 구분자
    Public Const gEXCELPASERSTR As String = vbLf
    ''산출Data 1회 쓰는 건수 지정
    Public Const gEXCELMAXSAN As Integer = 6000

    ''Excel: 20 Point=27.63 pixer
    Public Const gEXCELROWHEIGHT As Double = 19.5 ' 20 Point
    ''그리드가 많을 경우 8.25 point 정도가 필요함
    Public Const gEXCELROWGAP As Double = 11.25 'Cm 0.3
    ''Header,Footer 여유 공간
    Public Const gEXCELROWMARGIN As Double = 8.25 'Cm 0.3
    Public Const gEXCELGAP As Integer = 0
    ''<summary>0.1 cm = 8.11 point = 11 pixer</summary>
    Public Const gEXCELCOLWIDTH As Double = 8.11

    '//////////////////////////////////////////////////////////////////////////////////
    ' 초기설정 관련
    '//////////////////////////////////////////////////////////////////////////////////
    Public gFrmConfig_TabIndex As Integer

    Public Const gPROPERTYNAME_FORMULAENTRY_EDITOPTION As String = "FormulaEntryEditOption"
    ''' <summary>
    ''' The separator has a space on each side, so splitting on "/" alone would leave those spaces
    ''' on the pieces.
    ''' </summary>
    Public Const gFORMULAENTRY_EDITOPTION_JOINSEP As String = " / "

    ''품목수량표 적용단가표에서 == kindcount == > 장수 => 00775=총공종장수
    Public Const gKindCountListBound As Integer = 774
    Public Const gDelaySelectionValue As Integer = 100

    ''' <summary>
    ''' Starts at 0 until assigned. Dividing a Decimal by 0 throws DivideByZeroException instead of
    ''' giving infinity.
    ''' </summary>
    Public gDisplayScalePercent As Decimal

#End Region

#Region "동적으로 생성되는 Form 관련"
    ''' <summary>
    ''' These hold form types, not instances, and stay Nothing until assigned.
    ''' </summary>
    Public gFormAnalyzeType As Type
    Public gFormMainNeType As Type
    Public gFormMainSanType As Type
    Public gFormSanType As Type
    Public gFormListType As Type
    Public gFormDicType As Type
    Public gFormSubType As Type
    Public gFormSubSanType As Type
    Public gFormSubListType As Type
#End Region

#Region "org 변수"
    ''<summary>초기 화면 바탕색</summary>
    Public gTagBackColor As System.Drawing.Color = SystemColors.Info
    ''<summary>TAG 글자색 설정</summary>
    Public gTagForeColor As System.Drawing.Color = Color.Black
#End Region

#Region "GridKind"
    Public gGridBackColor As System.Drawing.Color = SystemColors.Window
    Public gGridTempColor As System.Drawing.Color = Color.Blue
    Public gGridGoodColor As System.Drawing.Color = Color.Black
#End Region

#Region "수량산출 Option"
    Public gUserColorKey As String = ""
#End Region

#Region "Load 중복 처리"
    Public gGridListing As Boolean = False
#End Region

#Region "Calc Engine"
    ''<summary>산출식에 사용되는 계산엔진</summary>
    Public gCalc As New cytalia.Common.Text.Calc.CalcEngine

    Public gTempCalFormat As Integer = -1

#End Region

#Region "산출식 Scanner 관련"
    ''' <summary>
    ''' Two-character operators come before their one-character prefixes, so a scan that takes the
    ''' first match reads "&gt;=" as one operator rather than "&gt;" followed by "=".
    ''' </summary>
    Public gCOMPARE_OPERATOR() As String = {"<>", "!=", ">=", "<=", "==", ">", "<", "="}

    ''<summary>괄호 오류 색깔</summary>
    Public gERR_COLOR_PARENTHESES As System.Drawing.Color = Color.Yellow
    ''<summary>변수 오류 색깔</summary>
    Public gERR_COLOR_VAR As System.Drawing.Color = Color.Pink
    ''<summary>산식 오류 색깔</summary>
    Public gERR_COLOR_CALC As System.Drawing.Color = Color.Red
    ''<summary>함수 오류 색깔</summary>
    Public gERR_COLOR_FUNC As System.Drawing.Color = Color.Lime
#End Region

#Region "가격테이블"
    ''<summary>가격테이블 추가변수 처리</summary>
    Public gSolFunc As New SolFunc

#End Region

#Region "KindCount Array"
    ''<summary>수량집계 공종 Array</summary>
    Public gKindCountList(gKindCountListBound) As String
#End Region

#Region "Option Form 관련"
    Public gWorkKind As String = ""

    Public gAppPath As String = My.Application.Info.DirectoryPath

    ''' <summary>
    ''' On Windows this is "\".
    ''' </summary>
    Public gDirSep As Char = Path.DirectorySeparatorChar

    ''<summary>변수명 부여금칙 문자</summary>
    Public gFAULT_VARDIC_LISTNAME() As Char = CType("'\/?*()", Char())

    ''<summary>변수명 부여금칙 문자</summary>
    Public gFAULT_VARDIC_VARNAME() As Char = CType("'\/?*()", Char())
#End Region

#Region "OptionStru 관련"
    Enum gGRIDCHANGEENUM
        ''' <summary>
        ''' Up is 0 and Down is 1.
        ''' </summary>
        Up
        Down
    End Enum

    ''<summary>물량집계표에서 키값을 구성하는 변수로 사용하는 '산출유형' 및 'AndKey'의 관계</summary>
    Enum gKINDCONST
        ''' <summary>
        ''' Members take 0 to 3 in the order written. Inserting or moving one changes the number of
        ''' every member after it.
        ''' </summary>
        Kind
        SanKind
        List
        Etc
    End Enum

    Enum gOPTIONS
        ''' <summary>
        ''' Members take 0 to 3 in the order written, so reordering changes their numbers.
        ''' </summary>
        InitMenu
        OpenMenu
        CloseMenu
        PartMenu
    End Enum

    Public gSamplePath As String = ""

    ''' <summary>
    ''' The 8 is the upper index, so the array has nine elements, 0 to 8. Each Head starts as
    ''' Nothing and each FullLength as 0.
    ''' </summary>
    Public gAddRuleKeys(8) As gADDRULEKEYSTRU
    ''' <summary>
    ''' Dim inside a Structure declares public fields. Elements are values, so changing a copy, such
    ''' as a For Each variable, leaves gAddRuleKeys unchanged.
    ''' </summary>
    Structure gADDRULEKEYSTRU
        Dim FullLength As Integer
        Dim Head As String
    End Structure

    Public gImageList As New ImageList
    Public gTreeviewImageList As New ImageList

    ''' <summary>
    ''' These are separate fields that share one default, so each kind can be recoloured on its own.
    ''' </summary>
    Public gKINDCOLOR As System.Drawing.Color = Color.Blue
    Public gKINDSANCOLOR As System.Drawing.Color = Color.Blue
    Public gMETACOLOR As System.Drawing.Color = Color.Blue
    Public gLISTCOLOR As System.Drawing.Color = Color.Blue
    Public gSANCOLOR As System.Drawing.Color = Color.Blue
    Public gUNKNOWNCOLOR As System.Drawing.Color = Color.Blue

    ''' <summary>
    ''' The bound 1 gives two elements, indexes 0 and 1, both starting at 0.
    ''' </summary>
    Public gMainSanLineMax(1) As Integer
    Public gSubSanLineMax(1) As Integer

    ''<summary>초기 설정에서 산출유형별 격자행 높이</summary>
    Public gROWHEIGHTMIN As Integer = -1
    ''<summary>초기 설정에서 헤드영역 격자행 높이</summary>
    Public gROWHEIGHTHEAD As Integer = -1
    ''<summary>초기 설정에서 셀 영역 폭</summary>
    Public gCOLWIDTH As Integer = -1

#End Region

End Module
End Namespace
