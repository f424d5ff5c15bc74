Namespace Etc
Class ErrorNameReset
    ''' <summary>
    ''' Separate Try blocks, so a failed file move never stops the folder move.
    ''' </summary>
    Sub Run()

        Dim dir = My.Application.Info.DirectoryPath
        Dim ko As String = dir & "\셈플"
        Dim cp949 As String = dir & "\샘플"

        Dim kos As String = dir & "\임시\블럭표준.mdb"
        Dim cp949s As String = dir & "\임시\블록표준.mdb"

        Try
            IO.File.Move(kos, cp949s)
        Catch : End Try

        Try
            IO.Directory.Move(ko, cp949)
        Catch : End Try

    End Sub
End Class
End Namespace
