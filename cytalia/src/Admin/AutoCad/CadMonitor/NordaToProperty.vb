' Lets the user pick one entity, or use an existing pick-first selection, then edits its layer,
' color, thickness, entry and extension-dictionary key values in a modal dialog and writes the
' results back in one transaction. When nothing is preselected, Run hooks the editor's
' PointMonitor before the pick prompt. While the cursor hovers, Monitor highlights the entity
' under it and DrawInfoText paints a transient info panel beside the cursor. Monitor and
' UnHighlight share _ObjectId so that only the latest hovered entity stays highlighted. The hook
' and the saved dynamic-input mode are restored only by Dispose, so callers must call Dispose
' after Run.
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports CadExt = cytalia.Common.AutoCad
Imports cytalia.Common.Windows

Namespace Admin.AutoCad.CadMonitor
    Friend Class NordaToProperty

        ''' <summary>
        ''' Text height in screen pixels, scaled by Dpi.ConvertDpiF; DrawInfoText divides it by
        ''' pixels per drawing unit to get a height in drawing units.
        ''' </summary>
        Private _TextHeight As Double
        ''' <summary>
        ''' Pixel width of the colored bar in the info panel; the text starts 1.5 times this
        ''' distance to the right of the panel's left edge.
        ''' </summary>
        Private _InfoPointDistance As Double
        Private _InfoColor As System.Drawing.Color = System.Drawing.Color.Gold
        ''' <summary>
        ''' Set only after the PointMonitor handler is attached, so RemoveHandle does nothing when
        ''' the preselection path ran instead.
        ''' </summary>
        Private _AddedHandle As Boolean
        ''' <summary>
        ''' Dynamic-input mode saved before the pick prompt and restored by RemoveHandle.
        ''' </summary>
        Private _Dynmode As Boolean
        ''' <summary>
        ''' Entity currently highlighted by Monitor; Nothing when none is highlighted.
        ''' </summary>
        Private _ObjectId As ObjectId

        Public Sub New()
            _TextHeight = CDbl(Dpi.ConvertDpiF(12))
            _InfoPointDistance = CDbl(Dpi.ConvertDpiF(5))
        End Sub

        Public Sub Dispose()
            RemoveHandle()
        End Sub

        ''' <summary>
        ''' Detaches the hover handler, restores dynamic input and clears any leftover highlight;
        ''' any failure here is swallowed.
        ''' </summary>
        Private Sub RemoveHandle()
            If _AddedHandle Then
                Try
                    Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
                    RemoveHandler Ed.PointMonitor, AddressOf Monitor
                    CadExt.Util.SetDynmode(_Dynmode)
                    UnHighlight(Ed)
                Catch
                End Try
            End If
        End Sub

        ''' <summary>
        ''' A pick-first selection skips the prompt. If SelectImplied returns OK with zero objects,
        ''' neither branch runs and the command does nothing.
        ''' </summary>
        Public Sub Run()
            Dim ssResult As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.SelectImplied
            If ssResult.Status = PromptStatus.OK Then
                If ssResult.Value.Count <> 0 Then
                    RunSelectImplied(ssResult.Value)
                    Exit Sub
                End If
            Else
                RunNormal()
            End If
        End Sub

        ''' <summary>
        ''' Unlike the preselection path, this attaches the hover preview before prompting; the
        ''' handler stays attached after this method returns until Dispose.
        ''' </summary>
        Private Sub RunNormal()

            Dim SelectFail As String = "솔 속성"
            Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            _Dynmode = CadExt.Util.GetDynmode
            CadExt.Util.SetDynmode(False)
            AddHandler Ed.PointMonitor, AddressOf Monitor
            _AddedHandle = True

            CadExt.Version.TurnForcedPickOn(Ed)
            Dim peo As New PromptEntityOptions(SelectFail)
            Dim per As PromptEntityResult = Ed.GetEntity(peo)

            ' A cancelled pick clears the hover highlight but leaves the handler attached.
            If per.Status <> PromptStatus.OK Then
                UnHighlight(Ed)
                Exit Sub
            End If

            Dim CadDB As Database = Ed.Document.Database
            Using TransAdd As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    ' Opened for read so the dialog can read properties; it is upgraded to write
                    ' only after the user confirms.
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = TransAdd.GetObject(per.ObjectId, OpenMode.ForRead)
                    Dim Prop As New SolEntityProp(TransAdd, Entity)
                    Dim NordaToPropertyForm As New Sol.frmNordaToProperty(Prop)
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(NordaToPropertyForm)
                    ' Leaving here without Commit lets the Using block dispose the transaction, so
                    ' nothing is written on cancel.
                    If NordaToPropertyForm.DialogResult <> DialogResult.OK Then
                        NordaToPropertyForm.Dispose()
                        Exit Sub
                    End If
                    Prop = NordaToPropertyForm.SolProp
                    Dim DeleteProp As Dictionary(Of String, Boolean) = NordaToPropertyForm.SolPropDeleteKeyDict
                    NordaToPropertyForm.Close()
                    NordaToPropertyForm.Dispose()
                    NordaToPropertyForm = Nothing

                    Dim LayerTable As LayerTable = TransAdd.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
                    Entity.UpgradeOpen()
                    WriteProp(CadDB, TransAdd, LayerTable, Entity, Prop, DeleteProp)
                    TransAdd.Commit()
                Catch ex As Exception
                    Editor.WriteMessageError(Ed, ex)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Applies the edited values, skipping each field that carries its "unchanged" marker: the
        ''' sentinel string for layer and entry, and a negative value for color and thickness.
        ''' Deletions run after all key values are written, so a key that is both set and deleted
        ''' ends up removed. Only the keys of DeleteProp are used; its Boolean values are ignored.
        ''' </summary>
        Private Sub WriteProp(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LayerTable As LayerTable, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Prop As SolEntityProp, ByVal DeleteProp As Dictionary(Of String, Boolean))

            '레이어
            If Prop.LayerName <> "*다양함*" Then
                ' A negative index creates the layer without a color; the entity's own color is
                ' also left alone below.
                If Prop.ColorIndex < 0 Then
                    Layer.CreateLayer(Trans, CadDB, LayerTable, Prop.LayerName)  '색상지정 무시
                Else
                    Layer.CreateLayer(Trans, CadDB, LayerTable, Prop.LayerName, Prop.ColorIndex)
                End If
                Entity.Layer = Prop.LayerName
            End If

            '색상
            If Prop.ColorIndex > -1 Then
                Entity.ColorIndex = Prop.ColorIndex
            End If

            '두께
            If Prop.Thickness > -1 Then
                CadExt.Entity.SetThickness(Entity, Prop.Thickness)
            End If

            '엔트리
            If Prop.Entry <> "*다양함*" Then
                ExtDict.SetEntityEntryValue(Trans, Entity, Prop.Entry)
            End If

            '키밸류
            If Prop.KeyValueDict IsNot Nothing Then
                For Each keyvalue In Prop.KeyValueDict.Values
                    ExtDict.SetEntityValue(Trans, Entity, keyvalue)
                Next
            End If

            If DeleteProp IsNot Nothing Then
                For Each KeyName In DeleteProp.Keys
                    ExtDict.RemoveKey(Trans, Entity, KeyName)
                Next
            End If

        End Sub

        ''' <summary>
        ''' One SolEntityProp is built from the whole selection and the same result is applied to
        ''' every entity. Fields the dialog leaves at their markers keep each entity's own value.
        ''' </summary>
        Private Sub RunSelectImplied(ByVal Sels As SelectionSet)
            Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CadDB As Database = Ed.Document.Database
            Using TransAdd As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try

                    Dim Prop As New SolEntityProp(TransAdd, Sels)
                    Dim NordaToPropertyForm As New Sol.frmNordaToProperty(Prop)
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(NordaToPropertyForm)
                    If NordaToPropertyForm.DialogResult <> DialogResult.OK Then
                        NordaToPropertyForm.Dispose()
                        Exit Sub
                    End If
                    Prop = NordaToPropertyForm.SolProp
                    Dim DeleteProp As Dictionary(Of String, Boolean) = NordaToPropertyForm.SolPropDeleteKeyDict
                    NordaToPropertyForm.Close()
                    NordaToPropertyForm.Dispose()
                    NordaToPropertyForm = Nothing

                    Dim LayerTable As LayerTable = TransAdd.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
                    ' Every entity is written inside the single transaction, so an exception on
                    ' any one rolls back all of them.
                    For Each sel As SelectedObject In Sels
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = TransAdd.GetObject(sel.ObjectId, OpenMode.ForWrite)
                        WriteProp(CadDB, TransAdd, LayerTable, Entity, Prop, DeleteProp)
                    Next
                    TransAdd.Commit()
                Catch ex As Exception
                    Editor.WriteMessageError(Ed, ex)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Runs on every cursor move during the pick prompt. It locks the document before opening a
        ''' transaction, because the event fires outside a command's normal context.
        ''' </summary>
        Private Sub Monitor(ByVal sender As Object, ByVal e As PointMonitorEventArgs)
            Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim ObjectId As ObjectId = Editor.GetMonitorObjectId(Ed, e)
            ' With no entity under the cursor, the previous highlight is cleared and no panel is
            ' drawn.
            If ObjectId = Nothing Then
                UnHighlight(Ed)
                Exit Sub
            End If

            Using Ed.Document.LockDocument()
                Dim CadDB As Database = Ed.Document.Database

                Using TransAdd As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = TransAdd.GetObject(ObjectId, OpenMode.ForRead)
                        Dim LayerTable As LayerTable = TransAdd.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
                        Dim LayerRecord As LayerTableRecord = TransAdd.GetObject(Entity.LayerId, OpenMode.ForRead)

                        Dim Ext As Extents3d = CadExt.Geometry.GeometryExtentsBestFit(Entity)
                        Dim MinPoint As Point3d = Ext.MinPoint

                        Dim Prop As New SolEntityProp(TransAdd, Entity)
                        Dim BgColor As Autodesk.AutoCAD.Colors.Color
                        ' Block references get color index 255 as the panel color; other entities
                        ' use their layer's color. DrawInfoText uses this color only for ByLayer
                        ' entities.
                        If TypeOf Entity Is BlockReference Then
                            BgColor = CadExt.Util.FromColorIndex(255)
                        Else
                            BgColor = LayerRecord.Color
                        End If

                        ' Clears the previous entity first so at most one entity is highlighted at
                        ' a time.
                        UnHighlight(Ed)
                        Entity.Highlight()
                        _ObjectId = Entity.ObjectId
                        DrawInfoText(TransAdd, CadDB, e, Prop, BgColor)

                    Catch ex As Exception
                        Editor.WriteMessageError(Ed, ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Converts pixel sizes into drawing units from the viewport's pixels-per-unit. For
        ''' example, with 12 px text and 4 px per unit, Height is 3, the first line sits 6 units
        ''' below the cursor, and each further line steps down 4.5. The panel's colored bar spans X
        ''' to X+1.25 (5 px / 4), and the text starts at X+1.875.
        ''' </summary>
        Private Sub DrawInfoText(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal e As PointMonitorEventArgs, ByVal Prop As SolEntityProp, ByVal Color As Autodesk.AutoCAD.Colors.Color)
            If e Is Nothing Then Exit Sub

            Dim HeightFactor As Double = 1.5D

            Dim PtVector3D As New Point3d(1, 1, 0)
            ' Gives pixels per drawing unit on each axis, so dividing a pixel size by it yields a
            ' length in drawing units.
            Dim PtVector2D As Point2d = e.Context.DrawContext.Viewport.GetNumPixelsInUnitSquare(PtVector3D)
            Dim VectorDistance As New Point2d(_InfoPointDistance / PtVector2D.X, _InfoPointDistance / PtVector2D.Y)
            Dim VectorDistanceEx As New Point2d(_InfoPointDistance * 1.5 / PtVector2D.X, _InfoPointDistance * 1.5 / PtVector2D.Y)

            Dim Height As Double = _TextHeight / PtVector2D.X
            Dim X As Double = e.Context.RawPoint.X + Height
            Dim Y As Double = e.Context.RawPoint.Y - Height * 2

            Dim MinPointX As Double = X
            ' Top edge of the colored bar, one text height above the first line's baseline.
            Dim MinPointY As Double = Y + Height
            Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleStandard(Trans, CadDB.TextStyleTableId)

            Dim t2 As DBText
            t2 = New DBText()
            t2.SetDatabaseDefaults()
            t2.Position = New Point3d(X + VectorDistanceEx.X, Y, 0)
            t2.TextString = "Type: " & Prop.TypeName
            t2.Height = Height
            t2.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
            CadExt.Version.SetTextStyleId(t2, TextStyleId)
            e.Context.DrawContext.Geometry.Draw(t2)
            t2.Dispose()

            Y = Y - Height * HeightFactor
            t2 = New DBText()
            t2.SetDatabaseDefaults()
            t2.Position = New Point3d(X + VectorDistanceEx.X, Y, 0)
            t2.TextString = "Layer: " & Prop.LayerName
            t2.Height = Height
            t2.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
            CadExt.Version.SetTextStyleId(t2, TextStyleId)
            e.Context.DrawContext.Geometry.Draw(t2)
            t2.Dispose()

            Y = Y - Height * HeightFactor
            t2 = New DBText()
            t2.SetDatabaseDefaults()
            t2.Position = New Point3d(X + VectorDistanceEx.X, Y, 0)
            t2.TextString = "Thickness: " & Prop.Thickness
            t2.Height = Height
            t2.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
            CadExt.Version.SetTextStyleId(t2, TextStyleId)
            e.Context.DrawContext.Geometry.Draw(t2)
            t2.Dispose()

            ' Tracks one step below the last drawn line; this becomes the bottom edge of the
            ' colored bar, so the bar grows with each key-value line.
            Dim minPointY_Prev As Double = Y
            minPointY_Prev = Y - Height * HeightFactor
            Y = Y - Height * HeightFactor
            t2 = New DBText()
            t2.SetDatabaseDefaults()
            t2.Position = New Point3d(X + VectorDistanceEx.X, Y, 0)
            t2.TextString = "엔트리: " & Prop.Entry
            t2.Height = Height
            t2.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
            CadExt.Version.SetTextStyleId(t2, TextStyleId)
            e.Context.DrawContext.Geometry.Draw(t2)
            t2.Dispose()

            If Prop.KeyValueDict IsNot Nothing Then
                For Each keyvalue In Prop.KeyValueDict.Values
                    minPointY_Prev = Y - Height * HeightFactor
                    Y = Y - Height * HeightFactor
                    t2 = New DBText()
                    t2.SetDatabaseDefaults()
                    t2.Position = New Point3d(X + VectorDistanceEx.X, Y, 0)
                    ' The name appears in parentheses after the key only when it is non-empty.
                    Dim Field As String = If(String.IsNullOrEmpty(keyvalue.Name), String.Empty, "(" & keyvalue.Name & ")")
                    t2.TextString = keyvalue.Key & Field & ": " & keyvalue.Value
                    t2.Height = Height
                    t2.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
                    CadExt.Version.SetTextStyleId(t2, TextStyleId)
                    e.Context.DrawContext.Geometry.Draw(t2)
                    t2.Dispose()
                Next
            End If

            Dim MaxPointX As Double = X + VectorDistance.X
            Dim Min As New Point3d(MinPointX, minPointY_Prev, 0)
            Dim Max As New Point3d(MaxPointX, MinPointY, 0)
            ' The corners are passed in the crossed order a Solid uses, so the four points fill an
            ' axis-aligned rectangle.
            Dim sol As New Solid(Min, New Point3d(Min.X, Max.Y, 0), New Point3d(Max.X, Min.Y, 0), Max)
            sol.Layer = Prop.LayerName
            ' Index 256 is ByLayer, so the bar uses the color chosen in Monitor; otherwise it
            ' takes the entity's own index.
            If Prop.ColorIndex = 256 Then
                sol.Color = Color
            Else
                sol.ColorIndex = Prop.ColorIndex
            End If
            e.Context.DrawContext.Geometry.Draw(sol)
            sol.Dispose()

        End Sub

        ''' <summary>
        ''' _ObjectId is reset only when unhighlighting succeeds; on an error the message is printed
        ''' and the id is kept for the next call.
        ''' </summary>
        Private Sub UnHighlight(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor)
            If _ObjectId <> Nothing Then
                Using Editor.Document.LockDocument()
                    Using TransAdd As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                        Try
                            Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = TransAdd.GetObject(_ObjectId, OpenMode.ForRead)
                            Entity.Unhighlight()
                            _ObjectId = Nothing
                        Catch ex As Exception
                            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
                        End Try
                    End Using
                End Using
            End If
        End Sub

    End Class
End Namespace
