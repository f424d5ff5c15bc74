' Copies template entities onto user-picked targets, matching them by layer name. Every '-Sol-WD'
' lightweight polyline in the drawing marks an area. Entities on '-####' layers inside each area's
' extents become templates, one per layer. The user then picks targets on '-####' layers, and each
' target whose layer has a template gets a deep clone of it, placed using the template's and the
' target's insert points. When both are block references, the target is erased. All edits run in
' one transaction, which is committed only after the loop.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa440
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()

        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(MyClass.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim AcDoc As Document = Editor.Document
        Dim CadDB As Database = AcDoc.Database

        Using Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Try
                'select all -Sol-WD(polyline)
                Dim SelectWDArea As SelectionSet = GetSolWDAreaSelection(Editor)
                ' With no areas there is nothing to copy from, so the empty transaction is
                ' committed and the command stops.
                If SelectWDArea Is Nothing Then
                    Trans.Commit()
                    Editor.WriteMessage(vbLf & CmdName & " - '-Sol-WD' 영역(폴리선)이 없습니다")
                    Return
                End If
                'select all -Sol-SP
                Dim SelectedSolTypeSP As SelectionSet = GetSolTypeUserSelection(Editor, "대상")
                ' Cancelling here returns inside the Using block without a commit. Nothing has
                ' been changed yet, so disposing the transaction loses nothing.
                If SelectedSolTypeSP Is Nothing Then Return


                ' Keyed by layer name. For each layer, the first entity found, across areas in
                ' selection order, becomes the template, and later ones are ignored. For example,
                ' if two areas both hold entities on one layer, only the one from the area
                ' selected first is kept.
                Dim SolTypeSPDataList As New Dictionary(Of String, Entity)

                'for each(-Sol-WD) --> select -Sol-SP 
                For Each SelObj As SelectedObject In SelectWDArea
                    Dim WDPolyline As Polyline = Trans.GetObject(SelObj.ObjectId, OpenMode.ForRead)
                    ' The window is the polyline's bounding box, not its outline. For a
                    ' non-rectangular area, entities inside the box but outside the outline are
                    ' also taken.
                    Dim ExtPoint As Extents3d = WDPolyline.GeometricExtents
                    Dim SelectedSolType As SelectionSet = GetSolTypeSelection(Editor, ExtPoint.MinPoint, ExtPoint.MaxPoint)
                    If Not SelectedSolType Is Nothing Then
                        For Each SolSelObj As SelectedObject In SelectedSolType
                            Dim SolTypeSP As Entity = Trans.GetObject(SolSelObj.ObjectId, OpenMode.ForRead)
                            Dim SolTypeName As String = SolTypeSP.Layer
                            If SolTypeSPDataList.ContainsKey(SolTypeName) = False Then
                                SolTypeSPDataList.Add(SolTypeName, SolTypeSP)
                            End If
                        Next
                    End If
                Next

                Dim DeleteIds As ObjectIdCollection = New ObjectIdCollection
                ' Counts every target that received a clone, whether or not it was erased. VB
                ' starts the count at zero.
                Dim CloneCount As Integer              'for each(-Sol-SP) ->copy to (-Sol-WD) X
                For Each SolTypeSelObj As SelectedObject In SelectedSolTypeSP
                    Dim SolTypeSP As Entity = Trans.GetObject(SolTypeSelObj.ObjectId, OpenMode.ForRead)
                    Dim SolTypeSPAttachPoint As Point3d = Admin.AutoCad.Geometry.InsertPoint(SolTypeSP) : Dim SolTypeName As String = SolTypeSP.Layer
                    ' Targets on a layer with no template are skipped and are not counted.
                    If SolTypeSPDataList.ContainsKey(SolTypeName) Then
                        Dim SolypeWD As Entity = SolTypeSPDataList(SolTypeName)

                        Dim SolTypeWDInsertPoint As Point3d = Admin.AutoCad.Geometry.InsertPoint(SolypeWD)
                        ' The template's insert point and the target's insert point both come from
                        ' the same InsertPoint helper and are passed to DeepClone as a pair.
                        Common.AutoCad.Entity.DeepClone(Editor, CadDB, Trans, SolypeWD, SolTypeWDInsertPoint, SolTypeSPAttachPoint)
                        If TypeOf SolTypeSP Is BlockReference AndAlso
                           TypeOf SolypeWD Is BlockReference Then
                            ' The target was opened ForRead, so UpgradeOpen is needed before
                            ' Erase. Its id is kept for the memory reclaim after the commit. Only
                            ' block-to-block pairs are erased; for other types the target stays
                            ' beside the new clone.
                            DeleteIds.Add(SolTypeSP.ObjectId) : SolTypeSP.UpgradeOpen() : SolTypeSP.Erase()
                        End If
                        CloneCount += 1
                    End If
                Next
                ' The regen runs inside the transaction, before the commit.
                Common.AutoCad.Block.Regen(Editor)
                Trans.Commit()
                ' ReclaimMemory is called only after Commit, once the erasures are saved. An empty
                ' collection is passed when nothing was erased.
                Common.AutoCad.Erase.ReclaimMemory(Editor, DeleteIds)
                Editor.WriteMessage(vbLf & CmdName & " 완료! (" & CloneCount & " 개)")
            Catch ex As Exception
                ' Disposing the uncommitted transaction on an error rolls back any clones and
                ' erasures made so far.
                Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
                Return
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The prompt shows the caller's word followed by the '-####' hint. The filter checks the layer
    ''' only, so any entity type on such a layer can be picked. A cancelled, failed or empty pick
    ''' returns Nothing.
    ''' </summary>
    Private Shared Function GetSolTypeUserSelection(ByVal Editor As Editor, ByVal Message As String) As SelectionSet
        '--------------------------------
        Dim FilterList As New List(Of TypedValue) From {
             New TypedValue(DxfCode.Operator, "<And"),
             New TypedValue(DxfCode.LayerName, "-####"),
             New TypedValue(DxfCode.Operator, "And>")}
        '--------------------------------
        'Select Sol Type Block
        Dim ProSelOptions As New PromptSelectionOptions
        ProSelOptions.MessageForAdding = vbLf & Message & " '-####' 선택: "
        Dim Filter As New SelectionFilter(FilterList.ToArray)
        Dim ProSelResults As PromptSelectionResult = Editor.GetSelection(ProSelOptions, Filter)
        If Not ProSelResults.Status = PromptStatus.OK Then Return Nothing
        If ProSelResults.Value.Count = 0 Then Return Nothing
        Return ProSelResults.Value
    End Function

    ''' <summary>
    ''' Selects, without a prompt, entities on '-####' layers in the window spanned by the two
    ''' corners. A failed or empty selection returns Nothing, which the caller treats as an area
    ''' with no templates.
    ''' </summary>
    Private Shared Function GetSolTypeSelection(ByVal Editor As Editor,
                                                ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As SelectionSet
        '--------------------------------
        Dim FilterList As New List(Of TypedValue) From {
             New TypedValue(DxfCode.Operator, "<and"),   '------------
             New TypedValue(DxfCode.LayerName, "-####"),
             New TypedValue(DxfCode.Operator, "and>")}   '------------
        '--------------------------------
        'Select Sol Type Block
        Dim ProSelResults As PromptSelectionResult = _
        Admin.AutoCad.Geometry.SelectByArea(
                                 Editor,
                                 True,
                                 New Admin.AutoCad.SolAreaBox(MinPoint, MaxPoint),
                                 Common.AutoCad.Selection.PolygonSelectionMode.Window,
                                 FilterList.ToArray
                                 )
        If Not ProSelResults.Status = PromptStatus.OK Then Return Nothing
        If ProSelResults.Value.Count = 0 Then Return Nothing
        Return ProSelResults.Value
    End Function

    ''' <summary>
    ''' Selects, without prompting, every lightweight polyline on layer '-Sol-WD' in the drawing.
    ''' The DXF name LWPolyline matches the Polyline class, which is the type the area loop casts
    ''' each result to.
    ''' </summary>
    Private Shared Function GetSolWDAreaSelection(ByVal Editor As Editor) As SelectionSet
        'Select all -Sol-WD
        Dim FilterList As New List(Of TypedValue) From {
             New TypedValue(DxfCode.Operator, "<and"),
             New TypedValue(DxfCode.LayerName, "-Sol-WD"),
             New TypedValue(DxfCode.Start, "LWPolyline"),
             New TypedValue(DxfCode.Operator, "and>")}
        Dim Filter As New SelectionFilter(FilterList.ToArray)
        Dim ProSelResults As PromptSelectionResult = Editor.SelectAll(Filter)
        If Not ProSelResults.Status = PromptStatus.OK Then Return Nothing
        If ProSelResults.Value.Count = 0 Then Return Nothing
        Return ProSelResults.Value
    End Function

End Class
End Namespace
