Imports cytalia.Sol

Namespace Admin
    Partial Friend Class MainSan
#Region "경로명 산내역 (재귀)"
    ''' <summary>
    ''' Path 바로 아래의 산출 행 (자재코드, 속성 3번째 문자). gMainSanRS 는 sIndex1(경로명;자재코드) 이어야 한다.
    ''' 재귀하는 동안 레코드 위치가 바뀌므로 먼저 모두 읽어 둔다.
    ''' </summary>
    Private Shared Function GetSanRows(ByVal Path As String) As List(Of KeyValuePair(Of String, Char))
        Dim Rows As New List(Of KeyValuePair(Of String, Char))
        With gMainSanRS
            .Seek(">=", Path, "")
            If .NoMatch Then Return Rows
            Do Until .EOF
                If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                Dim Prop As String = String.Empty & .Fields("속성").Value
                Rows.Add(New KeyValuePair(Of String, Char)(CStr(.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c)))
                .MoveNext()
            Loop
        End With
        Return Rows
    End Function

    ' 공종(1), 공종산출(2) 은 하위 경로를 가진다
    Private Shared Function IsKindProp(ByVal Prop As Char) As Boolean
        Return Prop = gKINDCHAR OrElse Prop = gKINDSANCHAR
    End Function

    ''' <summary>Path 아래(하위 공종 포함)의 품목/산출 행의 경로명과 자재코드</summary>
    Private Shared Sub GetPathAndCodeLoop(ByVal PathAndCodes As List(Of [Structure].PathCode), ByVal Path As String)
        For Each Row As KeyValuePair(Of String, Char) In GetSanRows(Path)
            If IsKindProp(Row.Value) Then
                GetPathAndCodeLoop(PathAndCodes, Path & Row.Key & "\")
            Else
                PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Row.Key})
            End If
        Next
    End Sub

    ''' <summary>GetPathAndCodeLoop 와 같으나 속성(3번째 문자)이 Prop 인 행만</summary>
    Private Shared Sub GetPathAndCodeLoop(ByVal PathAndCodes As List(Of [Structure].PathCode), ByVal Path As String, ByVal Prop As Char)
        For Each Row As KeyValuePair(Of String, Char) In GetSanRows(Path)
            If IsKindProp(Row.Value) Then
                GetPathAndCodeLoop(PathAndCodes, Path & Row.Key & "\", Prop)
            ElseIf Row.Value = Prop Then
                PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Row.Key})
            End If
        Next
    End Sub

    ''' <summary>Path 아래(하위 공종 포함)의 산출(속성 4) 자재코드 (중복 제외)</summary>
    Private Shared Sub GetSanCodeListLoop(ByVal AddCodes As Dictionary(Of String, Boolean), ByVal Path As String)
        For Each Row As KeyValuePair(Of String, Char) In GetSanRows(Path)
            If IsKindProp(Row.Value) Then
                GetSanCodeListLoop(AddCodes, Path & Row.Key & "\")
            ElseIf Row.Value = gSANCHAR AndAlso AddCodes.ContainsKey(Row.Key) = False Then
                AddCodes.Add(Row.Key, True)
            End If
        Next
    End Sub

    ''' <summary>Path 아래(하위 공종 포함)에서 품목/산출 행을 가진 경로명</summary>
    Private Shared Sub GetSanParentPathLoop(ByVal Paths As List(Of String), ByVal Path As String)
        Dim HasItem As Boolean = False
        For Each Row As KeyValuePair(Of String, Char) In GetSanRows(Path)
            If IsKindProp(Row.Value) Then
                GetSanParentPathLoop(Paths, Path & Row.Key & "\")
            Else
                HasItem = True
            End If
        Next
        If HasItem AndAlso Paths.Contains(Path) = False Then Paths.Add(Path)
    End Sub
#End Region
    End Class
End Namespace
