Namespace RalriLia
''' <summary>
''' 산식 항목(공종/명칭) 편집 방법. 변수사전 DB 속성 "FormulaEntryEditOption" 에 숫자로 저장된다.
''' </summary>
Public Enum SolFormulaEntryEditOption
    ''' <summary>산식 행의 공종/명칭 그대로</summary>
    NoChange = 0
    ''' <summary>명칭 = 규격 / 단위</summary>
    Change_Name = 1
    ''' <summary>명칭 = 명칭 / 규격 / 단위</summary>
    Change_Name_NameFormat = 2
    ''' <summary>공종 = 명칭, 명칭 = 규격 / 단위</summary>
    Change_ALL_Name_NameFormat = 3
End Enum
End Namespace
