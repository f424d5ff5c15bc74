' Asks for a point in the active drawing and, once one is picked, opens a modeless text-writing
' form preset with the command text, the current layer and that point.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Imports System
Imports System.Windows.Forms
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application  ' 별칭으로 선언 
Imports cytalia.Sol
Imports cytalia.Common
Namespace RalriLia
Public Class cQa415
    Inherits MelteLorCommand

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub Run()
        Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
        ' The command text is looked up by this class's own type name, so renaming the class
        ' changes which text is found.
        Dim _CmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(_Editor, _CmdText)
        Dim oPP As PromptPointResult = _Editor.GetPoint(vbLf & "문자 삽입점을 지정하세요")
        ' Cancelling the point prompt ends the command without opening the form.
        If oPP.Status <> PromptStatus.OK Then Exit Sub
        ' Because the form is modeless, Run returns at once while the form stays open.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New frmWriteText() With {.Text = _CmdText, .CommandDescription = _CmdText, .CurrentLayer = Common.AutoCad.LayerTool.GetCurrentLayer(), .TextPosition = oPP.Value})
    End Sub
End Class
End Namespace
