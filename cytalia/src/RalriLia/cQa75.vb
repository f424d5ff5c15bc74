' Writes text labels next to selected block references on "-####" layers, taking the text from
' each block's extension-dictionary entry. Run opens one transaction and sets the shared fields
' _Trans, _BlockRecord, _FontHeight and _ItemList, which GetItemListAtScreen, FindItems and
' WriteText read, so those helpers only work when called from inside Run. Lines, arcs and
' polylines visible on screen are collected once and matched to each block by whether an end point
' falls in its extents. One label per matched layer is stacked downward from the block's
' lower-right corner, and nothing is kept unless Commit is reached.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Public Class cQa75 : Inherits MelteLorCommand

        Private _Trans As Transaction
        Private _BlockRecord As BlockTableRecord
        Private _FontUnitWidth As Double
        Private _FontHeight As Double
        Private _ItemList As List(Of _Item)

        ''' <summary>
        ''' _Item keeps only a curve's layer and two end points, copied when the list is built, so
        ''' matching never reopens the entity.
        ''' </summary>
        Private Class _Item
            Public LayerName As String
            Public StartPoint As Point3d
            Public EndPoint As Point3d

            Public Sub New(ByRef Line As Line)
                With Line
                    LayerName = .Layer
                    StartPoint = .StartPoint
                    EndPoint = .EndPoint
                End With
            End Sub

            Public Sub New(ByRef Polyline As Polyline)
                With Polyline
                    LayerName = .Layer
                    ' Only the polyline's start and end points are kept; its inner vertices take
                    ' no part in matching.
                    StartPoint = CType(Polyline, Curve).StartPoint
                    EndPoint = CType(Polyline, Curve).EndPoint
                End With
            End Sub

            Public Sub New(ByRef Arc As Arc)
                With Arc
                    LayerName = .Layer
                    ' For an arc these are the points at its start and end angles, not its center.
                    StartPoint = CType(Arc, Curve).StartPoint
                    EndPoint = CType(Arc, Curve).EndPoint
                End With
            End Sub

            ''' <summary>
            ''' An item matches a box when either end point lies inside it according to
            ''' gfIsContainBoxPoint_Round; a curve crossing the box with both ends outside does not
            ''' match.
            ''' </summary>
            Function IsContain(MinPoint As Point3d, MaxPoint As Point3d) As Boolean
                Return (RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, StartPoint) OrElse
                    RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, EndPoint))
            End Function
        End Class

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sCommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            Admin.AutoCad.Editor.WriteMessage(oEditor, sCommandName)
            Dim oDB As Database = oEditor.Document.Database

            _Trans = oDB.TransactionManager.StartTransaction
            Try

                ' Exit Sub here still runs Finally, which disposes the uncommitted transaction.
                Dim SelSet As SelectionSet = GetUserSelectionBlock(oEditor)
                If SelSet Is Nothing Then Exit Sub

                ' Curves are gathered once, from the current screen only, so a selected block
                ' lying off screen finds no curves and gets the plain label.
                _ItemList = GetItemListAtScreen(oEditor)
                ' Nothing means no such curves were on screen, and the command then stops without
                ' writing any labels even though blocks were picked.
                If _ItemList Is Nothing Then Exit Sub

                ' i counts the texts written and is reported in the completion message.
                Dim i As Integer = 0
                ' Val returns 0 for an empty or non-numeric stored value, so the height then falls
                ' back to 50.
                _FontHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
                If _FontHeight = 0 Then _FontHeight = 50

                Dim oTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(_Trans, oDB.TextStyleTableId)
                _FontUnitWidth = Admin.AutoCad.SolTextStyle.GetWidth(_FontHeight, oTextStyleId)

                ' Labels go into the current space, which is opened for write once and reused by
                ' every WriteText call.
                _BlockRecord = _Trans.GetObject(oDB.CurrentSpaceId, OpenMode.ForWrite)

                For Each SelObj As SelectedObject In SelSet
                    Dim BlkRef As BlockReference = _Trans.GetObject(SelObj.ObjectId, OpenMode.ForWrite)
                    Dim sContent As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, BlkRef)
                    ' Blocks with no entry value are skipped and get no label.
                    If sContent.Length = 0 Then Continue For

                    ' The anchor is the lower-right corner of the block's best-fit extents, with Z
                    ' taken from the maximum point; WriteText puts the first line one font height
                    ' below it.
                    Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(BlkRef)
                    Dim MinPoint As Point3d = Extents.MinPoint
                    Dim MaxPoint As Point3d = Extents.MaxPoint
                    Dim oInsertPoint As New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z)

                    ' Items is Nothing when no curve end point lies in the extents, and the block
                    ' then gets a single label on layer "!임시텍스트".
                    Dim Items = FindItems(MinPoint, MaxPoint)
                    If Items Is Nothing Then

                        Dim sText As String = sContent
                        WriteText(oInsertPoint, sText, "!임시텍스트", oTextStyleId)
                        i += 1
                    Else
                        ' Counts matched curves per layer. LayerDic maps each layer name to its
                        ' index in LayersList, so a repeated layer increments the existing count;
                        ' these indices are only read before the sort below.
                        Dim LayersList As New List(Of _Layer)
                        Dim LayerDic As New Dictionary(Of String, Integer)
                        For Each item In Items
                            Dim sLayerName As String = item.LayerName
                            If LayerDic.ContainsKey(sLayerName) Then
                                Dim iLayerIndex As Integer = LayerDic(sLayerName)
                                LayersList(iLayerIndex).Count += 1
                            Else
                                Dim oLayer As New _Layer
                                oLayer.LayerName = sLayerName
                                oLayer.Count = 1
                                LayerDic.Add(sLayerName, LayersList.Count)
                                LayersList.Add(oLayer)
                            End If
                        Next

                        ' Labels are written in layer-name order; String.CompareTo compares using
                        ' the current culture.
                        LayersList.Sort(Function(a, b)
                                            Return a.LayerName.CompareTo(b.LayerName)
                                        End Function)

                        Dim oPoint As Point3d = oInsertPoint
                        For Each Layer In LayersList
                            Dim sText As String
                            ' One curve gives the bare content and more give a multiplier, so
                            ' content A with three curves on layer L1 is written as "(A)*3" on L1.
                            If Layer.Count = 1 Then
                                sText = sContent
                            Else
                                sText = "(" & sContent & ")*" & Layer.Count.ToString
                            End If
                            ' Each call returns where the next label goes, so the labels for one
                            ' block stack downward.
                            oPoint = WriteText(oPoint, sText, Layer.LayerName, oTextStyleId)
                            i += 1
                        Next

                    End If
                Next

                _Trans.Commit()
                oEditor.WriteMessage(vbLf & sCommandName & " 완료! (" & i.ToString & ")")

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(oEditor, sCommandName, ex)
            Finally
                _Trans.Dispose()
            End Try

        End Sub

        Private Class _Layer
            Public LayerName As String
            Public Count As Integer
        End Class

        ''' <summary>
        ''' Places the text one font height below InsertPoint and returns a point two more heights
        ''' below that, so successive labels are three heights apart. With height 50 and an anchor
        ''' at Y 1000, the first text sits at 950, the next anchor is 850, and the next text is at
        ''' 800.
        ''' </summary>
        Private Function WriteText(InsertPoint As Point3d, Text As String, LayerName As String, TextStyleId As ObjectId) As Point3d
            Dim oPoint As New Point3d(InsertPoint.X, InsertPoint.Y - _FontHeight, InsertPoint.Z)
            Dim oText = New DBText()
            oText.TextString = Text
            oText.Layer = LayerName
            oText.Height = _FontHeight
            oText.Position = oPoint
            Common.AutoCad.Version.SetTextStyleId(oText, TextStyleId)

            _BlockRecord.AppendEntity(oText)
            ' AddNewlyCreatedDBObject ties the text to _Trans, so it is discarded if the
            ' transaction is disposed without Commit.
            _Trans.AddNewlyCreatedDBObject(oText, True)

            Dim MinPoint As Point3d = oText.GeometricExtents.MinPoint
            Dim MaxPoint As Point3d = oText.GeometricExtents.MaxPoint

            Return New Point3d(oPoint.X, oPoint.Y - _FontHeight * 2, oPoint.Z)

        End Function

        ''' <summary>
        ''' Prompts for block references on layers named "-" followed by four digits, since "#"
        ''' matches one digit in AutoCAD wildcards; it returns Nothing on cancel or an empty pick.
        ''' </summary>
        Private Function GetUserSelectionBlock(ByRef Editor As Editor) As SelectionSet

            Dim filterList As TypedValue() = New TypedValue() {
                                                  New TypedValue(DxfCode.Operator, "<and"),
                                                  New TypedValue(DxfCode.LayerName, "-####"),
                                                  New TypedValue(DxfCode.Start, "Insert"),
                                                  New TypedValue(DxfCode.Operator, "and>")
                                              }

            Dim selOptions = New PromptSelectionOptions() With {.MessageForAdding = vbLf & "'-####' BlockReference 선택: "}
            Dim selFilter As New SelectionFilter(filterList)
            Dim selRes As PromptSelectionResult = Editor.GetSelection(selOptions, selFilter)

            If selRes.Status <> PromptStatus.OK Then Return Nothing
            If selRes.Value.Count = 0 Then Return Nothing
            Return selRes.Value

        End Function

        ''' <summary>
        ''' Collects lines, arcs and lightweight polylines on the same "-####" layers that cross the
        ''' current screen rectangle, returning Nothing when none are found so Run can stop.
        ''' </summary>
        Private Function GetItemListAtScreen(ByRef Editor As Editor) As List(Of _Item)

            Dim oBlankItemList As List(Of _Item) = Nothing

            Dim oFilter As TypedValue() = New TypedValue() {
                                                  New TypedValue(DxfCode.Operator, "<and"),
                                                  New TypedValue(DxfCode.LayerName, "-####"),
                                                  New TypedValue(DxfCode.Operator, "<or"),
                                                  New TypedValue(DxfCode.Start, "LWPolyline"),
                                                  New TypedValue(DxfCode.Start, "Line"),
                                                  New TypedValue(DxfCode.Start, "Arc"),
                                                  New TypedValue(DxfCode.Operator, "or>"),
                                                  New TypedValue(DxfCode.Operator, "and>")
                                              }
            Dim oFilterSelSet = New SelectionFilter(oFilter)

            Dim oSolAreaBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oSelRes As PromptSelectionResult = Editor.SelectCrossingWindow(oSolAreaBox.MinPoint, oSolAreaBox.MaxPoint, oFilterSelSet)

            If oSelRes.Status <> PromptStatus.OK Then Return oBlankItemList
            If oSelRes.Value.Count = 0 Then Return oBlankItemList
            oBlankItemList = New List(Of _Item)

            For Each oSelected As SelectedObject In oSelRes.Value
                Dim oEntity As Entity = _Trans.GetObject(oSelected.ObjectId, OpenMode.ForRead)
                Dim oItem As _Item = Nothing
                ' Select Case True takes the first case whose TypeOf test holds; LWPolyline
                ' entities arrive as the Polyline class.
                Select Case True
                    Case TypeOf oEntity Is Polyline
                        Dim oPolyline As Polyline = CType(oEntity, Polyline)
                        oItem = New _Item(oPolyline)
                    Case TypeOf oEntity Is Line
                        Dim oLine As Line = CType(oEntity, Line)
                        oItem = New _Item(oLine)
                    Case TypeOf oEntity Is Arc
                        Dim oArc As Arc = CType(oEntity, Arc)
                        oItem = New _Item(oArc)
                End Select
                oBlankItemList.Add(oItem)
            Next

            Return oBlankItemList
        End Function

        ''' <summary>
        ''' Returns an array of the curves with an end point in the given box, or Nothing instead of
        ''' an empty array when none match, which Run tests to choose the plain label.
        ''' </summary>
        Private Function FindItems(MinPoint As Point3d, MaxPoint As Point3d) As _Item()
            Dim oItemList As New List(Of _Item)
            For Each oItem As _Item In _ItemList
                If oItem.IsContain(MinPoint, MaxPoint) Then
                    oItemList.Add(oItem)
                End If
            Next

            If oItemList.Count = 0 Then Return Nothing
            Dim arr(oItemList.Count - 1) As _Item
            oItemList.CopyTo(arr)
            Return arr

        End Function


    End Class

End Namespace
