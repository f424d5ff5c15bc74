' Splits paths at backslashes and builds folder paths from item codes.
Namespace Admin
Friend Class Path

    Public Const Separator As String = "\"

    ''' <summary>
    ''' Ignores one trailing "\": "C:\a\b\" gives Path "C:\a\" and Code "b"; text with no "\"
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetSplitPathCode(ByVal Path As String) As [Structure].PathCode
        Dim EndRemovedPath As String
        Dim iFileIndex As Integer
        Dim Ret As [Structure].PathCode

        If Path.EndsWith(Separator) = True Then
            EndRemovedPath = Path.Remove(Path.Length - 1)
        Else
            EndRemovedPath = Path
        End If
        iFileIndex = EndRemovedPath.LastIndexOf(Separator)
        If iFileIndex = -1 Then Return Nothing
        Ret.Path = EndRemovedPath.Substring(0, iFileIndex + 1)
        Ret.Code = EndRemovedPath.Substring(iFileIndex + 1)
        Return Ret
    End Function

    Public Shared Function GetSubPath(ByVal Code As String) As String
        ' The 11-character code "ABCDEFGHIJK" yields "\AB\ABCD\ABCDEFG\".
        If Len(Code) <> 11 Then Return String.Empty
        Return Path.Separator & Code.Substring(0, 2) & Path.Separator & Code.Substring(0, 4) & Path.Separator & Code.Substring(0, 7) & Path.Separator
    End Function

End Class
End Namespace
