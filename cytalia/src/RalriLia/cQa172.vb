' Delegates to ConcatLineToLineNoCondition on a new cCmd_ConcatLine, adding no logic of its own.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa172
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_ConcatLine
        myCmd.ConcatLineToLineNoCondition()
    End Sub
End Class
End Namespace
