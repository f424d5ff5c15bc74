Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Office.Interop

Namespace RalriLia
''' <summary>
''' 건축 엑셀산출근거: 공종/산출공종 박스 안의 -Sol-BIM 문자를 부위별(요소^부위) 또는 산출사전 목록별로 묶어
''' 한 쉬트에 쓴다 (cCmd_AreaBoxNordatoText 의 부호/산출박스 없는 방식).
''' </summary>
Friend Class cCmd_AreaNordatoText

    ''' <summary>
    ''' Part groups rows by the second caret-separated name of the element. List groups rows by the
    ''' list name joined from the calculation dictionary.
    ''' </summary>
    Enum ExcelOption
        Part
        List
    End Enum

    ''' <summary>
    ''' Placeholder written when a text lies in no kind box or has no group.
    ''' </summary>
    Const _NULL As String = "(없음)"
    ''' <summary>
    ''' Quantities are rounded down at four places, not to nearest.
    ''' </summary>
    Private Const _DecimalPoint_QtySan As Integer = 4

    ''' <summary>
    ''' Returns False when the user cancels the text selection or the dictionary file choice, when
    ''' the dictionary upgrade fails, or when no row is produced. Any exception is reported in the
    ''' editor and also gives False.
    ''' </summary>
    Public Function RunExcel(ByVal ExcelOption As ExcelOption) As Boolean
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdText As String = If(ExcelOption = ExcelOption.Part, "건축 부위별 엑셀산출근거 만들기", "건축 목록별 엑셀산출근거 만들기")
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdText)

        Dim Sels As SelectionSet = gfGetTextUserSelection(Editor, "-Sol-BIM")
        If Sels Is Nothing Then Return False

        Dim SanFile As String = gfGetSanDicFile()
        ' OrElse skips the upgrade when no file was chosen.
        If SanFile.Length = 0 OrElse Not Sol.SolDatabase.gfUpgradeSanEntryDicDB(SanFile) Then Return False

        ' Never committed and only read from, then disposed in Finally.
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            ' 산출사전: "요소|색상" => {자재코드, 명칭, 규격, 단위, 목록명}
            Dim DicHash As New Dictionary(Of String, String())
            ' The whole dictionary is loaded into memory, keyed by entry and color joined with a
            ' bar. For a duplicate key the first row read is kept. The left join keeps entries
            ' that have no list, and prefixing with an empty string turns their null fields into
            ' empty strings.
            Dim DB As Access.Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(SanFile)
            Dim RS As Access.Dao.Recordset = DB.OpenRecordset("Select 사전.요소 As 요소, 사전.색상 As 색상, 사전.자재코드 As 자재코드, 사전.명칭 As 명칭, 사전.규격 As 규격, 사전.단위 As 단위, 목록.명칭 As 목록명 From 사전 Left Join 목록 On 사전.목록키 = 목록.키")
            Do While Not RS.EOF
                Dim Key As String = RS.Fields("요소").Value & "|" & RS.Fields("색상").Value
                If Not DicHash.ContainsKey(Key) Then
                    DicHash.Add(Key, {"" & RS.Fields("자재코드").Value, "" & RS.Fields("명칭").Value, "" & RS.Fields("규격").Value, "" & RS.Fields("단위").Value, "" & RS.Fields("목록명").Value})
                End If
                RS.MoveNext()
            Loop
            RS.Close()
            DB.Close()

            Dim KindBoxs As List(Of Admin.AutoCad.SolAreaBox) = Admin.AutoCad.SolAreaBox.GetSanAreaBoxList(Trans)

            ' 공종, 부위/목록, 요소, 수식 레이어, 수식, 수식 값, 자재코드, 명칭, 규격, 단위
            Dim Rows As New List(Of Object())
            For Each Sel As SelectedObject In Sels
                Dim Text As DBText = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                Dim Element As gElementEntryFormulaStru = Nothing
                ' Texts whose string does not parse as an element formula are skipped without a
                ' row.
                If Not gfElementEntryFormula(Text.TextString, Element) Then Continue For

                Dim Kind As String = _NULL
                ' The first kind box containing the text's insertion position wins; with none, the
                ' kind stays the placeholder.
                For Each KindBox As Admin.AutoCad.SolAreaBox In KindBoxs
                    If RalriLiaGeometry.gfIsContainBoxPoint_Round(KindBox.MinPoint, KindBox.MaxPoint, Text.Position) Then Kind = KindBox.Text : Exit For
                Next

                Dim Info() As String = Nothing
                ' The lookup uses the raw color index, so ByLayer text is looked up as 256. An
                ' unmatched key leaves Info as Nothing.
                DicHash.TryGetValue(Element.LayerEntry & "|" & CStr(Text.ColorIndex), Info)
                If Info Is Nothing Then Info = {"", "", "", "", ""}

                ' For example, "A^B^C" gives element "A" and part "B"; a name without a caret gets
                ' the placeholder as its part.
                Dim ElementNames() As String = Element.Element.Split("^")
                Dim Group As String
                If ExcelOption = ExcelOption.Part Then
                    Group = If(ElementNames.Length = 1, _NULL, ElementNames(1))
                Else
                    Group = If(Info(4).Length = 0, _NULL, Info(4))
                End If

                ' For example, 2.71828 becomes 2.7182. A formula that fails to evaluate throws,
                ' and the run returns False.
                Dim Qty As Decimal = Common.MathF.Round(CDec(Sol.SolGlobal.gCalc.Evaluate(Element.Formula)), _DecimalPoint_QtySan, Common.MathF.RoundMode.RoundDown)
                Rows.Add({Kind, Group, ElementNames(0), Element.LayerEntry, Element.Formula, Qty, Info(0), Info(1), Info(2), Info(3)})
            Next
            If Rows.Count = 0 Then
                Editor.WriteMessage(vbLf & CmdText & " - 작성할 내용이 없습니다.")
                Return False
            End If

            ' Rows are ordered ordinally by kind, then group, then element.
            Rows.Sort(Function(a, b)
                          For i As Integer = 0 To 2
                              Dim r As Integer = String.Compare(CStr(a(i)), CStr(b(i)), StringComparison.Ordinal)
                              If r <> 0 Then Return r
                          Next
                          Return 0
                      End Function)

            ' Upper bounds are inclusive, so the array holds Rows.Count + 1 rows and 10 columns.
            ' Row 0 is the header; for example, 3 rows fill A1:J4.
            Dim Data(Rows.Count, 9) As Object
            Dim Header() As String = {"공종", If(ExcelOption = ExcelOption.Part, "부위", "목록"), "요소", "수식 레이어", "수식", "수식 값", "자재코드", "명칭", "규격", "단위"}
            For c As Integer = 0 To 9
                Data(0, c) = Header(c)
                For r As Integer = 0 To Rows.Count - 1
                    Data(r + 1, c) = Rows(r)(c)
                Next
            Next

            Dim xlApp As Object = Common.Excel.CreateExcel
            If xlApp Is Nothing Then Return False
            xlApp.SheetsInNewWorkbook = 1
            Dim WB As Object = xlApp.Workbooks.Add()
            Dim WS As Object = WB.Worksheets(1)
            ' Columns G to J are set to text before writing, so codes, names, specs and units are
            ' not converted to numbers.
            WS.Range("G:J").NumberFormatLocal = "@"
            WS.Range("A1:J" & (Rows.Count + 1)).Value = Data
            WS.Range("A:J").EntireColumn.AutoFit()
            Common.Excel.ActivateApplication(xlApp)
            Common.Excel.ReleaseObject(WS, False)
            Common.Excel.ReleaseObject(WB, False)
            Common.Excel.ReleaseObject(xlApp, True)

            Editor.WriteMessage(vbLf & CmdText & " 완료! (" & Rows.Count.ToString & " 개)")
            Return True
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdText, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try
    End Function

End Class
End Namespace
