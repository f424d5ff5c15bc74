' Starts the step-by-step selection of cCmd_DrawingSlab with the by-line draw type and keeps no
' state here.
Namespace RalriLia
Public Class cQa21
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Command As cCmd_DrawingSlab
        Command = New cCmd_DrawingSlab()
        Command.RunStepSelect(cCmd_DrawingSlab.DRAWTYPEENUM.ByLine)
    End Sub
End Class
End Namespace
