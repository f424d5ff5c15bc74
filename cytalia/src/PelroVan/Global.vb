Namespace PelroVan
    ''' <summary>
    ''' Shared constants, enums and settings used by the PelroVan draw items.
    ''' </summary>
    Friend Class [Global]

        Public Const Ext As String = "scd"
        Public Const ExtFull As String = "pelrovan"

        '배출지는 현재 데이터 버전은 카운트(Count), 선(Line), 원(Circle), 폴리라인(Polyline), 텍스트(Text) 만 사용함
        Public Const VersionSolDrawItem_Current As String = VersionSolDrawItem_20190216
        '하단은 기존에 사용되던 개체별 버전
        Public Const VersionSolDrawItem_20190216 As String = "2019.02.16"

        Public Shared ReadOnly EncodingUnicode As System.Text.Encoding = System.Text.Encoding.Unicode

        ''' <summary>
        ''' Each member's integer value is the first field written by GetSaveData. Reordering or
        ''' inserting members changes how saved data is read.
        ''' </summary>
        Public Enum DrawDataFunc
            Count
            Line
            Circle
            Polyline
            Text
        End Enum

        Public Enum LayerValueKindEnum
            Length
            Area
            Count
        End Enum

        ''' <summary>
        ''' Digit count passed to MathUtil.Round for every length and area. As a Shared Integer it
        ''' is 0 until it is assigned.
        ''' </summary>
        Public Shared QtySanDecPoint As Integer

    End Class
End Namespace
