Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa184
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        ' Each run creates its own cCmd_SplitLine and hands all work to SplitLineByBlock.
        Dim myCmd As New cCmd_SplitLine
        myCmd.SplitLineByBlock()

    End Sub

End Class
End Namespace
