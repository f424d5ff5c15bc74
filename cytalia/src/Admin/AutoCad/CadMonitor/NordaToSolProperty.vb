' Lets the user view and edit properties of drawing entities: layer, color, thickness, an entry
' value and keyed extension-dictionary values. Run uses the pickfirst selection when there is one
' and applies the dialog's result to every selected entity. Otherwise it prompts for a single
' entity, while a point monitor highlights the entity under the cursor and draws a small caption
' with a color swatch beside it. Both paths build a SolEntityProp, show frmNordaToProperty modally
' and, on OK, pass the edited values to WriteProp inside one transaction. The monitor hook and the
' DYNMODE change stay in place until Dispose is called.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports cytalia.Common.Windows
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Admin.AutoCad.CadMonitor
Friend Class NordaToSolProperty

    ''' <summary>
    ''' Sizes are in screen pixels, scaled for DPI. DrawInfoText divides them by the viewport's
    ''' pixels per drawing unit, so the caption keeps the same on-screen size at any zoom.
    ''' </summary>
    Private _TextHeight As Double = Dpi.ConvertDpiF(12)
    Private _InfoPointDistance As Double = Dpi.ConvertDpiF(5)
    Private _InfoColor As System.Drawing.Color = System.Drawing.Color.Gold
    ''' <summary>
    ''' True once RunNormal has hooked PointMonitor and changed DYNMODE; RemoveHandle acts only
    ''' then.
    ''' </summary>
    Private _AddedHandle As Boolean
    ''' <summary>
    ''' DYNMODE value saved before RunNormal turns it off, restored by RemoveHandle.
    ''' </summary>
    Private _Dynmode As Boolean
    ''' <summary>
    ''' Entity that Monitor currently has highlighted; Nothing when there is none, so UnHighlight
    ''' can skip its work.
    ''' </summary>
    Private _ObjectId As ObjectId

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Must be called after Run to detach the point monitor, restore DYNMODE and clear the last
    ''' highlight, because RunNormal leaves all three in place.
    ''' </summary>
    Public Sub Dispose()
        RemoveHandle()
    End Sub

    Private Sub RemoveHandle()
        If _AddedHandle Then
            ' Errors are swallowed so disposal cannot throw, for example when no document is
            ' active any more.
            Try
                Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
                RemoveHandler Ed.PointMonitor, AddressOf Monitor
                Common.AutoCad.Util.SetDynmode(_Dynmode)
                UnHighlight(Ed)
            Catch
            End Try
        End If
    End Sub

    Public Sub Run()
        ' SelectImplied returns the pickfirst selection made before the command started.
        Dim Result As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.SelectImplied
        ' An OK status with an empty set does nothing; any other status falls back to picking one
        ' entity interactively.
        If Result.Status = PromptStatus.OK Then
            If Result.Value.Count <> 0 Then
                RunSelectImplied(Result.Value)
            End If
        Else
            RunNormal()
        End If
    End Sub

    Private Sub RunNormal()

        Dim Msg = "솔 속성"
        Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
        _Dynmode = Common.AutoCad.Util.GetDynmode
        Common.AutoCad.Util.SetDynmode(False)
        ' Monitor runs on every cursor move during GetEntity below, highlighting and labelling the
        ' entity under the cursor.
        AddHandler Ed.PointMonitor, AddressOf Monitor
        _AddedHandle = True

        Version.TurnForcedPickOn(Ed)

        Dim EnOptions As New PromptEntityOptions(Msg)
        Dim EnResult As PromptEntityResult = Ed.GetEntity(EnOptions)
        If EnResult.Status = PromptStatus.OK Then
            Dim CadDB As Database = Ed.Document.Database
            ' One transaction covers reading the entity, the dialog and the writes; returning
            ' early on a non-OK dialog result disposes it uncommitted, so nothing is changed.
            Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(EnResult.ObjectId, OpenMode.ForRead)
                    Dim Prop As New SolEntityProp(Trans, Entity)
                    Dim Dialog As New frmNordaToProperty(Prop)
                    Application.ShowModalDialog(Dialog)
                    If Dialog.DialogResult <> DialogResult.OK Then
                        Return
                    End If
                    Prop = Dialog.SolProp
                    Dim DeleteProp As Dictionary(Of String, Boolean) = Dialog.SolPropDeleteKeyDict
                    Dialog.Close()
                    Dialog.Dispose()
                    Dialog = Nothing

                    ' The layer table is opened for write so WriteProp can create the target layer
                    ' if it does not exist.
                    Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
                    ' The entity was opened for read; it must be upgraded before WriteProp can
                    ' modify it.
                    Entity.UpgradeOpen()
                    WriteProp(CadDB, Trans, LayerTable, Entity, Prop, DeleteProp)
                    Trans.Commit()
                Catch ex As Exception
                    Editor.WriteMessageError(Ed, ex)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Applies one edited property set to one entity, skipping each field that holds its "leave
    ''' unchanged" value: the literal "*다양함*" for layer name and entry, a negative color index, or a
    ''' thickness of -1 or below. The layer is created first if needed, with the color when the
    ''' index is non-negative. Keyed values are written before deletions, so a key present in both
    ''' ends up removed. Only the keys of DeleteProp matter; its Boolean values are ignored.
    ''' </summary>
    Private Sub WriteProp(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LayerTable As LayerTable, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Prop As SolEntityProp, ByVal DeleteProp As Dictionary(Of String, Boolean))
        If Prop.LayerName <> "*다양함*" Then
            If Prop.ColorIndex < 0 Then
                Layer.CreateLayer(Trans, CadDB, LayerTable, Prop.LayerName)
            Else
                Layer.CreateLayer(Trans, CadDB, LayerTable, Prop.LayerName, Prop.ColorIndex)
            End If
            Entity.Layer = Prop.LayerName
        End If
        If Prop.ColorIndex > -1 Then
            Entity.ColorIndex = Prop.ColorIndex
        End If
        If Prop.Thickness > -1 Then
            cytalia.Common.AutoCad.Entity.SetThickness(Entity, Prop.Thickness)
        End If
        If Prop.Entry <> "*다양함*" Then
            ExtDict.SetEntityEntryValue(Trans, Entity, Prop.Entry)
        End If
        If Prop.KeyValueDict IsNot Nothing Then
            For Each Value As ExtDict.KeyValue In Prop.KeyValueDict.Values
                ExtDict.SetEntityValue(Trans, Entity, Value)
            Next
        End If
        If DeleteProp IsNot Nothing Then
            For Each Key In DeleteProp.Keys
                ExtDict.RemoveKey(Trans, Entity, Key)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Batch path: SolEntityProp is built from the whole selection, so the dialog starts from the
    ''' combined values. The single result is written to every selected entity within one
    ''' transaction, which commits only if all writes succeed.
    ''' </summary>
    Private Sub RunSelectImplied(ByVal Sels As Autodesk.AutoCAD.EditorInput.SelectionSet)
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CadDB As Database = Ed.Document.Database
        Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            Try
                Dim Prop As New SolEntityProp(Trans, Sels)
                Dim Dialog As New frmNordaToProperty(Prop)
                Application.ShowModalDialog(Dialog)
                If Dialog.DialogResult <> DialogResult.OK Then
                    Return
                End If
                Prop = Dialog.SolProp
                Dim DeleteProp As Dictionary(Of String, Boolean) = Dialog.SolPropDeleteKeyDict
                Dialog.Close()
                Dialog.Dispose()
                Dialog = Nothing

                Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
                For Each Sel As SelectedObject In Sels
                    ' Each entity is opened for write directly, since every one will be modified.
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForWrite)
                    WriteProp(CadDB, Trans, LayerTable, Entity, Prop, DeleteProp)
                Next

                Trans.Commit()
            Catch ex As Exception
                Editor.WriteMessageError(Ed, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Point-monitor handler: clears the previous highlight, then highlights the entity under the
    ''' cursor, records it in _ObjectId and draws its caption. The document is locked before the
    ''' transaction is opened, and the transaction is never committed because nothing is written.
    ''' </summary>
    Private Sub Monitor(ByVal sender As Object, ByVal e As PointMonitorEventArgs)
        Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
        UnHighlight(Ed)
        Dim Id As ObjectId = Editor.GetMonitorObjectId(Ed, e)

        If Id <> Nothing Then
            Using Ed.Document.LockDocument
                Dim CadDB As Database = Ed.Document.Database
                Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Id, OpenMode.ForRead)
                        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
                        Dim Layer As LayerTableRecord = Trans.GetObject(Entity.LayerId, OpenMode.ForRead)

                        Dim Prop As SolEntityProp = New SolEntityProp(Trans, Entity)
                        Dim Color As Autodesk.AutoCAD.Colors.Color
                        ' Block references get color index 255 for the swatch; other entities use
                        ' their layer's color, which DrawInfoText applies when the entity's own
                        ' color is ByLayer.
                        If TypeOf Entity Is BlockReference Then
                            Color = Common.AutoCad.Util.FromColorIndex(255)
                        Else
                            Color = Layer.Color
                        End If
                        Entity.Highlight()
                        _ObjectId = Entity.ObjectId
                        DrawInfoText(Trans, CadDB, e, Prop, Color)
                    Catch ex As Exception
                        Editor.WriteMessageError(Ed, ex)
                    End Try
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws a transient caption near the cursor: text from GetPropText and, to its left, a small
    ''' filled square in the entity's color. Sizes are converted from pixels to drawing units. With
    ''' 10 pixels per unit and _TextHeight 12, TextHeight is 1.2, and the text baseline sits 2.4
    ''' below and 1.2 to the right of the cursor. The square spans X1 to X1 + _InfoPointDistance/10,
    ''' and the text starts 1.5 times that gap right of X1.
    ''' </summary>
    Private Sub DrawInfoText(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal e As PointMonitorEventArgs, ByVal Prop As SolEntityProp, ByVal Color As Autodesk.AutoCAD.Colors.Color)
        If e IsNot Nothing Then
            Dim Text As String = GetPropText(Prop)
            If Text.Length = 0 Then
                Text = "속성이 없습니다"
            End If

            Dim ScaleFactor As Double = 1.5

            '마우스 근처에 화면상 일정 거리를 만족시키는 지점을 구하기
            Dim UnitSquarePoint As Point3d = New Point3d(1.0, 1.0, 0.0)
            ' Pixels per drawing unit along X and Y at the current zoom.
            Dim PixelDimensions As Point2d = e.Context.DrawContext.Viewport.GetNumPixelsInUnitSquare(UnitSquarePoint)
            Dim InfoPointDistance As Point2d = New Point2d(_InfoPointDistance / PixelDimensions.X, _InfoPointDistance / PixelDimensions.Y)
            Dim ImageDistance As Point2d = New Point2d(_InfoPointDistance * 1.5 / PixelDimensions.X, _InfoPointDistance * 1.5 / PixelDimensions.Y)
            Dim TextHeight = Me._TextHeight / PixelDimensions.X
            Dim X1 As Double = e.Context.RawPoint.X + TextHeight
            Dim Y1 As Double = e.Context.RawPoint.Y - TextHeight * 2
            Dim X2 As Double = X1
            Dim Y2 As Double = Y1 + TextHeight

            Dim StandardStyleId As ObjectId = SolTextStyle.CreateStyleStandard(Trans, CadDB.TextStyleTableId)
            Dim TextDBText As New DBText
            TextDBText.SetDatabaseDefaults()
            TextDBText.Position = New Point3d(X1 + ImageDistance.X, Y1, 0.0)
            TextDBText.TextString = Text
            TextDBText.Height = TextHeight
            TextDBText.Color = Color.FromColor(_InfoColor)
            Version.SetTextStyleId(TextDBText, StandardStyleId)
            e.Context.DrawContext.Geometry.Draw(TextDBText)
            TextDBText.Dispose()

            Dim ImageY1 As Double
            ImageY1 = Y1
            ' The square runs from 0.3 × TextHeight below the text baseline (−1.5 + 1.2) up to Y2,
            ' one text height above the baseline.
            ImageY1 = Y1 - TextHeight * ScaleFactor + TextHeight * 1.2

            Dim ImageX2 As Double
            ImageX2 = X1 + InfoPointDistance.X

            Dim Point1 As New Point3d(X2, ImageY1, 0)
            Dim Point2 As New Point3d(ImageX2, Y2, 0)
            ' Vertices are given in zigzag order (corner, its vertical neighbour, its horizontal
            ' neighbour, opposite corner), which a Solid needs in order to fill a rectangle rather
            ' than a bow tie.
            Dim DBSolid As New Solid(Point1,
                                     New Point3d(Point1.X, Point2.Y, 0),
                                     New Point3d(Point2.X, Point1.Y, 0),
                                     Point2)
            DBSolid.Layer = Prop.LayerName
            ' Index 256 is ByLayer, so the swatch takes the color passed in; any other index is
            ' drawn as given.
            If Prop.ColorIndex = 256 Then
                DBSolid.Color = Color
            Else
                DBSolid.ColorIndex = Prop.ColorIndex
            End If
            e.Context.DrawContext.Geometry.Draw(DBSolid) 'TextDBText, DBSolid 외 Transient를 Transaction에서 다룰 수 없다.. Draw로 처리
            DBSolid.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Builds the caption from CODE, NAME, SIZE, UNIT and VALUE in that fixed order, skipping
    ''' missing or blank entries and joining the rest with single spaces. For example, CODE "A1",
    ''' NAME " " and SIZE "100" give "A1 100". Returns an empty string when no entry qualifies,
    ''' which DrawInfoText replaces with its fallback text.
    ''' </summary>
    Private Function GetPropText(ByVal Prop As SolEntityProp) As String
        Dim List As New List(Of String)
        For Each Key In {"CODE", "NAME", "SIZE", "UNIT", "VALUE"}
            If Prop.KeyValueDict.ContainsKey(Key) = True Then
                Dim Val = Prop.KeyValueDict(Key).Value
                If Val.Trim.Length > 0 Then
                    List.Add(Val)
                End If
            End If
        Next
        If List.Count = 0 Then
            Return String.Empty
        Else
            Return Join(List.ToArray, " ")
        End If
    End Function

    ''' <summary>
    ''' Removes the highlight from the entity Monitor last highlighted and resets _ObjectId so it is
    ''' not unhighlighted twice. A failure is only written to the command line, and _ObjectId then
    ''' keeps its value.
    ''' </summary>
    Private Sub UnHighlight(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor)
        If _ObjectId <> Nothing Then
            Using Editor.Document.LockDocument
                Dim Trans = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(_ObjectId, OpenMode.ForRead)
                    Entity.Unhighlight()
                    _ObjectId = Nothing
                Catch ex As Exception
                    Editor.WriteMessage(vbLf & "오류: " & ex.Message)
                Finally
                    Trans.Dispose()
                End Try
            End Using
        End If
    End Sub
End Class
End Namespace
