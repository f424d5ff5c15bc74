' Runs the FireEquipment symbol pass over a user-chosen work area and, only if that pass succeeds,
' builds blocks over the same area with cCmd_MakeSanBlock_SimpleOld1. Both steps receive an empty
' command text rather than this command's name.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
    Public Class cQa211 : Inherits cytalia.MelteLorCommand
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
            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText) : 'Log

            '작업영역 지정
            Dim AreaBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(Editor, CommandText)
            If AreaBox Is Nothing Then Return

            '개체검출 및 입력(배관속성블럭 제외)

            Dim AcPipeAttachWriteSymbol As New PipeAttachWriteSymbol
            Dim blReturn As Boolean = AcPipeAttachWriteSymbol.Run(PipeAttachWriteSymbol.RunOption.FireEquipment, False, False, {AreaBox}, "")
            ' A False result from the symbol pass stops the command, so the block step runs only
            ' after the first pass has completed.
            If blReturn = False Then Return '더이상 진행못함.

            Dim CommandClass As New cCmd_MakeSanBlock_SimpleOld1(False)
            ' The same AreaBox is reused, so both steps act on identical bounds.
            CommandClass.Run(True, False, True, True, True, AreaBox, False, "")
        End Sub

    End Class
End Namespace
