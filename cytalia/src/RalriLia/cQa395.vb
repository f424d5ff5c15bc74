' Delegates entirely to InteriorAreaBySolProp on a new cCmd_WriteTextLineOnRectCenter, passing
' this class's name.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Common

Namespace RalriLia
Public Class cQa395
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oWriteTxt As New cCmd_WriteTextLineOnRectCenter
        oWriteTxt.InteriorAreaBySolProp(Me.GetType().Name)

    End Sub

End Class
End Namespace
