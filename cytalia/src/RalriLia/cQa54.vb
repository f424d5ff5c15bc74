' Runs cCmd_MakeSanBlock_Simple_ItemSum with its first flag True and the SanItem write option.
Namespace RalriLia
Public Class cQa54
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_MakeSanBlock_Simple_ItemSum
        cmd.Run(True, cCmd_MakeSanBlock_Simple_ItemSum.WriteOption.SanItem)

    End Sub

End Class
End Namespace
