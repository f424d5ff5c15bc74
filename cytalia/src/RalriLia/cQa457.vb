' Announces the command name, then hands all the work to the LineLength routine of
' cCmd_WriteTextLineOnRectCenter. It passes the resolved command text and False.
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa457
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
		Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
		Dim cmdName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
		Admin.AutoCad.Editor.WriteMessage(ed, cmdName)
		'
		Dim doIt As New cCmd_WriteTextLineOnRectCenter
		doIt.LineLength(cmdName, False)

	End Sub
End Class
End Namespace
