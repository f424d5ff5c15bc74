' Four QA commands, each creating a command object and calling its Run with a fixed option. Two
' use cCmd_PanelBoard with different WriteOption values, one uses cCmd_MakeSanBlock_Simple_ItemSum
' with True and SanSumItem, and one uses cNordatoSumCopy with Basic. These classes hold no state
' of their own.
Imports Autodesk.AutoCAD.ApplicationServices.Core

Namespace RalriLia
    Public Class cQa76 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_PanelBoard
            oCmd.Run(cCmd_PanelBoard.WriteOption.Direct)

        End Sub
    End Class

    Public Class cQa77 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_PanelBoard
            oCmd.Run(cCmd_PanelBoard.WriteOption.WidhHeight)

        End Sub
    End Class

    Public Class cQa78 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_MakeSanBlock_Simple_ItemSum
            oCmd.Run(True, cCmd_MakeSanBlock_Simple_ItemSum.WriteOption.SanSumItem)

        End Sub
    End Class

    Public Class cQa79 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cNordatoSumCopy
            oCmd.Run(cNordatoSumCopy.RunOption.Basic)

        End Sub
    End Class

End Namespace
