' Manual test of the area search. It prompts for objects, writes fixed start and end block names
' to the command line, builds a SolAreaBox from the current UCS with 0, 0, 12000 and 2000, selects
' geometry in it through SearchPattern.GetSelection and passes that selection to Search.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports cadapi2023x64
Imports Autodesk.AutoCAD.EditorInput
Namespace Admin.AutoCad

Module TestModule
    Public Sub Test()
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Dim options1 As PromptSelectionOptions = New PromptSelectionOptions()
        options1.MessageForAdding = vbLf + "Select objects to group: "
        options1.MessageForRemoval = vbLf + "Remove objects from selection: "
        Dim res4 As PromptSelectionResult = ed.GetSelection(options1)
        ' A cancelled or failed pick ends the command without any message.
        If res4.Status <> PromptStatus.OK Then Return
        Dim Sels As SelectionSet = res4.Value


        ed.WriteMessage(vbLf + "defining start/end block names...")
        Dim BlockPath As String
        BlockPath = ""
        Dim selblock As String
        selblock = "TitleBlock"
        Dim endblock As String
        endblock = "TitleBlock"
        ' WriteMessage adds no line break, so the output reads "defining start/end block
        ' names...Start Block: TitleBlockEnd Block: TitleBlock".
        ed.WriteMessage("Start Block: " + selblock)
        ed.WriteMessage("End Block: " + endblock)
        Dim standardarea As New SearchPattern
        Dim StandardArr As New ArrayList

        Dim bx As New SolAreaBox(ed.CurrentUserCoordinateSystem, 0, 0, 12000, 2000)
        Dim sset As SelectionSet = standardarea.GetSelection(ed, bx)

        ' GetSelection returns Nothing on any non-OK prompt status, and then Search is not called.
        If sset Is Nothing Then
            Return
        End If

        Dim StandardText As String = ""
        Dim lup As Integer = 0

        Dim sx As Double, sy As Double
        Dim bbx As Double, bby As Double
        Dim tmp As Double
        Dim tmpx As Double
        Dim tmpy As Double

        Dim result = standardarea.Search(bx, sset)

        ' k receives Search's status code: 0 on success, -1 on failure.
        Dim k As Integer = result
    End Sub

End Module
End Namespace
