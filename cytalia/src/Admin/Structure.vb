Namespace Admin.[Structure]

    ''' <summary>경로명과 자재코드</summary>
    Public Structure PathCode
        Public Path As String
        Public Code As String
    End Structure

    ''' <summary>가로, 세로 길이</summary>
    Public Structure HoriVert
        Public Hori As Double
        Public Vert As Double

        ''' <summary>값이 없으면(가로, 세로 모두 0) True</summary>
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Hori = 0 AndAlso Vert = 0
            End Get
        End Property
    End Structure

    ''' <summary>긴 변, 짧은 변 길이</summary>
    Public Structure LongShort
        Public LongLength As Double
        Public ShortLength As Double
    End Structure

    ''' <summary>경로명, 자재코드, 색상번호, 레이어</summary>
    Public Structure PathCodeColorIndexLayer
        Public Path As String
        Public Code As String
        Public ColorIndex As Short
        Public Layer As String
    End Structure

    ''' <summary>경로명, 상위 명칭, 색상번호</summary>
    Public Structure PathParentNameColorIndex
        Public Path As String
        Public ParentName As String
        Public ColorIndex As Short
    End Structure

End Namespace
