' Delegates entirely to InteriorWall on a new cCmd_WriteTextLineOnRectCenter, passing this class's
' name and True.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common

Namespace RalriLia
Public Class cQa397
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oWriter As New cCmd_WriteTextLineOnRectCenter
        oWriter.InteriorWall(Me.GetType().Name, True)

    End Sub

End Class
End Namespace
