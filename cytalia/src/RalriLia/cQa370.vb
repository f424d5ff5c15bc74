' Hands the work to Rebar.WriteTextSolE1, passing this class's name.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports cytalia.Admin.AutoCad

Namespace RalriLia
    Public Class cQa370
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Rebar.WriteTextSolE1(Me.GetType.Name)
        End Sub
    End Class
End Namespace
