' Copies the main and sub dictionary file paths from the SOLNETAPI WriteConfig registry section
' into the current drawing through Admin.AutoCad.ExtDict.
Namespace RalriLia
Public Class WriteConfig

    Private Const _RegSection As String = "WriteConfig"
    Private Const _RegDicFile As String = "DicFile"

    Private Const _RegSubDicFile As String = "SubDicFile"

    ''' <summary>
    ''' 등록 사전, 연관사전 경로 도면 환경에 저장
    ''' </summary>
    Public Sub SetProjectAndDicFile()

        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim ProcessName = "현재 도면 공사/사전 파일 환경 저장"
        Admin.AutoCad.Editor.WriteMessage(Editor, ProcessName)

        Dim DicFile = GetSetting("SOLNETAPI", _RegSection, _RegDicFile, String.Empty)
        Dim SubDicFile = GetSetting("SOLNETAPI", _RegSection, _RegSubDicFile, String.Empty)

        ' Both paths must be present, otherwise nothing is written.
        If DicFile.Length = 0 OrElse SubDicFile.Length = 0 Then
            Editor.WriteMessage(vbLf & ProcessName & " - 설정 파일이 없습니다")
            Exit Sub
        Else

        End If
        ' The registry values are cleared before the drawing is written, so they are used once. A
        ' later run without new settings stops at the check above, even if the write below failed.
        SaveSetting("SOLNETAPI", _RegSection, _RegDicFile, String.Empty)
        SaveSetting("SOLNETAPI", _RegSection, _RegSubDicFile, String.Empty)

        Try
            Admin.AutoCad.ExtDict.SetFileValue("SOLCAD_FILE_MAIN", DicFile)
            Admin.AutoCad.ExtDict.SetFileValue("SOLCAD_FILE_MAINSUB", SubDicFile)
            Admin.AutoCad.Editor.WriteMessageComplete(Editor, ProcessName)
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, ProcessName, ex)
        End Try
    End Sub
End Class
End Namespace
