' Creates and removes a one-line marker file named after the program kind. The file goes in a
' fixed folder under Program Files and in the running program's folder. Create and Delete share
' the same folder list and file name, so Delete with the same kind removes what Create wrote.
Imports System.IO
Imports cytalia.Lander

Namespace Admin.Security
Friend Class CertFileTrick

    Private Shared Function GetSolPaths() As String()

        Dim ProgramFiles As String = "C:\Program Files\솔2012"
        Dim CurSolPath As String = My.Application.Info.DirectoryPath

        ' The comparison ignores case, so the same folder is not listed twice.
        If ProgramFiles.ToLower() = CurSolPath.ToLower Then
            Return New String() {ProgramFiles}
        Else
            Return New String() {ProgramFiles, CurSolPath}
        End If
    End Function

    Private Shared Function GetSolProgramName(ProgramKind As Lander.ProgramKind) As String

        Select Case ProgramKind
            Case ProgramKind.SolNe
                Return "솔내역2012인증서"
            Case ProgramKind.SolSan
                Return "솔산출2012인증서"
        End Select

        Return ""
    End Function

    Public Shared Sub Create(ProgramKind As Lander.ProgramKind)
        Dim SolPaths = GetSolPaths()
        If SolPaths Is Nothing Then Exit Sub

        Dim SolProgramName = GetSolProgramName(ProgramKind)
        ' Kinds other than the two mapped ones get an empty name and do nothing.
        If SolProgramName.Length = 0 Then Exit Sub

        For Each SolPath As String In SolPaths
            Dim FilePath As String = SolPath + "\" + SolProgramName

            ' StreamWriter overwrites an existing file. A missing folder or a denied write throws
            ' out of Create, and folders already written keep their file.
            Using sw As New StreamWriter(FilePath)
                sw.WriteLine("SolLockFile")
            End Using
        Next
    End Sub

    Public Shared Sub Delete(ProgramKind As Lander.ProgramKind)
        Dim SolPaths = GetSolPaths()
        If SolPaths Is Nothing Then Exit Sub

        Dim SolProgramName = GetSolProgramName(ProgramKind)
        If SolProgramName.Length = 0 Then Exit Sub

        For Each SolPath As String In SolPaths
            Dim FilePath As String = SolPath + "\" + SolProgramName
            If File.Exists(FilePath) Then
                File.Delete(FilePath)
            End If
        Next
    End Sub


End Class
End Namespace
