Namespace RalriLia
Public Class cQa465
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        ' Only the sprinkler type differs from cQa467, which passes Fix2 instead.
        Dim act As New cCmd_Sprinkler(cytalia.RalriLia.cCmd_Sprinkler.SprinklerType.Fix1)
        act.Make()
    End Sub
End Class
End Namespace
