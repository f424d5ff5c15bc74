' Turns AutoCAD drawing entities into one binary file by first encoding each supported entity as a
' tagged record into an in-memory list, and only then assembling the header that precedes those
' records. Writing a record also registers its layer, its text style and, for block references,
' the block definition in shared dictionaries. The header's layer, style and block tables are
' built from those dictionaries, so every record must be encoded before the header. A SaveEntities
' call resets that shared state and must wrap every use of the private writers. One SaveEntities
' overload also collects draw items per layer for the caller, and SaveAsSolCad drives the
' selection-based overload from an interactive window pick.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Namespace PelroVan
    ''' <summary>
    ''' Writes picked entities into a .pelrovan file. In order, the file holds: the version string,
    ''' the Int32 linear units, the layer table, the text style table, the block table, an Int32
    ''' record count, and then the entity records. Numbers come from BitConverter, which is
    ''' little-endian on x86 and x64. Strings are UTF-16 LE with an Int32 prefix that counts
    ''' characters, so a name of n characters takes 2n bytes.
    ''' </summary>
    Friend Class Writer

        ''' <summary>
        ''' Members take the values 0 to 6 in declaration order, the same Int32 tags that WriteLine,
        ''' WritePolyline, WriteArc, WriteCircle, WriteDBText, WriteMText and WriteBlock put at the
        ''' start of their records.
        ''' </summary>
        Public Enum DrawDataFuncEnum
            Line
            Polyline
            Arc
            Circle
            DBText
            MText
            BlockReference
        End Enum

        Public Const SolFileExT As String = "pelrovan"
        Public Const Version_20180815 As String = "2018.08.15"
        Public Const Version_20181030 As String = "2018.10.30"
        Public Const Version_20181110 As String = "2018.11.10"
        Public Const Version_20181112 As String = "2018.11.12"
        Public Const Version_20181119 As String = "2018.11.19"
        Public Const Version_20260303 As String = "2026.03.03"

        ''' <summary>
        ''' The file's first bytes are this constant's UTF-16 bytes with no length prefix, so a
        ''' reader must know its length in advance: its ten characters take 20 bytes before the
        ''' linear-units Int32.
        ''' </summary>
        Public Const Version_Current As String = Version_20260303

        ''' <summary>
        ''' Section and key names under which SaveAsSolCadAtOutRun stores the output path, drawing
        ''' name and unit type with VB's SaveSetting.
        ''' </summary>
        Private Const _REG_SECTION_SaveAsSolCad As String = "SaveAsSolCad"
        Private Const _REG_KEY_File As String = "PelroVanFile"
        Private Const _REG_KEY_ImageName As String = "ImageName"
        Private Const _REG_KEY_UnitsType As String = "UnitsType"

        ''' <summary>
        ''' Style name written in place of a text's own style whenever its text style id is null;
        ''' WriteDBText, WriteMText and AddBlock all apply the same substitution, so the style table
        ''' always holds the names the records use.
        ''' </summary>
        Private Const _ErrorTextStyleName As String = "굴림"
        Private _ObjectIdTrimChar As Char()
        Private _FileName As String
        Private _Trans As Transaction
        ''' <summary>
        ''' Layers keyed by name, filled by AddLayer while records are written and emitted by
        ''' WriteLayerTable; the records are opened through _Trans and disposed at the end of
        ''' SaveEntities.
        ''' </summary>
        Private _LayerDict As Dictionary(Of String, LayerTableRecord)
        ''' <summary>
        ''' Block definitions keyed by block name, filled only by AddBlock; WriteBlockTable
        ''' enumerates its keys, so nothing may add to it while the table is being written.
        ''' </summary>
        Private _BlockDict As Dictionary(Of String, BlockTableRecord)
        ''' <summary>
        ''' Used as a set of style names; the Boolean value is always True and only the keys are
        ''' written.
        ''' </summary>
        Private _TextStyleDict As Dictionary(Of String, Boolean)
        Private _LogStringBuilder As Text.StringBuilder
        Private Const _IsLog As Boolean = False
        Private _EncodingUnicode As Text.Encoding = Text.Encoding.Unicode

        ''' <summary>
        ''' All working state is assigned by SaveEntities, so the private writers work only inside
        ''' one of its calls.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' Writes every supported entity in the selection set and returns how many records were
        ''' written. Ellipse and Hatch entities, which the selection filter lets through, match no
        ''' case here and are neither written nor counted.
        ''' </summary>
        Public Function SaveEntities(Trans As Transaction, FileName As String, Sels As SelectionSet) As Integer

            _Trans = Trans
            _FileName = FileName
            Dim ProgressMeter As New Common.AutoCad.ProgressMeter()
            ProgressMeter.SetLimit(0)
            ProgressMeter.Start("솔캐드 데이타로 저장 준비중...")
            ' The old file is deleted before anything is read, so a run that writes no record
            ' leaves no file at this path.
            If IO.File.Exists(_FileName) Then
                Kill(_FileName)
            End If
            Dim Total As Integer = Sels.Count
            ' Fresh dictionaries per call keep layers, styles and blocks from a previous save out
            ' of this file's tables.
            _LayerDict = New Dictionary(Of String, LayerTableRecord)
            _BlockDict = New Dictionary(Of String, BlockTableRecord)
            _TextStyleDict = New Dictionary(Of String, Boolean)

            ProgressMeter.Stop()

            ProgressMeter.SetLimit(Total)
            ProgressMeter.Start("솔캐드 데이타로 저장...")

            Dim SolLayerDict As New Dictionary(Of String, Boolean)

            Dim Count As Integer
            Dim TotalBytes As New List(Of Byte)

            For Each Sel As SelectedObject In Sels
                ProgressMeter.MeterProgress()
                ' The selection holds entities only, so each object is opened read-only in the
                ' caller's transaction and cast to Entity.
                Dim Entity As Entity = DirectCast(_Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Entity)
                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim Pline As Polyline = DirectCast(Entity, Polyline)
                        If WritePolyline(TotalBytes, Pline) Then
                            Count += 1
                        End If
                    Case TypeOf Entity Is Line
                        Dim Line As Line = DirectCast(Entity, Line)
                        If WriteLine(TotalBytes, Line) Then
                            Count += 1
                        End If
                    Case TypeOf Entity Is Arc
                        Dim Arc As Arc = DirectCast(Entity, Arc)
                        If WriteArc(TotalBytes, Arc) Then
                            Count += 1
                        End If
                    Case TypeOf Entity Is Circle
                        Dim Circle As Circle = DirectCast(Entity, Circle)
                        If WriteCircle(TotalBytes, Circle) Then
                            Count += 1
                        End If
                    Case TypeOf Entity Is BlockReference
                        Dim BlockRef As BlockReference = DirectCast(Entity, BlockReference)
                        If WriteBlock(TotalBytes, BlockRef) Then
                            ' Registration follows the write so the definition, and every layer
                            ' and style used inside it, are in the dictionaries before the header
                            ' tables are built. Repeated insertions of the same block name
                            ' register it once.
                            AddBlock(BlockRef.BlockTableRecord, BlockRef.Name)
                            Count += 1
                        End If
                    Case TypeOf Entity Is DBText
                        Dim Text As DBText = DirectCast(Entity, DBText)
                        ' A DBText whose text is empty or only whitespace returns False, adds no
                        ' bytes and is not counted; the same holds for MText below.
                        If WriteDBText(TotalBytes, Text, Trans) Then
                            Count += 1
                        End If
                    Case TypeOf Entity Is MText
                        Dim Text As MText = DirectCast(Entity, MText)
                        If WriteMText(TotalBytes, Text) Then
                            Count += 1
                        End If
                End Select
            Next

            ' Count equals the number of records in TotalBytes because it rises only when a writer
            ' returned True and appended bytes, so the Int32 written before the records matches
            ' them exactly.
            If Count > 0 Then
                Dim File As New IO.FileStream(_FileName, IO.FileMode.Create)
                Dim ByteList As New List(Of Byte)

                ' Header order is fixed: version, units, layers, styles, blocks, then the record
                ' count. WriteBlockTable runs after the layer and style tables are already in the
                ' list, which is why AddBlock registers block contents earlier.
                ByteList.AddRange(_EncodingUnicode.GetBytes(Writer.Version_Current))
                WriteLunitsOption(ByteList)
                WriteLayerTable(ByteList)
                WriteTextStyleTable(ByteList)
                WriteBlockTable(ByteList)
                ByteList.AddRange(BitConverter.GetBytes(Count))
                Dim Bytes As Byte() = New Byte(ByteList.Count - 1) {}
                ByteList.CopyTo(Bytes)
                ByteList.Clear()
                ' The header goes to disk first and the buffered entity records follow directly,
                ' with no separator between them.
                File.Write(Bytes, 0, Bytes.Length)
                Dim TotalBytesArray As Byte() = New Byte(TotalBytes.Count - 1) {}
                TotalBytes.CopyTo(TotalBytesArray)
                TotalBytes.Clear()
                File.Write(TotalBytesArray, 0, TotalBytesArray.Length)
                File.Close()
            End If

            ' Layer and block records are disposed here whether or not a file was written.
            For Each Layer In _LayerDict.Values
                Layer.Dispose()
            Next
            For Each Block In _BlockDict.Values
                Block.Dispose()
            Next

            ProgressMeter.Stop()

            ProgressMeter.Dispose()

            Return Count

        End Function

        ''' <summary>
        ''' Same file output as the selection overload, but takes an entity list and also handles
        ''' Ellipse and Hatch. For each written entity on a layer that is a key of WorkLayerDict, it
        ''' builds a draw item and appends it to GetSolLayerPerDrawItemDict under the entity's layer
        ''' name; the caller owns that dictionary and this method only adds to it.
        ''' </summary>
        Public Function SaveEntities(Trans As Transaction,
                                     FileName As String,
                                     EntityList As List(Of Entity),
                                     GetSolLayerPerDrawItemDict As Dictionary(Of String, List(Of SolDrawItem)),
                                     WorkLayerDict As Dictionary(Of String, Boolean)) As Integer

            _Trans = Trans
            _FileName = FileName
            Dim ProgressMeter As New Common.AutoCad.ProgressMeter()
            ProgressMeter.SetLimit(0)
            ProgressMeter.Start("솔캐드 데이타로 저장 준비중...")
            If IO.File.Exists(_FileName) Then
                Kill(_FileName)
            End If
            Dim Total As Integer = EntityList.Count
            _LayerDict = New Dictionary(Of String, LayerTableRecord)
            _BlockDict = New Dictionary(Of String, BlockTableRecord)
            _TextStyleDict = New Dictionary(Of String, Boolean)

            ProgressMeter.Stop()

            ProgressMeter.SetLimit(Total)
            ProgressMeter.Start("솔캐드 데이타로 저장...")

            Dim SolLayerDict As New Dictionary(Of String, Boolean)

            Dim Count As Integer
            Dim TotalBytes As New List(Of Byte)

            Dim SolDrawItems As New Dictionary(Of ObjectId, Autodesk.AutoCAD.Colors.Color)

            For Each Entity As Entity In EntityList
                ProgressMeter.MeterProgress()
                Dim EntityLayer As String = Entity.Layer
                Dim SolDrawItem As SolDrawItem = Nothing

                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim Pline As Polyline = DirectCast(Entity, Polyline)
                        If WritePolyline(TotalBytes, Pline) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Bulges As Double() = Nothing
                                ' GetPolylinePoints fills Bulges through its ByRef parameter,
                                ' giving one bulge per returned point.
                                Dim Points As yaong.Drawing.Point2D() = GetPolylinePoints(DirectCast(Entity, Polyline), Bulges)
                                SolDrawItem = New SolDrawPolyline(Pline, Nothing, Points, Bulges)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is Line
                        Dim Line As Line = DirectCast(Entity, Line)
                        If WriteLine(TotalBytes, Line) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Points As yaong.Drawing.Point2D() = GetLinePoints(DirectCast(Entity, Line))
                                SolDrawItem = New SolDrawLine(Line, Nothing, Points)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is Arc
                        Dim Arc As Arc = DirectCast(Entity, Arc)
                        If WriteArc(TotalBytes, Arc) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                ' The arc is written as an arc record. Its draw item, however, is
                                ' built from the polyline that RalriLia.cPolyline makes from it.
                                Dim Pline As New RalriLia.cPolyline(Arc)
                                Dim Bulges As Double() = Nothing
                                Dim Points As yaong.Drawing.Point2D() = GetPolylinePoints(Pline.BasePolyline, Bulges)
                                SolDrawItem = New SolDrawPolyline(Pline.BasePolyline, Nothing, Points, Bulges)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is Ellipse
                        ' An ellipse has no record type of its own; it is converted to a polyline,
                        ' written as a polyline record with tag 1, and counted as one record.
                        Dim Pline As New RalriLia.cPolyline(DirectCast(Entity, Ellipse))
                        If WritePolyline(TotalBytes, Pline.BasePolyline) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Bulges As Double() = Nothing
                                Dim Points As yaong.Drawing.Point2D() = GetPolylinePoints(Pline.BasePolyline, Bulges)
                                SolDrawItem = New SolDrawPolyline(Pline.BasePolyline, Nothing, Points, Bulges)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is Circle
                        Dim Circle As Circle = DirectCast(Entity, Circle)
                        If WriteCircle(TotalBytes, Circle) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Points As yaong.Drawing.Point2D() = GetCirclePoints(DirectCast(Entity, Circle))
                                SolDrawItem = New SolDrawCircle(Circle, Nothing, Points)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is BlockReference
                        Dim BlockRef As BlockReference = DirectCast(Entity, BlockReference)
                        If WriteBlock(TotalBytes, BlockRef) Then
                            AddBlock(BlockRef.BlockTableRecord, BlockRef.Name)
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Points As yaong.Drawing.Point2D() = GetBlockReferencePoints(DirectCast(Entity, BlockReference))
                                SolDrawItem = New SolDrawCount(BlockRef, Nothing, Points)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is DBText
                        Dim Text As DBText = DirectCast(Entity, DBText)
                        If WriteDBText(TotalBytes, Text, Trans) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Points As yaong.Drawing.Point2D() = GetDBTextPoints(DirectCast(Entity, DBText))
                                SolDrawItem = New SolDrawText(Text, Nothing, Points)
                            End If
                            Count += 1
                        End If
                    Case TypeOf Entity Is MText
                        Dim Text As MText = DirectCast(Entity, MText)
                        If WriteMText(TotalBytes, Text) Then
                            If WorkLayerDict.ContainsKey(EntityLayer) Then
                                Dim Points As yaong.Drawing.Point2D() = GetMTextPoints(DirectCast(Entity, MText))
                                SolDrawItem = New SolDrawText(Text, Nothing, Points)
                            End If
                            Count += 1
                        End If
                    ' A hatch writes no record and does not raise Count; it only yields a draw
                    ' item, positioned at the center of its extents, when its layer is a work
                    ' layer.
                    Case TypeOf Entity Is Hatch
                        If WorkLayerDict.ContainsKey(EntityLayer) Then
                            Dim Text As Hatch = DirectCast(Entity, Hatch)
                            Dim Points As yaong.Drawing.Point2D() = GetHatchPoints(DirectCast(Entity, Hatch))
                            SolDrawItem = New SolDrawText(Text, Nothing, Points)
                        End If
                End Select

                ' SolDrawItem is set only when a case built one, that is, for a written entity or
                ' a hatch on a work layer; everything else leaves the caller's dictionary
                ' unchanged.
                If SolDrawItem IsNot Nothing Then
                    ' ColorIndex ranges from 0 to 256, so the narrowing to Short keeps the value.
                    Dim EntityColorIndex As Short = CType(Entity.ColorIndex, Short)

                    SolDrawItem.SetColorIndex(EntityColorIndex)
                    ' Items are grouped by layer name: the first item on a layer creates its list,
                    ' later ones append to it.
                    If GetSolLayerPerDrawItemDict.ContainsKey(EntityLayer) Then
                        GetSolLayerPerDrawItemDict(EntityLayer).Add(SolDrawItem)
                    Else
                        GetSolLayerPerDrawItemDict.Add(EntityLayer, New List(Of SolDrawItem) From {SolDrawItem})
                    End If
                End If
            Next

            If Count > 0 Then
                Dim File As New IO.FileStream(_FileName, IO.FileMode.Create)
                Dim ByteList As New List(Of Byte)

                ByteList.AddRange(_EncodingUnicode.GetBytes(Writer.Version_Current))
                WriteLunitsOption(ByteList)
                WriteLayerTable(ByteList)
                WriteTextStyleTable(ByteList)
                WriteBlockTable(ByteList)
                ByteList.AddRange(BitConverter.GetBytes(Count))
                Dim Bytes As Byte() = New Byte(ByteList.Count - 1) {}
                ByteList.CopyTo(Bytes)
                ByteList.Clear()
                File.Write(Bytes, 0, Bytes.Length)
                Dim TotalBytesArray As Byte() = New Byte(TotalBytes.Count - 1) {}
                TotalBytes.CopyTo(TotalBytesArray)
                TotalBytes.Clear()
                File.Write(TotalBytesArray, 0, TotalBytesArray.Length)
                File.Close()
            End If

            For Each Layer In _LayerDict.Values
                Layer.Dispose()
            Next
            For Each Block In _BlockDict.Values
                Block.Dispose()
            Next

            ProgressMeter.Stop()

            ProgressMeter.Dispose()

            Return Count

        End Function

        ''' <summary>
        ''' Writes the current linear-units setting as a four-byte Int32 from the enum value that
        ''' Common.AutoCad.Unit.GetLUnits returns.
        ''' </summary>
        Private Sub WriteLunitsOption(ByteList As List(Of Byte))
            ByteList.AddRange(BitConverter.GetBytes(CInt(Common.AutoCad.Unit.GetLUnits())))
        End Sub

        ''' <summary>
        ''' Only the first LayerTableRecord seen for a name is kept; later entities on the same
        ''' layer change nothing. The record is opened through _Trans, which SaveEntities must have
        ''' set.
        ''' </summary>
        Private Sub AddLayer(LayerId As ObjectId, LayerName As String)
            If Not _LayerDict.ContainsKey(LayerName) Then
                _LayerDict.Add(LayerName, DirectCast(_Trans.GetObject(LayerId, OpenMode.ForRead), LayerTableRecord))
            End If
        End Sub

        ''' <summary>
        ''' Copies each vertex as a 2D point (Z dropped) along with its bulge. For a closed polyline
        ''' whose last vertex differs from the first, as Point2D.Equals judges, a copy of the first
        ''' point is appended. Example: a closed four-vertex square returns five points and five
        ''' bulges; the bulge at index 3 still describes the closing segment, and the added entry at
        ''' index 4 is 0 because no segment follows it.
        ''' </summary>
        Private Function GetPolylinePoints(Polyline As Polyline, ByRef Bulges As Double()) As yaong.Drawing.Point2D()
            Dim PointList As New List(Of yaong.Drawing.Point2D)
            Dim BulgeList As New List(Of Double)

            Dim Loopto As Integer = Polyline.NumberOfVertices - 1
            For i As Integer = 0 To Loopto
                Dim Point As Point3d = Polyline.GetPoint3dAt(i)
                PointList.Add(New yaong.Drawing.Point2D(Point.X, Point.Y))
                BulgeList.Add(Polyline.GetBulgeAt(i))
            Next

            Bulges = New Double(BulgeList.Count - 1) {}
            BulgeList.CopyTo(Bulges)

            Dim Result As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D(PointList.Count - 1) {}
            PointList.CopyTo(Result)

            If Polyline.Closed Then
                If Result(0).Equals(Result(Loopto)) = False Then
                    Loopto += 1
                    ReDim Preserve Result(Loopto)
                    ReDim Preserve Bulges(Loopto)
                    Result(Loopto).X = Result(0).X
                    Result(Loopto).Y = Result(0).Y
                    Bulges(Loopto) = 0.0
                End If
            End If

            Return Result
        End Function

        Private Function GetLinePoints(Line As Line) As yaong.Drawing.Point2D()
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Line.StartPoint.X, Line.StartPoint.Y), New yaong.Drawing.Point2D(Line.EndPoint.X, Line.EndPoint.Y)}

            Return Points
        End Function
        ''' <summary>
        ''' A circle is reduced to its center; the radius is not part of the draw item's points.
        ''' </summary>
        Private Function GetCirclePoints(Circle As Circle) As yaong.Drawing.Point2D()
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Circle.Center.X, Circle.Center.Y)}

            Return Points
        End Function
        Private Function GetBlockReferencePoints(Block As BlockReference) As yaong.Drawing.Point2D()
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Block.Position.X, Block.Position.Y)}

            Return Points
        End Function
        Private Function GetDBTextPoints(Text As DBText) As yaong.Drawing.Point2D()
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Text.Position.X, Text.Position.Y)}

            Return Points
        End Function
        Private Function GetMTextPoints(Text As MText) As yaong.Drawing.Point2D()
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Text.Location.X, Text.Location.Y)}

            Return Points
        End Function
        ''' <summary>
        ''' A hatch is placed at the point GetCenter2d returns for the minimum and maximum corners
        ''' of its geometric extents.
        ''' </summary>
        Private Function GetHatchPoints(Hatch As Hatch) As yaong.Drawing.Point2D()
            Dim Point3D As Point3d = Common.AutoCad.Geometry.GetCenter2d(Hatch.GeometricExtents.MinPoint, Hatch.GeometricExtents.MaxPoint)
            Dim Points As yaong.Drawing.Point2D() = New yaong.Drawing.Point2D() {New yaong.Drawing.Point2D(Point3D.X, Point3D.Y)}

            Return Points
        End Function

        ''' <summary>
        ''' Registers a block definition under its name and, before that, walks its entities to
        ''' register their layers and text styles, recursing into nested block references. This has
        ''' to happen while records are being written, because WriteBlockTableRecord only runs once
        ''' the layer and style tables are already in the header buffer, and because it must not add
        ''' to _BlockDict while WriteBlockTable enumerates it. The recursion runs before the outer
        ''' Add, so a nested definition is registered ahead of its container.
        ''' </summary>
        Private Sub AddBlock(BlockTableRecordObjectId As ObjectId, BlockName As String)
            If Not _BlockDict.ContainsKey(BlockName) Then
                Dim BlockTableRecord As BlockTableRecord = DirectCast(_Trans.GetObject(BlockTableRecordObjectId, OpenMode.ForRead), BlockTableRecord)
                Using BlockEnum As BlockTableRecordEnumerator = BlockTableRecord.GetEnumerator()
                    Do While BlockEnum.MoveNext
                        Dim EntityId As ObjectId = BlockEnum.Current
                        Dim Entity As Entity = DirectCast(_Trans.GetObject(EntityId, OpenMode.ForRead), Entity)
                        Select Case True
                            Case TypeOf Entity Is Polyline
                                AddLayer(Entity.LayerId, Entity.Layer)
                            Case TypeOf Entity Is Line
                                AddLayer(Entity.LayerId, Entity.Layer)
                            Case TypeOf Entity Is Arc
                                AddLayer(Entity.LayerId, Entity.Layer)
                            Case TypeOf Entity Is Circle
                                AddLayer(Entity.LayerId, Entity.Layer)
                            Case TypeOf Entity Is BlockReference
                                Dim BlockInBlockRef As BlockReference = DirectCast(Entity, BlockReference)
                                ' References whose BlockTableRecord id is null are skipped,
                                ' matching WriteBlockTableRecord, which writes no record for them.
                                If Not BlockInBlockRef.BlockTableRecord.IsNull Then
                                    AddLayer(Entity.LayerId, Entity.Layer)
                                    AddBlock(BlockInBlockRef.BlockTableRecord, BlockInBlockRef.Name)
                                End If
                            Case TypeOf Entity Is DBText
                                AddLayer(Entity.LayerId, Entity.Layer)
                                Dim Text As DBText = DirectCast(Entity, DBText)
                                ' The same null-id check and fallback name as WriteDBText and
                                ' WriteMText, so the style registered here is exactly the one the
                                ' record will carry.
                                If Common.AutoCad.Version.GetTextStyleId(Text).IsNull Then
                                    AddTextStyle(_ErrorTextStyleName)
                                Else
                                    AddTextStyle(Text.TextStyleName)
                                End If
                            Case TypeOf Entity Is MText
                                AddLayer(Entity.LayerId, Entity.Layer)
                                Dim Text As MText = DirectCast(Entity, MText)
                                If Common.AutoCad.Version.GetTextStyleId(Text).IsNull Then
                                    AddTextStyle(_ErrorTextStyleName)
                                Else
                                    AddTextStyle(Text.TextStyleName)
                                End If
                        End Select
                    Loop
                End Using
                ' Added only after the walk completes; the ContainsKey check at the top means a
                ' second call with the same name opens nothing.
                _BlockDict.Add(BlockName, BlockTableRecord)
            End If
        End Sub

        Private Sub AddTextStyle(TextStyleName As String)
            If Not _TextStyleDict.ContainsKey(TextStyleName) Then
                _TextStyleDict.Add(TextStyleName, True)
            End If
        End Sub

        Private Function GetObjectId(ObjectId As ObjectId) As Int64
            Return Convert.ToInt64(ObjectId.ToString.Trim(_ObjectIdTrimChar))
        End Function

        ''' <summary>
        ''' Writes an Int32 layer count followed by one entry per layer, in the dictionary's
        ''' enumeration order.
        ''' </summary>
        Private Sub WriteLayerTable(ByteList As List(Of Byte))
            ByteList.AddRange(BitConverter.GetBytes(_LayerDict.Count))

            For Each Layer As LayerTableRecord In _LayerDict.Values
                WriteLayer(ByteList, Layer)
            Next
        End Sub

        ''' <summary>
        ''' Entry layout: Int32 name length, UTF-16 name, then the Int32 ARGB of the layer color.
        ''' For layer "0" that is 4 + 2 + 4 = 10 bytes.
        ''' </summary>
        Private Sub WriteLayer(ByteList As List(Of Byte), Layer As LayerTableRecord)
            ByteList.AddRange(BitConverter.GetBytes(Layer.Name.Length))
            ByteList.AddRange(_EncodingUnicode.GetBytes(Layer.Name))
            ByteList.AddRange(BitConverter.GetBytes(Layer.Color.ColorValue.ToArgb))
        End Sub

        ''' <summary>
        ''' Writes an Int32 block count followed, per block, by name, origin X and Y as doubles, an
        ''' Int32 record count and that many entity records. Each definition's records are built
        ''' into their own list first because their count must come before them. Example: a
        ''' definition holding two lines and a blank DBText gets a count of 2 and only the two line
        ''' records, since the text writes nothing.
        ''' </summary>
        Private Sub WriteBlockTable(ByteList As List(Of Byte))
            Dim BlockTableBytesList As New List(Of Byte)
            Dim Count As Integer
            For Each BlockName As String In _BlockDict.Keys
                Dim BlockTableRecord As BlockTableRecord = _BlockDict.Item(BlockName)
                Dim BlockTableRecordByteList As New List(Of Byte)
                Dim Success As Integer = WriteBlockTableRecord(BlockTableRecordByteList, BlockTableRecord)
                BlockTableBytesList.AddRange(BitConverter.GetBytes(BlockTableRecord.Name.Length))
                BlockTableBytesList.AddRange(_EncodingUnicode.GetBytes(BlockTableRecord.Name))
                BlockTableBytesList.AddRange(BitConverter.GetBytes(BlockTableRecord.Origin.X))
                BlockTableBytesList.AddRange(BitConverter.GetBytes(BlockTableRecord.Origin.Y))
                BlockTableBytesList.AddRange(BitConverter.GetBytes(Success))
                If Success > 0 Then
                    BlockTableBytesList.AddRange(BlockTableRecordByteList)
                End If
                Count += 1
            Next

            ByteList.AddRange(BitConverter.GetBytes(Count))
            ByteList.AddRange(BlockTableBytesList)
        End Sub

        ''' <summary>
        ''' Encodes a definition's entities with the same writers used for top-level records and
        ''' returns how many it wrote. Nested references emit only their reference record; their
        ''' definitions are already separate block table entries because AddBlock recursed into
        ''' them.
        ''' </summary>
        Private Function WriteBlockTableRecord(ByteList As List(Of Byte), BlockTableRecord As BlockTableRecord) As Integer
            Dim EntityList As New List(Of Entity)
            Dim Count As Integer

            Using BlockEnum As BlockTableRecordEnumerator = BlockTableRecord.GetEnumerator()
                Do While BlockEnum.MoveNext
                    Dim EntityId As ObjectId = BlockEnum.Current
                    Dim Entity As Entity = DirectCast(_Trans.GetObject(EntityId, OpenMode.ForRead), Entity)
                    If Entity IsNot Nothing Then
                        Select Case True
                            Case TypeOf Entity Is Polyline
                                Dim Polyline As Polyline = DirectCast(Entity, Polyline)
                                If WritePolyline(ByteList, Polyline) Then
                                    Count += 1
                                End If
                            Case TypeOf Entity Is Line
                                Dim Line As Line = DirectCast(Entity, Line)
                                If WriteLine(ByteList, Line) Then
                                    Count += 1
                                End If
                            Case TypeOf Entity Is Arc
                                Dim Arc As Arc = DirectCast(Entity, Arc)
                                If WriteArc(ByteList, Arc) Then
                                    Count += 1
                                End If
                            Case TypeOf Entity Is Circle
                                Dim Circle As Circle = DirectCast(Entity, Circle)
                                If WriteCircle(ByteList, Circle) Then
                                    Count += 1
                                End If
                            Case TypeOf Entity Is BlockReference
                                Dim BlockRef As BlockReference = DirectCast(Entity, BlockReference)
                                If Not BlockRef.BlockTableRecord.IsNull Then
                                    If WriteBlock(ByteList, BlockRef) Then
                                        Count += 1
                                    End If
                                End If
                            Case TypeOf Entity Is DBText
                                Dim Text As DBText = DirectCast(Entity, DBText)
                                If WriteDBText(ByteList, Text, _Trans) Then
                                    Count += 1
                                End If
                            Case TypeOf Entity Is MText
                                Dim Text As MText = DirectCast(Entity, MText)
                                If WriteMText(ByteList, Text) Then
                                    Count += 1
                                End If
                        End Select
                    End If
                Loop
            End Using

            Return Count
        End Function

        ''' <summary>
        ''' Writes an Int32 style count followed by each registered name as an Int32 length and its
        ''' UTF-16 bytes; no other style data is stored.
        ''' </summary>
        Private Sub WriteTextStyleTable(ByteList As List(Of Byte))
            ByteList.AddRange(BitConverter.GetBytes(_TextStyleDict.Count))

            For Each TextStyleName As String In _TextStyleDict.Keys
                WriteTextStyle(ByteList, TextStyleName)
            Next
        End Sub

        Private Sub WriteTextStyle(ByteList As List(Of Byte), TextStyleName As String)
            ByteList.AddRange(BitConverter.GetBytes(TextStyleName.Length))
            ByteList.AddRange(_EncodingUnicode.GetBytes(TextStyleName))
        End Sub

        ''' <summary>
        ''' Line record, tag 0: layer name, Int32 color method, Int32 ARGB of the color value, then
        ''' start and end X and Y as doubles, with Z dropped. For layer "0" the record is 4 + 4 + 2
        ''' + 4 + 4 + 32 = 50 bytes. It always succeeds.
        ''' </summary>
        Private Function WriteLine(ByteList As List(Of Byte), Entity As Line) As Boolean
            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(0))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.StartPoint.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.StartPoint.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.EndPoint.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.EndPoint.Y))

            AddLayer(Entity.LayerId, Entity.Layer)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' Polyline record, tag 1: common header, then a one-byte closed flag (not an Int32), an
        ''' Int32 vertex count, and five doubles per vertex: X, Y, bulge, start width, end width. A
        ''' three-vertex polyline on layer "0" takes 23 + 3 × 40 = 143 bytes.
        ''' </summary>
        Private Function WritePolyline(ByteList As List(Of Byte), Entity As Polyline) As Boolean
            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(1))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            TotalBytesList.AddRange(New Byte() {CByte(If(Entity.Closed, 1, 0))})
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.NumberOfVertices))
            For i As Integer = 0 To Entity.NumberOfVertices - 1
                Dim Point As Point3d = Entity.GetPoint3dAt(i)
                TotalBytesList.AddRange(BitConverter.GetBytes(Point.X))
                TotalBytesList.AddRange(BitConverter.GetBytes(Point.Y))
                Dim Bulge As Double = Entity.GetBulgeAt(i)
                TotalBytesList.AddRange(BitConverter.GetBytes(Bulge))
                Dim StartWidth As Double = Entity.GetStartWidthAt(i)
                TotalBytesList.AddRange(BitConverter.GetBytes(StartWidth))
                Dim EndWidth As Double = Entity.GetEndWidthAt(i)
                TotalBytesList.AddRange(BitConverter.GetBytes(EndWidth))
            Next

            AddLayer(Entity.LayerId, Entity.Layer)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' Arc record, tag 2: common header, then start point, end point and center X and Y,
        ''' radius, start angle, end angle and total angle, all doubles with the angles in radians.
        ''' That is ten doubles, so 96 + 2n bytes for a layer name of n characters.
        ''' </summary>
        Private Function WriteArc(ByteList As List(Of Byte), Entity As Arc) As Boolean
            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(2))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.StartPoint.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.StartPoint.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.EndPoint.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.EndPoint.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Center.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Center.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Radius))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.StartAngle))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.EndAngle))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.TotalAngle))

            AddLayer(Entity.LayerId, Entity.Layer)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' Circle record, tag 3: common header, then center X, center Y and radius as doubles, 40 +
        ''' 2n bytes for a layer name of n characters.
        ''' </summary>
        Private Function WriteCircle(ByteList As List(Of Byte), Entity As Circle) As Boolean
            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(3))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Center.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Center.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Radius))

            AddLayer(Entity.LayerId, Entity.Layer)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' DBText record, tag 4. Text that is empty after trimming returns False before anything is
        ''' appended or registered, so callers neither count it nor add its layer. The layout after
        ''' the common header is style name, position, alignment point, text, rotation, Int32
        ''' justification, height, width factor, oblique angle, then a one-byte flag and, when the
        ''' flag is 1, an entry string.
        ''' </summary>
        Private Function WriteDBText(ByteList As List(Of Byte), Entity As DBText, Trans As Transaction) As Boolean
            If Entity.TextString.Trim.Length = 0 Then
                Return False
            End If

            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(4))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            Dim TextStyleName As String
            If Common.AutoCad.Version.GetTextStyleId(Entity).IsNull Then
                TextStyleName = _ErrorTextStyleName
            Else
                TextStyleName = Entity.TextStyleName
            End If
            TotalBytesList.AddRange(BitConverter.GetBytes(TextStyleName.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(TextStyleName))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Position.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Position.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.AlignmentPoint.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.AlignmentPoint.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.TextString.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.TextString))

            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Rotation))
            TotalBytesList.AddRange(BitConverter.GetBytes(CInt(Entity.Justify)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Height))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.WidthFactor))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Oblique))

            Dim EntryText As String = ""
            Dim Success As Boolean
            ' The entry string is looked up only on this one layer, and the flag is set only when
            ' the lookup returns at least one character; on any other layer the flag byte is 0 and
            ' no string follows.
            If Entity.Layer = "-Sol-BIM" Then
                EntryText = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Entity)
                If EntryText.Length > 0 Then
                    Success = True
                End If
            End If
            TotalBytesList.AddRange(New Byte() {CByte(If(Success, 1, 0))})
            If Success Then
                TotalBytesList.AddRange(BitConverter.GetBytes(EntryText.Length))
                TotalBytesList.AddRange(_EncodingUnicode.GetBytes(EntryText))
            End If

            AddLayer(Entity.LayerId, Entity.Layer)
            AddTextStyle(TextStyleName)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' MText record, tag 5. MText.Text is the content without formatting codes, and that plain
        ''' text is both the blank check and the written string. After the common header come style
        ''' name, location X and Y, the text, rotation, Int32 flow direction and text height. Unlike
        ''' DBText it has no entry flag byte.
        ''' </summary>
        Private Function WriteMText(ByteList As List(Of Byte), Entity As MText) As Boolean
            If Entity.Text.Trim.Length = 0 Then
                Return False
            End If

            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(5))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            Dim TextStyleName As String
            If Common.AutoCad.Version.GetTextStyleId(Entity).IsNull Then
                TextStyleName = _ErrorTextStyleName
            Else
                TextStyleName = Entity.TextStyleName
            End If
            TotalBytesList.AddRange(BitConverter.GetBytes(TextStyleName.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(TextStyleName))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Location.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Location.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Text.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Text))

            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Rotation))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.FlowDirection)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.TextHeight))

            AddLayer(Entity.LayerId, Entity.Layer)
            AddTextStyle(TextStyleName)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' Block reference record, tag 6: common header, block name, position X and Y, scale X and
        ''' Y (Z is not written), the UnitFactor value, normal X, Y and Z, rotation, then the 16
        ''' BlockTransform elements row by row, ElementAt(row, column). The definition's contents
        ''' are not here; they live in the block table entry with the same name.
        ''' </summary>
        Private Function WriteBlock(ByteList As List(Of Byte), Entity As BlockReference) As Boolean
            Dim TotalBytesList As New List(Of Byte)

            TotalBytesList.AddRange(BitConverter.GetBytes(6))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Layer.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Layer))
            TotalBytesList.AddRange(BitConverter.GetBytes(Convert.ToInt32(Entity.Color.ColorMethod)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Color.ColorValue.ToArgb))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Name.Length))
            TotalBytesList.AddRange(_EncodingUnicode.GetBytes(Entity.Name))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Position.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Position.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.ScaleFactors.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.ScaleFactors.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Common.AutoCad.Version.UnitFactor(Entity)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Normal.X))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Normal.Y))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Normal.Z))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.Rotation))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(0, 0)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(0, 1)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(0, 2)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(0, 3)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(1, 0)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(1, 1)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(1, 2)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(1, 3)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(2, 0)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(2, 1)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(2, 2)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(2, 3)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(3, 0)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(3, 1)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(3, 2)))
            TotalBytesList.AddRange(BitConverter.GetBytes(Entity.BlockTransform.ElementAt(3, 3)))

            AddLayer(Entity.LayerId, Entity.Layer)

            ByteList.AddRange(TotalBytesList)

            Return True
        End Function

        ''' <summary>
        ''' Saves a window-picked selection to a fixed file under the application's directory, then
        ''' records the path, the drawing name and the linear units in the registry settings. The
        ''' units are read before the pick, and the settings are written even when the pick was
        ''' cancelled or failed, in which case the stored name is empty.
        ''' </summary>
        Public Sub SaveAsSolCadAtOutRun()
            Dim SaveFile As String = My.Application.Info.DirectoryPath & "\임시\SaveAsPelroVan.pelrovan"
            Dim LunitType As Common.AutoCad.Unit.LUnitType = Common.AutoCad.Unit.GetLUnits

            Dim ImageName As String = SaveAsSolCad(SaveFile)
            SaveSetting("RALVIVAN", _REG_SECTION_SaveAsSolCad, _REG_KEY_File, SaveFile)
            SaveSetting("RALVIVAN", _REG_SECTION_SaveAsSolCad, _REG_KEY_ImageName, ImageName)
            SaveSetting("RALVIVAN", _REG_SECTION_SaveAsSolCad, _REG_KEY_UnitsType, LunitType)
        End Sub

        ''' <summary>
        ''' Returns the drawing's file name without extension on success and an empty string when
        ''' the pick is cancelled or saving throws. The record count from SaveEntities is not
        ''' checked, so a pick with no writable entity still returns the name although no file
        ''' exists.
        ''' </summary>
        Private Function SaveAsSolCad(SaveFile As String) As String
            Dim CommandName As String = "솔산출: AutoCad 화면을 솔캐드로 저장"
            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database As Database = Editor.Document.Database
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
            ' Only entity types allowed by GetSaveTypedValues can be picked, so MText never
            ' arrives through this command.
            Dim Result As PromptSelectionResult = Common.AutoCad.Selection.SelectByPolygonNoZoom(Editor, Common.AutoCad.Selection.PolygonSelectionMode.Window, GetSaveTypedValues)
            If Result.Status <> PromptStatus.OK Then
                Return String.Empty
            End If

            If IO.File.Exists(SaveFile) Then
                IO.File.Delete(SaveFile)
            End If
            Dim ImageName As String = IO.Path.GetFileNameWithoutExtension(Database.Filename)

            ' Entities are only opened for read, so the transaction is disposed in Finally without
            ' a Commit on both the success and the error path.
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                SaveEntities(Trans, SaveFile, Result.Value)
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

                Return ImageName
            Catch ex As Exception
                Editor.WriteMessage(vbLf & CommandName & " 오류: " & ex.Message & ": " & Common.Util.StackTraceUtil.GetStackTraceLastLine(ex), ex.Source)

                Return String.Empty
            Finally
                Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Selection filter: the -4 operator pairs form an OR of entity DXF names inside an AND.
        ''' LWPolyline corresponds to the lightweight Polyline class, Insert to BlockReference and
        ''' Text to DBText.
        ''' </summary>
        Private Function GetSaveTypedValues() As TypedValue()
            Dim TypedValueList As New List(Of TypedValue) From {
                New TypedValue(-4, "<and"),
                New TypedValue(-4, "<or"),
                New TypedValue(DxfCode.Start, "Line"),
                New TypedValue(DxfCode.Start, "LWPolyline"),
                New TypedValue(DxfCode.Start, "Arc"),
                New TypedValue(DxfCode.Start, "Circle"),
                New TypedValue(DxfCode.Start, "Ellipse"),
                New TypedValue(DxfCode.Start, "Insert"),
                New TypedValue(DxfCode.Start, "Hatch"),
                New TypedValue(DxfCode.Start, "Text"),
                New TypedValue(-4, "or>"),
                New TypedValue(-4, "and>")
            }

            Return TypedValueList.ToArray
        End Function

    End Class
End Namespace
