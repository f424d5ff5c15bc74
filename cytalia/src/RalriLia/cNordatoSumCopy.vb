' Copies a code and formula list built by cNordatoText into the file named by a registry setting,
' then reports how many items were copied on the AutoCAD command line. Run chooses between two
' parallel paths: a plain list, or a list grouped per symbol color. Each path sets the editor and
' message prefix, gathers the list, resolves the target path, hands both to CopySolSan, and
' returns False at the first step that fails. The two fields keep the values from the last run.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Sol.Database

Namespace RalriLia
Class cNordatoSumCopy

    Public Enum RunOption
        Basic = 0
        PerSymbolColor = 1
    End Enum


    ''' <summary>
    ''' Message prefix set by whichever path ran last; both the success and the error messages begin
    ''' with it.
    ''' </summary>
    Private _CommandDescription As String
    Private _ED As Editor


    ''' <summary>
    ''' Only the two defined values are handled; any other integer cast to RunOption falls through
    ''' the Select and does nothing. The Boolean results of the paths are discarded.
    ''' </summary>
    Public Sub Run(RunOption As RunOption)
        Select Case RunOption
            Case cNordatoSumCopy.RunOption.Basic
                RunBasic()
            Case cNordatoSumCopy.RunOption.PerSymbolColor
                RunPerSymbolColor()
        End Select
    End Sub

    Private Function RunBasic() As Boolean
        _CommandDescription = "솔산출 자료로 복사"
        _ED = Application.DocumentManager.MdiActiveDocument.Editor

        Dim NordaToText As cNordatoText = New cNordatoText

        Dim CodeFormulaList As List(Of cNordatoText.CodeFormula) = NordaToText.GetNordaToTextList_ByUser

        ' A Nothing list ends the command with False and no message.
        If CodeFormulaList Is Nothing Then
            Return False
        End If

        ' GetSetting reads the legacy Visual Basic registry store and returns the empty default
        ' when the key is absent, so a missing setting stops the command silently.
        Dim SolSanFilePath As String = GetSetting("솔산출2012", "Config", "CurrentFile", "")
        If SolSanFilePath.Length = 0 Then
            Return False
        End If

        If IO.File.Exists(SolSanFilePath) = False Then
            _ED.WriteMessage(vbLf & _CommandDescription & " 완료!")
            Return False
        End If

        Dim objCopySolSan As CopySolSan = New CopySolSan(SolSanFilePath)

        Dim Result As Integer = objCopySolSan.Run(CodeFormulaList)

        ' CopySolSan.Run signals failure with -1; any other value is the count in the completion
        ' message, for example 12 gives " 완료! (12개)".
        If Result = -1 Then
            Return False
        End If

        ' Only the message write is guarded; exceptions from gathering the list or from the copy
        ' propagate to the caller.
        Try
            _ED.WriteMessage(vbLf & _CommandDescription & " 완료! (" & Result.ToString & "개)")
            Return True

        Catch ex As Exception
            _ED.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
            Return False

        End Try

    End Function

    Private Function RunPerSymbolColor() As Boolean
        _CommandDescription = "솔산출 자료로 복사(부호색상별)"
        _ED = Application.DocumentManager.MdiActiveDocument.Editor

        Dim NordaToText As cNordatoText = New cNordatoText

        ' Same sequence as RunBasic, but the list is grouped per symbol color and goes to the
        ' CopySolSan.Run call that takes this list type.
        Dim PerSymbolColorCodeFormulaList As List(Of cNordatoText.ColorPerCodeFormula) = NordaToText.GetNordaToTextList_PerSymbolColor_ByUser

        If PerSymbolColorCodeFormulaList Is Nothing Then
            Return False
        End If

        Dim SolSanFilePath As String = GetSetting("솔산출2012", "Config", "CurrentFile", "")
        If SolSanFilePath.Length = 0 Then
            Return False
        End If

        If IO.File.Exists(SolSanFilePath) = False Then
            _ED.WriteMessage(vbLf & _CommandDescription & " 완료!")
            Return False
        End If

        Dim objCopySolSan As CopySolSan = New CopySolSan(SolSanFilePath)

        Dim Result As Integer = objCopySolSan.Run(PerSymbolColorCodeFormulaList)

        If Result = -1 Then
            Return False
        End If

        Try
            _ED.WriteMessage(vbLf & _CommandDescription & " 완료! (" & Result.ToString & "개)")
            Return True

        Catch ex As Exception
            _ED.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
            Return False

        End Try


    End Function


End Class
End Namespace
