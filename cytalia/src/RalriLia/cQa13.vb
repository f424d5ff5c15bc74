' Command that asks the user for a work area in the active drawing and passes it, with fixed
' output options, to cCmd_MakeSanBlock_SimpleOld1. The command text is looked up by this class's
' own name. It is echoed to the editor and then reused both for area selection and for the writer.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Namespace RalriLia
Public Class cQa13
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim acCurDb As Database
        Dim strCmd As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        acCurDb = ed.Document.Database

        Global.cytalia.Admin.AutoCad.Editor.WriteMessage(ed, strCmd)

        Dim areaBox As Global.cytalia.Admin.AutoCad.SolAreaBox = Global.cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(ed, strCmd)

        ' When SelectWorkArea returns no area box, the command ends here and the writer never
        ' runs.
        If areaBox Is Nothing Then Exit Sub

        Dim writer_ As New cCmd_MakeSanBlock_SimpleOld1(False)

        ' These fixed flags add text and subtotals to the drawing, with no ordering, table or file
        ' output.
        Dim Addtext As Boolean = True
        Dim ByOrder As Boolean = False
        Dim WriteToDwg As Boolean = True
        Dim WriteSubtotal As Boolean = True
        Dim WriteTable As Boolean = False
        Dim writeToFile As Boolean = False

        writer_.Run(Addtext, ByOrder, WriteToDwg, WriteSubtotal, WriteTable, areaBox, writeToFile, strCmd)

    End Sub

End Class
End Namespace
