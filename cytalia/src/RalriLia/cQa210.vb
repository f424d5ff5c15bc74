' Asks the user for a work area and runs the PipeAttachWriteSymbol pass over it with the
' FireEquipment option, logging the command name first.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Imports Utility = Autodesk.AutoCAD.Internal.Utils
Imports AOK = Autodesk.AutoCAD.EditorInput.PromptStatus
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports acApp = Autodesk.AutoCAD.ApplicationServices
Imports Autodesk
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.PlottingServices

Namespace RalriLia
    Public Class cQa210 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Dim Database As Database = Editor.Document.Database
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText) : 'Log

            '작업영역 지정
            Dim AreaBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(Editor, CommandText)
            ' When SelectWorkArea returns Nothing, as on a cancelled pick, the command ends before
            ' any drawing work starts.
            If AreaBox Is Nothing Then Return

            '개체검출 및 입력(배관속성블럭 제외)
            Dim AcPipeAttachWriteSymbol As New PipeAttachWriteSymbol
            ' The area is wrapped in a one-element array, so the pass covers exactly this box. The
            ' command text is passed through, and the returned Boolean is not checked here.
            AcPipeAttachWriteSymbol.Run(PipeAttachWriteSymbol.RunOption.FireEquipment, False, False, {AreaBox}, CommandText)
        End Sub
    End Class
End Namespace
