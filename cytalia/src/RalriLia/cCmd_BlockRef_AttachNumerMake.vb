' Moves each selected "-Sol-E1" block reference onto a numbered layer built from the open lines
' that meet its extents box. Run first asks for blocks, then collects lines and open polylines
' crossing the current screen whose layer is a dash plus four digits, wrapping each in _Line. For
' each block, _Block takes its box, and GetNumber records every line segment that crosses it and
' sorts the pattern into a code from 1 to 8, or 0 when nothing touches. The largest touching layer
' number and that code form the new layer name. SetLayerName creates that layer and moves the
' block onto it, all inside one transaction committed at the end.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices

Namespace RalriLia
Friend Class cCmd_BlockRef_AttachNumerMake

    ''' <summary>
    ''' Wraps one Line or open Polyline with its vertices and layer; the layer name must be one
    ''' character followed by an integer ("-0123" gives 123), otherwise CInt throws and the
    ''' exception reaches Run's handler.
    ''' </summary>
    Private Class _Line
        Public LayerName As String
        Public LayerNumber As Integer
        Public BasePolyline As cPolyline

        Public Sub New(ByRef Line As Line)
            BasePolyline = New cPolyline(Line)

            With Line
                LayerName = .Layer
            End With
            LayerNumber = CInt(LayerName.Remove(0, 1))
        End Sub

        Public Sub New(ByRef Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)

            With Polyline
                LayerName = .Layer
            End With
            LayerNumber = CInt(LayerName.Remove(0, 1))
        End Sub
    End Class

    ''' <summary>
    ''' One candidate block: its id, color and bounding box, plus the layer name computed at
    ''' construction; an empty LayerName means no line touched the box.
    ''' </summary>
    Private Class _Block
        Public ObjectId As ObjectId
        Public LayerName As String
        Public ColorIndex As Integer
        Public MinPoint As Point3d
        Public MaxPoint As Point3d

        ''' <summary>
        ''' One segment that crosses the block box; IsEndPoint is set when either end lies inside
        ''' the box, and Angle is the segment direction rounded to an integer.
        ''' </summary>
        Private Structure _LINESTRU
            Public LayerName As String
            Public IsEndPoint As Boolean
            Public Point1 As Point3d
            Public Point2 As Point3d
            Public Angle As Integer
        End Structure

        Public Sub New(ByRef Block As BlockReference, ByRef LineList As List(Of _Line))
            With Block
                ObjectId = .ObjectId
                ColorIndex = .ColorIndex
                ' The min and max corners of the best-fit extents form the box that every segment
                ' is tested against in GetNumber.
                With Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                    MinPoint = .MinPoint
                    MaxPoint = .MaxPoint
                End With

                ' GetNumber fills Number1 with the largest layer number among touching lines;
                ' Number2 is the shape code.
                Dim Number1 As Integer
                Dim Number2 As Integer = GetNumber(Number1, LineList)
                If Number2 = 0 Then
                    LayerName = ""
                Else
                    ' Layer number and code are joined as text and padded: max 123 with code 4
                    ' gives "1234" and "-1234", while max 5 with code 2 gives "52" and "-0052".
                    LayerName = "-" & Format(CInt(Number1 & Number2), "0000")
                End If
            End With
        End Sub

        ''' <summary>
        ''' Returns the shape code from how many segments touch the box and how many of them end
        ''' inside it; MaxNumber is only ever raised, so the caller's starting 0 remains when
        ''' nothing matches.
        ''' </summary>
        Private Function GetNumber(ByRef MaxNumber As Integer, ByRef LineList As List(Of _Line)) As Integer
            Dim TempLineStruList As New List(Of _LINESTRU)

            For Each Line As _Line In LineList
                With Line
                    Dim TempPoint3dArray As Point3d() = .BasePolyline.GetPointArray
                    ' Consecutive vertex pairs form the segments, so a line with fewer than two
                    ' points yields none.
                    For i As Integer = 1 To TempPoint3dArray.Length - 1
                        Dim Point1 As Point3d = TempPoint3dArray(i - 1)
                        Dim Point2 As Point3d = TempPoint3dArray(i)
                        If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(MinPoint, MaxPoint, Point1, Point2) Then
                            Dim TempLineStru As New _LINESTRU
                            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, Point1) OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, Point2) Then
                                TempLineStru.IsEndPoint = True
                            Else
                                TempLineStru.IsEndPoint = False
                            End If
                            TempLineStru.LayerName = .LayerName
                            TempLineStru.Point1 = Point1
                            TempLineStru.Point2 = Point2
                            ' CInt rounds the direction to an integer, so the angle checks below
                            ' compare whole numbers.
                            TempLineStru.Angle = CInt(Common.AutoCad.Geometry.GetAngleCAD(Point1, Point2))

                            TempLineStruList.Add(TempLineStru)

                            If Line.LayerNumber > MaxNumber Then
                                MaxNumber = Line.LayerNumber
                            End If
                            ' A segment that only passes through the box ends the scan of its line.
                            ' Segments with an end inside the box are all kept, so a polyline that
                            ' bends inside the box counts each of its legs.
                            If Not TempLineStru.IsEndPoint Then Exit For
                        End If
                    Next
                End With
            Next

            ' Count is the number of touching segments, not lines, so one polyline that bends
            ' inside the box can supply two or more.
            Dim Count As Integer = TempLineStruList.Count

            Select Case Count
                '매치되는것이 없음
                Case 0
                    Return 0

                    '단면부
                Case 1
                    ' A single touching segment is split by whether it ends inside the box (4) or
                    ' passes straight through (6).
                    With TempLineStruList(0)
                        If .IsEndPoint Then
                            '단면부 끝
                            Return 4
                        Else
                            ' 중간 디태일
                            Return 6
                        End If
                    End With

                ' Two segments are classified only when both end inside the box; same-layer pairs,
                ' compared case-insensitively, give 1, 5 or 8 by angle, and pairs from different
                ' layers give 3 when the angle check passes, otherwise 8.
                Case 2
                    Dim EndPointCount As Integer = 0
                    With TempLineStruList(0)
                        If .IsEndPoint Then EndPointCount += 1
                    End With
                    With TempLineStruList(1)
                        If .IsEndPoint Then EndPointCount += 1
                    End With

                    If EndPointCount = 2 Then
                        With TempLineStruList(0)
                            If .LayerName.ToUpper = TempLineStruList(1).LayerName.ToUpper Then
                                ' 수직코너(S)(라인이같고, 90도)
                                If RalriLia.RalriLiaGeometry.gfIsAngle90(.Angle, TempLineStruList(1).Angle) Then
                                    Return 1
                                ElseIf RalriLia.RalriLiaGeometry.gfIsAngle0(.Angle, TempLineStruList(1).Angle) Then
                                    '일자
                                    Return 5
                                Else
                                    Return 8
                                End If
                            Else
                                ' 수평코너(L)
                                If RalriLia.RalriLiaGeometry.gfIsAngle0(.Angle, TempLineStruList(1).Angle) Then
                                    Return 3
                                Else
                                    Return 8
                                End If
                            End If
                        End With
                    Else
                        Return 8
                    End If

                ' Three segments that all end in the box give 2; if any of them merely crosses,
                ' the result is 8.
                Case 3
                    Dim EndPointCount As Integer = 0
                    For i As Integer = 0 To Count - 1
                        If TempLineStruList(i).IsEndPoint Then
                            EndPointCount += 1
                        End If
                    Next

                    If EndPointCount = 3 Then
                        ' T코너
                        Return 2
                    Else
                        '에러
                        Return 8
                    End If

                ' Four segments that all end in the box give 7; otherwise 8, as for five or more
                ' segments below.
                Case 4
                    Dim EndPointCount As Integer = 0
                    For i As Integer = 0 To Count - 1
                        If TempLineStruList(i).IsEndPoint Then
                            EndPointCount += 1
                        End If
                    Next

                    If EndPointCount = 4 Then
                        ' 사각코너(S)
                        Return 7
                    Else
                        ' 에러
                        Return 8
                    End If

                Case Else
                    Return 8
            End Select
        End Function


        ''' <summary>
        ''' Creates the target layer with the block's own color index and moves the block onto it in
        ''' the caller's transaction; any exception is swallowed and reported as False, so Run
        ''' leaves that block out of its count.
        ''' </summary>
        Public Function SetLayerName(ByRef Trans As Transaction, ByRef CadDB As Database, ByRef LayerTable As LayerTable) As Boolean
            Try
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, LayerName, ColorIndex)
                Dim TargetBlock As BlockReference = Trans.GetObject(ObjectId, OpenMode.ForWrite)
                TargetBlock.Layer = LayerName
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Filled anew on each Run and shared with every _Block built in that run.
    ''' </summary>
    Private _LineList As List(Of _Line)

    Public Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "관부속 번호 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB = Editor.Document.Database
        ' One transaction covers reading, layer creation and every block change, and it is
        ' committed only after all blocks are handled; disposal without Commit aborts it, so an
        ' exception leaves none of the changes.
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction

        Try
            Dim TargetBlockSelectionSet As SelectionSet = GetBlock(Editor)
            ' Exit Sub inside the Try still runs Finally, so the transaction is disposed when
            ' either selection is cancelled or empty.
            If TargetBlockSelectionSet Is Nothing Then Exit Sub
            Dim LineSelectionSet As SelectionSet = GetLineCurrentScreen(Editor)
            If LineSelectionSet Is Nothing Then Exit Sub

            _LineList = New List(Of _Line)
            For Each ObjID As SelectedObject In LineSelectionSet
                Dim Ent As Entity = Trans.GetObject(ObjID.ObjectId, OpenMode.ForRead)
                Dim LayerNumberText As String = Ent.Layer.Remove(0, 1)
                ' Lines whose layer number falls outside 1 to 999 are ignored; under the "-####"
                ' filter, "-0000" and "-1234" are both skipped while "-0123" is kept.
                If IsNumeric(LayerNumberText) Then
                    Dim LayerNumber As Integer = CInt(Val(LayerNumberText))
                    If LayerNumber < 1 OrElse LayerNumber > 999 Then
                        Continue For
                    End If
                End If
                Select Case True
                    Case TypeOf Ent Is Line
                        Dim TempLine As Line = Ent
                        Dim NewLine As New _Line(TempLine)
                        _LineList.Add(NewLine)
                    Case TypeOf Ent Is Polyline
                        Dim TempLine As Polyline = Ent
                        ' Closed polylines are not collected.
                        If TempLine.Closed = False Then
                            Dim NewLine As New _Line(TempLine)
                            _LineList.Add(NewLine)
                        End If
                End Select
            Next

            ' Opened for write so SetLayerName can add layers.
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            Dim Count As Integer
            For Each ObjID As SelectedObject In TargetBlockSelectionSet
                Dim Ent As Entity = Trans.GetObject(ObjID.ObjectId, OpenMode.ForWrite)
                If TypeOf Ent Is BlockReference Then
                    ' Blocks on this layer, and on layers numbered 9000 to 9999, are left
                    ' untouched.
                    If Not Ent.Layer = "!임시텍스트" Then
                        Dim BaseNumberText As String = Ent.Layer.Remove(0, 1)
                        If IsNumeric(BaseNumberText) Then
                            Dim BaseNumber As Integer = CInt(Val(BaseNumberText))
                            If BaseNumber > 8999 AndAlso BaseNumber < 10000 Then
                                Continue For
                            End If
                        End If

                        ' Only references named "-Sol-E1" are numbered.
                        If CType(Ent, BlockReference).Name = "-Sol-E1" Then
                            Dim BaseBR As BlockReference = Ent
                            Dim NewBlockRef As New _Block(BaseBR, _LineList)

                            ' A nonzero Length converts to True, so only blocks that received a
                            ' code are moved; Count counts only successful moves.
                            If NewBlockRef.LayerName.Length Then
                                If NewBlockRef.SetLayerName(Trans, CadDB, LayerTable) Then
                                    Count += 1
                                End If
                                NewBlockRef = Nothing
                            End If
                        End If
                    End If
                End If
            Next

            Trans.Commit()


            Editor.WriteMessage(ControlChars.Lf & CommandName & " 완료! (" & Count & ")")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Lets the user pick objects, keeping only block references (DXF type 0 "Insert"); a cancelled
    ''' prompt or an empty selection returns Nothing.
    ''' </summary>
    Private Function GetBlock(ByRef Editor As Editor) As SelectionSet
        Dim TypeValueList(2) As TypedValue
        TypeValueList(0) = New TypedValue(-4, "<and")
        TypeValueList(1) = New TypedValue(0, "Insert")
        TypeValueList(2) = New TypedValue(-4, "and>")
        Dim Filter As New SelectionFilter(TypeValueList)

        Dim ObjPromptSelectionOptions As New PromptSelectionOptions
        ObjPromptSelectionOptions.MessageForAdding = ControlChars.Lf & " BlockReference 선택: "
        Dim ObjPromptSelectionResult As PromptSelectionResult = Editor.GetSelection(ObjPromptSelectionOptions, Filter)
        If Not ObjPromptSelectionResult.Status = PromptStatus.OK Then
            Return Nothing
        Else
            If ObjPromptSelectionResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return ObjPromptSelectionResult.Value
            End If
        End If
    End Function

    ''' <summary>
    ''' Selects, without prompting, every Line and LWPolyline that crosses the current view extents
    ''' and whose layer (DXF code 8) matches the wildcard "-####", a dash followed by four digits;
    ''' objects outside the visible area are ignored.
    ''' </summary>
    Private Function GetLineCurrentScreen(ByRef Editor As Editor) As SelectionSet
        Dim TypeValueList(6) As TypedValue
        TypeValueList(0) = New TypedValue(-4, "<and")

        ' 레이어중에 숫자 4자리인놈
        TypeValueList(1) = New TypedValue(8, "-####")

        TypeValueList(2) = New TypedValue(-4, "<or")
        TypeValueList(3) = New TypedValue(0, "LWPolyline")
        TypeValueList(4) = New TypedValue(0, "Line")
        TypeValueList(5) = New TypedValue(-4, "or>")
        TypeValueList(6) = New TypedValue(-4, "and>")
        Dim Filter As New SelectionFilter(TypeValueList)

        Dim CADScreenBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim ObjPromptSelectionResult As PromptSelectionResult = Editor.SelectCrossingWindow(CADScreenBox.MinPoint, CADScreenBox.MaxPoint, Filter)
        If Not ObjPromptSelectionResult.Status = PromptStatus.OK Then
            Return Nothing
        Else
            If ObjPromptSelectionResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return ObjPromptSelectionResult.Value
            End If
        End If
    End Function
End Class
End Namespace
