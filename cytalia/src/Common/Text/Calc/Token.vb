' Holds one token as a mutable record of its value, its TKID identifier and its TKTYPE category,
' and the constructor sets all three together.
Imports cytalia.Common.Container
Imports cytalia.Common.Text

Namespace Common.Text.Calc

    Friend Class Token
        Public ID As TKID
        Public Type As TKTYPE
        Public Value As Object
        Public Sub New(tokenValue As Object, tokenId As TKID, tokenType As TKTYPE)
            Me.Value = tokenValue
            Me.ID = tokenId
            Me.Type = tokenType
        End Sub
    End Class


End Namespace
