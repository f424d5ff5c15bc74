' Counts how many times each distinct text string appears among the text a user selects on one
' layer at one height, then writes a sorted tally table at a point the user picks. Run chooses the
' read and write layers and the text heights for one of two modes and passes them to RunKind.
' RunKind gets the selection through GetTextUserSelection, tallies the strings into _TextAndColor
' entries, and writes a count entity and a text entity for each entry inside one transaction.
' Nothing is committed unless the whole write loop finishes.
Imports System.Runtime.InteropServices.Marshal
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad

Namespace RalriLia
Class cCmd_WriteSymbolCount

    ''' <summary>
    ''' Holds one distinct string, the color index of the first selected text that carried it, and
    ''' how many selected texts carried it. A new entry starts at 1 because it is created on the
    ''' first occurrence.
    ''' </summary>
    Private Class _TextAndColor

        Public Text As String
        Public ColorIndex As Integer
        Public Count As Integer

        Public Sub New(Text As String, ColorIndex As Integer)
            Me.Text = Text
            Me.ColorIndex = ColorIndex
            Me.Count = 1
        End Sub

        Public Sub AddCount()
            Me.Count += 1
        End Sub

    End Class

    Public Sub Run(Index As Integer)

        Select Case Index

            Case 0
                Dim WriteTextHeight1 As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
                ' Length = Nothing compares against 0, so only an empty setting falls back to the
                ' default. The 200.0 default is stored as a string and parsed back by Val, which
                ' also gives 0 for non-numeric text.
                If WriteTextHeight1.Length = Nothing Then WriteTextHeight1 = 200.0
                Dim EntryTextHeight As Double = Val(WriteTextHeight1)

                Dim WriteTextHeight2 As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
                If WriteTextHeight2.Length = Nothing Then WriteTextHeight2 = 200.0
                Dim SymbolTextHeight As Double = Val(WriteTextHeight2)

                ' The entry height filters which texts are read, while the separate copy height
                ' sizes the table that is written.
                RunKind("!솔부호", "!솔규격", EntryTextHeight, SymbolTextHeight, "부호표 만들기")

            Case 1
                Dim WriteTextHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
                If WriteTextHeight.Length = Nothing Then WriteTextHeight = 200.0
                Dim TmpSymbolTextHeight As Double = Val(WriteTextHeight)

                ' This mode reads and writes on the same layer with one height, so the table texts
                ' it writes also match its own selection filter on a later run.
                RunKind("!임시텍스트", "!임시텍스트", TmpSymbolTextHeight, TmpSymbolTextHeight, "창호 부호표 만들기")

        End Select

    End Sub

    Private Sub RunKind(ReadLayerName As String, WriteLayerName As String,
                        ReadTextHeight As Double, WriteTextHeight As Double,
                        Description As String)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, Description)
        Dim Database As Database = Editor.Document.Database

        Using tr As Transaction = Database.TransactionManager.StartTransaction()

            Try
                Dim UserSelection As SelectionSet = GetTextUserSelection(Editor, ReadLayerName, ReadTextHeight)
                ' Leaving the Using block here disposes the transaction without Commit, so nothing
                ' changes when the user cancels or selects nothing.
                If UserSelection Is Nothing Then Exit Sub

                Dim opts As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                Dim points As PromptPointResult = Editor.GetPoint(opts)
                ' 5100 is the OK value of PromptStatus, and any other status ends the command.
                If points.Status <> 5100 Then Exit Sub

                Dim StartPoint As Point3d = points.Value

                Dim ActiveBlock As BlockTableRecord = tr.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim VariableCount As Integer = 0

                '임시리스트
                Dim dic_TextAndColor As New Dictionary(Of String, Integer)
                Dim List_TextAndColor As New List(Of _TextAndColor)

                For Each AcEntSel As SelectedObject In UserSelection

                    Dim DbText As DBText = tr.GetObject(AcEntSel.ObjectId, OpenMode.ForRead)

                    Dim Text As String = DbText.TextString

                    ' The dictionary maps each string to its index in the list, so a repeat is
                    ' counted in place without searching the list. A duplicate keeps the color of
                    ' the first text seen.
                    If dic_TextAndColor.ContainsKey(Text) Then

                        Dim ListIndex As Integer = dic_TextAndColor(Text)

                        List_TextAndColor(ListIndex).AddCount()

                    Else

                        List_TextAndColor.Add(New _TextAndColor(Text, DbText.ColorIndex))
                        dic_TextAndColor.Add(Text, List_TextAndColor.Count - 1)

                    End If

                Next

                '정렬후 쓰기
                List_TextAndColor.Sort(Function(a, b) a.Text.CompareTo(b.Text))

                Dim StyleId As ObjectId = SolTextStyle.CreateStyleSolArial(tr, Database.TextStyleTableId)
                ' OneByteWidth is the width of one character at the write height in this style,
                ' and it is used to offset the count column.
                Dim OneByteWidth As Double = SolTextStyle.GetWidth(WriteTextHeight, StyleId)

                ' At this point the entries are sorted by String.CompareTo, which compares by
                ' culture, so rows come out in culture-aware alphabetical order.
                Dim CurX As Double = StartPoint.X
                Dim CurY As Double = StartPoint.Y
                Dim CurZ As Double = StartPoint.Z

                For Each _TextAndColor As _TextAndColor In List_TextAndColor

                    ' Moving down one height before each row and again after it leaves rows two
                    ' heights apart, with the first row a full height below the picked point.
                    CurY -= WriteTextHeight
                    'CountText
                    Dim CountText As String = _TextAndColor.Count.ToString
                    ' Example: a count of 12 with character width w gives 3w, so the count starts
                    ' 3w left of the picked X, leaving about a one-character gap before the text
                    ' column.
                    Dim CountTextWidth As Double = OneByteWidth * (CountText.Length + 1)

                    Dim AcText_Count As New DBText()
                    AcText_Count.TextString = CountText
                    AcText_Count.Height = WriteTextHeight
                    AcText_Count.Layer = WriteLayerName
                    AcText_Count.ColorIndex = _TextAndColor.ColorIndex
                    AcText_Count.Position = New Point3d(CurX - CountTextWidth, CurY, CurZ)
                    SetTextStyleId(AcText_Count, StyleId)
                    ActiveBlock.AppendEntity(AcText_Count)
                    tr.AddNewlyCreatedDBObject(AcText_Count, True)

                    'Text
                    Dim AcText As New DBText
                    AcText.TextString = _TextAndColor.Text
                    AcText.Height = WriteTextHeight
                    AcText.Layer = WriteLayerName
                    AcText.ColorIndex = _TextAndColor.ColorIndex
                    AcText.Position = New Point3d(CurX, CurY, CurZ)
                    SetTextStyleId(AcText, StyleId)
                    ActiveBlock.AppendEntity(AcText)
                    tr.AddNewlyCreatedDBObject(AcText, True)

                    ' VariableCount ends as the number of distinct strings, not the number of
                    ' selected texts.
                    VariableCount += 1
                    CurY -= WriteTextHeight

                Next

                tr.Commit()
                Editor.WriteMessage($"{vbLf}{Description} 완료! ({VariableCount.ToString} 개)")

            Catch ex As Exception
                ' An exception skips Commit, so the disposed transaction keeps no entity from this
                ' run.
                Admin.AutoCad.Editor.WriteMessageError(Editor, Description, ex)
            End Try

        End Using

    End Sub

    Private Function GetTextUserSelection(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, LayerName As String,
                                          TextHeight As Double) As SelectionSet

        ' Code 40 (DxfCode.Real) matches the text height exactly, so a text whose height differs
        ' even slightly from the setting is not offered for selection.
        Dim FilterList As TypedValue() = New TypedValue(4) {
                    New TypedValue(CType(DxfCode.Operator, Short), "<and"),
                    New TypedValue(CType(DxfCode.LayerName, Short), LayerName),
                    New TypedValue(CType(DxfCode.Start, Short), "Text"),
                    New TypedValue(CType(DxfCode.Real, Short), TextHeight),
                    New TypedValue(CType(DxfCode.Operator, Short), "and>")
                    }

        Dim SelectOption As New PromptSelectionOptions()
        SelectOption.MessageForAdding = vbLf & _
           " 문자('" & LayerName & "'레이어(크기:" & TextHeight.ToString & ")) 선택: "

        Dim SelFilter As New SelectionFilter(FilterList)
        Dim SelResult As PromptSelectionResult = Editor.GetSelection(SelectOption, SelFilter)

        ' Returning Nothing for both a cancel and an empty set lets the caller cover both cases
        ' with a single Nothing check.
        If SelResult.Status <> 5100 Then

            Return Nothing

        Else

            If SelResult.Value.Count = 0 Then

                Return Nothing

            Else

                Return SelResult.Value

            End If

        End If

    End Function

End Class
End Namespace
