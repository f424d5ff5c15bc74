' Prompts for a work area and writes symbol text in it through cCmd_WriteText.SanSymbol, passing a
' list name along.
Namespace RalriLia
Public Class cQa51
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Run passes an empty list name, while other callers can call RunList directly with a name.
    ''' </summary>
    Public Overrides Sub Run()
        RunList("")
    End Sub

    Public Sub RunList(ByVal ListName As String)

        Dim editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = editor.Document.Database
        cytalia.Admin.AutoCad.Editor.WriteMessage(editor, CmdName)

        Dim SolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = _
         cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(editor, CmdName)

        ' When no area is returned, nothing is written.
        If SolAreaBox IsNot Nothing Then

            Dim cmd As New cCmd_WriteText
            cmd.SanSymbol(SolAreaBox, ListName)

        End If

    End Sub

End Class
End Namespace
