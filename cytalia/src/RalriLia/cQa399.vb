' Delegates entirely to LineLengthMakeUseSolProp on a new cCmd_WriteTextLineOnRectCenter, passing
' this class's name.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Common

Namespace RalriLia
Public Class cQa399
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oWriter As New cCmd_WriteTextLineOnRectCenter
        oWriter.LineLengthMakeUseSolProp(Me.GetType().Name)

    End Sub

End Class
End Namespace
