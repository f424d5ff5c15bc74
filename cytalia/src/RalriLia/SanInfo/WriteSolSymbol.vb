' Writes a label text for each qualifying drawing object found inside a set of work-area boxes,
' all within one transaction. Run reads the label height and makes sure the label layer exists.
' For each box it then selects lines, arcs, circles, ellipses, lightweight polylines, texts,
' hatches and block references whose layer names match the "-####" pattern. RunWorkArea wraps each
' selected entity in an _Item subclass whose constructor works out the label point, kind letter
' and measured quantity, then asks each item to write its label. The transaction and the
' layer-color dictionary are shared by all boxes, and nothing is kept unless every box finishes,
' because the single commit comes last.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Namespace RalriLia.SanInfo
    ''' <summary>
    ''' Drives the command: Run is the only public entry, and the helpers and nested item classes
    ''' below serve it alone.
    ''' </summary>
    Friend Class WriteSolSymbol
        ''' <summary>
        ''' Label height set in Run before any work area is processed, then handed to every item's
        ''' write call.
        ''' </summary>
        Private _TEXTHEIGHT As Double
        Private _IsApplyColor As Boolean

        ''' <summary>
        ''' Kind letters: each item puts its letter before the layer number in EntryText, so a line
        ''' on layer -0123 gives L0123 and a hatch on the same layer gives H0123.
        ''' </summary>
        Private Const _ItemKindPolygon As Char = "G"c
        Private Const _ItemKindPolyline As Char = "P"c
        Private Const _ItemKindLine As Char = "L"c
        Private Const _ItemKindArc As Char = "A"c
        Private Const _ItemKindCircle As Char = "C"c
        Private Const _ItemKindEllipse As Char = "E"c
        Private Const _ItemKindBlock As Char = "B"c
        Private Const _ItemKindHatch As Char = "H"c
        Private Const _ItemKindText As Char = "T"c

        ''' <summary>
        ''' Returns True after committing labels for all work areas, or False after printing the
        ''' error message. An empty CommandDescription gives the bare command title; any other value
        ''' is put in front of it.
        ''' </summary>
        Public Function Run(ByVal WorkAreas() As cytalia.Admin.AutoCad.SolAreaBox, ByVal CommandDescription As String) As Boolean
            Dim ACAD As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandDescriptionName As String
            If CommandDescription = "" Then
                CommandDescriptionName = "산출 부호 쓰기"
            Else
                CommandDescriptionName = CommandDescription & " - 산출 부호 쓰기"
            End If

            ' The configured height comes back as a string, and an empty value falls back to 200.
            Dim SolEntryFontHeight As String = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If SolEntryFontHeight.Length = 0 Then
                SolEntryFontHeight = 200 & ""
            End If
            ' Implicit string-to-Double conversion; a non-numeric setting throws here, before the
            ' Try, so it leaves Run as an exception rather than a False result.
            Me._TEXTHEIGHT = SolEntryFontHeight

            Dim ACDB As Database = ACAD.Document.Database
            ' One transaction covers layer creation and every label. It is committed only at the
            ' end, and disposing it uncommitted after an error discards all of them.
            Dim ACTR As Transaction = ACDB.TransactionManager.StartTransaction
            Try
                ' Labels go into whichever space is current, opened for write so that items can
                ' append to it.
                Dim BlockRecord As BlockTableRecord = ACTR.GetObject(ACDB.CurrentSpaceId, OpenMode.ForWrite)

                ''Color Dictionary
                Dim LayerColorDict As New Dictionary(Of ObjectId, Autodesk.AutoCAD.Colors.Color)

                ''Layer 
                Dim Layer As LayerTable
                Layer = ACTR.GetObject(ACDB.LayerTableId, OpenMode.ForWrite)

                ' Makes sure the layer that WriteSymbolTextAndEntry puts every label on exists
                ' before any text is placed.
                cytalia.Admin.AutoCad.Layer.CreateLayer(ACTR, ACDB, Layer, "!솔부호", 256)

                ' The meter advances one step per work area, including boxes that turn out empty.
                Dim ProgressMeter As New cytalia.Common.AutoCad.ProgressMeter
                ProgressMeter.SetLimit(WorkAreas.Length)
                ProgressMeter.Start(CommandDescriptionName)
                Dim RunCount As Integer = 0
                ' The inner Try makes sure the meter is stopped and disposed even when a work area
                ' throws, before the outer Catch reports the error.
                Try
                For Each WorkArea In WorkAreas
                    ProgressMeter.MeterProgress()
                    ''작업영역내 객체를 가져온다.
                    Dim Entities As List(Of Entity) = GetWorkAreaInItem(ACAD, ACTR, WorkArea)
                    If Entities.Count = 0 Then Continue For
                    ' RunCount totals the labels written across all boxes and is shown in the
                    ' final message.
                    RunCount += Me.RunWorkArea(ACTR, BlockRecord, Entities, LayerColorDict)
                Next
                Finally
                ProgressMeter.Stop()
                ProgressMeter.Dispose()
                End Try

                ' Reached only when every box succeeded; an exception anywhere above skips the
                ' commit.
                ACTR.Commit()
                ACAD.WriteMessage(vbLf & CommandDescriptionName & " (" & RunCount & " 개)")
                Return True
            Catch exObj As System.Exception
                ACAD.WriteMessage(vbLf & CommandDescriptionName & " 오류! " & exObj.Message)
                Return False
            Finally
                ACTR.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Builds items for every entity of one box first and writes labels afterwards, so a
        ''' constructor that throws stops the box before any of its labels are written. Returns the
        ''' number of labels written, one per kept entity.
        ''' </summary>
        Private Function RunWorkArea(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord,
                             ByVal EntityList As List(Of Entity), ByVal LayerColorDict As Dictionary(Of ObjectId, Autodesk.AutoCAD.Colors.Color)) As Integer

            Dim ItemList As New List(Of _Item)
            Dim RunCount As Integer
            For Each Entity As Entity In EntityList
                ' Color is resolved from the entity's layer and its own color, and the same
                ' LayerColorDict is passed on every call during the command.
                Dim ColorObj As Autodesk.AutoCAD.Colors.Color = cytalia.Admin.AutoCad.Layer.GetFaceColor(Trans, LayerColorDict, Entity.LayerId, Entity.Color)

                ' Select Case True takes the first branch whose type test holds. Entities matching
                ' none are dropped, and Continue For inside a branch skips to the next entity.
                Select Case True
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                        Dim PolylineEntity As Polyline = Entity
                        ' Zero-length polylines get no label. Closed ones are measured by area as
                        ' polygons, and open ones by length.
                        If PolylineEntity.Length = 0 Then Continue For
                        If PolylineEntity.Closed Then
                            Dim Polygon As New _Polygon(PolylineEntity, ColorObj)
                            ItemList.Add(Polygon)
                        Else
                            Dim Polylineitem As New _Polyline(PolylineEntity, ColorObj)
                            ItemList.Add(Polylineitem)
                        End If
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                        If DirectCast(Entity, Line).Length = 0 Then Continue For
                        Dim Lineitem As New _Line(Entity, ColorObj)
                        ItemList.Add(Lineitem)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Arc
                        If DirectCast(Entity, Arc).Length = 0 Then Continue For
                        Dim ArcItem As New _Arc(Entity, ColorObj)
                        ItemList.Add(ArcItem)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Circle
                        ' Degenerate shapes with zero length, zero radius or zero major radius are
                        ' skipped; blocks, hatches and texts have no such check.
                        If DirectCast(Entity, Circle).Radius = 0 Then Continue For
                        Dim Circle As New _Circle(Entity, ColorObj)
                        ItemList.Add(Circle)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                        If DirectCast(Entity, Ellipse).MajorRadius = 0 Then Continue For
                        Dim Ellipse As New _Ellipse(Entity, ColorObj)
                        ItemList.Add(Ellipse)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.BlockReference
                        Dim Block As New _Block(Entity, ColorObj)
                        ItemList.Add(Block)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Hatch
                        Dim Hatch As New _HATCH(Entity, ColorObj)
                        ItemList.Add(Hatch)
                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.DBText
                        Dim DBText As New _DBText(Entity, ColorObj)
                        ItemList.Add(DBText)
                End Select
            Next
            ' Every built item writes exactly one label, so RunCount ends equal to ItemList.Count.
            For Each Item In ItemList
                Item.WriteSymbolTextAndEntry(Trans, BlockRecord, _TEXTHEIGHT)
                RunCount += 1
            Next

            Return RunCount
        End Function

        ''' <summary>
        ''' Returns the selected entities of one box, or an empty list when the selection gives
        ''' nothing.
        ''' </summary>
        Private Function GetWorkAreaInItem(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal WorkArea As cytalia.Admin.AutoCad.SolAreaBox) As List(Of Entity)
            Dim LocalEntityList As New List(Of Entity)

            Dim SS As SelectionSet = GetSolTypeSelection(Editor, WorkArea)
            If SS Is Nothing Then Return LocalEntityList

            For Each SelectedObject As SelectedObject In SS
                ' Opened ForRead, so any item that changes its entity must upgrade it first, as
                ' _DBText does.
                LocalEntityList.Add(Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead))
            Next

            Return LocalEntityList
        End Function

        Private Function GetSolTypeSelection(ByVal Editor As Editor, ByVal WorkArea As cytalia.Admin.AutoCad.SolAreaBox) As SelectionSet

            ' The layer name must match the wildcard -#### (a hyphen then four digits, e.g.
            ' -0123), and the DXF type must be one of those listed. Insert selects block
            ' references, and LWPolyline selects only lightweight polylines. The -4 codes open and
            ' close the AND and OR groups.
            Dim SelectFilter() As TypedValue = {
                                                   New TypedValue(-4, "<and"),
                                                   New TypedValue(DxfCode.LayerName, "-####"),
                                                   New TypedValue(-4, "<or"),
                                                   New TypedValue(DxfCode.Start, "LWPolyline"),
                                                   New TypedValue(DxfCode.Start, "Line"),
                                                   New TypedValue(DxfCode.Start, "Arc"),
                                                   New TypedValue(DxfCode.Start, "Circle"),
                                                   New TypedValue(DxfCode.Start, "Ellipse"),
                                                   New TypedValue(DxfCode.Start, "Text"),
                                                   New TypedValue(DxfCode.Start, "Hatch"),
                                                   New TypedValue(DxfCode.Start, "Insert"),
                                                   New TypedValue(-4, "or>"),
                                                   New TypedValue(-4, "and>")
                                               }

            ' Window mode picks objects lying inside the work-area box, using the filter above.
            Dim PSR As PromptSelectionResult = cytalia.Admin.AutoCad.Geometry.SelectByArea(Editor, False, WorkArea, cytalia.Common.AutoCad.Selection.PolygonSelectionMode.Window, SelectFilter)

            ' A cancelled or empty selection yields Nothing, which GetWorkAreaInItem turns into an
            ' empty list.
            If PSR.Status <> PromptStatus.OK Then Return Nothing
            If PSR.Value.Count = 0 Then Return Nothing

            Return PSR.Value
        End Function

        ''' <summary>
        ''' Base for one labelled entity. Subclass constructors fill in the position, kind, texts
        ''' and rounded quantity, but WriteSymbolTextAndEntry reads only EntryText, InsertPoint and
        ''' Color.
        ''' </summary>
        Private Class _Item
            Friend Color As Autodesk.AutoCAD.Colors.Color
            Friend InsertPoint As Point3d
            Friend Rotation As Double
            Friend LayerEntry As String
            Friend EntryText As String
            Friend Kind As Char
            Friend Text As String
            Friend MinPoint As Point3d
            Friend MaxPoint As Point3d
            Friend Value As String
            Friend LayerName As String

            ''' <summary>
            ''' Keeps the entity's layer name and resolved color; every other field is left to the
            ''' subclass.
            ''' </summary>
            Sub New(ByVal Entity As Entity, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                With Entity
                    Me.LayerName = .Layer
                    Me.Color = LayerColor
                End With
            End Sub


            ''' <summary>
            ''' Creates one unrotated text with the given height and the item's color on the label
            ''' layer at InsertPoint, adds it to the space and the transaction, then records
            ''' EntryText on it.
            ''' </summary>
            Public Sub WriteSymbolTextAndEntry(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal TextHeight As Double)
                Dim NewDBText As New DBText
                NewDBText.TextString = Me.EntryText
                NewDBText.Layer = "!솔부호"
                NewDBText.Height = TextHeight
                NewDBText.Color = Me.Color
                NewDBText.Position = Me.InsertPoint
                BlockRecord.AppendEntity(NewDBText)
                Trans.AddNewlyCreatedDBObject(NewDBText, True)
                ' Called after the text is appended and registered, so it already belongs to the
                ' database when EntryText is stored on it.
                cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, NewDBText, Me.EntryText)
            End Sub
        End Class

        Private Class _Line
            Inherits _Item

            Sub New(ByVal Line As Line, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Line, LayerColor)

                Me.Kind = _ItemKindLine
                With Line
                    ' Min and Max are the rounded corners of the line's box, and Rotation is the
                    ' CAD angle from MinPoint to MaxPoint converted to radians.
                    Me.MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                    Me.MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                    ' The label sits at fraction 0.493 along the line from its start point, just
                    ' short of the midpoint.
                    Me.InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                    Me.Rotation = cytalia.Common.AutoCad.Geometry.GetRadianFromDegree(cytalia.Common.AutoCad.Geometry.GetAngleCAD(Me.MinPoint, Me.MaxPoint))
                    ' Remove(0, 1) strips the leading hyphen that the selection filter guarantees,
                    ' so on layer -0123 EntryText is L0123. LayerEntry always uses L whatever the
                    ' kind.
                    Me.EntryText = _ItemKindLine & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    ' Text keeps three decimals and Value one, both rounding halves away from
                    ' zero. A length ratio of 12.3456 gives Text L0123[12.346] and Value 12.3.
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString
                End With
            End Sub

        End Class

        Private Class _Polyline
            Inherits _Item

            Private BasePolyline As cPolyline
            Public Length As Double
            Sub New(ByVal Polyline As Polyline, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Polyline, LayerColor)
                Me.Kind = _ItemKindPolyline
                Try
                    Me.BasePolyline = New cPolyline(Polyline)

                    With Polyline
                        ' The label point lies at 0.493 of the polyline's length. Rotation comes
                        ' from the two points GetPercentBothPoint returns for the same fraction,
                        ' ordered by the rounded min/max helpers.
                        Me.InsertPoint = BasePolyline.GetPercentOnPoint(0.493)
                        Dim Pnts() As Point3d = BasePolyline.GetPercentBothPoint(0.493)
                        Dim MinPoint As Point3d = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(Pnts(0), Pnts(1))
                        Dim MaxPoint As Point3d = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(Pnts(0), Pnts(1))
                        Me.Rotation = cytalia.Common.AutoCad.Geometry.GetRadianFromDegree(cytalia.Common.AutoCad.Geometry.GetAngleCAD(MinPoint, MaxPoint))
                        Me.EntryText = _ItemKindPolyline & .Layer.Remove(0, 1)
                        Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                        Me.Text = Me.LayerEntry & "[" & Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                        Me.Value = Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString
                    End With
                Catch ex As Exception
                    Throw
                End Try

            End Sub
        End Class

        Private Class _DBText
            Inherits _Item
            Sub New(ByVal DBText As DBText, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(DBText, LayerColor)

                Me.Kind = _ItemKindText
                With DBText
                    Me.Rotation = .Rotation
                    ' GeometricExtents are axis aligned, so rotated text is set to rotation 0 to
                    ' measure its true width and then restored. This needs the upgrade to write,
                    ' because the entity was opened ForRead.
                    If .Rotation <> 0 Then
                        DirectCast(DBText, DBObject).UpgradeOpen()
                        .Rotation = 0
                        Dim TextWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        .Rotation = Me.Rotation
                        ' InsertPoint is derived from the text's Position, its angle and the
                        ' measured width.
                        Me.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, TextWidth)
                    Else
                        Dim TextWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        Me.InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, TextWidth)
                    End If

                    ' MinPoint and MaxPoint are the label point offset by 1 in X and Y, as in most
                    ' other kinds.
                    Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                    Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                    Me.EntryText = _ItemKindText & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    ' Text holds the content upper-cased with spaces removed, so 'ab c' on layer
                    ' -0123 gives L0123[ABC]; Value is not set for texts.
                    Me.Text = Me.LayerEntry & "[" & .TextString.Replace(" ", "").ToUpper & "]"
                End With
            End Sub
        End Class

        Private Class _Block
            Inherits _Item
            Sub New(ByVal Block As BlockReference, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Block, LayerColor)

                Me.Kind = _ItemKindBlock
                ' The label is placed at the 2D center of the block's best-fit extents.
                Dim GeoBestFit As Extents3d = cytalia.Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)

                Me.InsertPoint = cytalia.Common.AutoCad.Geometry.GetCenter2d(GeoBestFit.MinPoint, GeoBestFit.MaxPoint)
                Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                Me.EntryText = _ItemKindBlock & Block.Layer.Remove(0, 1)
                Me.LayerEntry = "L" & Block.Layer.Remove(0, 1)
                Me.Text = Me.LayerEntry & "[1]"
                ' Each block counts as one unit, so on layer -0123 Text is L0123[1] and Value is
                ' 1.
                Me.Value = "1"
            End Sub
        End Class

        Private Class _HATCH
            Inherits _Item

            Sub New(ByVal Hatch As Hatch, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Hatch, LayerColor)

                Me.Kind = _ItemKindHatch
                With Hatch
                    ' A hatch is labelled at the center of its extents and measured by area
                    ' divided by Unit.Area.
                    Me.InsertPoint = cytalia.Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                    Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                    Me.EntryText = _ItemKindHatch & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString

                End With
            End Sub
        End Class

        Private Class _Polygon
            Inherits _Item
            Private BasePolyline As cPolyline
            Sub New(ByVal Polygon As Polyline, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Polygon, LayerColor)
                Me.Kind = _ItemKindPolygon
                Me.BasePolyline = New cPolyline(Polygon)
                With Polygon
                    ' A closed polyline is labelled at the centroid that cPolyline computes,
                    ' rather than at its extents center, and measured by area.
                    Me.InsertPoint = BasePolyline.GetCentroid
                    Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                    Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                    Me.EntryText = _ItemKindPolygon & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString
                End With
            End Sub
        End Class

        Private Class _Arc
            Inherits _Item
            Public Length As Double
            Sub New(ByVal Arc As Arc, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Arc, LayerColor)

                Me.Kind = _ItemKindArc
                With Arc
                    ' The label is placed at fraction 0.493 along the arc.
                    Me.InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointArcOnPercent(Arc, 0.493)
                    ' Unlike the other kinds, this 2 by 2 box is centered on the arc's start
                    ' point, not on the label point.
                    Me.MinPoint = New Point3d(.StartPoint.X - 1, .StartPoint.Y - 1, .StartPoint.Z)
                    Me.MaxPoint = New Point3d(.StartPoint.X + 1, .StartPoint.Y + 1, .StartPoint.Z)
                    Me.EntryText = _ItemKindArc & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Length / cytalia.Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString
                End With
            End Sub
        End Class

        Private Class _Circle
            Inherits _Item
            Sub New(ByVal Circle As Circle, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Circle, LayerColor)

                Me.Kind = _ItemKindCircle
                With Circle
                    ' For a circle the extents center is the circle's center; the quantity is its
                    ' area divided by Unit.Area.
                    Me.InsertPoint = cytalia.Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                    Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                    Me.EntryText = _ItemKindCircle & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString
                End With
            End Sub
        End Class

        Private Class _Ellipse
            Inherits _Item
            Sub New(ByVal Ellipse As Ellipse, ByVal LayerColor As Autodesk.AutoCAD.Colors.Color)
                MyBase.New(Ellipse, LayerColor)

                Me.Kind = _ItemKindEllipse
                With Ellipse
                    ' An ellipse is labelled at the center of its extents and measured by its area
                    ' divided by Unit.Area.
                    Me.InsertPoint = cytalia.Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                    Me.MinPoint = New Point3d(Me.InsertPoint.X - 1, Me.InsertPoint.Y - 1, Me.InsertPoint.Z)
                    Me.MaxPoint = New Point3d(Me.InsertPoint.X + 1, Me.InsertPoint.Y + 1, Me.InsertPoint.Z)
                    Me.EntryText = _ItemKindEllipse & .Layer.Remove(0, 1)
                    Me.LayerEntry = "L" & .Layer.Remove(0, 1)
                    Me.Text = Me.LayerEntry & "[" & Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    Me.Value = Math.Round(.Area / cytalia.Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString
                End With
            End Sub
        End Class
    End Class
End Namespace
