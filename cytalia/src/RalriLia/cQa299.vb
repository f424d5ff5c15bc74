' Delegates to cCmd_DrawingGirderAndWall.Run_ByThickness_DrawWall, passing this class's type name.
Namespace RalriLia
Public Class cQa299 : Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim gDG As New cCmd_DrawingGirderAndWall
        gDG.Run_ByThickness_DrawWall(Me.GetType().Name)

    End Sub
End Class
End Namespace
