' Asks the user for a top-left point, passes it to the box pattern dialog, and draws each
' rectangle the dialog returns as a closed polyline in the current space. All polylines go on the
' layer named by GetSolLayerInfo("00") with ByLayer color. They are added inside one transaction
' that is committed only after every box has been appended.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Layer
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
''' <summary>
'''   박스를 작성한다
''' </summary>
Public Class cQa297 : Inherits MelteLorCommand

    ''' <summary>
    '''   박스를 작성한다
    ''' </summary>
    Public Overrides Sub Run()
        Dim CadEditor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandTitleString As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Editor.WriteMessage(CadEditor, CommandTitleString)
        Dim CadPoint As Autodesk.AutoCAD.EditorInput.PromptPointResult
        CadPoint = CadEditor.GetPoint(ControlChars.Lf + "박스의 좌상단 점을 지정하세요")
        ' Cancelling the point prompt ends the command before the dialog is shown.
        If CadPoint.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return
        Dim Pt = CadPoint.Value

        Dim Dialog As New cytalia.Sol.frmBoxDrawPattern() With {.Text = CommandTitleString, .CadPoint = New yaong.Drawing.Point2D(Pt.X, Pt.Y)}
        Application.ShowModalDialog(Dialog)
        ' CadBoxs is read before Dispose, and a Nothing result is treated as the dialog being
        ' cancelled.
        Dim CadBoxs = Dialog.CadBoxs
        Dialog.Dispose()
        If CadBoxs Is Nothing Then
            CadEditor.WriteMessage(ControlChars.Lf + CommandTitleString + " 취소")
            Return
        End If

        Dim CadDatabase As Database = CadEditor.Document.Database
        Using trans As Transaction = CadDatabase.TransactionManager.StartTransaction()
            Try
                Dim br As BlockTableRecord = trans.GetObject(CadDatabase.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = trans.GetObject(CadDatabase.LayerTableId, OpenMode.ForWrite)
                Dim iLayer = GetSolLayerInfo("00")
                ' The layer is created before any entity is assigned to it, so the .Layer
                ' assignment below refers to an existing layer.
                CreateLayer(trans, CadDatabase, LayerTable, iLayer.Name)
                For Each CadBox In CadBoxs
                    ' Boxes with zero width or height are skipped, so no zero-size polyline is
                    ' drawn.
                    If CadBox.Width = 0 Or CadBox.Height = 0 Then Continue For
                    Dim Entity As Polyline = New Polyline()
                    With Entity
                        .SetDatabaseDefaults()
                        ' Vertices run top-left, top-right, bottom-right, bottom-left, and Closed
                        ' joins the last one back to the first.
                        .AddVertexAt(0, New Point2d(CadBox.Left, CadBox.Top), 0, 0, 0)
                        .AddVertexAt(1, New Point2d(CadBox.Right, CadBox.Top), 0, 0, 0)
                        .AddVertexAt(2, New Point2d(CadBox.Right, CadBox.Bottom), 0, 0, 0)
                        .AddVertexAt(3, New Point2d(CadBox.Left, CadBox.Bottom), 0, 0, 0)
                        .Layer = iLayer.Name
                        .ColorIndex = gCAD_COLOR_BYLAYER
                        .Closed = True
                    End With
                    br.AppendEntity(Entity)
                    trans.AddNewlyCreatedDBObject(Entity, True)
                Next
                trans.Commit()
                Editor.WriteMessageComplete(CadEditor, CommandTitleString)
            Catch ex As System.Exception
                ' On an exception Commit is never reached, so disposing the transaction discards
                ' every box appended so far.
                Editor.WriteMessageError(CadEditor, CommandTitleString, ex)
            End Try
        End Using

    End Sub



End Class
End Namespace
