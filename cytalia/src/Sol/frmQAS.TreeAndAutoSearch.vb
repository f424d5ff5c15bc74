Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Admin.[Structure]

Namespace Sol
Partial Public Class frmQAS

    ''' <summary>
    ''' Node(경로 Tag) 아래의 공종(속성 1, 2) 행을 자식 노드로 채운다. 자식이 아직 없을 때만 채우고(ReLoad 이면 다시 채움),
    ''' 자식마다 한 단계 더 채워 펼침 표시가 나오게 한다. 노드 Name/Tag 는 하위 경로, Text 는 "공종코드-명칭".
    ''' </summary>
    Private Sub psTreeLoopLevelOne(ByVal Node As TreeNode, ByVal ReLoad As Boolean)
        ' ReLoad throws away the existing children so that they are rebuilt from the current table
        ' rows rather than kept from an earlier load.
        If ReLoad Then Node.Nodes.Clear()
        If Node.Nodes.Count = 0 Then psTreeAddKindNodes(Node)
        For Each Child As TreeNode In Node.Nodes
            If Child.Nodes.Count = 0 Then psTreeAddKindNodes(Child)
        Next
    End Sub

    ''' <summary>
    ''' Matching rows are collected into a list first, and nodes are added only after the recordset
    ''' loop has finished.
    ''' </summary>
    Private Sub psTreeAddKindNodes(ByVal Node As TreeNode)
        Dim Path As String = CStr(Node.Tag)
        Dim Rows As New List(Of String())
        With gMainSanRS
            .Index = "sIndex2"
            .Seek(">=", Path, -1)
            If .NoMatch = False Then
                Do Until .EOF
                    If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                    ' Concatenating with an empty string turns a null 속성 into "" instead of
                    ' failing.
                    Dim Prop As String = String.Empty & .Fields(_CONST_PROP).Value
                    ' The third character of 속성 sets the row's kind. Only the two kind characters
                    ' make a node, and a value such as "ab" is too short and is skipped.
                    If Prop.Length > 2 AndAlso (Prop(2) = gKINDCHAR OrElse Prop(2) = gKINDSANCHAR) Then
                        Rows.Add(New String() {CStr(.Fields("자재코드").Value), String.Empty & .Fields("공종코드").Value, String.Empty & .Fields("명칭").Value, Prop(2)})
                    End If
                    .MoveNext()
                Loop
            End If
        End With
        For Each Row As String() In Rows
            ' The child path is the parent path, then the material code, then a backslash, so "A\"
            ' with code "B01" gives "A\B01\". Because this becomes the Tag, the next level seeks
            ' on it.
            Dim ChildPath As String = Path & Row(0) & "\"
            Dim Child As TreeNode = Node.Nodes.Add(ChildPath, Row(1) & "-" & Row(2))
            Child.Tag = ChildPath
            psTreeImageSet(Child, Row(3)(0))
        Next
    End Sub

    ''' <summary>
    ''' 목록 칸에서 새로 입력한 코드(NewText)를 같은 표(RS), 공사 사전, 기본 사전 순서로 찾아 그 행(Path, RowItemCode)의 코드를 바꾼다(psMainCodeChange).
    ''' 없는 코드면 상태줄에 알린다.
    ''' </summary>
    Private Sub psAutoSearch(ByVal Grid As C1FlexGridClassic, ByVal RS As Recordset, ByVal Path As String, ByVal RowItemCode As String, ByVal NewText As String)
        Dim NewItemCode As String = NewText.Trim
        ' A blank entry, or the code the row already has, changes nothing.
        If NewItemCode.Length = 0 OrElse NewItemCode = RowItemCode Then Exit Sub
        ' The first source that holds the code wins, and a source that is Nothing is skipped.
        For Each SourceRS As Recordset In {RS, gDicRS, gSubRS}
            If SourceRS Is Nothing Then Continue For
            SourceRS.Index = "sIndex3"
            SourceRS.Seek("=", NewItemCode)
            If SourceRS.NoMatch Then Continue For
            Dim Prop As String = String.Empty & SourceRS.Fields(_CONST_PROP).Value
            ' A match whose 속성 is shorter than three characters ends the search and falls through
            ' to the "no code" message.
            If Prop.Length < 3 Then Exit For
            Try
                ' On an error the message goes to the status line, and the method still exits
                ' without the "not found" message.
                psMainCodeChange(Grid, SourceRS, RS, RowItemCode, NewItemCode, Path, Prop(2))
            Catch ex As Exception
                gsStatus(Me, "코드 변경 오류: " & ex.Message)
            End Try
            Exit Sub
        Next
        gsStatus(Me, "[" & NewItemCode & "] 코드가 없습니다")
    End Sub

    ''' <summary>
    ''' 선택한 산출공종(경로)마다 그 아래 품목 행의 경로/코드/색/레이어("-" &amp; 비고)를 만든다.
    ''' </summary>
    Private Function GetPathCodeColorLayerList(AutoColor As Boolean, PathParentNameColorIndexList As List(Of PathParentNameColorIndex)) As List(Of PathCodeColorIndexLayer)
        Dim PathCodeColorLayerList As New List(Of PathCodeColorIndexLayer)
        For Each Parent As PathParentNameColorIndex In PathParentNameColorIndexList
            With gMainSanRS
                .Index = "sIndex2"
                .Seek(">=", Parent.Path, -1)
                If .NoMatch Then Continue For
                Do Until .EOF
                    If CStr(.Fields("경로명").Value) <> Parent.Path Then Exit Do
                    Dim Item As New PathCodeColorIndexLayer
                    Item.ColorIndex = Parent.ColorIndex
                    Item.Path = Parent.Path
                    Item.Code = CStr(.Fields("자재코드").Value)
                    ' A null 비고 gives the layer "-".
                    Item.Layer = "-" & .Fields("비고").Value
                    PathCodeColorLayerList.Add(Item)
                    .MoveNext()
                Loop
            End With
        Next
        Return PathCodeColorLayerList
    End Function

End Class
End Namespace
