' Runs an interactive command that asks for a set of Line entities on layers matching '-####' and
' then for a start line. It opens them in a read-only transaction with the start line placed
' first, passes them to Trace.LineOrder, and keeps the handles of the lines it returns. Handles,
' not Line objects, go to a modeless frmQA437 dialog, because objects opened in a transaction are
' only valid while it is open. GetBlockPointDict and DrawEndBlock work as a pair on '-Sol-E1' end
' blocks: the first maps existing block positions to references, and the second reuses those or
' inserts new ones.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa437
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' The command text is looked up by this class's type name, so the name shown in every
        ' message follows the class.
        Dim CmdName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(MyClass.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(ed, CmdName)

        ' Both prompts use the same line-and-layer filter. A cancelled or empty selection returns
        ' Nothing and ends the command before any transaction is opened.
        Dim SolETypeSS As SelectionSet = GetSelectSolTypeLine(ed, "솔타입(-####) 선을 선택하세요")
        If SolETypeSS Is Nothing Then Return

        ' Only the first entity of this second selection is used as the start line; any further
        ' picks are ignored.
        Dim SolETypeStartSS As SelectionSet = GetSelectSolTypeLine(ed, "시작 선을 선택하세요")
        If SolETypeStartSS Is Nothing Then Return

        Dim SolETypeHandleList As New List(Of Handle)

        Using Trans As Transaction = ed.Document.Database.TransactionManager.StartTransaction
            Try
                Dim SolETypeList As New List(Of Line)
                Dim StartSolETypeLine As Line = Trans.GetObject(SolETypeStartSS.Item(0).ObjectId, OpenMode.ForRead)

                ' The start line is always at index 0 of the list passed to LineOrder, whether or
                ' not it was part of the first selection.
                SolETypeList.Add(StartSolETypeLine)

                For Each SelectedObject As SelectedObject In SolETypeSS
                    Dim SolETypeLine As Line = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim StartSolETypeLineID As ObjectId = StartSolETypeLine.ObjectId
                    ' Skipping the start line by ObjectId keeps it from appearing twice when the
                    ' user picked it in both selections.
                    If StartSolETypeLineID.Equals(SolETypeLine.ObjectId) = False Then
                        SolETypeList.Add(SolETypeLine)
                    End If
                Next

                Dim Trace As New Admin.AutoCad.Util.Trace
                Dim SolETypePointList As New List(Of Point3d)
                Dim SolETypeLineList As New List(Of Line)

                ' LineOrder fills SolETypePointList and SolETypeLineList; only the line list is
                ' read here.
                Trace.LineOrder(SolETypeList, SolETypePointList, SolETypeLineList)
                For Each SolETypeLine As Line In SolETypeLineList
                    SolETypeHandleList.Add(SolETypeLine.Handle)
                Next
                ' Nothing is modified, so committing only closes the read-only transaction.
                Trans.Commit()
            Catch ex As Exception
                ' On an error the exception is reported, and the handles gathered so far, possibly
                ' none, decide what happens below.
                Admin.AutoCad.Editor.WriteMessageError(ed, CmdName, ex)
            End Try

        End Using

        ' An empty list, from an empty ordering result or an error before any handle was added,
        ' ends the command with a message instead of opening an empty dialog.
        If SolETypeHandleList.Count = 0 Then
            ed.WriteMessage(vbLf & CmdName & " - 관이 없습니다")
            Return
        End If

        ' The dialog gets the command class name and the handles. Because it is modeless, Run
        ' returns while the dialog stays open.
        Application.ShowModelessDialog(New Prinevik.frmQA437(MyClass.GetType.Name, SolETypeHandleList))

    End Sub

    ''' <summary>
    ''' Maps each '-Sol-E1' block reference found in the whole drawing to its insertion point. When
    ''' two blocks share a position, the first one selected is kept. With no such blocks the
    ''' dictionary comes back empty. The caller's transaction must stay open while the returned
    ''' references are used.
    ''' </summary>
    Private Function GetBlockPointDict(ByVal Editor As Editor, ByVal Trans As Transaction) As Dictionary(Of Point3d, BlockReference)
        Dim BlockPointDict As New Dictionary(Of Point3d, BlockReference)
        'SolE1 블록 선택.
        Dim SE1SS As SelectionSet = GetSelectAllSolE1Block(Editor)
        If SE1SS Is Nothing Then Return BlockPointDict
        For Each SelOBJ As SelectedObject In SE1SS
            Dim BlockRef As BlockReference = Trans.GetObject(SelOBJ.ObjectId, OpenMode.ForRead)
            If BlockPointDict.ContainsKey(BlockRef.Position) = False Then
                BlockPointDict.Add(BlockRef.Position, BlockRef)
            End If
        Next
        Return BlockPointDict
    End Function

    Private Function DrawEndBlock(ByVal CadDB As Database,
                                  ByVal Trans As Transaction,
                                  ByVal BlockPointDict As Dictionary(Of Point3d, BlockReference),
                                  ByVal EndBlockPointList As List(Of Point3d)) As List(Of BlockReference)
        '끝점에 블록 그리기
        Dim EndBlockList As New List(Of BlockReference)
        ' With no points, the function returns before the layer table is opened, so no layer and
        ' no block definition is created.
        If EndBlockPointList.Count = 0 Then
            Return EndBlockList
        End If

        Dim layerTable As LayerTable
        layerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        ' The '-Sol-E1' layer is set up in the Off mode before any block is placed on it.
        Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, layerTable, "-Sol-E1", Admin.AutoCad.LayerCreateMode.Off)

        ' New references go into the current space, whichever space is active.
        Dim btr As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)  '블록 테이블 레코드

        ' The block definition id is obtained once before the loop and shared by every new
        ' reference.
        Dim CircleBlockID As ObjectId = Common.AutoCad.Block.NewCircleBlock(Trans, CadDB.BlockTableId, "-Sol-E1", 15)
        For Each EndBlockPoint As Point3d In EndBlockPointList
            Dim BlockRef As BlockReference
            ' A point that already has a block reuses it. Each new block is also added to the
            ' dictionary, so a point listed twice gets one block. The result stays parallel to
            ' EndBlockPointList: for example, points A, B, A give three entries, and the first and
            ' third are the same reference.
            If BlockPointDict.ContainsKey(EndBlockPoint) Then
                BlockRef = BlockPointDict(EndBlockPoint)
            Else
                BlockRef = New BlockReference(EndBlockPoint, CircleBlockID)
                BlockRef.Layer = "-Sol-E1"
                btr.AppendEntity(BlockRef)
                ' Registering the entity with the transaction makes it part of the caller's commit
                ' or abort.
                Trans.AddNewlyCreatedDBObject(BlockRef, True)
                BlockPointDict.Add(BlockRef.Position, BlockRef)
            End If
            EndBlockList.Add(BlockRef)
        Next
        Return EndBlockList
    End Function

    ''' <summary>
    ''' Prompts with the given message and lets the user pick only Line entities on layers matching
    ''' '-####'. It returns Nothing when the prompt is cancelled, fails or yields an empty
    ''' selection, so callers only need to test for Nothing.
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

    ''' <summary>
    ''' Selects, without prompting, every block reference named '-Sol-E1' that also lies on layer
    ''' '-Sol-E1'. It returns Nothing when none exist.
    ''' </summary>
    Private Function GetSelectAllSolE1Block(ByRef Editor As Editor) As SelectionSet
        'Sol-E1 블록 모두 선택
        Dim FilterList() As TypedValue = {
         New TypedValue(DxfCode.Operator, "<and"),   '------------
         New TypedValue(DxfCode.BlockName, "-Sol-E1"),
         New TypedValue(DxfCode.LayerName, "-Sol-E1"),
         New TypedValue(DxfCode.Start, "Insert"),
         New TypedValue(DxfCode.Operator, "and>")}   '------------
        Dim Filter As New SelectionFilter(FilterList)

        Dim ProSelResults As PromptSelectionResult = Editor.SelectAll(Filter)

        If Not ProSelResults.Status = PromptStatus.OK Then Return Nothing
        If ProSelResults.Value.Count = 0 Then Return Nothing

        Return ProSelResults.Value
    End Function

End Class
End Namespace
