' Runs a command that passes this class's name, a delete work kind and the SolType2 selection kind
' to DuplicateEntity.Seek, which does all of the work.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Util

Namespace RalriLia
    Public Class cQa360
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aClass As New DuplicateEntity()
            aClass.Seek(Me.GetType.Name, DuplicateEntity.WorkKindEnum.Delete, DuplicateEntity.SelectKindEnum.SolType2)
        End Sub
    End Class
End Namespace
