' Turns tab-separated clipboard text, such as copied spreadsheet cells, into a new list in an
' Access database: one record in the list recordset plus one dictionary record per usable row.
' Paste runs the steps in order: GetLines reads and splits the clipboard, the first row's field
' count is checked, CreateNewList adds the list record and keeps its key in _ListKey, and
' PasteLines writes each row under that key. The form, database and recordsets come from the
' caller and are only referenced here.
Imports cytalia.Sol

Namespace RalriLia
    Friend Class cExcelSanEntryDicExcelPaste
        Private Const _FieldCount As Integer = 7
        Private _ListKey As Integer
        Private _DB As Microsoft.Office.Interop.Access.Dao.Database
        Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Private _DicRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Private _OwnerForm As System.Windows.Forms.Form
        Private Const _WORKNAME As String = "엑셀 복사내용 붙이기"

        Public Sub New(ByRef Frm As System.Windows.Forms.Form, ByRef DB As Microsoft.Office.Interop.Access.Dao.Database,
                       ByRef ListRS As Microsoft.Office.Interop.Access.Dao.Recordset,
                       ByRef DicRS As Microsoft.Office.Interop.Access.Dao.Recordset)
            _OwnerForm = Frm
            _DB = DB
            _ListRS = ListRS
            _DicRS = DicRS
        End Sub
        ''' <summary>
        ''' Only drops the references; closing the database and recordsets stays with the caller.
        ''' </summary>
        Public Sub Dispose()
            _OwnerForm = Nothing
            _DicRS = Nothing
            _ListRS = Nothing
            _DB = Nothing
        End Sub

        Public Function Paste() As Boolean
            Dim Lines() As String = GetLines()
            If Lines Is Nothing Then Return False
            If Lines.Length < 1 Then Return False
            ' The new list is stored only after the first row's field count is checked, so a
            ' rejected paste leaves no empty list behind.
            ' Only the first line is checked here. Later lines with another field count are
            ' skipped in PasteLines.
            Dim l() As String = Lines(0).Split(vbTab)
            If l.Length <> _FieldCount Then
                MessageBox.Show("자재코드/명칭/규격/단위/요소/색상/산식 7개 필드영역이 아닙니다.", _WORKNAME)
                Return False
            End If
            If Not CreateNewList() Then Return False
            PasteLines(Lines)

            Return True
        End Function
        ''' <summary>
        ''' Seeks on the 명칭 index for an unused name: "새 목록", then "새 목록 1", "새 목록 2" and so on, so
        ''' if the first two exist the third is used. 화면순서 is the current row count of 목록 plus one,
        ''' placing the new list last.
        ''' </summary>
        Private Function CreateNewList() As Boolean
            Const UNIQUE_IN_NAME As String = "새 목록"
            '\\리스트 키 작성
            Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset
            RS = _ListRS
            RS.Index = "명칭"
            Dim tmpName As String
            Dim tmpStrings As String = ""
            Dim tmpNumber As Integer = 0
            Do
                tmpName = UNIQUE_IN_NAME & tmpStrings
                RS.Seek("=", tmpName)
                If RS.NoMatch Then
                    Exit Do
                Else
                    tmpNumber += 1
                    tmpStrings = " " & tmpNumber.ToString
                End If
            Loop


            Dim RecCount = _DB.OpenRecordset("Select Count(*) From 목록")
            Dim ScreenOrder As Integer
            ScreenOrder = RecCount.Fields(0).Value + 1
            RecCount.Close()

            Try
                RS.AddNew()
                ' The key is read after AddNew and before Update, so it is the value the new
                ' record gets; PasteLines links every row to it.
                _ListKey = CInt(RS.Fields("키").Value)
                RS.Fields("명칭").Value = tmpName
                RS.Fields("화면순서").Value = ScreenOrder
                RS.Update(, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message, _WORKNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            RS = Nothing
            Return True
        End Function
        ''' <summary>
        ''' Rows without seven fields, or with an empty 자재코드 once spaces are removed, are skipped
        ''' silently. A row that fails on insert is reported by its 1-based line number and the loop
        ''' moves on.
        ''' </summary>
        Private Sub PasteLines(ByRef Lines() As String)
            Dim tmpScreenOrder As Integer = 1
            Dim tmpCount As Integer = 0
            Prinevik.PrinevikGeneral.gsStatus(_OwnerForm, "엑셀 복사내용 붙이기...")
            Dim CodeLen As Integer = 255

            For i = 0 To Lines.Length - 1
                Dim cel() As String = Lines(i).Split(vbTab)
                If cel.Length <> _FieldCount Then Continue For
                Dim Code As String = cel(0) & ""
                Code = Code.Replace(" ", "")
                If Code.Length > CodeLen Then Code = Prinevik.PrinevikGeneral.gfLeftH(Code, CodeLen)
                If Code.Length = 0 Then Continue For '// PASS(*)

                Dim Element As String = cel(4) & ""
                Element = Element.Replace(" ", "")
                If Element.Length > CodeLen Then Element = Prinevik.PrinevikGeneral.gfLeftH(Element, CodeLen)
                If Element.Length = 0 Then Element = Code '// PASS(*)

                Dim ColorIndex As String = cel(5) & ""
                ColorIndex = ColorIndex.Replace(" ", "")
                ' An empty cell gives 255; otherwise Val reads the leading number (0 if none) and
                ' the result is clamped to 0..255: "300" gives 255, "-5" gives 0, and "12.5" gives
                ' 12 because CInt rounds halves to even.
                Dim dColorIndex As Double = If(ColorIndex.Length = 0, 255, Val(ColorIndex))
                Dim Color As Integer
                If dColorIndex < 0 Then
                    Color = 0
                ElseIf dColorIndex > 255 Then
                    Color = 255
                Else
                    Color = CInt(dColorIndex)
                End If

                ' Unlike the code and element, name, size, unit and formula keep their spaces and
                ' are only shortened past CodeLen.
                Dim Name As String = cel(1) & ""
                If Name.Length > CodeLen Then Name = Prinevik.PrinevikGeneral.gfLeftH(Name, CodeLen)

                Dim Size As String = cel(2) & ""
                If Size.Length > CodeLen Then Size = Prinevik.PrinevikGeneral.gfLeftH(Size, CodeLen)

                Dim Unit As String = cel(3) & ""
                If Unit.Length > CodeLen Then Unit = Prinevik.PrinevikGeneral.gfLeftH(Unit, CodeLen)


                Dim Equ As String = cel(6) & ""
                If Equ.Length > CodeLen Then Equ = Prinevik.PrinevikGeneral.gfLeftH(Equ, CodeLen)

                Try
                    Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset
                    RS = _DicRS
                    RS.AddNew()
                    RS.Fields("목록키").Value = _ListKey
                    RS.Fields("자재코드").Value = Code
                    RS.Fields("명칭").Value = Name
                    RS.Fields("규격").Value = Size
                    RS.Fields("단위").Value = Unit
                    RS.Fields("요소").Value = Element
                    RS.Fields("색상").Value = Color
                    RS.Fields("산식").Value = Equ
                    ' 화면순서 rises only after a successful insert, so skipped or failed rows leave
                    ' no gaps.
                    RS.Fields("화면순서").Value = tmpScreenOrder
                    RS.Fields("속성").Value = "4"c.ToString
                    RS.Update(, False)

                    tmpCount += 1
                    tmpScreenOrder += 1
                Catch ex As Exception
                    ' Cancelling the pending AddNew keeps the failed row from staying in edit mode
                    ' when the next row calls AddNew.
                    If _DicRS.EditMode <> 0 Then _DicRS.CancelUpdate()
                    MessageBox.Show((i + 1).ToString & ": " & ex.Message, _WORKNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Next i
            Prinevik.PrinevikGeneral.gsStatus(_OwnerForm, "완료!(엑셀 복사내용 붙이기 " & tmpCount.ToString & " 개)")
        End Sub
        Private Function GetLines() As String()
            Dim sb As New System.Text.StringBuilder()
            sb.Append(Clipboard.GetText)
            If sb.Length = 0 Then Return Nothing

            ' Only the LF of a trailing CRLF is removed; the leftover CR is stripped by the loop
            ' below, so no empty last line appears: "a\r\nb\r\n" becomes "a\r\nb\r", splits into
            ' "a" and "b\r", and ends as "a" and "b".
            If sb.ToString.EndsWith(vbCrLf) Then sb.Remove(sb.Length - 1, 1)

            Dim Lines() As String = sb.ToString.Split(New String() {vbCrLf}, StringSplitOptions.None)
            For m = 0 To Lines.Length - 1
                Lines(m) = Lines(m).Replace(vbCr, "").Replace(vbLf, "")
            Next m
            Return Lines
        End Function

    End Class
End Namespace
