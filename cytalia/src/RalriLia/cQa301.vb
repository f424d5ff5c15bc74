' Delegates to cCmd_DrawingGirderAndWall.Run_ByThickness_Finish with this class's type name, doing
' nothing else.
Namespace RalriLia
Public Class cQa301 : Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim oWriteSanSpecInfo As New cCmd_DrawingGirderAndWall()
        oWriteSanSpecInfo.Run_ByThickness_Finish(Me.GetType().Name)
    End Sub
End Class
End Namespace
