' Labels circuit wires in AutoCAD with their distance from a panel board block. Run asks for one
' panel board block reference and reads its panel number and insertion point. It then keeps asking
' for lines, lightweight polylines or arcs, and writes a DBText at each wire's endpoint nearest
' the panel. The text holds either the straight distance or the X and Y offsets, divided by a
' shared unit length and joined to the panel number with "+". Run keeps the open transaction,
' target space and font height in fields that WriteText reads, so WriteText works only inside
' Run's loop.
Imports Autodesk.AutoCAD.Runtime
Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports AcDb = Autodesk.AutoCAD.DatabaseServices
Imports AcEd = Autodesk.AutoCAD.EditorInput
Imports AcGe = Autodesk.AutoCAD.Geometry
Namespace RalriLia
    Class cCmd_PanelBoard
        ''' <summary>
        ''' Direct makes the text a straight-line distance; any other value, such as WidhHeight,
        ''' makes it separate X and Y offsets. The value also picks the command name shown in
        ''' messages.
        ''' </summary>
        Public Enum WriteOption
            Direct
            WidhHeight
        End Enum
        ''' <summary>
        ''' Shared with WriteText. Run replaces it at the start of each selection round and disposes
        ''' it in Finally.
        ''' </summary>
        Private _Trans As AcDb.Transaction
        ''' <summary>
        ''' The current space, reopened for write in each round's transaction before WriteText
        ''' appends to it.
        ''' </summary>
        Private _BlockRecord As AcDb.BlockTableRecord
        Private _FontHeight As Double
        ''' <summary>
        ''' Number of decimal places kept when distances are rounded.
        ''' </summary>
        Private _DecimalPoint As Integer = 3
        ''' <summary>
        ''' The loop ends only when a selection is cancelled or comes back empty, or when an
        ''' exception occurs. Each of these paths returns False.
        ''' </summary>
        Public Function Run(ByVal WriteOption As cCmd_PanelBoard.WriteOption) As Boolean
            Dim Editor As AcEd.Editor = AcApp.DocumentManager.MdiActiveDocument.Editor
            Dim CommnadName As String
            If WriteOption = cytalia.RalriLia.cCmd_PanelBoard.WriteOption.Direct Then
                CommnadName = "분전반 문자 쓰기(매입)"
            Else
                CommnadName = "분전반 문자 쓰기(노출)"
            End If
            Admin.AutoCad.Editor.WriteMessage(Editor, CommnadName)
            Dim DB As AcDb.Database = Editor.Document.Database
            _Trans = DB.TransactionManager.StartTransaction
            Try
                Dim SelectionSet As AcEd.SelectionSet = GetUserSelectionBlock(Editor)
                If SelectionSet Is Nothing Then Return False
                '분전반 블록참조를 선택함
                Dim PanelBoardBlockRef As AcDb.BlockReference = CType(_Trans.GetObject(SelectionSet.Item(0).ObjectId, AcDb.OpenMode.ForRead), AcDb.BlockReference)
                ' The panel number is read from the block's extension dictionary and added to
                ' every text written later.
                Dim PanelNumber As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, PanelBoardBlockRef)
                Dim START_POINT As AcGe.Point3d = PanelBoardBlockRef.Position

                ' Val yields 0 for a missing or non-numeric setting, so the height falls back to
                ' 50.
                Dim FontHeight As Double = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
                If FontHeight = 0 Then FontHeight = 50
                _FontHeight = FontHeight
                Do
                    ' Each round gets a fresh transaction. The first disposal drops the one used
                    ' to read the panel block, whose values are already copied into PanelNumber
                    ' and START_POINT.
                    _Trans.Dispose()
                    _Trans = DB.TransactionManager.StartTransaction
                    Dim SelectionSet1 As AcEd.SelectionSet = GetUserSelectionLine(Editor)
                    If SelectionSet1 Is Nothing Then Return False
                    ' Fetched inside the loop because it must belong to the round's new
                    ' transaction.
                    _BlockRecord = CType(_Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite), AcDb.BlockTableRecord)
                    Dim SelectedObjectCount As Integer = 0

                    For Each SelectedObj As AcEd.SelectedObject In SelectionSet1
                        Dim tmpEnt As AcDb.Entity = CType(_Trans.GetObject(SelectedObj.ObjectId, AcDb.OpenMode.ForRead), AcDb.Entity)
                        Dim Layer As String = tmpEnt.Layer
                        Dim START_POINT2 As AcGe.Point3d
                        Dim END_POINT As AcGe.Point3d
                        ' The selection filter admits only these three types.
                        Select Case True
                            Case TypeOf tmpEnt Is AcDb.Polyline
                                Dim tmpLine As AcDb.Polyline = CType(tmpEnt, AcDb.Polyline)
                                START_POINT2 = tmpLine.StartPoint
                                END_POINT = tmpLine.EndPoint
                            Case TypeOf tmpEnt Is AcDb.Line
                                Dim tmpLine As AcDb.Line = CType(tmpEnt, AcDb.Line)
                                START_POINT2 = tmpLine.StartPoint
                                END_POINT = tmpLine.EndPoint
                            Case TypeOf tmpEnt Is AcDb.Arc
                                Dim tmpLine As AcDb.Arc = CType(tmpEnt, AcDb.Arc)
                                START_POINT2 = tmpLine.StartPoint
                                END_POINT = tmpLine.EndPoint
                        End Select
                        Dim START_POINT2_TO_LENGTH As Double = Common.AutoCad.Geometry.GetLineLength2d(START_POINT, START_POINT2)
                        Dim END_POINT_TO_LENGTH As Double = Common.AutoCad.Geometry.GetLineLength2d(START_POINT, END_POINT)
                        ' Chooses the endpoint nearer to the panel in 2D, and a tie goes to
                        ' END_POINT. For example, with the panel at (0,0) and a line from (500,0)
                        ' to (3000,0), the text lands at (500,0).
                        Dim CircuitPoint As AcGe.Point3d = If(START_POINT2_TO_LENGTH < END_POINT_TO_LENGTH, START_POINT2, END_POINT)
                        Dim Text As String
                        Select Case WriteOption
                            Case cCmd_PanelBoard.WriteOption.Direct
                                ' For example, if Unit.Length is 1000 and the nearest endpoint is
                                ' 1500 away, the result is 1.5 and the text is "1.5+" followed by
                                ' the panel number.
                                Dim CIRCUIT_NUM As String = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(START_POINT, CircuitPoint) / Common.AutoCad.Unit.Length, _DecimalPoint, MidpointRounding.AwayFromZero).ToString '최근접점 거리
                                Text = CIRCUIT_NUM & "+" & PanelNumber
                            Case Else
                                ' Offsets are taken as absolute values. With Unit.Length 1000, a
                                ' point at (1200,-300) from a panel at (0,0) gives "1.2+0.3+"
                                ' followed by the panel number.
                                Dim X As Double = Math.Round(Math.Abs(START_POINT.X - CircuitPoint.X) / Common.AutoCad.Unit.Length, _DecimalPoint, MidpointRounding.AwayFromZero)
                                Dim Y As Double = Math.Round(Math.Abs(START_POINT.Y - CircuitPoint.Y) / Common.AutoCad.Unit.Length, _DecimalPoint, MidpointRounding.AwayFromZero)
                                Text = X.ToString & "+" & Y.ToString & "+" & PanelNumber
                        End Select
                        ' The label takes the wire's own layer rather than the current layer.
                        WriteText(CircuitPoint, Text, Layer)
                        SelectedObjectCount += 1
                    Next

                    ' Committing each round keeps its texts even if a later round is cancelled or
                    ' fails.
                    _Trans.Commit()
                    Editor.WriteMessage(vbLf & CommnadName & " 완료! (" & SelectedObjectCount.ToString & " 개)")
                Loop
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommnadName, ex)
                Return False
            Finally
                ' Disposes whichever transaction is current, so texts from an unfinished round are
                ' not kept.
                _Trans.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Creates a text of height _FontHeight at InsertPoint. It depends on Run having set _Trans
        ''' and _BlockRecord for the current round.
        ''' </summary>
        Private Sub WriteText(ByVal InsertPoint As AcGe.Point3d, ByVal Text As String, LayerName As String)
            Dim DBText As New AcDb.DBText
            DBText.TextString = Text
            DBText.Layer = LayerName
            DBText.Height = _FontHeight
            DBText.Position = InsertPoint
            _BlockRecord.AppendEntity(DBText)
            ' Registering the text with the transaction makes it part of that round's commit.
            _Trans.AddNewlyCreatedDBObject(DBText, True)
        End Sub
        Private Function GetUserSelectionBlock(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            ' Accepts only block references (Insert) whose layer matches the "-####" pattern.
            Dim SelectionList() As AcDb.TypedValue = {
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
                            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")}
            Dim SelectionOptions As New AcEd.PromptSelectionOptions
            SelectionOptions.MessageForAdding = vbLf & "분전반(BlockReference) 선택: "
            Dim SelectionFilter As New AcEd.SelectionFilter(SelectionList)
            Dim SelectionResult As AcEd.PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFilter)
            ' Returns Nothing on cancel or on an empty selection, and Run treats that as the end
            ' of the command.
            If SelectionResult.Status <> AcEd.PromptStatus.OK _
                OrElse SelectionResult.Value.Count = 0 Then Return Nothing
            Return SelectionResult.Value
        End Function
        Private Function GetUserSelectionLine(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            ' Uses the same layer pattern as the block filter, combined with an OR over the three
            ' wire types.
            Dim SelectionList() As AcDb.TypedValue = {
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
                            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
                            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
                            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")}

            Dim SelectionOptions As New AcEd.PromptSelectionOptions
            SelectionOptions.MessageForAdding = vbLf & "회로(Line, _AcDatabaseServices.Polyline, _AcDatabaseServices.Arc) 선택: "
            Dim SelectionFilter As New AcEd.SelectionFilter(SelectionList)
            Dim SelectionResult As AcEd.PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFilter)
            If SelectionResult.Status <> AcEd.PromptStatus.OK _
                OrElse SelectionResult.Value.Count = 0 Then Return Nothing
            Return SelectionResult.Value
        End Function
    End Class
End Namespace
