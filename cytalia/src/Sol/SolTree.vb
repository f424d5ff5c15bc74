' Helpers for a Windows Forms TreeView whose nodes are identified by their Name. They remove a
' node's children, search a subtree for a name, climb to the nearest ancestor whose name starts
' with "0", turn a FullPath string into a path of leading words, and set a node's icon. Each works
' only on the nodes or string passed in and keeps no state.
Imports System.Windows.Forms

Namespace Sol
    Module SolTree
        Public Sub gsTreeChildDel(ByVal TV As TreeView, ByVal tNode As TreeNode)
            Dim sNode As TreeNode
            Dim ix As Integer
            Dim iCount As Integer

            ' The child count is read once before the loop because each removal shrinks the
            ' collection; each pass removes whichever child is first at that moment.
            iCount = tNode.GetNodeCount(False)
            For ix = 1 To iCount
                sNode = tNode.FirstNode
                TV.Nodes.Remove(sNode)
            Next
        End Sub

        ''' <summary>
        ''' Depth-first search of tNode's descendants, not tNode itself, returning the first node in
        ''' pre-order whose Name equals sNodeKey, or Nothing.
        ''' </summary>
        Public Function gfTreeFindKey(ByVal tNode As TreeNode, ByVal sNodeKey As String) As TreeNode
            Dim ix As Integer
            Dim FoundNode As TreeNode

            For ix = 0 To tNode.GetNodeCount(False) - 1
                If tNode.Nodes(ix).Name = sNodeKey Then
                    Return tNode.Nodes(ix)
                ElseIf tNode.Nodes(ix).Nodes.Count > 0 Then
                    FoundNode = gfTreeFindKey(tNode.Nodes(ix), sNodeKey)
                    If Not FoundNode Is Nothing Then
                        Return FoundNode
                    End If
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Drops the first segment and keeps the text before the first space of each later one:
        ''' "Root\A1 Pump\B2 Valve" gives "\A1\B2\".
        ''' </summary>
        Public Function gfTreeFullPath(ByVal TreeFullPathName As String) As String
            Dim i As Integer
            Dim strPath() As String = New String() {""}
            strPath = TreeFullPathName.Split("\")

            Dim FullPath As String = "\"
            For i = LBound(strPath) + 1 To UBound(strPath)
                FullPath = FullPath & Left(strPath(i), InStr(strPath(i), " ") - 1) & "\"
            Next
            Return FullPath
        End Function
        '***************************************************
        '상위레벨 노드 확인
        '***************************************************
        Public Function gfTreeTopNode(ByVal tNode As TreeNode) As TreeNode
            ' Returns tNode when its Name starts with "0", otherwise climbs Parent links to the
            ' nearest ancestor whose Name does.
            If tNode Is Nothing Then
                Return Nothing
            End If
            Dim sNode As TreeNode = tNode

            If Left(sNode.Name, 1) = "0" Then
                Return sNode
            Else
                Do
                    sNode = sNode.Parent
                Loop Until Left(sNode.Name, 1) = "0"
            End If

            Return sNode
        End Function

        Public Sub gsTreeImageSet(ByRef sNode As TreeNode, ByVal sIconKey As String)
            ' Setting both keys keeps the same icon whether or not the node is selected.
            sNode.ImageKey = sIconKey
            sNode.SelectedImageKey = sIconKey
        End Sub
    End Module
End Namespace
