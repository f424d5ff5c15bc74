' Defines a set of drawing commands, each a MelteLorCommand subclass whose Run override is the
' entry point. Most Run bodies only construct another command object and call one of its methods
' with fixed arguments, so the real behaviour lives in those classes. Three commands do their own
' work: cQa107 stretches one end of a picked two-vertex polyline to meet another polyline on the
' same layer, cQa109 tallies the entry strings of selected entities and writes them as sorted
' count/text rows, and cQa111 replaces arcs, circles and ellipses with polylines. Those three
' share one shape: write the start message, open a transaction, prompt for a selection, change the
' drawing and commit. Finally always disposes the transaction, so an early Return or an exception
' discards the changes.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia

    Public Class cQa102 '-- 슬래브 도면 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            ' A new cCmd_DrawingSlab is built on every invocation, so no state carries over
            ' between runs of this command.
            Dim iDrawingFlat As New cCmd_DrawingSlab
            iDrawingFlat.Run()
        End Sub
    End Class

    Public Class cQa103 '-- 텍스트 연속 이동 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iMove As New cCmd_WriteSymbolText
            iMove.RunTextMove()
        End Sub
    End Class

    Public Class cQa104 '-- 산블럭 평단면 배관 브레이스 에러 표시
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_TraceLine
            ' cCmd_TraceLine is also used by cQa110, which calls RunEntryText instead of
            ' RunSanBlockError.
            iInstance.RunSanBlockError()
        End Sub
    End Class

    Public Class cQa105 '-- (면적표)영역박스 솔빔 데이타 자동설정
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_AreaBoxNordatoText
            ' The fixed arguments False and ExcelOption.Construct select which variant of RunExcel
            ' this command runs.
            iInstance.RunExcel(False, cCmd_AreaBoxNordatoText.ExcelOption.Construct)
        End Sub
    End Class

    Public Class cQa106 '-- (면적표)영역박스 스켈레톤 색상 변경 설정
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cSymbolColorChange
            iInstance.RunFloor()
        End Sub
    End Class

    Public Class cQa107 '-- 거더의 에지를 연장한다.
        Inherits MelteLorCommand
        ''' <summary>
        ''' Search distance in drawing units, read in Run before SetGirderReform uses it. An
        ''' intersection must lie within this distance of a girder end, and the change in length
        ''' must stay under it.
        ''' </summary>
        Private _FindOffsetGirder As Double
        Public Overrides Sub Run()
            Dim iEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' The message text is looked up by this class's type name, so renaming the class
            ' changes the text gQACommands returns.
            Dim iFunctionString As String = gQACommands.GetCommandText(Me.GetType().Name)
            Admin.AutoCad.Editor.WriteMessage(iEditor, iFunctionString)
            ' The transaction starts before the prompts. Every Return below still reaches Finally,
            ' which disposes it uncommitted and so abandons any edits.
            Dim iTrans As Transaction = iEditor.Document.Database.TransactionManager.StartTransaction
            Try
                ' Only the first selected object is used; the prompt is single-pick, so the set
                ' holds one polyline.
                Dim iGirderSS As SelectionSet = GetPolylineByUser(iEditor)
                If iGirderSS Is Nothing Then Return

                Dim iGirderPolyline As Polyline = iTrans.GetObject(iGirderSS(0).ObjectId, OpenMode.ForRead)
                ' Only two-vertex polylines are handled; anything else ends the command silently,
                ' without a completion message.
                If iGirderPolyline.NumberOfVertices <> 2 Then Return
                Dim iGirderObjectId As ObjectId = iGirderPolyline.ObjectId
                Dim iGirderLayerName As String = iGirderPolyline.Layer

                ' Candidates are the polylines on the picked girder's layer that touch the current
                ' view. The picked one itself is skipped in the loop below by comparing ObjectIds.
                Dim iAllGirderSS As SelectionSet = GetPolylineAtScreen(iEditor, iGirderLayerName)
                If iAllGirderSS Is Nothing Then Return

                ' GetSetting reads the VB application setting SOLNETAPI/Config/Find_Offset_Girder
                ' and falls back to 2000 when it is absent. Val turns a non-numeric stored value
                ' into 0, which makes every candidate fail the length check in SetGirderReform.
                _FindOffsetGirder = Val(GetSetting("SOLNETAPI", "Config", "Find_Offset_Girder", 2000))
                Dim iGirderBase As New _Girder(iGirderPolyline)
                Dim iGirderList As New List(Of _Girder)
                For Each iID As SelectedObject In iAllGirderSS
                    If iGirderObjectId.Equals(iID.ObjectId) = True Then Continue For
                    Dim iEntity As Entity = iTrans.GetObject(iID.ObjectId, OpenMode.ForRead)
                    Dim iLayerName As String = iEntity.Layer
                    ' The selection filter admits only LWPolyline, so the implicit narrowing from
                    ' Entity to Polyline holds for each selected object.
                    Dim iGirderPolyline1 As Polyline = iEntity
                    If iGirderPolyline1.NumberOfVertices <> 2 Then Continue For
                    Dim iGirderCompare As New _Girder(iGirderPolyline1)
                    iGirderList.Add(iGirderCompare)
                Next

                ' The same screen extents used for the crossing selection also limit where an
                ' accepted intersection may fall.
                Dim iScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(iEditor)
                SetGirderReform(iGirderBase, iGirderList, iScreenSize)
                ' IsEdited is set whenever an off-girder intersection passes the length check,
                ' even if the endpoint was already there. The polyline is then reopened for write,
                ' and both vertices are rewritten from X and Y only.
                If iGirderBase.IsEdited = True Then
                    Dim iReformPolyline As Polyline = iTrans.GetObject(iGirderBase.ObjectId, OpenMode.ForWrite)
                    iReformPolyline.SetPointAt(0, New Point2d(iGirderBase.Point1.X, iGirderBase.Point1.Y))
                    iReformPolyline.SetPointAt(1, New Point2d(iGirderBase.Point2.X, iGirderBase.Point2.Y))
                    iTrans.Commit()
                    Admin.AutoCad.Editor.WriteMessageComplete(iEditor, iFunctionString)
                Else
                    ' Without an edit the transaction is never committed, so Dispose in Finally
                    ' rolls it back.
                    iEditor.WriteMessage(vbLf & iFunctionString & " 완료! (수정 없음)")
                End If
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(iEditor, iFunctionString, ex)
            Finally
                iTrans.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Walks the candidates in list order and moves at most one end of Girder per candidate.
        ''' Point1, Point2 and Length are updated in place, so later candidates are tested against
        ''' the already-moved girder.
        ''' </summary>
        Private Sub SetGirderReform(ByRef Girder As _Girder, ByRef GirderList As List(Of _Girder), ByVal ScreenSize As Admin.AutoCad.SolAreaBox)
            For iCount As Integer = 0 To GirderList.Count - 1
                Dim iCompareGirder As _Girder = GirderList(iCount)
                Dim iInterSectPoint As Point3d = gfGetIntersectBeamBeam(iCompareGirder.Point1, iCompareGirder.Point2, Girder.Point1, Girder.Point2)
                ' Point3d is a structure, so Nothing here is the default origin point. An
                ' intersection result equal to (0,0,0) is treated as no intersection.
                If iInterSectPoint = Nothing Then Continue For
                If gfIsContainBoxPoint(ScreenSize.MinPoint, ScreenSize.MaxPoint, iInterSectPoint) = False Then Continue For
                ' Skips an intersection that is farther than _FindOffsetGirder from both ends.
                ' With the default of 2000, a point 1000 from one end is kept even when it is 4000
                ' from the other.
                If Common.AutoCad.Geometry.GetLineLength2d(iInterSectPoint, Girder.Point1) > _FindOffsetGirder AndAlso Common.AutoCad.Geometry.GetLineLength2d(iInterSectPoint, Girder.Point2) > _FindOffsetGirder Then Continue For
                ' A box of plus or minus 0.0001 around the intersection is the tolerance test: if
                ' the girder segment passes through the box, the intersection lies on the girder
                ' itself.
                Dim iLeastPoint As New Point3d(iInterSectPoint.X - 0.0001, iInterSectPoint.Y - 0.0001, iInterSectPoint.Z)
                Dim iMostPoint As New Point3d(iInterSectPoint.X + 0.0001, iInterSectPoint.Y + 0.0001, iInterSectPoint.Z)
                Dim iEdgeGirderPoint As Boolean = False '--- 에지 거더 수정이 필요하다!!!
                Dim iLineLength As Double
                Dim iPoint1First As Boolean '--- True = Point1이 길이(Length)의 기점이다.
                If gfIsIntersectBoxLine(iLeastPoint, iMostPoint, Girder.Point1, Girder.Point2) = True Then
                    ' The intersection is on the girder, so iLineLength equals Length,
                    ' iResizeLength becomes 0 and the girder is left unchanged.
                    iLineLength = Girder.Length
                Else '--- 중앙에서 만나지 않는다!!! (즉 에지 거더가 아니라 폐합루프가 된다)
                    iEdgeGirderPoint = True
                    ' The intersection is beyond an end. The end farther from it stays as the
                    ' anchor, and iLineLength is the would-be new length measured from that
                    ' anchor.
                    Dim iLength1 As Double = Common.AutoCad.Geometry.GetLineLength2d(iInterSectPoint, Girder.Point1)
                    Dim iLength2 As Double = Common.AutoCad.Geometry.GetLineLength2d(iInterSectPoint, Girder.Point2)
                    If iLength1 > iLength2 Then
                        iLineLength = iLength1
                        iPoint1First = True
                    Else
                        iLineLength = iLength2
                        iPoint1First = False
                    End If
                End If
                ' Worked example: girder (0,0)-(5000,0) and intersection (6000,0). iLength1 = 6000
                ' and iLength2 = 1000, so Point1 anchors and iResizeLength = 5000 - 6000 = -1000.
                ' That is inside ±2000, so Point2 moves to (6000,0) and Length is reset to 6000.
                Dim iResizeLength As Double = Girder.Length - iLineLength
                ' A change of length equal to or beyond _FindOffsetGirder in either direction is
                ' rejected, which limits how far one end can be stretched.
                If Not (iResizeLength > -_FindOffsetGirder AndAlso iResizeLength < _FindOffsetGirder) Then Continue For
                If iEdgeGirderPoint = True Then
                    Girder.IsEdited = True
                    If iPoint1First = True Then
                        If Girder.Point2.Equals(iInterSectPoint) = False Then
                            Girder.Point2 = iInterSectPoint
                            ' ResetLength must follow any endpoint change, because Length is a
                            ' cached value that the next iteration reads.
                            Girder.ResetLength()
                        End If
                    Else
                        If Girder.Point1.Equals(iInterSectPoint) = False Then
                            Girder.Point1 = iInterSectPoint
                            Girder.ResetLength()
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Prompts for a single LWPolyline on layer "-0003" or "-0005". DXF code 8 is the layer, 0
        ''' the entity type, and -4 groups the conditions. Returns Nothing on cancel or an empty
        ''' set.
        ''' </summary>
        Private Function GetPolylineByUser(ByRef Editor As Editor) As SelectionSet
            Dim iFilter As TypedValue() = {
                                        New TypedValue(-4, "<and"),
                                        New TypedValue(-4, "<or"),
                                        New TypedValue(8, "-0003"),
                                        New TypedValue(8, "-0005"),
                                        New TypedValue(-4, "or>"),
                                        New TypedValue(0, "LWPolyline"),
                                        New TypedValue(-4, "and>")}
            Dim iSelectionFilter As New SelectionFilter(iFilter)
            Dim iOpts As New PromptSelectionOptions()
            iOpts.MessageForAdding = vbLf & "보(또는 옹벽)를 선택하세요!"
            iOpts.SingleOnly = True
            Dim iResult As PromptSelectionResult = Editor.GetSelection(iOpts, iSelectionFilter)
            If iResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If iResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return iResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Selects, without prompting, each LWPolyline on LayerName that lies in or crosses the
        ''' current screen window. Returns Nothing when the call fails or finds nothing.
        ''' </summary>
        Private Function GetPolylineAtScreen(ByRef Editor As Editor, LayerName As String) As SelectionSet
            Dim iFilter As TypedValue() = {
                                        New TypedValue(-4, "<and"),
                                        New TypedValue(-4, "<or"),
                                        New TypedValue(8, LayerName),
                                        New TypedValue(-4, "or>"),
                                        New TypedValue(0, "LWPolyline"),
                                        New TypedValue(-4, "and>")}
            Dim iSelectionFilter As New SelectionFilter(iFilter)
            Dim iScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim iResult As PromptSelectionResult = Editor.SelectCrossingWindow(iScreenSize.MinPoint, iScreenSize.MaxPoint, iSelectionFilter)
            If iResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If iResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return iResult.Value
                End If
            End If
        End Function

        ''' <summary>
        ''' Snapshot of a straight polyline: its ObjectId, start and end points and 2D length, plus
        ''' IsEdited to record whether SetGirderReform moved an end.
        ''' </summary>
        Private Class _Girder
            Public ObjectId As ObjectId
            Public Point1 As Point3d
            Public Point2 As Point3d
            Public Length As Double
            Public IsEdited As Boolean
            Public Sub New(ByRef Polyline As Polyline)
                Me.ObjectId = Polyline.ObjectId
                Me.Point1 = Polyline.StartPoint
                Me.Point2 = Polyline.EndPoint
                Me.Length = Common.AutoCad.Geometry.GetLineLength2d(Point1, Point2)
            End Sub
            Public Sub ResetLength()
                Me.Length = Common.AutoCad.Geometry.GetLineLength2d(Point1, Point2)
            End Sub
        End Class
    End Class

    Public Class cQa108 '-- 설치블럭(사양) 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iSelf As New cCmd_MakeSanBlock_PipeAttach
            ' Runs cCmd_MakeSanBlock_PipeAttach with WriteOption.SanItem and True as fixed
            ' arguments.
            iSelf.Run(cCmd_MakeSanBlock_PipeAttach.WriteOption.SanItem, True)
        End Sub
    End Class

    Public Class cQa109 '-- 엔트리 문자 순서대로 내림차순 출력
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim iFunctionString As String = gQACommands.GetCommandText(Me.GetType().Name)
            Admin.AutoCad.Editor.WriteMessage(iEditor, iFunctionString)
            Dim iDB As Database = iEditor.Document.Database
            Dim iTrans As Transaction = iDB.TransactionManager.StartTransaction
            Try
                ' The text height comes from the value stored under WRITECOPY_TEXTHEIGHT. An empty
                ' value falls back to 200, and Val yields 0 for non-numeric text.
                Dim iOptionString As String = Admin.AutoCad.ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                If iOptionString.Length = 0 Then iOptionString = 200
                Dim iTextHeight As Double = Val(iOptionString)
                Dim iSelectionSet As SelectionSet = GetUserSelection(iEditor)
                ' Returning here, or after a cancelled point prompt, leaves the transaction
                ' uncommitted, so nothing is drawn.
                If iSelectionSet Is Nothing Then Return

                Dim iPromptPointOptions As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                Dim iPromptPointResult As PromptPointResult = iEditor.GetPoint(iPromptPointOptions)
                If iPromptPointResult.Status <> PromptStatus.OK Then Return
                Dim iFirstPoint As Point3d = iPromptPointResult.Value

                ' The current space and the layer table are opened for write so rows can be
                ' appended, and the "!솔규격" layer exists before any text is assigned to it.
                Dim iBlockTableRecord As BlockTableRecord = iTrans.GetObject(iDB.CurrentSpaceId, OpenMode.ForWrite, False)
                Dim iLayerTable As LayerTable = iTrans.GetObject(iDB.LayerTableId, OpenMode.ForWrite, False)
                Admin.AutoCad.Layer.CreateLayer(iTrans, iDB, iLayerTable, "!솔규격")

                ' Keys are the entry strings exactly as read, so entries that differ only in case
                ' or spacing are counted separately. Entities with no entry are ignored.
                Dim iEntryTexts As New Dictionary(Of String, _Text)
                For Each iID As SelectedObject In iSelectionSet
                    Dim iEntity As Entity = iTrans.GetObject(iID.ObjectId, OpenMode.ForRead)
                    Dim iEntryText As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(iTrans, iEntity)
                    If iEntryText Is Nothing OrElse iEntryText.Length = 0 Then Continue For
                    Dim iEntry As String = iEntryText
                    If iEntryTexts.ContainsKey(iEntry) = True Then
                        iEntryTexts(iEntry).AddCount()
                    Else
                        iEntryTexts.Add(iEntry, New _Text(iEntry))
                    End If
                Next

                Dim iEntryTextList As New List(Of _Text)
                iEntryTextList.AddRange(iEntryTexts.Values)
                ' Sorts ascending with String.CompareTo, which follows the current culture's
                ' ordering.
                iEntryTextList.Sort(Function(a, b) a.Text.CompareTo(b.Text))

                Dim iStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(iTrans, iDB.TextStyleTableId)
                ' The character width derived from the height and style sizes the gap that puts
                ' each count to the left of its entry text.
                Dim iTextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(iTextHeight, iStyleId)
                Dim iX As Double = iFirstPoint.X
                Dim iY As Double = iFirstPoint.Y
                Dim iZ As Double = iFirstPoint.Z
                Dim iCount As Integer = 0
                For Each iText As _Text In iEntryTextList
                    ' Each row steps down one height before it is placed and one more after, so
                    ' rows sit two heights apart. With height 200 and a picked Y of 0, rows land
                    ' at -200, -600 and -1000.
                    iY = iY - iTextHeight
                    ' The gap is one width per digit of the count plus one. For a count of 12 and
                    ' a width of 150, the gap is 150 × 3 = 450, so the count starts 450 left of
                    ' the entry text.
                    Dim iTextGap As Double = iTextWidth * (iText.Count.ToString.Length + 1)

                    Dim iCountText As New DBText
                    iCountText.TextString = iText.Count.ToString
                    iCountText.Height = iTextHeight
                    iCountText.Layer = "!솔규격"
                    iCountText.ColorIndex = gCAD_COLOR_BYLAYER
                    iCountText.Position = New Point3d(iX - iTextGap, iY, iZ)
                    Common.AutoCad.Version.SetTextStyleId(iCountText, iStyleId)
                    iBlockTableRecord.AppendEntity(iCountText)
                    iTrans.AddNewlyCreatedDBObject(iCountText, True)

                    Dim iEntryText As New DBText
                    iEntryText.TextString = iText.Text
                    iEntryText.Height = iTextHeight
                    iEntryText.Layer = "!솔규격"
                    iEntryText.ColorIndex = gCAD_COLOR_BYLAYER
                    iEntryText.Position = New Point3d(iX, iY, iZ)
                    Common.AutoCad.Version.SetTextStyleId(iEntryText, iStyleId)
                    iBlockTableRecord.AppendEntity(iEntryText)
                    iTrans.AddNewlyCreatedDBObject(iEntryText, True)
                    iCount += 1
                    iY = iY - iTextHeight
                Next

                ' Commits only when at least one row was written. With no entries, everything done
                ' through iTrans, including the layer creation, is discarded.
                If iCount > 0 Then iTrans.Commit()
                ' iCount is the number of distinct entries written, not the total tally.
                iEditor.WriteMessage(vbLf & iFunctionString & " 완료! (" & iCount.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(iEditor, iFunctionString, ex)
            Finally
                iTrans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Matches any entity on a layer fitting "-####" (a dash then four digits in AutoCAD
        ''' wildcard syntax), or an LWPolyline on layer "!솔영역".
        ''' </summary>
        Private Function GetUserSelection(ByRef Editor As Editor) As SelectionSet
            Dim FilterValues As TypedValue() = {
                New TypedValue(-4, "<or"),
                New TypedValue(-4, "<and"),
                New TypedValue(8, "-####"),
                New TypedValue(-4, "and>"),
                New TypedValue(-4, "<and"),
                New TypedValue(8, "!솔영역"),
                New TypedValue(0, "LWPolyline"),
                New TypedValue(-4, "and>"),
                New TypedValue(-4, "or>")}

            Dim iOpts As New PromptSelectionOptions()
            iOpts.MessageForAdding = vbLf & "'-####', '!솔영역' 레이어 폴리선 선택: "
            Dim FilterList As New SelectionFilter(FilterValues)
            Dim Result As PromptSelectionResult = Editor.GetSelection(iOpts, FilterList)
            If Result.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If Result.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return Result.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Holds one distinct entry string and how many selected entities carried it. Count starts
        ''' at 1 because an instance is only made on the first occurrence.
        ''' </summary>
        Private Class _Text
            Public Text As String
            Public Count As Integer
            Public Sub New(ByVal Text As String)
                Me.Text = Text
                Me.Count = 1
            End Sub
            Public Sub AddCount()
                Count += 1
            End Sub
        End Class
    End Class

    Public Class cQa110 '-- 엔트리 문자 읽고 해당 폴리선을 만든다.
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_TraceLine
            iInstance.RunEntryText()
        End Sub
    End Class

    Public Class cQa111 '-- 원,호 겹선을 폴리선으로 변환
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim iFunctionString As String = gQACommands.GetCommandText(Me.GetType().Name)
            Admin.AutoCad.Editor.WriteMessage(iEditor, iFunctionString)
            Dim iDB As Database = iEditor.Document.Database
            Dim iTrans As Transaction = iDB.TransactionManager.StartTransaction
            Try
                Dim iSelectionSet As SelectionSet = GetUserSelection(iEditor)
                If iSelectionSet Is Nothing Then Return

                ' Opened for write because each converted polyline is appended to the current
                ' space inside this loop.
                Dim iBlockTableRecord As BlockTableRecord = iTrans.GetObject(iDB.CurrentSpaceId, OpenMode.ForWrite)
                Dim iLegacyObjectId As New ObjectIdCollection
                Dim iCount As Integer
                For Each iID As SelectedObject In iSelectionSet
                    Dim iEntity As Entity = iTrans.GetObject(iID.ObjectId, OpenMode.ForRead)
                    Dim iPolyline As Polyline
                    ' Select Case True runs the first Case whose TypeOf test holds. Any other
                    ' entity type skips conversion, so nothing is appended or erased for it.
                    Select Case True
                        Case TypeOf iEntity Is Arc : iPolyline = gfGetConvertToPolylineOld(DirectCast(iEntity, Arc))
                        Case TypeOf iEntity Is Circle : iPolyline = gfGetConvertToPolylineOld(DirectCast(iEntity, Circle))
                        Case TypeOf iEntity Is Ellipse : iPolyline = gfGetConvertToPolylineOld(DirectCast(iEntity, Ellipse))
                        Case Else : Continue For
                    End Select
                    iBlockTableRecord.AppendEntity(iPolyline)
                    iTrans.AddNewlyCreatedDBObject(iPolyline, True)
                    ' The entry is copied in upper case from the original to the new polyline; an
                    ' empty entry is not written.
                    Dim iEntry As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(iTrans, iEntity).ToUpper
                    If iEntry.Length > 0 Then Admin.AutoCad.ExtDict.SetEntityEntryValue(iTrans, iPolyline, iEntry)
                    iCount += 1
                    ' The source was opened ForRead, so UpgradeOpen is needed before Erase. Its id
                    ' is kept for ReclaimMemory after the commit.
                    iEntity.UpgradeOpen()
                    iEntity.Erase()
                    iLegacyObjectId.Add(iEntity.ObjectId)
                Next
                iTrans.Commit()
                ' Runs only after Commit, once the erasures are final, and receives the ids of the
                ' erased originals.
                Common.AutoCad.[Erase].ReclaimMemory(iEditor, iLegacyObjectId)
                iEditor.WriteMessage(vbLf & iFunctionString & " 완료! (" & iCount.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(iEditor, iFunctionString, ex)
            Finally
                iTrans.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Prompts for arcs, circles and ellipses, limited to layers matching "-####". Returns
        ''' Nothing on cancel or an empty selection.
        ''' </summary>
        Private Function GetUserSelection(ByRef Editor As Editor) As SelectionSet
            Dim FilterValues As TypedValue() = {
                New TypedValue(-4, "<and"),
                New TypedValue(8, "-####"),
                New TypedValue(-4, "<or"),
                New TypedValue(0, "Arc"),
                New TypedValue(0, "Circle"),
                New TypedValue(0, "Ellipse"),
                New TypedValue(-4, "or>"),
                New TypedValue(-4, "and>")}
            Dim iOpts As New PromptSelectionOptions()
            iOpts.MessageForAdding = vbLf & "원,타원,호 선택: "
            Dim FilterList As New SelectionFilter(FilterValues)
            Dim Result As PromptSelectionResult = Editor.GetSelection(iOpts, FilterList)
            If Result.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If Result.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return Result.Value
                End If
            End If
        End Function

    End Class

    Public Class cQa112 '-- 디바이스 색상 변경
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iColorChange As New cCmd_ColorChange
            ' cQa112 and cQa113 share cCmd_ColorChange.Run and differ only in the ObjectType
            ' passed: Block here, NoneBlock in cQa113.
            iColorChange.Run(cCmd_ColorChange.ObjectType.Block)
        End Sub
    End Class

    Public Class cQa113 '-- 디바이스 색상 원점 변경
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iColorChange As New cCmd_ColorChange
            iColorChange.Run(cCmd_ColorChange.ObjectType.NoneBlock)
        End Sub
    End Class

    Public Class cQa114 '-- 배관 폴리선 엔트리/사양 태깅 클립보드 복사(엔트리)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_ClipBoard
            ' cQa114 and cQa115 use the same cCmd_ClipBoard type, calling TagSanCopy_ByEntry here
            ' and TagSanCopy_ByCodeText in cQa115.
            iInstance.TagSanCopy_ByEntry()
        End Sub
    End Class

    Public Class cQa115 '-- 배관 폴리선 엔트리/사양 태깅 클립보드 복사(사양)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_ClipBoard
            iInstance.TagSanCopy_ByCodeText()
        End Sub
    End Class

    Public Class cQa116 '-- 슬래브 선택후 옹벽만 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iWork As New cCmd_DrawingGirderAndWall
            ' Run_BySlab_DrawWall is shared with cQa117: this command passes True and cQa117
            ' passes False.
            iWork.Run_BySlab_DrawWall(True)
        End Sub
    End Class

    Public Class cQa117 '-- 슬래브 선택후 경사도면 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iWork As New cCmd_DrawingGirderAndWall
            iWork.Run_BySlab_DrawWall(False)
        End Sub
    End Class

    Public Class cQa118 '-- 슬래브 선택후 거더와 옹벽 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iWork As New cCmd_DrawingGirderAndWall
            ' Run_BySlab_AtSlab_Draw is shared with cQa119, which passes False instead of True.
            iWork.Run_BySlab_AtSlab_Draw(True)
        End Sub
    End Class

    Public Class cQa119 '-- 슬래브 선택후 전체 구조도 그리기(벽 경사도 포함)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iWork As New cCmd_DrawingGirderAndWall
            iWork.Run_BySlab_AtSlab_Draw(False)
        End Sub
    End Class

    Public Class cQa120 '-- 벽체 그리기 창호 폴리선에서 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_DrawingGirderAndWall
            ' cQa120 and cQa121 call the Run_ByVarDic entry points of cCmd_DrawingGirderAndWall
            ' rather than the Run_BySlab ones used by cQa116 to cQa119.
            iInstance.Run_ByVarDic_DrawWindow()
        End Sub
    End Class

    Public Class cQa121 '-- 폴리선내부 벽체/유리 경사도 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_DrawingGirderAndWall
            iInstance.Run_ByVarDic_AtPolyline_Draw(True, "")
        End Sub
    End Class

End Namespace
