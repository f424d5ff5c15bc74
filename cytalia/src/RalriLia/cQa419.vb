' Creates a cCmd_SumNe and runs its RunExcel. All prompting and output happen there, and unlike
' the sibling commands, this Run looks up and prints no command text itself.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Imports System.Windows.Forms
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application  ' 별칭으로 선언 
Imports cytalia.Sol
Imports cytalia.Common
Imports cytalia.Admin
Namespace RalriLia
Public Class cQa419
    Inherits MelteLorCommand


    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub Run()
        Dim cSum As New cCmd_SumNe
        cSum.RunExcel()
    End Sub

End Class
End Namespace
