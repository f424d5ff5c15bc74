' Provides three AutoCAD commands that turn opening-size texts picked by the user into new drawing
' content at a point the user picks. WriteRealWindow draws one outline per parsed window side by
' side, with the Entry text centred above each outline. WindowOrDoorReinforceRod writes rod-length
' formulas, and WindowOrDoorReinforce writes grouped length formulas, as two-column text rows.
' Each command follows the same order: selection, insertion point, parsing each string with
' GetHoriVertByWindowText, then one transaction that writes to the current space and is committed
' only at the end. All three read the class fields _TextHeight and, for the last command,
' _WallTextLayerName, and each obtains its text style through SolTextStyle on every run.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Formula
Imports cytalia.Admin.AutoCad.Layer
Imports cytalia.Common.AutoCad.Version
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Partial Friend Class cCmd_WriteTextLineOnRectCenter

    '----------------------------------------------------------------------------------------------------------------------------------------------------------------
    '(S)   창호 그리기 '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub WriteRealWindow()
        ' CmdName is prefixed to every status message and is passed to the error writer, so each
        ' command's output can be told apart.
        Dim CmdName = "창호 그리기"
        Dim W_Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' A Nothing selection means nothing usable was picked, and the command stops before asking
        ' for a point.
        Dim W_SelectionSet = GetWindowTextAndWallUserSelection(W_Editor)
        If W_SelectionSet Is Nothing Then W_Editor.WriteMessage(vbLf & CmdName & " 선택 없음") : Exit Sub

        Dim tResult As PromptPointResult = W_Editor.GetPoint(vbLf & "삽입점 : ")    '사용자에게 삽입점을 입력받습니다.
        ' This parses as (Status = OK) = False, so cancelling or any answer other than a point
        ' ends the command without a message.
        If tResult.Status = PromptStatus.OK = False Then Exit Sub

        Dim W_InsertPoint As Point3d = tResult.Value
        Dim W_Database As Database = W_Editor.Document.Database    '현재 도면의 데이터베이스에 액세스합니다.

        ' All reads and writes share this transaction. Leaving by Exit Sub or by an exception
        ' before Commit disposes it uncommitted, so no partial output stays in the drawing.
        Using W_Transaction As Transaction = W_Database.TransactionManager.StartTransaction
            Try
                '(1) 문자와 닫힌Polyline 구하기
                Dim W_DBTextList As New List(Of DBText)
                Dim W_PolylineList As New List(Of cPolyline)
                ' Lines, arcs, polylines, circles and ellipses are wrapped as cPolyline, and
                ' DBText goes into its own list. Any other entity type in the selection is
                ' ignored.
                For Each W_SelectedObject As SelectedObject In W_SelectionSet
                    Dim W_Entity As Entity = W_Transaction.GetObject(W_SelectedObject.ObjectId, OpenMode.ForRead)
                    Select Case True
                        Case TypeOf W_Entity Is Line : Dim a = CType(W_Entity, Line) : W_PolylineList.Add(New cPolyline(a))
                        Case TypeOf W_Entity Is Arc : Dim a = CType(W_Entity, Arc) : W_PolylineList.Add(New cPolyline(a))
                        Case TypeOf W_Entity Is Polyline : Dim a = CType(W_Entity, Polyline) : W_PolylineList.Add(New cPolyline(a))
                        Case TypeOf W_Entity Is Circle : Dim a = CType(W_Entity, Circle) : W_PolylineList.Add(New cPolyline(a))
                        Case TypeOf W_Entity Is Ellipse : Dim a = CType(W_Entity, Ellipse) : W_PolylineList.Add(New cPolyline(a))
                        Case TypeOf W_Entity Is DBText : Dim a = CType(W_Entity, DBText) : W_DBTextList.Add(a)
                    End Select
                Next

                ' GetIntersectWindowTextList matches the texts against the collected curves. Each
                ' result supplies the string, the Entry and the layer name used below.
                Dim W_WindowTextList As List(Of WindowText) = WindowText.GetIntersectWindowTextList(W_Transaction, W_PolylineList, W_DBTextList)
                Dim W_WindowList As New List(Of Window)
                For Each W_WindowText As WindowText In W_WindowTextList
                    ' A string that does not parse into horizontal and vertical sizes is skipped.
                    ' Parsed sizes are multiplied by Unit.Length before the Window is built.
                    Dim W_HoriVert = GetHoriVertByWindowText(W_WindowText.TextString)
                    If W_HoriVert.IsNull Then Continue For
                    Dim W_Window As New Window(W_WindowText.Entry, W_HoriVert.Hori * Common.AutoCad.Unit.Length, W_HoriVert.Vert * Common.AutoCad.Unit.Length, W_WindowText.LayerName)
                    W_WindowList.Add(W_Window)
                Next
                ' This point is reached before anything is added to the drawing, so exiting here
                ' leaves the drawing unchanged.
                If W_WindowList.Count = 0 Then W_Editor.WriteMessage(vbLf & CmdName & " 작성 대상 없음") : Exit Sub
                ' Windows are ordered by layer name, then by Entry, then by ascending area.
                ' Example: on one layer, two windows with Entry W1 and areas 2.0 and 3.0 give 2.0
                ' first, and any window on layer A comes before every window on layer B. This
                ' order is also the left-to-right drawing order.
                W_WindowList.Sort(
                        Function(a, b)
                            If a.LayerName = b.LayerName Then
                                If a.Entry = b.Entry Then Return a.Area.CompareTo(b.Area)
                                Return a.Entry.CompareTo(b.Entry)
                            Else
                                Return a.LayerName.CompareTo(b.LayerName)
                            End If
                        End Function
                    )

                '(1)&(2) 레이어 및 BlockTableRecord 설정
                Dim W_BlockTableRecord As BlockTableRecord = W_Transaction.GetObject(W_Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim W_LayerTable As LayerTable = W_Transaction.GetObject(W_Database.LayerTableId, OpenMode.ForWrite)
                ' The temporary text layer is set up before the loop because every Entry text is
                ' placed on it.
                CreateLayer(W_Transaction, W_Database, W_LayerTable, "!임시텍스트", 255)
                Dim W_ObjectIdTextStyle As ObjectId = SolTextStyle.CreateStyleSolArial(W_Transaction, W_Database.TextStyleTableId)
                ' This is the width per length unit of the style at _TextHeight. Multiplying it by
                ' gfLenH of a string estimates how wide that string will be drawn.
                Dim W_WidthTextStyle = SolTextStyle.GetWidth(_TextHeight, W_ObjectIdTextStyle)
                Dim W_WindowCount = 0
                ' W_Pt is the running insertion point. It moves right by each window's HoriOrLong,
                ' so the outlines sit next to each other with no gap.
                Dim W_Pt As Point3d = W_InsertPoint

                '(2) 창호 그리기
                For Each W_Window As Window In W_WindowList
                    'Polyline 작성
                    Dim W_Polyline = W_Window.GetNewPolylineByInsertPoint(W_Pt)
                    W_BlockTableRecord.AppendEntity(W_Polyline)
                    W_Transaction.AddNewlyCreatedDBObject(W_Polyline, True)

                    '입력된 Entry가 있으면..
                    If String.IsNullOrEmpty(W_Window.Entry) = False Then
                        ' The estimated text width centres the Entry over the outline, and the
                        ' text is placed one text height above the point. Example: Pt.X = 0,
                        ' HoriOrLong = 1200 and width 300 give X = 0 + 600 - 150 = 450.
                        Dim W_WidthSpace = W_WidthTextStyle * gfLenH(W_Window.Entry)

                        'Entry 문자 생성
                        Dim W_InsertPointEntry As New Point3d(W_Pt.X + W_Window.HoriOrLong / 2 - W_WidthSpace / 2, W_Pt.Y + _TextHeight, W_Pt.Z)

                        Dim W_DBTextEntry As New DBText With {
                            .TextString = W_Window.Entry,
                            .Layer = "!임시텍스트",
                            .Height = _TextHeight,
                            .ColorIndex = gCAD_COLOR_BYLAYER,
                            .Position = W_InsertPointEntry
                        }
                        ' The style is applied after construction through SetTextStyleId rather
                        ' than in the initializer.
                        SetTextStyleId(W_DBTextEntry, W_ObjectIdTextStyle)
                        W_BlockTableRecord.AppendEntity(W_DBTextEntry)
                        W_Transaction.AddNewlyCreatedDBObject(W_DBTextEntry, True)
                    End If

                    ' The next window starts where this one's HoriOrLong ends. This happens
                    ' whether or not an Entry text was written.
                    W_Pt = New Point3d(W_Pt.X + W_Window.HoriOrLong, W_Pt.Y, W_Pt.Z)
                    ' The count includes windows without an Entry, so it equals the number of
                    ' outlines drawn.
                    W_WindowCount += 1
                Next

                'Transaction
                W_Transaction.Commit()
                W_Editor.WriteMessage(vbLf & CmdName & " 완료! (" & W_WindowCount.ToString & " 개)")

            Catch ex As Exception
                ' Any failure, including one from GetIntersectWindowTextList or an outline
                ' builder, is reported here, and the uncommitted transaction discards everything
                ' added so far.
                Admin.AutoCad.Editor.WriteMessageError(W_Editor, CmdName, ex)

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Kind sets the rod unit length: 2.0 for windows and 1.0 for doors. Any other kind returns
    ''' before the user is prompted.
    ''' </summary>
    Public Sub WindowOrDoorReinforceRod(ByVal Kind As ReinforceKind)
        Dim CmdName, FilterText As String
        Dim RodUnitLength As Double
        Select Case Kind
            Case ReinforceKind.Window : CmdName = "창 철근 보강(삽입점)" : RodUnitLength = 2.0
            Case ReinforceKind.Door : CmdName = "문 철근 보강(삽입점)" : RodUnitLength = 1.0
            Case Else : Exit Sub
        End Select
        Dim W_Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim W_SelectionSet = GetWindowTextUserSelection(W_Editor, CmdName)
        If W_SelectionSet Is Nothing Then W_Editor.WriteMessage(vbLf & CmdName & " 선택 없음") : Exit Sub

        Dim tResult As PromptPointResult = W_Editor.GetPoint(vbLf & "삽입점 : ")    '사용자에게 삽입점을 입력받습니다.
        If tResult.Status = PromptStatus.OK = False Then Exit Sub

        Dim W_InsertPoint As Point3d = tResult.Value
        ' "-0001" is used as the filter text of the resulting _LayerText and is passed to
        ' CreateLayerSolNumberType.
        FilterText = "-0001"
        ' DecCurrent sets the rounding precision of the sizes and is also handed to _LayerText.
        Dim DecCurrent = GetDecCurrent()
        Dim W_Database As Database = W_Editor.Document.Database    '현재 도면의 데이터베이스에 액세스합니다.

        Using W_Transaction As Transaction = W_Database.TransactionManager.StartTransaction
            Try
                'List(Of String)
                Dim W_ReinforceList As New List(Of String)
                Dim W_Count As Integer
                Dim 철근 As String
                For Each w_SelectedObject As SelectedObject In W_SelectionSet
                    ' DirectCast expects every selected object to be DBText. Any other type raises
                    ' an exception, which the Catch below reports without committing.
                    Dim W_DBText As DBText = DirectCast(W_Transaction.GetObject(w_SelectedObject.ObjectId, OpenMode.ForRead), DBText)
                    Dim W_HoriVert = GetHoriVertByWindowText(W_DBText.TextString)
                    If W_HoriVert.IsNull Then Continue For
                    ' Sizes are rounded half away from zero. Example: with DecCurrent = 1, 1.25
                    ' becomes 1.3 and 1.24 becomes 1.2, and these rounded values are what appear
                    ' in the formula.
                    Dim W_Hori = Math.Round(W_HoriVert.Hori, DecCurrent, MidpointRounding.AwayFromZero)
                    Dim W_Vert = Math.Round(W_HoriVert.Vert, DecCurrent, MidpointRounding.AwayFromZero)
                    철근 = "(" & W_Hori & "*" & RodUnitLength & "+" & W_Vert & "*2+2.4*" & RodUnitLength * 2 & ")*2"
                    ' Each text adds "(H*R+V*2+2.4*(2R))*2", where R is the rod unit length.
                    ' Example: H = 1.2, V = 1.5 gives "(1.2*2+1.5*2+2.4*4)*2" for a window and
                    ' "(1.2*1+1.5*2+2.4*2)*2" for a door. The terms are later joined with "+" in
                    ' selection order.
                    W_ReinforceList.Add(철근)
                    ' W_Count counts only texts that parsed, so it is the number reported on
                    ' success.
                    W_Count += 1
                Next
                ' Nothing has been written yet, so exiting here leaves the drawing unchanged.
                If W_ReinforceList.Count = 0 Then W_Editor.WriteMessage(vbLf & CmdName & " 작성 대상 없음") : Exit Sub
                철근 = String.Join("+", W_ReinforceList.ToArray)

                'Add Layer Info
                Dim W_LayerInfo As New _LayerText(FilterText, String.Empty, Nothing, String.Empty, 철근, Nothing, Nothing, DecCurrent)

                '(1)&(2) 레이어 및 BlockTableRecord 설정
                Dim W_BlockTableRecord As BlockTableRecord = W_Transaction.GetObject(W_Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim W_LayerTable As LayerTable = W_Transaction.GetObject(W_Database.LayerTableId, OpenMode.ForWrite)
                Dim W_ObjectIdTextStyle As ObjectId = SolTextStyle.CreateStyleSolArial(W_Transaction, W_Database.TextStyleTableId)
                Dim W_WidthTextStyle = SolTextStyle.GetWidth(_TextHeight, W_ObjectIdTextStyle)
                ' The estimated width of the Area string decides where the second column starts.
                Dim W_Width1 = W_WidthTextStyle * gfLenH(W_LayerInfo.Area)

                '(1) "!솔규격" Layer
                CreateLayer(W_Transaction, W_Database, W_LayerTable, "!솔규격")
                ' The first text goes on "!솔규격", and the second goes on whatever layer _LayerText
                ' reports in its Layer property.
                CreateLayerSolNumberType(W_Transaction, W_Database, W_LayerTable, FilterText)

                Dim StX, Stx2, Sty As Double
                StX = W_InsertPoint.X
                ' The second column starts after the Area text plus one more W_WidthTextStyle as a
                ' gap. Example: X = 0, Width1 = 10 and WidthTextStyle = 2.5 give 12.5. The row
                ' sits one text height below the picked point.
                Stx2 = StX + W_Width1 + W_WidthTextStyle
                Sty = W_InsertPoint.Y - _TextHeight
                '벽체, 개구부 2, 확장 면적
                Dim W_CreatedDBText As New DBText
                Dim W_InsertPoint2 As New Point3d(StX, Sty, W_InsertPoint.Z)

                ' The left text shows the _LayerText Area value.
                W_CreatedDBText.TextString = W_LayerInfo.Area
                W_CreatedDBText.Layer = "!솔규격"
                W_CreatedDBText.Height = _TextHeight
                W_CreatedDBText.ColorIndex = gCAD_COLOR_BYLAYER
                W_CreatedDBText.Position = W_InsertPoint2
                SetTextStyleId(W_CreatedDBText, W_ObjectIdTextStyle)
                W_BlockTableRecord.AppendEntity(W_CreatedDBText)
                W_Transaction.AddNewlyCreatedDBObject(W_CreatedDBText, True)

                Dim W_CreatedDBText2 As New DBText
                Dim W_InsertPoint3 As New Point3d(Stx2, Sty, W_InsertPoint.Z)

                ' The right text shows the AreaFormula value produced from the joined formula.
                W_CreatedDBText2.TextString = W_LayerInfo.AreaFormula
                W_CreatedDBText2.Layer = W_LayerInfo.Layer
                W_CreatedDBText2.Height = _TextHeight
                W_CreatedDBText2.ColorIndex = gCAD_COLOR_BYLAYER
                W_CreatedDBText2.Position = W_InsertPoint3
                SetTextStyleId(W_CreatedDBText2, W_ObjectIdTextStyle)
                W_BlockTableRecord.AppendEntity(W_CreatedDBText2)
                W_Transaction.AddNewlyCreatedDBObject(W_CreatedDBText2, True)

                'Transaction
                W_Transaction.Commit()
                W_Editor.WriteMessage(vbLf & CmdName & " 완료! (" & W_Count.ToString & " 개)")

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(W_Editor, CmdName, ex)

            End Try
        End Using
    End Sub


    ''' <summary>
    ''' This groups openings instead of listing each one. Every opening adds to a count keyed by
    ''' "H+V*2", and for windows only, a second count is keyed by the rounded H alone. Each group
    ''' list becomes one two-column text row.
    ''' </summary>
    Public Sub WindowOrDoorReinforce(ByVal Kind As ReinforceKind)
        Dim CmdName As String
        Select Case Kind
            Case ReinforceKind.Window : CmdName = "창 충진"
            Case ReinforceKind.Door : CmdName = "문 충진"
            Case Else : Exit Sub
        End Select
        Dim W_Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim W_SelectionSet = GetWindowTextUserSelection(W_Editor, CmdName)
        If W_SelectionSet Is Nothing Then W_Editor.WriteMessage(vbLf & CmdName & " 선택 없음") : Exit Sub

        Dim tResult As PromptPointResult = W_Editor.GetPoint(vbLf & "삽입점 : ")    '사용자에게 삽입점을 입력받습니다.
        If tResult.Status = PromptStatus.OK = False Then Exit Sub

        Dim W_InsertPoint As Point3d = tResult.Value
        Dim FilterText = "-0001"
        ' The width-sum row, which exists for windows only, uses the wall text layer name as its
        ' filter text instead of "-0001".
        Dim FilterTextWindowHoriSum As String = _WallTextLayerName
        Dim DecCurrent = GetDecCurrent()
        Dim W_Database As Database = W_Editor.Document.Database    '현재 도면의 데이터베이스에 액세스합니다.

        Using W_Transaction As Transaction = W_Database.TransactionManager.StartTransaction
            Try
                '(1)창1 및 창2 철근 구하기
                Dim W_ReinforceDictionary1 As New Dictionary(Of String, Integer)
                ' These keys are rounded Double widths, so openings whose widths round to the same
                ' value are counted as one key.
                Dim W_ReinforceDictionary2 As New Dictionary(Of Double, Integer)
                Dim W_Count As Integer
                For Each w_SelectedObject As SelectedObject In W_SelectionSet
                    Dim W_DBText As DBText = DirectCast(W_Transaction.GetObject(w_SelectedObject.ObjectId, OpenMode.ForRead), DBText)
                    Dim W_HoriVert = GetHoriVertByWindowText(W_DBText.TextString)
                    If W_HoriVert.IsNull Then Continue For
                    ' Rounding happens before keying, so sizes that differ only beyond DecCurrent
                    ' decimals fall into the same group. Example: with DecCurrent = 1, widths 1.21
                    ' and 1.24 both become 1.2.
                    Dim W_Hori = Math.Round(W_HoriVert.Hori, DecCurrent, MidpointRounding.AwayFromZero)
                    Dim W_Vert = Math.Round(W_HoriVert.Vert, DecCurrent, MidpointRounding.AwayFromZero)

                    Dim 철근 = W_Hori & "+" & W_Vert & "*2"

                    ' Counts start at 1 on first sight and rise by one on each repeat of the
                    ' identical string.
                    If W_ReinforceDictionary1.ContainsKey(철근) Then
                        W_ReinforceDictionary1(철근) += 1
                    Else
                        W_ReinforceDictionary1.Add(철근, 1)
                    End If

                    If Kind = ReinforceKind.Window Then
                        If W_ReinforceDictionary2.ContainsKey(W_Hori) Then
                            W_ReinforceDictionary2(W_Hori) += 1
                        Else
                            W_ReinforceDictionary2.Add(W_Hori, 1)
                        End If
                    End If
                Next

                'Add Layer Info(창1)
                Dim W_LayerTextList As New List(Of _LayerText)
                If W_ReinforceDictionary1.Count > 0 Then
                    ' A count of one keeps the term as it is, and larger counts are wrapped as
                    ' "(term)*n". Example: 1.2x1.5 twice and 0.9x1.5 once give "(1.2+1.5*2)*2" and
                    ' "0.9+1.5*2", joined with "+".
                    Dim W_List As New List(Of String) : W_List.AddRange(W_ReinforceDictionary1.Keys.ToArray)
                    Dim W_StringList As New List(Of String)
                    For Each 철근 In W_List
                        Dim 수량 As Integer = W_ReinforceDictionary1(철근)
                        Select Case 수량
                            Case 0
                                Continue For
                            Case 1
                                W_StringList.Add(철근)
                            Case Else
                                If 철근.Contains("+") Then
                                    W_StringList.Add("(" & 철근 & ")*" & 수량)
                                Else
                                    W_StringList.Add(철근 & "*" & 수량)
                                End If
                        End Select
                        ' W_Count increases once per distinct group, not once per text. In window
                        ' mode, the groups of both lists are added together in the reported total.
                        W_Count += 1
                    Next
                    ' This exit comes before any entity is created, so the transaction is dropped
                    ' without changes.
                    If W_StringList.Count = 0 Then W_Editor.WriteMessage(vbLf & CmdName & " 작성 대상 없음") : Exit Sub
                    Dim W_철근List As String = String.Join("+", W_StringList.ToArray)
                    Dim W_LayerText As New _LayerText(FilterText, String.Empty, Nothing, String.Empty, W_철근List, Nothing, Nothing, DecCurrent)
                    W_LayerTextList.Add(W_LayerText)
                End If

                If Kind = ReinforceKind.Window Then
                    'Add Layer Info(창2)
                    If W_ReinforceDictionary2.Count > 0 Then
                        Dim W_List As New List(Of Double) : W_List.AddRange(W_ReinforceDictionary2.Keys.ToArray)
                        ' Subtracting the comparison from zero sorts widths in descending order.
                        ' Example: {0.9:1, 1.2:2} gives "1.2*2+0.9".
                        W_List.Sort(Function(a, b) 0 - a.CompareTo(b))
                        Dim W_StringList As New List(Of String)
                        For Each 철근 In W_List
                            Dim 수량 As Integer = W_ReinforceDictionary2(철근)
                            Select Case 수량
                                Case 0
                                    Continue For
                                Case 1
                                    W_StringList.Add(철근)
                                Case Else
                                    W_StringList.Add(철근 & "*" & 수량)
                            End Select
                            W_Count += 1
                        Next
                        Dim W_철근List As String = String.Join("+", W_StringList.ToArray)
                        ' The width-sum formula becomes a second _LayerText, so window mode writes
                        ' two rows.
                        Dim W_LayerText As New _LayerText(FilterTextWindowHoriSum, String.Empty, Nothing, String.Empty, W_철근List, Nothing, Nothing, DecCurrent)
                        W_LayerTextList.Add(W_LayerText)
                    End If
                End If

                ' This guards against ending up with no row to write before any layer or style
                ' work starts.
                If W_LayerTextList.Count = 0 Then W_Editor.WriteMessage(vbLf & CmdName & " 작성 대상 없음") : Exit Sub

                '(1)&(2) 레이어 및 BlockTableRecord 설정
                Dim W_BlockTableRecord As BlockTableRecord = W_Transaction.GetObject(W_Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim W_LayerTable As LayerTable = W_Transaction.GetObject(W_Database.LayerTableId, OpenMode.ForWrite)
                Dim W_ObjectIdTextStyle As ObjectId = SolTextStyle.CreateStyleSolArial(W_Transaction, W_Database.TextStyleTableId)
                Dim W_WidthTextStyle = SolTextStyle.GetWidth(_TextHeight, W_ObjectIdTextStyle)

                ' W_Width takes the widest Area text of all rows, so every row's second column
                ' starts at the same X.
                Dim W_Width As Double
                For Each W_LayerInfo As _LayerText In W_LayerTextList
                    Dim W_Width1 = W_WidthTextStyle * gfLenH(W_LayerInfo.Area)
                    If W_Width < W_Width1 Then W_Width = W_Width1
                Next

                '(1) "!솔규격" Layer
                CreateLayer(W_Transaction, W_Database, W_LayerTable, "!솔규격")
                CreateLayerSolNumberType(W_Transaction, W_Database, W_LayerTable, FilterText)
                ' The extra filter layer call is needed only when the window width-sum row exists.
                If Kind = ReinforceKind.Window Then CreateLayerSolNumberType(W_Transaction, W_Database, W_LayerTable, FilterTextWindowHoriSum)

                Dim StX, Stx2, Sty As Double
                StX = W_InsertPoint.X
                ' As in the rod command, the gap after the widest Area text is one
                ' W_WidthTextStyle.
                Stx2 = StX + W_Width + W_WidthTextStyle
                Sty = W_InsertPoint.Y - _TextHeight

                '벽체, 개구부 2, 확장 면적
                For Each W_LayerInfo As _LayerText In W_LayerTextList
                    Dim W_CreatedDBText As New DBText
                    Dim W_InsertPoint2 As New Point3d(StX, Sty, W_InsertPoint.Z)

                    W_CreatedDBText.TextString = W_LayerInfo.Area
                    W_CreatedDBText.Layer = "!솔규격"
                    W_CreatedDBText.Height = _TextHeight
                    W_CreatedDBText.ColorIndex = gCAD_COLOR_BYLAYER
                    W_CreatedDBText.Position = W_InsertPoint2
                    SetTextStyleId(W_CreatedDBText, W_ObjectIdTextStyle)
                    W_BlockTableRecord.AppendEntity(W_CreatedDBText)
                    W_Transaction.AddNewlyCreatedDBObject(W_CreatedDBText, True)

                    Dim W_CreatedDBText2 As New DBText
                    Dim W_InsertPoint3 As New Point3d(Stx2, Sty, W_InsertPoint.Z)

                    W_CreatedDBText2.TextString = W_LayerInfo.AreaFormula
                    W_CreatedDBText2.Layer = W_LayerInfo.Layer
                    W_CreatedDBText2.Height = _TextHeight
                    W_CreatedDBText2.ColorIndex = gCAD_COLOR_BYLAYER
                    W_CreatedDBText2.Position = W_InsertPoint3
                    SetTextStyleId(W_CreatedDBText2, W_ObjectIdTextStyle)
                    W_BlockTableRecord.AppendEntity(W_CreatedDBText2)
                    W_Transaction.AddNewlyCreatedDBObject(W_CreatedDBText2, True)

                    ' Each following row is placed two text heights lower, leaving one text height
                    ' of space between rows.
                    Sty -= _TextHeight * 2
                Next

                'Transaction
                W_Transaction.Commit()
                ' The reported number is the group count, not the number of selected texts.
                W_Editor.WriteMessage(vbLf & CmdName & " 완료! (" & W_Count.ToString & " 개)")

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(W_Editor, CmdName, ex)

            End Try
        End Using
    End Sub
End Class
End Namespace
