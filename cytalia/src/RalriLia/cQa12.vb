' Command that runs cCmd_MakeSanBlock once in one-step mode, with the block type fixed to
' Pillar_Wall and no input of its own.
Namespace RalriLia
Public Class cQa12
    Inherits MelteLorCommand


    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim strBlockType As RalriLiaGlobal.gENUM_MAKESANBLOCK
        Dim bOneStep = True
        strBlockType = RalriLiaGlobal.gENUM_MAKESANBLOCK.Pillar_Wall
        Dim cMkSanBk As New cCmd_MakeSanBlock
        cMkSanBk.Run(bOneStep, strBlockType)

    End Sub
End Class
End Namespace
