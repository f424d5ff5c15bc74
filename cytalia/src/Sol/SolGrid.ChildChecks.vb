Imports Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Module SolGrid

    ' RS 에 "\코드\" 경로의 하위 행이 있으면 True
    Private Function pfHasChild(ByVal RS As Recordset, ByVal sCode As String) As Boolean
        If RS Is Nothing Then Return False
        Dim Path As String = "\" & sCode & "\"
        RS.Index = "sIndex1"
        RS.Seek(">=", Path, "")
        If RS.NoMatch Then Return False
        Return CStr(RS.Fields("경로명").Value) = Path
    End Function

    ''' <summary>공사 산목에 산출(코드)의 세부 행이 있으면 True</summary>
    Public Function gfIsChildSan(ByVal sCode As String) As Boolean
        Return pfHasChild(gSanRS, sCode)
    End Function

    ''' <summary>공사 일목에 목록(코드)의 세부 행이 있으면 True</summary>
    Public Function gfIsChildList(ByVal sCode As String) As Boolean
        Return pfHasChild(gListRS, sCode)
    End Function

    ''' <summary>사전 산목에 산출(코드)의 세부 행이 있으면 True</summary>
    Public Function gfIsChildSanSub(ByVal sCode As String) As Boolean
        Return pfHasChild(gSubSanRS, sCode)
    End Function

    ''' <summary>사전 일목에 목록(코드)의 세부 행이 있으면 True</summary>
    Public Function gfIsChildListSub(ByVal sCode As String) As Boolean
        Return pfHasChild(gSubListRS, sCode)
    End Function

End Module
End Namespace
