' Delegates entirely to ReplaceTextVar.RunCadUsePolylineArea.
Namespace RalriLia
Public Class cQa459
	Inherits MelteLorCommand
	'
	Public Overrides Sub Run()
		Dim doIt As New ReplaceTextVar
		' Unlike sibling commands, this passes the raw class name rather than the resolved command
		' text.
		doIt.RunCadUsePolylineArea(Me.GetType().Name)
	End Sub
End Class
End Namespace
