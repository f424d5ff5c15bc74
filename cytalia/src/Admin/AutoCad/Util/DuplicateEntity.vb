' Finds duplicate lines, lightweight polylines, block references and single-line texts among the
' user's selection, then erases the duplicates or leaves them selected. Seek drives everything
' inside one transaction: it reads the rounding precision, prompts through GetSelection4, and
' builds a text key for each entity with the key helper for its type. Keys go into one HashSet
' shared by all four types, so the first entity in selection order that yields a key is kept and
' every later entity with the same key is handled as a duplicate. All key helpers round through
' Round, which depends on _DecPoint, so Seek must set that field before any key is built.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia

Namespace Admin.AutoCad.Util
    Friend Class DuplicateEntity

#Region "Field"
        ''' <summary>
        ''' Number of decimal places used by Round; it is read from settings at the start of each
        ''' Seek call and is shared by every key helper.
        ''' </summary>
        Private _DecPoint As Integer

#End Region

#Region "Public Method"
        ''' <summary>
        ''' SelectKind only narrows the per-entity handling (SolType2 ignores blocks and texts); the
        ''' prompt is always GetSelection4. Results go to the command line as totals per entity
        ''' type.
        ''' </summary>
        Public Sub Seek(ByVal CommandClassName As String, ByVal WorkKind As WorkKindEnum, ByVal SelectKind As SelectKindEnum)
            Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(CommandText)

            Dim IsStartProgress As Boolean
            Dim ProgressMeter As Common.AutoCad.ProgressMeter = New Common.AutoCad.ProgressMeter
            ' Erase calls only become permanent at Commit; if anything throws first, disposing the
            ' uncommitted transaction rolls back every erase already made in the loop.
            Using Transaction As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try

                    ' GetSetting falls back to "1" when no value is stored; a non-numeric value
                    ' makes CInt throw, and a value outside what Math.Round accepts throws on the
                    ' first key, both ending in the Catch below.
                    _DecPoint = CInt(GetSetting("SOLNETAPI", "Config", "DuplicateDec", "1"))

                    '1) 대상 선택
                    Dim SelectionSet As SelectionSet = GetSelection4(Editor)
                    ' Leaving the Using without Commit is harmless here because nothing has been
                    ' changed yet.
                    If SelectionSet Is Nothing Then
                        Exit Sub
                    End If

                    ' A single entity can never be a duplicate, so at least two are needed for any
                    ' work.
                    If SelectionSet.Count < 2 Then
                        Editor.WriteMessage(vbLf & CommandText & " - 작업 대상 없음")
                        Exit Sub
                    End If

                    '2) 중복 처리
                    Dim VerifyText As String
                    If WorkKind = WorkKindEnum.Delete Then
                        VerifyText = "삭제"
                    Else
                        VerifyText = "선택"
                    End If

                    Dim SelectionObjectIds As New List(Of ObjectId)
                    ' One set for all types: a key from one type can match a key from another type
                    ' if the strings happen to be equal.
                    Dim OverlapDict As New HashSet(Of String)
                    Dim TotalCount As Integer = SelectionSet.Count
                    Dim WorkCount As Integer = 0
                    Dim LineCount As Integer
                    Dim PolylineCount As Integer
                    Dim BlockCount As Integer
                    Dim TextCount As Integer

                    ProgressMeter.SetLimit(TotalCount)
                    ProgressMeter.Start("중복 처리...")
                    IsStartProgress = True

                    ' Selection order decides which copy survives, because the first occurrence of
                    ' a key is recorded and only later ones count as duplicates.
                    For Each SelectedObject As SelectedObject In SelectionSet
                        ProgressMeter.MeterProgress()

                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Transaction.GetObject(SelectedObject.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                        Dim Key As String = String.Empty
                        Dim IsOverlap As Boolean = False

                        '1-1. 선
                        Select Case True
                            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                                ' GetLineKey always contains commas, so the empty-key check only
                                ' guards against a change in that helper.
                                Key = GetLineKey(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Line))
                                If Key.Length = 0 Then
                                    Continue For
                                End If
                                ' AddOverLapDict returns False when the key was already present,
                                ' which is what marks this entity as a duplicate.
                                IsOverlap = Not AddOverLapDict(OverlapDict, Key)
                                If IsOverlap Then LineCount += 1

                                '1-2. 폴리선
                            Case TypeOf Entity Is Polyline
                                Key = GetPolylineKey(CType(Entity, Polyline))
                                If Key.Length = 0 Then
                                    Continue For
                                End If
                                IsOverlap = Not AddOverLapDict(OverlapDict, Key)
                                If IsOverlap Then PolylineCount += 1

                                '1-3. 블록
                            Case TypeOf Entity Is BlockReference
                                ' In SolType2 mode blocks and texts are neither recorded nor
                                ' counted, so they can never be erased or selected.
                                If SelectKind = SelectKindEnum.SolType2 Then
                                    Continue For
                                End If

                                Key = Me.GetBlockKey(CType(Entity, BlockReference))
                                If Key.Length = 0 Then
                                    Continue For
                                End If

                                IsOverlap = Not AddOverLapDict(OverlapDict, Key)
                                If IsOverlap Then BlockCount += 1

                                '1-4. 문자
                            Case TypeOf Entity Is DBText
                                If SelectKind = SelectKindEnum.SolType2 Then
                                    Continue For
                                End If

                                Key = Me.GetTextKey(CType(Entity, DBText))
                                If Key.Length = 0 Then
                                    Continue For
                                End If

                                IsOverlap = Not AddOverLapDict(OverlapDict, Key)
                                If IsOverlap Then TextCount += 1

                            ' GetSelection4 already filters to the four types, so this only skips
                            ' entities of any other class that reach the loop.
                            Case Else
                                Continue For
                        End Select

                        If IsOverlap Then
                            If WorkKind = WorkKindEnum.Delete Then
                                ' The entity was opened ForRead, so it must be upgraded to write
                                ' before Erase.
                                Entity.UpgradeOpen()
                                Entity.Erase()
                            ElseIf WorkKind = WorkKindEnum.Select Then
                                SelectionObjectIds.Add(Entity.ObjectId)
                            End If
                        End If
                    Next

                    ProgressMeter.Stop()
                    ProgressMeter.Dispose()

                    ' Committing before setting the implied selection makes the erases permanent
                    ' and ends the transaction before the editor is touched.
                    Transaction.Commit()

                    '3) N수 선택
                    If WorkKind = WorkKindEnum.Select Then
                        ' 선택
                        Selection.ClearImpliedSelection(Editor)
                        ' The duplicates become the pickfirst set, so a following command can act
                        ' on them directly.
                        Editor.SetImpliedSelection(SelectionObjectIds.ToArray)
                        Editor.UpdateScreen()
                    End If

                    ' Each counter is incremented exactly once per duplicate, so WorkCount equals
                    ' the number of entities erased or selected.
                    WorkCount = LineCount + PolylineCount + BlockCount + TextCount

                    Editor.WriteMessage(CommandText & " 완료! " & VerifyText & "(" & WorkCount & ")" & " - " & _
                                        "선(" & LineCount & ")" & ", " & _
                                        "폴리선(" & PolylineCount & ")" & ", " & _
                                        "블록(" & BlockCount & ")" & ", " & _
                                        "문자(" & TextCount & ")")
                Catch ex As Exception
                    ' The meter is closed only if Start ran; an error during setup or selection
                    ' never started it.
                    If IsStartProgress AndAlso (Not ProgressMeter Is Nothing) Then
                        ProgressMeter.Stop()
                        ProgressMeter.Dispose()
                    End If

                    Editor.WriteMessageError(CommandText, ex)
                End Try
            End Using
        End Sub
#End Region

#Region "Private Method"
        ''' <summary>
        ''' Returns True when the key is new and has been recorded, False when it was seen before;
        ''' the set is changed only in the first case.
        ''' </summary>
        Private Function AddOverLapDict(ByVal OverlapDict As HashSet(Of String), ByVal Key As String) As Boolean
            If OverlapDict.Contains(Key) Then
                Return False
            End If

            OverlapDict.Add(Key)
            Return True
        End Function

        Private Function GetLineKey(ByVal Line As Autodesk.AutoCAD.DatabaseServices.Line) As String
            Return GetTwoPointRoundKey(Line.StartPoint, Line.EndPoint)
        End Function

        ''' <summary>
        ''' Endpoints are rounded to _DecPoint and written in the order RightLine picks, so a line
        ''' and its reverse give the same key whenever RightLine answers oppositely for the swapped
        ''' pair. With one decimal, (2.25, 0)-(7.04, 0) becomes "2.3,0,7,0".
        ''' </summary>
        Private Function GetTwoPointRoundKey(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As String
            If Common.AutoCad.Geometry.RightLine(Point1, Point2, _DecPoint) Then
                Return CStr(Round(Point1.X)) & "," & CStr(Round(Point1.Y)) & "," & CStr(Round(Point2.X)) & "," & CStr(Round(Point2.Y))
            End If

            Return CStr(Round(Point2.X)) & "," & CStr(Round(Point2.Y)) & "," & CStr(Round(Point1.X)) & "," & CStr(Round(Point1.Y))
        End Function

        ''' <summary>
        ''' Writes coordinates unrounded; its only caller passes points that RoundPoint has already
        ''' rounded, so the text matches GetTwoPointRoundKey's form.
        ''' </summary>
        Private Function GetTwoPointKey(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As String
            If Common.AutoCad.Geometry.RightLine(Point1, Point2) Then
                Return CStr(Point1.X) & "," & CStr(Point1.Y) & "," & CStr(Point2.X) & "," & CStr(Point2.Y)
            End If

            Return CStr(Point2.X) & "," & CStr(Point2.Y) & "," & CStr(Point1.X) & "," & CStr(Point1.Y)
        End Function

        ''' <summary>
        ''' Any exception while reading segments or area returns an empty key, and Seek then skips
        ''' the polyline instead of failing the whole command.
        ''' </summary>
        Private Function GetPolylineKey(ByVal Polyline As Polyline) As String
            Try
                Dim SegmentList As List(Of _Segment) = GetRightSegmentList(Polyline)
                ' A single straight segment uses the line key format, so such a polyline and a
                ' Line over the same rounded endpoints may share a key and be treated as
                ' duplicates of each other.
                If SegmentList.Count = 1 AndAlso (Polyline.HasBulges = False) Then
                    Return GetTwoPointKey(SegmentList(0).StartPoint, SegmentList(0).EndPoint)
                End If

                ' Segments are ordered by start X, start Y, end X, then end Y, so the key does not
                ' depend on which vertex the polyline starts at or which way it runs.
                SegmentList.Sort(Function(a As _Segment, b As _Segment) As Integer
                                     If a.StartPoint.X = b.StartPoint.X Then
                                         If a.StartPoint.Y = b.StartPoint.Y Then
                                             If a.EndPoint.X = b.EndPoint.X Then
                                                 Return a.EndPoint.Y.CompareTo(b.EndPoint.Y)
                                             End If
                                             Return a.EndPoint.X.CompareTo(b.EndPoint.X)
                                         End If
                                         Return a.StartPoint.Y.CompareTo(b.StartPoint.Y)
                                     End If
                                     Return a.StartPoint.X.CompareTo(b.StartPoint.X)
                                 End Function)

                ' Key layout is rounded area, rounded length, then start X, start Y, end X, end Y
                ' and radius for each sorted segment; a closed 10 by 10 square gives "100,40,"
                ' followed by four segments with radius 0.
                Dim st As New Text.StringBuilder
                st.Append(Round(Polyline.Area))
                st.Append(",")
                st.Append(Round(Polyline.Length))
                For Each Segment In SegmentList
                    st.Append(",")
                    st.Append(Segment.StartPoint.X)
                    st.Append(",")
                    st.Append(Segment.StartPoint.Y)
                    st.Append(",")
                    st.Append(Segment.EndPoint.X)
                    st.Append(",")
                    st.Append(Segment.EndPoint.Y)
                    st.Append(",")
                    st.Append(Segment.Radius)

                Next

                Return st.ToString
            Catch
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Only X and Y of the position and of the scale are compared, so blocks differing only in
        ''' Z are treated as the same. Rotation is in radians and rounded like the rest: with one
        ''' decimal, 0.52 and 0.54 both become 0.5.
        ''' </summary>
        Private Function GetBlockKey(ByVal Block As BlockReference) As String
            Return CStr(Round(Block.Position.X)) & "," & CStr(Round(Block.Position.Y)) & "," & _
                   Block.Name & "," & _
                   CStr(Round(Block.Rotation)) & "," & _
                   CStr(Round(Block.ScaleFactors.X)) & "," & CStr(Round(Block.ScaleFactors.Y)) & "," & _
                   CStr(Round(Block.UnitFactor))
        End Function

        ''' <summary>
        ''' TextString is compared exactly, unlike the rounded geometry, so the same text in
        ''' different case or with extra spaces is not a duplicate.
        ''' </summary>
        Private Function GetTextKey(ByVal Text As DBText) As String
            Return CStr(Round(Text.Position.X)) & "," & CStr(Round(Text.Position.Y)) & "," & _
                   CStr(Round(Text.AlignmentPoint.X)) & "," & CStr(Round(Text.AlignmentPoint.Y)) & "," & _
                   CStr(Round(Text.Height)) & "," & CStr(Round(Text.Rotation)) & "," & _
                   CStr(Round(Text.WidthFactor)) & "," & CStr(Round(Text.Oblique)) & "," & _
                   Text.TextString
        End Function

        ''' <summary>
        ''' Z is dropped to 0, so polyline segment keys ignore elevation.
        ''' </summary>
        Private Function RoundPoint(ByVal Point As Point3d) As Point3d
            Return New Point3d(Round(Point.X), Round(Point.Y), 0)
        End Function

        ''' <summary>
        ''' AwayFromZero makes midpoints round outward; with one decimal 2.25 becomes 2.3 and -2.25
        ''' becomes -2.3.
        ''' </summary>
        Private Function Round(ByVal DoubleValue As Double) As Double
            Return Math.Round(DoubleValue, _DecPoint, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' The filter ORs the DXF names of lightweight polylines, lines, single-line texts and
        ''' block inserts. A cancelled prompt and an empty result both return Nothing, which Seek
        ''' treats as nothing to do.
        ''' </summary>
        Public Function GetSelection4(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim TypedValueList As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Operator, "<or"),
                New TypedValue(DxfCode.Start, "LWPolyline"),
                New TypedValue(DxfCode.Start, "Line"),
                New TypedValue(DxfCode.Start, "Text"),
                New TypedValue(DxfCode.Start, "Insert"),
                New TypedValue(DxfCode.Operator, "or>")
            }

            Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
            Dim Options As New PromptSelectionOptions() With {
                .MessageForAdding = vbLf & "선/폴리선/블록/문자 선택: "
            }
            Dim Result As PromptSelectionResult = Editor.GetSelection(Options, SelectionFilter)
            If Result.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf Result.Value.Count = 0 Then
                Return Nothing
            End If

            Return Result.Value
        End Function

        ''' <summary>
        ''' Like GetSelection4, but limited to lines and lightweight polylines and ANDed with a
        ''' layer-name wildcard pattern; it returns Nothing on cancel or empty selection.
        ''' </summary>
        Public Function GetSelection2(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim TypedValueList As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Operator, "<and"),
                New TypedValue(DxfCode.LayerName, "-####"),
                New TypedValue(DxfCode.Operator, "<or"),
                New TypedValue(DxfCode.Start, "LWPolyline"),
                New TypedValue(DxfCode.Start, "Line"),
                New TypedValue(DxfCode.Operator, "or>"),
                New TypedValue(DxfCode.Operator, "and>")
            }

            Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
            Dim Options As New PromptSelectionOptions() With {
                .MessageForAdding = vbLf & "솔타입 선/폴리선 선택: "
            }
            Dim Result As PromptSelectionResult = Editor.GetSelection(Options, SelectionFilter)
            If Result.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf Result.Value.Count = 0 Then
                Return Nothing
            End If
            Return Result.Value
        End Function

        ''' <summary>
        ''' Each Line or Arc segment becomes a rounded start and end point plus a radius (0 for
        ''' straight segments); other segment types contribute nothing to the key.
        ''' </summary>
        Private Function GetRightSegmentList(ByVal Polyline As Polyline) As List(Of _Segment)
            Dim SegmentList As New List(Of _Segment)
            For i As Integer = 0 To Polyline.NumberOfVertices - 1

                Dim SegmentType As SegmentType = Polyline.GetSegmentType(i)

                Dim LineSegment As LineSegment3d
                Dim Radius As Double
                Select Case SegmentType
                    Case SegmentType.Line
                        LineSegment = Polyline.GetLineSegmentAt(i)
                        Radius = 0.0
                    Case SegmentType.Arc
                        Dim ArcSegment As CircularArc3d = Polyline.GetArcSegmentAt(i)
                        Radius = Round(ArcSegment.Radius)
                        ' An arc is stored as its chord plus rounded radius, so the direction of
                        ' the bulge is not kept in the segment entry; area and length at the front
                        ' of the key still reflect the curve.
                        LineSegment = New LineSegment3d(ArcSegment.StartPoint, ArcSegment.EndPoint)
                    Case Else
                        Continue For
                End Select

                Dim StartPoint As Point3d = RoundPoint(LineSegment.StartPoint)
                Dim EndPoint As Point3d = RoundPoint(LineSegment.EndPoint)

                ' Endpoints are stored in the order RightLine picks, so a segment traversed either
                ' way yields the same entry for the sort and the key.
                If Common.AutoCad.Geometry.RightLine(StartPoint, EndPoint) Then
                    SegmentList.Add(New _Segment(StartPoint, EndPoint, Radius))
                Else
                    SegmentList.Add(New _Segment(EndPoint, StartPoint, Radius))
                End If
            Next

            Return SegmentList
        End Function
#End Region

#Region "Private Class"
        ''' <summary>
        ''' Immutable holder for one rounded, ordered polyline segment; its values are set only in
        ''' the constructor.
        ''' </summary>
        Private Class _Segment

#Region "Property"
            Private _StartPoint As Point3d
            Private _EndPoint As Point3d
            Private _Radius As Double
            Public ReadOnly Property StartPoint As Point3d
                Get
                    Return _StartPoint
                End Get
            End Property
            Public ReadOnly Property EndPoint As Point3d
                Get
                    Return _EndPoint
                End Get
            End Property
            Public ReadOnly Property Radius As Double
                Get
                    Return _Radius
                End Get
            End Property
#End Region

#Region "Public Method"
            Public Sub New(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal Radius As Double)
                _StartPoint = StartPoint
                _EndPoint = EndPoint
                _Radius = Radius
            End Sub
#End Region

        End Class
#End Region

#Region "Enum"
        ''' <summary>
        ''' Select leaves duplicates as the pickfirst set; Delete erases them inside the
        ''' transaction.
        ''' </summary>
        Public Enum WorkKindEnum
            [Select]
            [Delete]
        End Enum

        ''' <summary>
        ''' In Seek, SolType2 skips block references and texts, while AllType4 handles all four
        ''' types.
        ''' </summary>
        Public Enum SelectKindEnum
            AllType4
            SolType2
        End Enum
#End Region

    End Class
End Namespace
