' Renames an old sample folder and block-standard database in the application directory to their
' new names.
Namespace Etc
Class ErrorNameReset
    Sub Run()

        Dim dir = My.Application.Info.DirectoryPath
        Dim OldSampleDir As String = dir & "\셈플"
        Dim SampleDir As String = dir & "\샘플"

        Dim OldBlockStandardFile As String = dir & "\임시\블럭표준.mdb"
        Dim BlockStandardFile As String = dir & "\임시\블록표준.mdb"

        ' Each move's failures, such as a missing source or an existing target, are ignored
        ' separately.
        Try
            IO.File.Move(OldBlockStandardFile, BlockStandardFile)
        Catch : End Try

        Try
            IO.Directory.Move(OldSampleDir, SampleDir)
        Catch : End Try

    End Sub
End Class
End Namespace
