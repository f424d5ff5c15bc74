Namespace RalriLia
Partial Module RalriLiaGlobal

    ''' <summary>
    ''' 솔부호(!솔부호 레이어 문자) 종류. 값은 문자 색상번호
    ''' </summary>
    Public Enum gENUM_SOLSYMBOL_TYPE
        Pillar = 2
        Girder = 3
        Slab = 4
        Wall = 5
    End Enum

    ''' <summary>
    ''' 솔부호 구조 종류. 값은 문자 색상번호 (gENUM_SOLSYMBOL_TYPE 과 같음)
    ''' </summary>
    Public Enum gENUM_SOLSYMBOLKIND
        StructPillar = 2
        StructGirder = 3
        StructSlab = 4
        StructWall = 5
    End Enum

    ''' <summary>현재 공종의 소수점 자리수 (Admin.AutoCad.Formula.GetDecCurrent)</summary>
    Public ReadOnly Property gDecCurrent As Integer
        Get
            Return Admin.AutoCad.Formula.GetDecCurrent()
        End Get
    End Property

End Module
End Namespace
