' Pastes the clipboard contents into the drawing through ClipboardFormula with the Formula write
' kind, reporting under this command's text.
Imports cytalia.Admin
Imports cytalia.Common
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa316
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim CommandText = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Dim CF As New ClipboardFormula


        CF.PasteAutoCadOfClipBoard(ClipboardFormula.WriteKind.Formula, CommandText)


    End Sub
End Class
End Namespace
