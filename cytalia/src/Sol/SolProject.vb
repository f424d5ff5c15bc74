Imports cytalia.RalriLia

Namespace Sol
''' <summary>
''' 솔문 공사(프로젝트) 파일 열기/닫기.
''' 공사파일과 사전파일은 도면에 지정된 것을 쓰고(mRalriLiaAutoCAD), 여는 것은 SolDatabase.OpenSolDB 가 한다.
''' </summary>
Friend Class SolProject

    Private _ProjectFile As String = String.Empty
    Private _SubFile As String = String.Empty
    Private _IsOpened As Boolean

    Public ReadOnly Property IsOpened As Boolean
        Get
            Return _IsOpened
        End Get
    End Property

    ''' <summary>
    ''' 공사파일과 사전파일을 정한다. IsNewSetFile 이면 없는 파일은 사용자가 고르고, 고른 파일은 도면에 저장한다.
    ''' 사전파일이 지정되지 않았으면 공사파일의 MKindDic 속성(공종|파일명)의 파일을 사전경로(gDicPath)에서 찾는다.
    ''' </summary>
    Public Function FileCheck(ByVal IsNewSetFile As Boolean) As Boolean
        _ProjectFile = gfGetMainFile(IsNewSetFile)
        If _ProjectFile.Length = 0 Then Return False
        If _ProjectFile <> gfGetMainMDBFile() Then gfSetMainMDBFile(_ProjectFile)

        _SubFile = gfGetMainSubFile(False)
        If _SubFile.Length = 0 Then
            Dim ProjectDB As Microsoft.Office.Interop.Access.Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(_ProjectFile)
            Try
                Dim KindDic() As String = CStr(ProjectDB.Properties("MKindDic").Value).Split("|"c)
                If KindDic.Length > 1 Then _SubFile = SolGlobal.gDicPath & "\" & KindDic(1)
            Catch ex As Exception
            Finally
                ProjectDB.Close()
            End Try
            If Not IO.File.Exists(_SubFile) Then _SubFile = gfGetMainSubFile(IsNewSetFile)
        End If
        If _SubFile.Length = 0 Then Return False
        If _SubFile <> gfGetMainSubMDBFile() Then gfSetMainSubMDBFile(_SubFile)
        Return True
    End Function

    ''' <summary>FileCheck 로 정한 공사파일을 연다</summary>
    Public Function Open() As Boolean
        Return Open(_ProjectFile, _SubFile)
    End Function

    Public Function Open(ByVal ProjectFile As String, ByVal SubFile As String) As Boolean
        _ProjectFile = ProjectFile
        _SubFile = SubFile
        _IsOpened = SolDatabase.OpenSolDB(ProjectFile, SubFile, False)
        Return _IsOpened
    End Function

    Public Sub Close()
        SolDatabase.gsCloseSubDB()
        SolDatabase.gsCloseMainDB()
        _IsOpened = False
    End Sub

End Class
End Namespace
