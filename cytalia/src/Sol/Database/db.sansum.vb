' Reads item rows from two DAO table recordsets supplied by the caller and caches every result per
' code, so each code is looked up at most once per instance. GetSanItemSum builds a code's
' component list through SanLoop, sorts it by Code, truncates the quantities and caches it.
' GetSanItem seeks a single row and caches either a San or Nothing. The recordsets' current Index
' is shared state, so each method sets it before seeking.
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common

Namespace Sol.Database
    Partial Friend Class SanSum
        Private _DicRS As Recordset
        Private _SanRS As Recordset

        ''' <summary>
        ''' _DicCodeList and _DicCodeIndexHash work as a pair: the dictionary maps a code to the
        ''' position of its entry in the list, as filled by SetDicCodeSet.
        ''' </summary>
        Private _DicCodeList As List(Of _DicCodeSet)
        Private _DicCodeIndexHash As Dictionary(Of String, Integer)

        ''' <summary>
        ''' _SanListHash caches GetSanItemSum results, including empty lists, and _SanCodeHash
        ''' caches GetSanItem results, including Nothing for codes with no row.
        ''' </summary>
        Private _SanListHash As Dictionary(Of String, List(Of San))
        Private _SanCodeHash As Dictionary(Of String, San)

        Public Sub New(ByRef SanRS As Recordset, ByRef DicRS As Recordset)
            _DicRS = DicRS
            _SanRS = SanRS
            _SanListHash = New Dictionary(Of String, List(Of San))
            _SanCodeHash = New Dictionary(Of String, San)
            _DicCodeList = New List(Of _DicCodeSet)
            _DicCodeIndexHash = New Dictionary(Of String, Integer)
        End Sub

        ''' <summary>
        ''' Only the recordset references are dropped; the recordsets are not closed here and the
        ''' caches stay filled.
        ''' </summary>
        Public Sub Dispose()
            _DicRS = Nothing
            _SanRS = Nothing
        End Sub

        '개별 품목에 대한 전체 합산 산식
        Public Function GetSanItemSum(ByVal SanCode As String) As List(Of San)
            If _SanListHash.ContainsKey(SanCode) = False Then
                Dim ar As New List(Of San)
                Dim ar2 As New Dictionary(Of String, Integer)

                ' The recordset's index is left at sIndex2 for the SanLoop call, which gets the
                ' code wrapped in backslashes, a starting multiplier of 1 and the list that is
                ' sorted and cached below.
                _SanRS.Index = "sIndex2"
                SanLoop("\" & SanCode & "\", 1D, ar, ar2)

                ar2.Clear()
                ar.Sort(Function(a, b)
                            Return a.Code.CompareTo(b.Code)
                        End Function)

                ' Quantities are stored as strings, so each one is converted to Decimal, rounded
                ' to four decimal places in RoundDown mode and written back as a string before the
                ' list is cached.
                For Each e As San In ar
                    e.SanQty = CStr(MathF.Round(CDec(e.SanQty), 4, MathF.RoundMode.RoundDown))
                Next

                _SanListHash.Add(SanCode, ar)
            End If

            ' An empty result is cached as an empty list but returned as Nothing, so callers must
            ' test for Nothing rather than for Count = 0.
            If _SanListHash(SanCode).Count = 0 Then
                Return Nothing
            Else
                Return _SanListHash(SanCode)
            End If
        End Function

        '개별 품목의 산식 저장 내용
        Public Function GetSanItem(ByVal SanCode As String) As San
            ' Misses are cached as well: a code with no row is stored with a Nothing value, so
            ' later lookups of it return Nothing without seeking again.
            If _SanCodeHash.ContainsKey(SanCode) = False Then
                _SanRS.Index = "sIndex3"
                _SanRS.Seek("=", SanCode)
                If _SanRS.NoMatch = True Then
                    _SanCodeHash.Add(SanCode, Nothing)
                    Return Nothing
                Else
                    Dim e As San = New San
                    e.Code = SanCode
                    ' Prefixing "" turns a Null field value into an empty string instead of
                    ' failing the assignment.
                    e.Name = "" & _SanRS.Fields("명칭").Value
                    e.Size = "" & _SanRS.Fields("규격").Value
                    e.Unit = "" & _SanRS.Fields("단위").Value
                    e.SanQty = CStr(1)
                    _SanCodeHash.Add(SanCode, e)
                End If
            End If

            ' Every call for the same code returns the same cached instance, so changing it
            ' changes what later callers see.
            Return _SanCodeHash(SanCode)
        End Function


        ''' <summary>
        ''' Appends one entry for Code and records its list position; Dictionary.Add throws if Code
        ''' was already added, so callers must check _DicCodeIndexHash first. A code with no row
        ''' still gets an entry with empty text and zero prices, and SanQty is never set here, so it
        ''' stays 0.
        ''' </summary>
        Private Sub SetDicCodeSet(ByVal Code As String)
            With _DicRS
                .Index = "sIndex3"
                .Seek("=", Code)

                Dim ad As New _DicCodeSet
                If .NoMatch Then
                    ad.Code = Code
                    ad.Name = ""
                    ad.Size = ""
                    ad.Unit = ""
                    ad.Price1 = 0
                    ad.Price2 = 0
                    ad.Price3 = 0
                    ad.ItemPremium = 0
                Else
                    ad.Code = Code
                    ad.Name = "" & .Fields("명칭").Value
                    ad.Size = "" & .Fields("규격").Value
                    ad.Unit = "" & .Fields("단위").Value
                    ad.Price1 = CDec(.Fields("재료비").Value)
                    ad.Price2 = CDec(.Fields("노무비").Value)
                    ad.Price3 = CDec(.Fields("경비").Value)
                    ad.ItemPremium = CDec(.Fields("재료할증").Value)
                End If
                _DicCodeList.Add(ad)
                ' The new entry is always last, so its index is Count - 1: with one entry already
                ' present, the new code maps to 1.
                _DicCodeIndexHash.Add(Code, _DicCodeList.Count - 1)
            End With
        End Sub

        ''' <summary>
        ''' 산식의 컴포넌트
        ''' </summary>
        ''' <remarks></remarks>
        Friend Class San
            Public Code As String '규칙코드
            Public Name As String
            Public Size As String
            Public Unit As String
            Public SanQty As String '수량
            ''' <summary>
            ''' Clone copies all five fields into a new San, giving callers an object they can
            ''' change without altering a cached entry.
            ''' </summary>
            Public Function Clone() As San
                Return New San With {.Code = Me.Code, .Name = Me.Name, .Size = Me.Size, .Unit = Me.Unit, .SanQty = Me.SanQty}
            End Function
        End Class

        Private Class _DicCodeSet
            Public Code As String '자재코드
            Public Name As String
            Public Size As String
            Public Unit As String
            Public Price1 As Decimal '재료비
            Public Price2 As Decimal '노무비
            Public Price3 As Decimal '경비
            Public SanQty As Decimal '산식 근거 소요량
            Public ItemPremium As Decimal '재료할증
        End Class

    End Class
End Namespace
