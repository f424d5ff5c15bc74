' Collects the fixed text and numbers the program uses as names: table, field and index names for
' its data tables, folder and table names for several dictionaries, property names, and setting
' keys with their default values. Everything here is a compile-time constant except the ten arrays
' at the end, which gather the numbered constants so they can be reached by index in a loop. Each
' bound constant equals the upper index of its matching array, so a For loop from 0 to the bound
' visits every element. Only the string values reach anything outside this module, so renaming an
' identifier changes nothing at run time, while editing a value changes the text that gets
' matched.
Namespace Sol
''' <summary>
''' As a Visual Basic Module, every member is Shared and needs no instance, and it is usable
''' unqualified inside namespace Sol. Identifiers are case-insensitive, so a new name that differs
''' from an existing one only in letter case, such as gReg_Key_X beside gREG_KEY_X, will not
''' compile.
''' </summary>
Module SolNameConst

    ''' <summary>
    ''' 내역서
    ''' </summary>
    Public Const gNAME_MAINNETABLE As String = "내역"

    ''' <summary>
    ''' 산출서
    ''' </summary>
    Public Const gNAME_MAINSANTABLE As String = "산출"

    ''' <summary>
    ''' 사전
    ''' </summary>
    Public Const gNAME_DICTABLE As String = "사전"

    ''' <summary>
    ''' 산목
    ''' </summary>
    Public Const gNAME_SANTABLE As String = "산목"
    ''' <summary>
    ''' 일목
    ''' </summary>
    Public Const gNAME_LISTTABLE As String = "일목"
    ''' <summary>
    ''' 손료
    ''' </summary>
    Public Const gNAME_RENTTABLE As String = "손료"
    ''' <summary>
    ''' 메타파일
    ''' </summary>
    Public Const gNAME_METAFILETABLE As String = "메타파일"
    ''' <summary>
    ''' 메타도면층
    ''' </summary>
    Public Const gNAME_METALAYERTABLE As String = "메타도면층"
    ''' <summary>
    ''' 약어
    ''' </summary>
    Public Const gNAME_SHORTNAME As String = "약어"
    ''' <summary>
    ''' 약어
    ''' </summary>
    Public Const gNAME_SHORTSANNAME As String = "약어1"

    ''' <summary>
    ''' 가격 갯수
    ''' </summary>
    Public Const gPriceBound As Integer = 2

    ''' <summary>
    ''' 재료비
    ''' </summary>
    Public Const gNAME_PRICE1 As String = "재료비"

    ''' <summary>
    ''' 노무비
    ''' </summary>
    Public Const gNAME_PRICE2 As String = "노무비"

    ''' <summary>
    ''' 경비
    ''' </summary>
    Public Const gNAME_PRICE3 As String = "경비"

    ''' <summary>
    ''' 자재코드
    ''' </summary>
    Public Const gCodeBound As Integer = 4
    ''' <summary>
    ''' The unnumbered base name is not in gNAME_ITEMCODES. Only the five suffixed names below are,
    ''' at indices 0 to 4, and 4 is gCodeBound.
    ''' </summary>
    Public Const gNAME_ITEMCODE As String = "자재코드"
    Public Const gNAME_ITEMCODE1 As String = "자재코드1"
    Public Const gNAME_ITEMCODE2 As String = "자재코드2"
    Public Const gNAME_ITEMCODE3 As String = "자재코드3"
    Public Const gNAME_ITEMCODE4 As String = "자재코드4"
    ''' <summary>
    ''' Adding a sixth numbered code means extending gNAME_ITEMCODES and raising gCodeBound
    ''' together, or a loop bounded by gCodeBound will never reach it.
    ''' </summary>
    Public Const gNAME_ITEMCODE5 As String = "자재코드5"

    ''' <summary>
    ''' 공종코드
    ''' </summary>
    Public Const gNAME_KINDCODE As String = "공종코드"

    ''' <summary>
    ''' 공정코드
    ''' </summary>
    Public Const gNAME_PROCCODE As String = "공정코드"

    ''' <summary>
    ''' 명칭
    ''' </summary>
    Public Const gNAME_NAME As String = "명칭"

    ''' <summary>
    ''' 명칭1
    ''' </summary>
    Public Const gNAME_NAME1 As String = "명칭1"

    ''' <summary>
    ''' 명칭2
    ''' </summary>
    Public Const gNAME_NAME2 As String = "명칭2"

    ''' <summary>
    ''' 명칭3
    ''' </summary>
    Public Const gNAME_NAME3 As String = "명칭3"

    ''' <summary>
    ''' 명칭4
    ''' </summary>
    Public Const gNAME_NAME4 As String = "명칭4"

    ''' <summary>
    ''' 명칭5
    ''' </summary>
    Public Const gNAME_NAME5 As String = "명칭5"

    ''' <summary>
    ''' 규격
    ''' </summary>
    Public Const gNAME_SIZE As String = "규격"
    ''' <summary>
    ''' The numbered size names follow the same 1-to-5 pattern as the item codes and feed
    ''' gNAME_SIZES in suffix order.
    ''' </summary>
    Public Const gNAME_SIZE1 As String = "규격1"
    Public Const gNAME_SIZE2 As String = "규격2"
    Public Const gNAME_SIZE3 As String = "규격3"
    Public Const gNAME_SIZE4 As String = "규격4"
    Public Const gNAME_SIZE5 As String = "규격5"

    ''' <summary>
    ''' 단위
    ''' </summary>
    Public Const gNAME_UNIT As String = "단위"
    ''' <summary>
    ''' The numbered unit names feed gNAME_UNITS in suffix order, so index 0 is "단위1" and index 4 is
    ''' "단위5".
    ''' </summary>
    Public Const gNAME_UNIT1 As String = "단위1"
    Public Const gNAME_UNIT2 As String = "단위2"
    Public Const gNAME_UNIT3 As String = "단위3"
    Public Const gNAME_UNIT4 As String = "단위4"
    Public Const gNAME_UNIT5 As String = "단위5"

    ''' <summary>
    ''' 수량
    ''' </summary>
    Public Const gNAME_QTY As String = "수량"
    ''' <summary>
    ''' This is a different string from gNAME_QTY ("수량" versus "산출수량"), so a lookup by one will not
    ''' find a column named by the other.
    ''' </summary>
    Public Const gNAME_QTYSAN As String = "산출수량"

    ''' <summary>
    ''' 산식
    ''' </summary>
    Public Const gNAME_FORMULA As String = "산식"

    ''' <summary>
    ''' 할증
    ''' </summary>
    Public Const gNAME_ITEMPREMIUM As String = "재료할증"
    ''' <summary>
    ''' This is the second of two premium names under the summary above. Both end in "할증" and differ
    ''' only in their first two characters.
    ''' </summary>
    Public Const gNAME_WAGEPREMIUM As String = "노임할증"

    ''' <summary>
    ''' 공종
    ''' </summary>
    Public Const gNAME_CONSTKIND As String = "공종"

    ''' <summary>
    ''' 공정
    ''' </summary>
    Public Const gNAME_CONSTPROC As String = "공정"

    ''' <summary>
    ''' 관급
    ''' </summary>
    Public Const gNAME_GOVERNTYPE As String = "관급"

    ''' <summary>
    ''' 고정
    ''' </summary>
    Public Const gNAME_FIX As String = "고정"

    ''' <summary>
    ''' 대상
    ''' </summary>
    Public Const gNAME_TARGET As String = "대상"

    ''' <summary>
    ''' 적용
    ''' </summary>
    Public Const gNAME_APPLY As String = "적용"

    ''' <summary>
    ''' 분류
    ''' </summary>
    Public Const gNAME_DIVIDE As String = "분류"

    ''' <summary>
    ''' 단중
    ''' </summary>
    Public Const gNAME_PRICEWEIGHT As String = "단중"

    ''' <summary>
    ''' 환산계수
    ''' </summary>
    Public Const gNAME_FIGURECHANGE As String = "환산계수"

    ''' <summary>
    ''' 소숫점
    ''' </summary>
    Public Const gNAME_SPECDEC As String = "내역소수"
    ''' <summary>
    ''' This pairs with gNAME_SPECDEC under the same summary. Both end in "소수" and stay distinct
    ''' through their first two characters.
    ''' </summary>
    Public Const gNAME_DICTDEC As String = "사전소수"


    ''' <summary>
    ''' 비고
    ''' </summary>
    Public Const gNAME_REMARK As String = "비고"

    ''' <summary>
    ''' 계산속성
    ''' </summary>
    Public Const gNAME_CALCPROP As String = "계산속성"

    ''' <summary>
    ''' 품셈목록
    ''' </summary>
    Public Const gNAME_PUMLIST As String = "품셈목록"

    ''' <summary>
    ''' 경로명
    ''' </summary>
    Public Const gNAME_PATH As String = "경로명"

    ''' <summary>
    ''' 속성
    ''' </summary>
    Public Const gNAME_PROP As String = "속성"

    ''' <summary>
    ''' 화면순서
    ''' </summary>
    Public Const gNAME_SCREENSEQ As String = "화면순서"

    ''' <summary>
    ''' 키
    ''' </summary>
    Public Const gNAME_KEY As String = "키"

    ''' <summary>
    ''' 목록키
    ''' </summary>
    Public Const gNAME_LISTKEY As String = "목록키"

    ''' <summary>
    ''' 분류키
    ''' </summary>
    Public Const gNAME_CLASSKEY As String = "분류키"

    ''' <summary>
    ''' 가격종류수
    ''' </summary>
    Public Const gPriceKindBound As Integer = 5

    ''' <summary>
    ''' 물가자료
    ''' </summary>
    Public Const gNAME_PRICEKIND1 As String = "물가자료"

    ''' <summary>
    ''' 물가정보
    ''' </summary>
    Public Const gNAME_PRICEKIND2 As String = "물가정보"

    ''' <summary>
    ''' 가격정보
    ''' </summary>
    Public Const gNAME_PRICEKIND3 As String = "가격정보"

    ''' <summary>
    ''' 유통물가
    ''' </summary>
    Public Const gNAME_PRICEKIND4 As String = "유통물가"

    ''' <summary>
    ''' 조사가격
    ''' </summary>
    Public Const gNAME_PRICEKIND5 As String = "조사가격"

    ''' <summary>
    ''' 실적단가
    ''' </summary>
    ''' <remarks>실적단가에서는 세부항목인 재료비 등을 -> PriceItemKind로 한다</remarks>
    Public Const gNAME_PRICEKIND6 As String = "실적단가"

    ''' <summary>
    ''' 물가자료페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE1 As String = "물가자료페이지"

    ''' <summary>
    ''' 물가정보페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE2 As String = "물가정보페이지"

    ''' <summary>
    ''' 가격정보페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE3 As String = "가격정보페이지"

    ''' <summary>
    ''' 유통물가페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE4 As String = "유통물가페이지"

    ''' <summary>
    ''' 조사가격페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE5 As String = "조사가격페이지"

    ''' <summary>
    ''' 실적단가페이지
    ''' </summary>
    Public Const gNAME_PRICEKINDPAGE6 As String = "실적단가페이지"

    ''' <summary>
    ''' 실적단가 비율
    ''' </summary>
    Public Const gPriceResultBound As Integer = 2

    ''' <summary>
    ''' 실적단가재료비율
    ''' </summary>
    Public Const gNAME_PRICERESULT1 As String = "실적단가재료비율"

    ''' <summary>
    ''' 실적단가노무비율
    ''' </summary>
    Public Const gNAME_PRICERESULT2 As String = "실적단가노무비율"

    ''' <summary>
    ''' 실적단가경비율
    ''' </summary>
    Public Const gNAME_PRICERESULT3 As String = "실적단가경비율"

    ''' <summary>
    ''' 품셈분류 수
    ''' </summary>
    Public Const gPumKindBound As Integer = 4

    ''' <summary>
    ''' 품셈공량1
    ''' </summary>
    Public Const gNAME_PUMKINDQTY1 As String = "품셈공량1"

    ''' <summary>
    ''' 품셈공량2
    ''' </summary>
    Public Const gNAME_PUMKINDQTY2 As String = "품셈공량2"

    ''' <summary>
    ''' 품셈공량3
    ''' </summary>
    Public Const gNAME_PUMKINDQTY3 As String = "품셈공량3"

    ''' <summary>
    ''' 품셈공량4
    ''' </summary>
    Public Const gNAME_PUMKINDQTY4 As String = "품셈공량4"

    ''' <summary>
    ''' 품셈공량5
    ''' </summary>
    Public Const gNAME_PUMKINDQTY5 As String = "품셈공량5"

    ''' <summary>
    ''' 품셈 분류1
    ''' </summary>
    Public Const gNAME_PUMKINDCODE1 As String = "품셈코드1"

    ''' <summary>
    ''' 품셈 분류2
    ''' </summary>
    Public Const gNAME_PUMKINDCODE2 As String = "품셈코드2"

    ''' <summary>
    ''' 품셈 분류3
    ''' </summary>
    Public Const gNAME_PUMKINDCODE3 As String = "품셈코드3"

    ''' <summary>
    ''' 품셈 분류4
    ''' </summary>
    Public Const gNAME_PUMKINDCODE4 As String = "품셈코드4"

    ''' <summary>
    ''' 품셈 분류5
    ''' </summary>
    Public Const gNAME_PUMKINDCODE5 As String = "품셈코드5"

    ''' <summary>
    ''' 소스갯수
    ''' </summary>
    Public Const gNAME_SOURCECOUNT As String = "소스갯수"

    ''' <summary>
    ''' 파일명
    ''' </summary>
    Public Const gNAME_FILENAME As String = "파일명"

    ''' <summary>
    ''' 파일종류
    ''' </summary>
    Public Const gNAME_FILEKIND As String = "파일종류"
    ''' <summary>
    ''' This sits beside gNAME_FILENAME and gNAME_FILEKIND without a summary of its own. Its text
    ''' "소스파일" is distinct from gNAME_SOURCECOUNT's "소스갯수".
    ''' </summary>
    Public Const gNAME_SOURCEFILE As String = "소스파일"

    ''' <summary>
    ''' 수동
    ''' </summary>
    Public Const gNAME_MANUAL As String = "수동"

    Public Const gNAME_CONFIG As String = "환경"

    ''' <summary>
    ''' This holds exactly the same text as gNAME_METAFILETABLE, so a string comparison cannot tell
    ''' which constant produced a value. Editing one without the other makes them diverge.
    ''' </summary>
    Public Const gNAME_METAFILE As String = "메타파일"

    ''' <summary>
    ''' 축척 속성코드
    ''' </summary>
    Public Const gNAME_SCALE As String = "축척"


    ''' <summary>
    ''' 파일 버전
    ''' </summary>
    Public Const gPROP_FILE_VERSION As String = "MFileVersion"

    ''' <summary>
    ''' 파일 설명
    ''' </summary>
    Public Const gPROP_FILE_INFORMATION As String = "MInformation"

    ''' <summary>
    ''' 파일에 연관된 사전종류
    ''' </summary>
    Public Const gPROP_FILE_DICKIND As String = "MKindDic"

    ''' <summary>
    ''' 필드명들
    ''' </summary>
    Public Const gPROP_TABLE_FIELDNAMES As String = "MFields"

    ''' <summary>
    ''' 동결열
    ''' </summary>
    Public Const gPROP_TABLE_FROZENCOL As String = "MFrozenCol"

    ''' <summary>
    ''' 열제목
    ''' </summary>
    Public Const gPROP_FIELD_CAPTION As String = "MColCaption"

    ''' <summary>
    ''' 열정렬
    ''' </summary>
    Public Const gPROP_FIELD_ALIGN As String = "MColAlign"

    ''' <summary>
    ''' 열형식
    ''' </summary>
    Public Const gPROP_FIELD_FORMAT As String = "MColFormat"

    ''' <summary>
    ''' 열숨김
    ''' </summary>
    Public Const gPROP_FIELD_HIDDEN As String = "MColHidden"

    ''' <summary>
    ''' 열넓이
    ''' </summary>
    Public Const gPROP_FIELD_WIDTH As String = "MColWidth"

    ''' <summary>
    ''' 완료메시지
    ''' </summary>
    Public Const gMSG_COMPLETE As String = "완료!"

    ''' <summary>
    ''' This is named as a section, alongside gReg_Section_DecConfig, gREG_SECTION_CONFIG and
    ''' gREG_SECTION_QAMENU. Its text matches its identifier suffix exactly.
    ''' </summary>
    Public Const gReg_Section_ClipFindExcelOption As String = "ClipFindExcelOption"


    Public Const gReg_Section_DecConfig As String = "DecConfig"

    Public Const gREG_SECTION_CONFIG As String = "Config"
    Public Const gREG_SECTION_QAMENU As String = "QAMenu"
    Public Const gREG_KEY_FILENAME As String = "FileName"
    Public Const gREG_KEY_FORMSIZE As String = "FormSize"
    Public Const gREG_KEY_LAYERLIST As String = "LayerList"
    Public Const gREG_KEY_COPYLIST As String = "CopyList"
    Public Const gREG_KEY_EDITLOCK As String = "EditLock"
    ''' <summary>
    ''' The count key is the list key's text with "_Count" appended. The identifier spelling differs
    ''' from the stored text, and only the text is ever compared.
    ''' </summary>
    Public Const gREG_KEY_FORMULAENTRY_QUICKUNPUT_COUNT As String = "FormulaEntry_QuickInput_Count"
    Public Const gREG_KEY_FORMULAENTRY_QUICKUNPUT As String = "FormulaEntry_QuickInput"
    ''' <summary>
    ''' Despite the KEY prefix, this is a default value paired with gREG_KEY_REBAR_LENGTHS
    ''' ("RebarLength"). Split on commas, it gives the three entries "8", "9" and "10".
    ''' </summary>
    Public Const gREG_KEY_REBAR_LENGTHS_DEFAULT As String = "8,9,10"

    ''' <summary>
    ''' These distance defaults are Double constants, while most defaults further down are strings,
    ''' so a stored string must be converted before it is compared with them. This one pairs with
    ''' gREG_KEY_ROD_STARTDISTANCE, and order of declaration does not matter for constants.
    ''' </summary>
    Public Const gREG_KEY_ROD_STARTDISTANCE_DEFAULT As Double = 50.0
    Public Const gREG_KEY_ROD_RESTDISTANCE_DEFAULT As Double = 50.0
    Public Const gREG_KEY_REFORM_OFFSET_GIRDER_DEFAULT As Double = 30.0

    ''' <summary>
    ''' The girder offset default (2000.0) is a thousand times the width default (2.0), so swapping
    ''' the two keys would change a result by that factor.
    ''' </summary>
    Public Const gREG_KEY_FIND_OFFSET_GIRDER_DEFAULT As Double = 2000.0
    Public Const gREG_KEY_FIND_OFFSET_GIRDERWIDTH_DEFAULT As Double = 2.0

    ''' <summary>
    ''' These are defaults for the four offset keys declared further down under the same stems:
    ''' SymbolChange 1000.0, LineConcat 400.0, HeadCapConcat 1000.0 and BeamConnectDistance 8000.0.
    ''' </summary>
    Public Const gREG_KEY_SYMBOLCHANGE_OFFSET_DEFAULT As Double = 1000.0
    Public Const gREG_KEY_LINECONCAT_OFFSET_DEFAULT As Double = 400.0
    Public Const gREG_KEY_HEADCAPCONCAT_OFFSET_DEFAULT As Double = 1000.0
    Public Const gREG_KEY_BeamConnectDistance_OFFSET_DEFAULT As Double = 8000.0
    ''' <summary>
    ''' These are string defaults, not Doubles, for the pillar draw variables; the matching key
    ''' names are gREG_KEY_PILLARDRAWVARS_HORI and _VERT.
    ''' </summary>
    Public Const gREG_KEY_PILLARDRAWVARS_HORI_DEFAULT As String = "CX"
    Public Const gREG_KEY_PILLARDRAWVARS_VERT_DEFAULT As String = "CY"
    ''' <summary>
    ''' The maximum default (300.0) is above the minimum default (50.0). Nothing in this module
    ''' stops a stored minimum from exceeding the stored maximum.
    ''' </summary>
    Public Const gREG_KEY_FIND_OFFSET_AUTOLINE_MAX_DEFAULT As Double = 300.0
    Public Const gREG_KEY_FIND_OFFSET_AUTOLINE_MIN_DEFAULT As Double = 50.0

    ''' <summary>
    ''' The current-option key defaults to "0". Every option value here is digit text, so a caller
    ''' must parse it before doing arithmetic.
    ''' </summary>
    Public Const gReg_Key_DecOptionCurrent As String = "CurrentDecOption"
    Public Const gReg_Key_DecOptionCurrent_Default As String = "0"
    Public Const gReg_Key_DecOption_Standard As String = "Standard"
    Public Const gReg_Key_DecOption_Architecture As String = "Architecture"
    Public Const gReg_Key_DecOption_Equipment As String = "Equipment"
    Public Const gReg_Key_DecOption_Electric As String = "Electric"
    ''' <summary>
    ''' Standard defaults to "4", Architecture to "3", and Equipment and Electric to "1". As text,
    ''' "4" sorts after "10" under ordinal comparison, so numeric ordering needs conversion first.
    ''' </summary>
    Public Const gReg_Key_DecOption_Standard_Default As String = "4"
    Public Const gReg_Key_DecOption_Architecture_Default As String = "3"
    Public Const gReg_Key_DecOption_Equipment_Default As String = "1"
    Public Const gReg_Key_DecOption_Electric_Default As String = "1"

    ''' <summary>
    ''' These are three column keys with single-letter defaults: ColUnit "D", ColQty "E" and
    ''' ColFormula "F", consecutive letters in that order.
    ''' </summary>
    Public Const gReg_Key_ExcelColUnit As String = "ColUnit"
    Public Const gReg_Key_ExcelColUnit_Default As String = "D"
    Public Const gReg_Key_ExcelColQty As String = "ColQty"
    Public Const gReg_Key_ExcelColQty_Default As String = "E"
    Public Const gReg_Key_ExcelColFormula As String = "ColFormula"
    Public Const gReg_Key_ExcelColFormula_Default As String = "F"

    ''' <summary>
    ''' This option key and the three after it each carry a string default. The stored text for the
    ''' image flag and size includes "BackColor" although their identifiers do not, and the stored
    ''' text is what gets matched.
    ''' </summary>
    Public Const gREG_KEY_ExcelContinueOption As String = "ExcelContinueOption"
    Public Const gREG_KEY_ExcelContinueOption_Default As String = "0"
    Public Const gREG_KEY_ExcelContinueBackColorImage As String = "ExcelContinueBackColorImage"
    Public Const gREG_KEY_ExcelContinueBackColorImage_Default As String = "5855577"
    Public Const gREG_KEY_ExcelContinueImageIsHori As String = "ExcelContinueBackColorImageIsHori"
    Public Const gREG_KEY_ExcelContinueImageIsHori_Default As String = "0"
    Public Const gREG_KEY_ExcelContinueImageSize As String = "ExcelContinueBackColorImageSize"
    Public Const gREG_KEY_ExcelContinueImageSize_Default As String = "600"

    ''' <summary>
    ''' The gap default is the text "10" rather than a number, unlike the Double offsets above.
    ''' </summary>
    Public Const gREG_KEY_POWERTRUNC_DRAWNODELINEGAP As String = "PowerTrunc_DrawNodeLineGap"
    Public Const gREG_KEY_POWERTRUNC_DRAWNODELINEGAP_DEFAULT As String = "10"

    ''' <summary>
    ''' Both layer-name defaults are a hyphen followed by four digits. They differ only in the final
    ''' digit, which keeps the two defaults distinct.
    ''' </summary>
    Public Const gREG_KEY_POWERTRUNC_LAYERNAME_POWERTRUNC As String = "PowerTrunc_LayerName_PowerTrunc"
    Public Const gREG_KEY_POWERTRUNC_LAYERNAME_POWERTRUNC_DEFAULT As String = "-0002"
    Public Const gREG_KEY_POWERTRUNC_LAYERNAME_SWITCHTRUNC As String = "PowerTrunc_LayerName_SwitchTrunc"
    Public Const gREG_KEY_POWERTRUNC_LAYERNAME_SWITCHTRUNC_DEFAULT As String = "-0003"

    ''' <summary>
    ''' These are four reset-variable key names. Their two-letter defaults are declared further
    ''' down, starting at gREG_KEY_RESETVAR_THICKNESS_DEFAULT.
    ''' </summary>
    Public Const gREG_KEY_RESETVAR_THICKNESS As String = "ResetVar_Thickness"
    Public Const gREG_KEY_RESETVAR_CONSTANTWIDTH As String = "ResetVar_ConstantWidth"
    Public Const gREG_KEY_RESETVAR_ELEVATION As String = "ResetVar_Elevation"
    Public Const gREG_KEY_RESETVAR_FLOORHEIGHT As String = "ResetVar_FloorHeight"


    ''' <summary>
    ''' These are the key names whose defaults appear earlier: RebarLength with "8,9,10", and the
    ''' two rod distances with 50.0 each.
    ''' </summary>
    Public Const gREG_KEY_REBAR_LENGTHS As String = "RebarLength"
    Public Const gREG_KEY_ROD_STARTDISTANCE As String = "Rod_StartDistance"
    Public Const gREG_KEY_ROD_RESTDISTANCE As String = "Rod_RestDistance"

    Public Const gREG_KEY_REFORM_OFFSET_GIRDER As String = "Reform_Offset_Girder"

    ''' <summary>
    ''' These are key names for the find offsets, whose Double defaults are 2000.0 and 2.0 above.
    ''' </summary>
    Public Const gREG_KEY_FIND_OFFSET_GIRDER As String = "Find_Offset_Girder"
    Public Const gREG_KEY_FIND_OFFSET_GIRDERWIDTH As String = "Find_Offset_GirderWidth"

    ''' <summary>
    ''' These are the key names for the auto-line maximum and minimum, defaulting to 300.0 and 50.0.
    ''' </summary>
    Public Const gREG_KEY_FIND_OFFSET_AUTOLINE_MAX As String = "Find_Offset_AutoLine_Max"
    Public Const gREG_KEY_FIND_OFFSET_AUTOLINE_MIN As String = "Find_Offset_AutoLine_Min"

    Public Const gREG_KEY_DUPLICATEDEC As String = "DuplicateDec"
    Public Const gREG_KEY_DUPLICATEDEC_DEFAULT As String = "1"

    ''' <summary>
    ''' The start number default "1001" is text, so a caller must parse it before incrementing;
    ''' parsed and increased by one, it gives 1002.
    ''' </summary>
    Public Const gREG_KEY_BlockStartNumber As String = "BlockStartNumber"
    Public Const gREG_KEY_BlockStartNumber_Default As String = "1001"


    ''' <summary>
    ''' These key names pair with the four Double offset defaults and the two string pillar defaults
    ''' declared above, matched by identifier stem.
    ''' </summary>
    Public Const gREG_KEY_SYMBOLCHANGE_OFFSET As String = "SymbolChange_Offset"
    Public Const gREG_KEY_LINECONCAT_OFFSET As String = "LineConcat_Offset"
    Public Const gREG_KEY_HEADCAPCONCAT_OFFSET As String = "HeadCapConcat_Offset"
    Public Const gREG_KEY_BeamConnectDistance_OFFSET As String = "BeamConnectDistance_Offset"
    Public Const gREG_KEY_PILLARDRAWVARS_HORI As String = "PillarDrawVars_Hori"
    Public Const gREG_KEY_PILLARDRAWVARS_VERT As String = "PillarDrawVars_Vert"


    ''' <summary>
    ''' The sort key defaults to "0", and the start-point-box key below defaults to "1".
    ''' </summary>
    Public Const gREG_KEY_ELECLINELENGTH_SORT As String = "ElecLineLengthSort"
    Public Const gREG_KEY_ELECLINELENGTH_SORT_DEFAULT As String = "0"

    Public Const gREG_KEY_ELECLINELENGTH_USESTARTPOINTBOX As String = "ElecLineLengthUseStartPointBox"
    Public Const gREG_KEY_ELECLINELENGTH_USESTARTPOINTBOX_DEFAULT As String = "1"

    ''' <summary>
    ''' There are three SanBlock keys. The exclusion flag defaults to "0", and both decimal-point
    ''' keys default to "3".
    ''' </summary>
    Public Const gREG_KEY_SANBLOCK_EXCLUSIONZERO As String = "SanBlock_ExclusionZero"
    Public Const gREG_KEY_SANBLOCK_EXCLUSIONZERO_DEFAULT As String = "0"

    Public Const gREG_KEY_SANBLOCK_DECPOINT As String = "SanBlock_DecPoint"
    Public Const gREG_KEY_SANBLOCK_DECPOINT_DEFAULT As String = "3"
    Public Const gREG_KEY_SANBLOCK_ITEMDECPOINT As String = "SanBlock_ItemDecPoint"
    Public Const gREG_KEY_SANBLOCK_ITEMDECPOINT_DEFAULT As String = "3"

    ''' <summary>
    ''' This and the two pairs after it share the "SanDic_Project" prefix and default to "1".
    ''' </summary>
    Public Const gREG_KEY_SANDIC_PROJECTSUBDICBINDNAME As String = "SanDic_ProjectSubDicBindName"
    Public Const gREG_KEY_SANDIC_PROJECTSUBDICBINDNAME_DEFAULT As String = "1"

    Public Const gREG_KEY_SANDIC_PROJECTWORKFILEBINDNAME As String = "SanDic_ProjectWorkFileBindName"
    Public Const gREG_KEY_SANDIC_PROJECTWORKFILEBINDNAME_DEFAULT As String = "1"

    Public Const gREG_KEY_SANDIC_PROJECTVARDICBINDNAME As String = "SanDic_ProjectVarDicBindName"
    Public Const gREG_KEY_SANDIC_PROJECTVARDICBINDNAME_DEFAULT As String = "1"



    ''' <summary>
    ''' The stored text drops the underscore that the identifier has between SANAREA and AFTER. The
    ''' default is "1".
    ''' </summary>
    Public Const gREG_KEY_DRAWSANAREA_AFTERENTRYINPUTWINDOW As String = "DrawSanAreaAfterEntryInputWindow"
    Public Const gREG_KEY_DRAWSANAREA_AFTERENTRYINPUTWINDOW_DEFAULT As String = "1"

    ''' <summary>
    ''' The gReg_ casing here differs from neighbouring gREG_ names, which is harmless because
    ''' identifier case is ignored. The default is "1".
    ''' </summary>
    Public Const gReg_Key_LineWeightOnAtNumberLayerCommand As String = "LineWeightOnAtNumberLayerCommand"
    Public Const gReg_Key_LineWeightOnAtNumberLayerCommand_Default As String = "1"

    Public Const gReg_Key_QAYPreview As String = "QAYPreview"
    Public Const gReg_Key_QAYPreview_Default As String = "1"

    ''' <summary>
    ''' This and the next two QATool exclusion keys each default to "1".
    ''' </summary>
    Public Const gREG_KEY_QATOOL_EXCLUDE_OFFLAYER As String = "QATool_Exclude_OffLayer"
    Public Const gREG_KEY_QATOOL_EXCLUDE_OFFLAYER_DEFAULT As String = "1"

    Public Const gREG_KEY_QATOOL_EXCLUDE_FROZENLAYER As String = "QATool_Exclude_FrozenLayer"
    Public Const gREG_KEY_QATOOL_EXCLUDE_FROZENLAYER_DEFAULT As String = "1"

    Public Const gREG_KEY_QATOOL_EXCLUDE_LOCKEDLAYER As String = "QATool_Exclude_LockedLayer"
    Public Const gREG_KEY_QATOOL_EXCLUDE_LOCKEDLAYER_DEFAULT As String = "1"

    Public Const gREG_KEY_QATOOL_FINDPOINT_TOLERANCE As String = "QATool_FindPoint_Tolerance"
    ''' <summary>
    ''' Unlike most defaults nearby, this one is a Double (0.0001), so it compares with numeric
    ''' values directly without parsing.
    ''' </summary>
    Public Const gREG_KEY_QATOOL_FINDPOINT_TOLERANCE_DEFAULT As Double = 0.0001

    ''' <summary>
    ''' These are defaults for the four reset-variable keys declared earlier: Thickness "LH",
    ''' ConstantWidth "LW", Elevation "FH" and FloorHeight "SH".
    ''' </summary>
    Public Const gREG_KEY_RESETVAR_THICKNESS_DEFAULT As String = "LH"
    Public Const gREG_KEY_RESETVAR_CONSTANTWIDTH_DEFAULT As String = "LW"
    Public Const gREG_KEY_RESETVAR_ELEVATION_DEFAULT As String = "FH"
    Public Const gREG_KEY_RESETVAR_FLOORHEIGHT_DEFAULT As String = "SH"


    ''' <summary>
    ''' These are six keys, each "Fold_" plus a file kind. No default constants exist for them in
    ''' this module.
    ''' </summary>
    Public Const gREG_KEY_FOLD_SANDIC As String = "Fold_SanDic"
    Public Const gREG_KEY_FOLD_VARDIC As String = "Fold_VarDic"
    Public Const gREG_KEY_FOLD_WORKFILE As String = "Fold_WorkFile"
    Public Const gREG_KEY_FOLD_MAINFILE As String = "Fold_MainFile"
    Public Const gREG_KEY_FOLD_MAINSUBFILE As String = "Fold_MainSubFile"
    Public Const gREG_KEY_FOLD_ETCFILE As String = "Fold_EtcFile"

    ''' <summary>
    ''' The default-file keys end in the short forms "_Var" and "_San", not "VarDic" and "SanDic" as
    ''' in the fold keys above, so the two sets cannot be derived from each other by suffix.
    ''' </summary>
    Public Const gREG_KEY_DEFAULTFILE_VARDIC As String = "DefaultFile_Var"
    Public Const gREG_KEY_DEFAULTFILE_SANDIC As String = "DefaultFile_San"
    Public Const gREG_KEY_DEFAULTFILE_WORK As String = "DefaultFile_Work"
    Public Const gREG_KEY_DEFAULTFILE_MAIN As String = "DefaultFile_Main"
    Public Const gREG_KEY_DEFAULTFILE_MAINSUB As String = "DefaultFile_MainSub"


    ''' <summary>
    ''' These five keys start with "QaMenu_", while the section value is "QAMenu". Any
    ''' case-sensitive comparison treats those prefixes as different strings.
    ''' </summary>
    Public Const gREG_KEY_QAMENU_VIEWCOMMANDBUTTON As String = "QaMenu_ViewCommandButton"
    Public Const gREG_KEY_QAMENU_VIEWDESCRIPTAREA As String = "QaMenu_ViewDescriptArea"
    Public Const gREG_KEY_QAMENU_USEUSERNAME As String = "QaMenu_UseUserName"
    Public Const gREG_KEY_QAMENU_SELECTEDTABINDEX As String = "QaMenu_SelectedTabIndex"
    Public Const gREG_KEY_QAMENU_SPLITERDISTANCE As String = "QaMenu_SpliterDistance"


    ''' <summary>
    ''' The radius default "150" is text.
    ''' </summary>
    Public Const gREG_KEY_CHAMFERRADIUS As String = "ChamferRadius"
    Public Const gREG_KEY_CHAMFERRADIUS_DEFAULT As String = "150"


    ''' <summary>
    ''' The room-info keys all have string defaults. Text height is "100"; Area, FenceLength,
    ''' Length, ShortSide, LongSide, Height and Window are "1"; Layer, AreaHeight and
    ''' FenceLengthHeight are "0".
    ''' </summary>
    Public Const gREG_KEY_ROOMINFO_TEXTHEIGHT As String = "RoomInfo_TextHeight"
    Public Const gREG_KEY_ROOMINFO_TEXTHEIGHT_DEFAULT As String = "100"
    Public Const gREG_KEY_ROOMINFO_AREA As String = "RoomInfo_Area"
    Public Const gREG_KEY_ROOMINFO_AREA_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_FENCELENGTH As String = "RoomInfo_FenceLength"
    Public Const gREG_KEY_ROOMINFO_FENCELENGTH_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_LENGTH As String = "RoomInfo_Length"
    Public Const gREG_KEY_ROOMINFO_LENGTH_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_SHORTSIDE As String = "RoomInfo_ShortSide"
    Public Const gREG_KEY_ROOMINFO_SHORTSIDE_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_LONGSIDE As String = "RoomInfo_LongSide"
    Public Const gREG_KEY_ROOMINFO_LONGSIDE_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_HEIGHT As String = "RoomInfo_Height"
    Public Const gREG_KEY_ROOMINFO_HEIGHT_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_WINDOW As String = "RoomInfo_Window"
    Public Const gREG_KEY_ROOMINFO_WINDOW_DEFAULT As String = "1"
    Public Const gREG_KEY_ROOMINFO_LAYER As String = "RoomInfo_Layer"
    Public Const gREG_KEY_ROOMINFO_LAYER_DEFAULT As String = "0"
    Public Const gREG_KEY_ROOMINFO_AREAHEIGHT As String = "RoomInfo_AreaHeight"
    Public Const gREG_KEY_ROOMINFO_AREAHEIGHT_DEFAULT As String = "0"
    Public Const gREG_KEY_ROOMINFO_FENCELENGTHHEIGHT As String = "RoomInfo_FenceLengthHeight"
    Public Const gREG_KEY_ROOMINFO_FENCELENGTHHEIGHT_DEFAULT As String = "0"

    '공용변수사전
    Public Const gSHAREDVAR_FOLDNAME As String = "공용변수사전"
    ''' <summary>
    ''' These are table names inside the shared-variable folder named on the previous line. "분류" is
    ''' the same text as gNAME_DIVIDE.
    ''' </summary>
    Public Const gSHAREDVAR_TABLENAME_CLASS As String = "분류"
    Public Const gSHAREDVAR_TABLENAME_LIST As String = "목록"
    Public Const gSHAREDVAR_TABLENAME_VAR As String = "변수"

    ''' <summary>
    ''' The key fields "키", "분류키" and "목록키" hold the same text as gNAME_KEY, gNAME_CLASSKEY and
    ''' gNAME_LISTKEY, so either set of constants matches the same columns.
    ''' </summary>
    Public Const gSHAREDVAR_FIELDNAME_KEY As String = "키"
    Public Const gSHAREDVAR_FIELDNAME_CLASSKEY As String = "분류키"
    Public Const gSHAREDVAR_FIELDNAME_LISTKEY As String = "목록키"
    Public Const gSHAREDVAR_FIELDNAME_VAR As String = "변수"
    Public Const gSHAREDVAR_FIELDNAME_NAME As String = "명칭"
    Public Const gSHAREDVAR_FIELDNAME_FUNC As String = "함수"
    Public Const gSHAREDVAR_FIELDNAME_SEQ As String = "화면순서"
    Public Const gSHAREDVAR_FIELDNAME_FORMULA As String = "산식"

    ''' <summary>
    ''' The index names reuse the field texts. The last three join two field names with no
    ''' separator; for example, "분류키" plus "화면순서" gives "분류키화면순서".
    ''' </summary>
    Public Const gSHAREDVAR_INDEXNAME_KEY As String = "키"
    Public Const gSHAREDVAR_INDEXNAME_CLASSKEY As String = "분류키"
    Public Const gSHAREDVAR_INDEXNAME_LISTKEY As String = "목록키"
    Public Const gSHAREDVAR_INDEXNAME_VAR As String = "변수"
    Public Const gSHAREDVAR_INDEXNAME_NAME As String = "명칭"
    Public Const gSHAREDVAR_INDEXNAME_SEQ As String = "화면순서"
    Public Const gSHAREDVAR_INDEXNAME_CLASSKEYSEQ As String = "분류키화면순서"
    Public Const gSHAREDVAR_INDEXNAME_LISTKEYSEQ As String = "목록키화면순서"
    Public Const gSHAREDVAR_INDEXNAME_LISTKEYVAR As String = "목록키변수"

    ''' <summary>
    ''' This set has the same layout as the shared-variable set, under folder "변수사전". It adds a "산식"
    ''' table, and the table name equals the "산식" field name in text.
    ''' </summary>
    Public Const gVAR_FOLDNAME As String = "변수사전"
    Public Const gVAR_TABLENAME_CLASS As String = "분류"
    Public Const gVAR_TABLENAME_LIST As String = "목록"
    Public Const gVAR_TABLENAME_VAR As String = "변수"

    Public Const gVAR_TABLENAME_FORMULA As String = "산식"

    ''' <summary>
    ''' Beyond the shared-variable fields, this set adds "부위" and "요소". Only "요소" also receives an
    ''' index below.
    ''' </summary>
    Public Const gVAR_FIELDNAME_KEY As String = "키"
    Public Const gVAR_FIELDNAME_CLASSKEY As String = "분류키"
    Public Const gVAR_FIELDNAME_LISTKEY As String = "목록키"
    Public Const gVAR_FIELDNAME_VAR As String = "변수"
    Public Const gVAR_FIELDNAME_NAME As String = "명칭"
    Public Const gVAR_FIELDNAME_FUNC As String = "함수"
    Public Const gVAR_FIELDNAME_PART As String = "부위"
    Public Const gVAR_FIELDNAME_SEQ As String = "화면순서"
    Public Const gVAR_FIELDNAME_ENTRY As String = "요소"
    Public Const gVAR_FIELDNAME_FORMULA As String = "산식"

    ''' <summary>
    ''' The index names mirror the field names, including the extra "요소" index, and use the same
    ''' three joined composite names.
    ''' </summary>
    Public Const gVAR_INDEXNAME_KEY As String = "키"
    Public Const gVAR_INDEXNAME_CLASSKEY As String = "분류키"
    Public Const gVAR_INDEXNAME_LISTKEY As String = "목록키"
    Public Const gVAR_INDEXNAME_VAR As String = "변수"
    Public Const gVAR_INDEXNAME_NAME As String = "명칭"
    Public Const gVAR_INDEXNAME_SEQ As String = "화면순서"
    Public Const gVAR_INDEXNAME_ENTRY As String = "요소"
    Public Const gVAR_INDEXNAME_CLASSKEYSEQ As String = "분류키화면순서"
    Public Const gVAR_INDEXNAME_LISTKEYSEQ As String = "목록키화면순서"
    Public Const gVAR_INDEXNAME_LISTKEYVAR As String = "목록키변수"


    '산출사전
    Public Const gSANDIC_FOLDNAME As String = "산출사전"
    ''' <summary>
    ''' There are three tables inside folder gSANDIC_FOLDNAME. The dictionary table text "사전" equals
    ''' gNAME_DICTABLE and gTMPSAN_TABLENAME_DIC.
    ''' </summary>
    Public Const gSANDIC_TABLENAME_CLASS As String = "분류"
    Public Const gSANDIC_TABLENAME_LIST As String = "목록"
    Public Const gSANDIC_TABLENAME_DIC As String = "사전"

    ''' <summary>
    ''' The code field uses "자재코드", the same text as gNAME_ITEMCODE, whereas the temporary set below
    ''' names its code field just "코드".
    ''' </summary>
    Public Const gSANDIC_FIELDNAME_CLASSKEY As String = "분류키"
    Public Const gSANDIC_FIELDNAME_LISTKEY As String = "목록키"
    Public Const gSANDIC_FIELDNAME_KEY As String = "키"
    Public Const gSANDIC_FIELDNAME_CODE As String = "자재코드"
    Public Const gSANDIC_FIELDNAME_NAME As String = "명칭"
    Public Const gSANDIC_FIELDNAME_SIZE As String = "규격"
    Public Const gSANDIC_FIELDNAME_UNIT As String = "단위"
    Public Const gSANDIC_FIELDNAME_ENTRY As String = "요소"
    Public Const gSANDIC_FIELDNAME_COLOR As String = "색상"
    Public Const gSANDIC_FIELDNAME_FORMULA As String = "산식"
    Public Const gSANDIC_FIELDNAME_PROP As String = "속성"
    Public Const gSANDIC_FIELDNAME_SEQ As String = "화면순서"

    ''' <summary>
    ''' The composite index names join field texts: "자재코드색상" is code plus colour, "요소색상" is entry
    ''' plus colour, and the last two prefix "화면순서" with a key field.
    ''' </summary>
    Public Const gSANDIC_INDEXNAME_KEY As String = "키"
    Public Const gSANDIC_INDEXNAME_CLASSKEY As String = "분류키"
    Public Const gSANDIC_INDEXNAME_CODE As String = "자재코드"
    Public Const gSANDIC_INDEXNAME_NAME As String = "명칭"
    Public Const gSANDIC_INDEXNAME_CODECOLOR As String = "자재코드색상"
    Public Const gSANDIC_INDEXNAME_ENTRYCOLOR As String = "요소색상"
    Public Const gSANDIC_INDEXNAME_SEQ As String = "화면순서"
    Public Const gSANDIC_INDEXNAME_CLASSKEYSEQ As String = "분류키화면순서"
    Public Const gSANDIC_INDEXNAME_LISTKEYSEQ As String = "목록키화면순서"

    '임시사전
    Public Const gTMPSAN_FOLDNAME As String = "임시산출"
    ''' <summary>
    ''' The temporary set under folder "임시산출" has only list and dictionary tables, with no class
    ''' table, and its fields carry no class or list key.
    ''' </summary>
    Public Const gTMPSAN_TABLENAME_LIST As String = "목록"
    Public Const gTMPSAN_TABLENAME_DIC As String = "사전"

    Public Const gTMPSAN_FIELDNAME_KEY As String = "키"
    Public Const gTMPSAN_FIELDNAME_CODE As String = "코드"
    Public Const gTMPSAN_FIELDNAME_NAME As String = "명칭"
    Public Const gTMPSAN_FIELDNAME_ENTRY As String = "요소"
    Public Const gTMPSAN_FIELDNAME_COLOR As String = "색상"
    Public Const gTMPSAN_FIELDNAME_FORMULA As String = "산식"

    ''' <summary>
    ''' The composites are joined field texts: "키요소색상" is key, entry and colour, and "키코드" is key
    ''' and code.
    ''' </summary>
    Public Const gTMPSAN_INDEXNAME_KEY As String = "키"
    Public Const gTMPSAN_INDEXNAME_CODE As String = "코드"
    Public Const gTMPSAN_INDEXNAME_NAME As String = "명칭"
    Public Const gTMPSAN_INDEXNAME_ENTRY As String = "요소"
    Public Const gTMPSAN_INDEXNAME_COLOR As String = "색상"
    Public Const gTMPSAN_INDEXNAME_KEYENTRYCOLOR As String = "키요소색상"
    Public Const gTMPSAN_INDEXNAME_KEYCODE As String = "키코드"


    ''' <summary>
    ''' Arrays cannot be Const, so these are Public fields built from the constants when the module
    ''' is first initialised. Any code can overwrite an element, and every later reader then sees
    ''' the change. This array has three elements, so its upper index 2 equals gPriceBound.
    ''' </summary>
    Public gNAME_PRICE() As String = {gNAME_PRICE1, gNAME_PRICE2, gNAME_PRICE3}
    ''' <summary>
    ''' Index 0 is "자재코드1" and index gCodeBound (4) is "자재코드5". Element i holds the constant with
    ''' suffix i+1.
    ''' </summary>
    Public gNAME_ITEMCODES() As String = {gNAME_ITEMCODE1, gNAME_ITEMCODE2, gNAME_ITEMCODE3, gNAME_ITEMCODE4, gNAME_ITEMCODE5}
    ''' <summary>
    ''' The names, sizes and units arrays have five elements each, at indices 0 to 4, the same range
    ''' as gCodeBound. No declaration links them to that bound, though.
    ''' </summary>
    Public gNAME_NAMES() As String = {gNAME_NAME1, gNAME_NAME2, gNAME_NAME3, gNAME_NAME4, gNAME_NAME5}
    Public gNAME_SIZES() As String = {gNAME_SIZE1, gNAME_SIZE2, gNAME_SIZE3, gNAME_SIZE4, gNAME_SIZE5}
    Public gNAME_UNITS() As String = {gNAME_UNIT1, gNAME_UNIT2, gNAME_UNIT3, gNAME_UNIT4, gNAME_UNIT5}
    ''' <summary>
    ''' This array has six elements, so index gPriceKindBound (5) is gNAME_PRICEKIND6. A loop up to
    ''' gPriceKindBound includes it, while a loop to 4 stops at gNAME_PRICEKIND5.
    ''' </summary>
    Public gNAME_PRICEKIND() As String = {gNAME_PRICEKIND1, gNAME_PRICEKIND2, gNAME_PRICEKIND3, gNAME_PRICEKIND4, gNAME_PRICEKIND5, gNAME_PRICEKIND6}
    ''' <summary>
    ''' The order matches gNAME_PRICEKIND, so element i here is element i there with "페이지" appended;
    ''' for example, index 0 is "물가자료페이지".
    ''' </summary>
    Public gNAME_PRICEKINDPAGE() As String = {gNAME_PRICEKINDPAGE1, gNAME_PRICEKINDPAGE2, gNAME_PRICEKINDPAGE3, gNAME_PRICEKINDPAGE4, gNAME_PRICEKINDPAGE5, gNAME_PRICEKINDPAGE6}
    ''' <summary>
    ''' This array has three elements, so its upper index 2 equals gPriceResultBound, and element 0
    ''' is the materials ratio name.
    ''' </summary>
    Public gNAME_PRICERESULT() As String = {gNAME_PRICERESULT1, gNAME_PRICERESULT2, gNAME_PRICERESULT3}
    ''' <summary>
    ''' Both pum arrays have five elements, so the upper index 4 equals gPumKindBound, and index 0
    ''' holds the suffix-1 name.
    ''' </summary>
    Public gNAME_PUMKINDQTY() As String = {gNAME_PUMKINDQTY1, gNAME_PUMKINDQTY2, gNAME_PUMKINDQTY3, gNAME_PUMKINDQTY4, gNAME_PUMKINDQTY5}
    Public gNAME_PUMKINDCODE() As String = {gNAME_PUMKINDCODE1, gNAME_PUMKINDCODE2, gNAME_PUMKINDCODE3, gNAME_PUMKINDCODE4, gNAME_PUMKINDCODE5}

End Module
End Namespace
