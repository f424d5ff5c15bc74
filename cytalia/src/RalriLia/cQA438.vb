' Runs the same two-step pick as cQa437: a set of Line entities on '-####' layers, then a start
' line that is placed first in the list. It orders them with Trace.LineOrder and then asks
' Trace.FindEndBlock for block references at the ordered points. The handles of those blocks, not
' of the lines, go to the modeless frmQA437 dialog, tagged with this class's name.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa438
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(MyClass.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(ed, CmdName)

        Dim SolETypeSS As SelectionSet = GetSelectSolTypeLine(ed, "솔타입(-####) 선을 선택하세요")
        If SolETypeSS Is Nothing Then Return

        ' Only the first picked entity of this set serves as the start line.
        Dim SolETypeStartSS As SelectionSet = GetSelectSolTypeLine(ed, "시작 선을 선택하세요")
        If SolETypeStartSS Is Nothing Then Return
        Dim SolETypeHandleList As New List(Of Handle)
        Using Trans As Transaction = ed.Document.Database.TransactionManager.StartTransaction
            Try
                Dim SolETypeList As New List(Of Line)
                Dim StartSolETypeLine As Line = Trans.GetObject(SolETypeStartSS.Item(0).ObjectId, OpenMode.ForRead)

                SolETypeList.Add(StartSolETypeLine)

                For Each SelectedObject As SelectedObject In SolETypeSS
                    Dim SolETypeLine As Line = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim StartSolETypeLineID As ObjectId = StartSolETypeLine.ObjectId
                    ' The ObjectId check stops the start line from being listed twice when it is
                    ' also in the first selection.
                    If StartSolETypeLineID.Equals(SolETypeLine.ObjectId) = False Then
                        SolETypeList.Add(SolETypeLine)
                    End If
                Next

                Dim Trace As New Admin.AutoCad.Util.Trace

                Dim SolETypePointList As New List(Of Point3d)
                Dim SolETypeLineList As New List(Of Line)
                ' Here the point list, not the line list, feeds the next step.
                Trace.LineOrder(SolETypeList, SolETypePointList, SolETypeLineList)

                ' FindEndBlock receives the editor and the open transaction. The references it
                ' returns are read inside this transaction, so their handles are taken before the
                ' Using block ends.
                Dim EndBlockList As List(Of BlockReference) = Trace.FindEndBlock(ed, Trans, SolETypePointList)
                For Each EndBlock As BlockReference In EndBlockList
                    SolETypeHandleList.Add(EndBlock.Handle)
                Next
                Trans.Commit()
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, CmdName, ex)
            End Try

        End Using

        ' An empty handle list ends the command with a message. This happens when no block was
        ' found or when an error was reported above.
        If SolETypeHandleList.Count = 0 Then
            ed.WriteMessage(vbLf & CmdName & " - 관 부속이 없습니다")
            Return
        End If
        Application.ShowModelessDialog(New Prinevik.frmQA437(MyClass.GetType.Name, SolETypeHandleList))

    End Sub


    ''' <summary>
    ''' Prompts for Line entities on '-####' layers. A cancelled, failed or empty pick returns
    ''' Nothing, which makes Run stop.
    ''' </summary>
    Private Function GetSelectSolTypeLine(ByVal Editor As Editor, ByVal SelectionMessage As String) As SelectionSet
        '솔타입 선 선택
        Dim FilterList() As TypedValue = {
             New TypedValue(DxfCode.Operator, "<and"),   '------------
             New TypedValue(DxfCode.LayerName, "-####"),
             New TypedValue(DxfCode.Start, "Line"),
             New TypedValue(DxfCode.Operator, "and>")}   '------------
        Dim Filter As New SelectionFilter(FilterList)
        Dim PSO As New PromptSelectionOptions
        PSO.MessageForAdding = vbLf & SelectionMessage
        Dim ProSelResults As PromptSelectionResult = Editor.GetSelection(PSO, Filter)

        If Not ProSelResults.Status = PromptStatus.OK Then Return Nothing
        If ProSelResults.Value.Count = 0 Then Return Nothing

        Return ProSelResults.Value
    End Function

End Class
End Namespace
