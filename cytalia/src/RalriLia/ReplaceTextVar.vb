' Measures the drawing objects a user selects and writes the figures into text placeholders of the
' form kind[LayerNumber]. Targets are drawing text, Excel cells, or a file another tool reads.
' Each command first selects the measured objects, then calls GetVarDict inside a transaction to
' build a dictionary such as 길이[3] → 3.5. It then hands that dictionary to one of the two
' ReplaceDBText overloads or to WriteFile. GetVarDict sums values that share a key, reads rebar
' values from extension dictionaries, and lowers 정착 counts where line ends touch boundary lines on
' -Sol-E1.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common
Imports cytalia.Sol
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports System.Text.RegularExpressions
Imports Unit = cytalia.Admin.AutoCad.Unit
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia

    ''' <summary>
    ''' 문자의 변수안의 값을 솔타입 객체의 레이어값으로 변경한다. 하지만 정확한 계산에는 미지수이다. 참조로만 사용하자
    ''' </summary>
    Friend Class ReplaceTextVar
        Private Const REG_SECTION_ReplaceTextVar = "ReplaceTextVar"
        ''' <summary>
        ''' Registry value name under which WriteFile stores the full path of the saved file.
        ''' </summary>
        Private Const REG_KEY_File = "File"

        ''' <summary>
        ''' Used both as the saved file's name inside the 임시 folder and as the registry section
        ''' WriteFile writes to.
        ''' </summary>
        Private Const SaveFileNameReplaceTextVar = "ReplaceTextVar"

        ''' <summary>
        ''' Variable kinds; each appears in text as kind[LayerNumber], for example 길이[3], with the
        ''' key built by _VarNameValue.
        ''' </summary>
        Private Const NameLength = "길이"
        Private Const NameArea = "면적"
        Private Const NameHeight = "높이"
        Private Const NameWidth = "너비"
        Private Const NameCircumference = "둘레"
        Private Const NameSideLong = "장변"
        Private Const NameSideShort = "단변"
        Private Const NameText = "문자"
        Private Const NameHori = "가로"
        Private Const NameVert = "세로"
        Private Const NameCount = "개소"

        ''' <summary>
        ''' Extension-dictionary entry names that GetVarDict reads from each measured object and
        ''' records under the same kind[LayerNumber] form.
        ''' </summary>
        Private ReadOnly NameRebars As String()
        Sub New()
            NameRebars = {"늑근", "주근", "대근", "상부근", "하부근"}
        End Sub

        ''' <summary>
        ''' Returns the eleven measured kinds; the rebar names, 정착 and 이음 are not part of this list.
        ''' </summary>
        Public Shared Function GetVarNames() As String()
            Return {NameLength, NameArea, NameHeight, NameWidth, NameCircumference, NameSideLong, NameSideShort, NameText, NameHori, NameVert, NameCount}
        End Function

        ''' <summary>
        ''' Replaces each name[digits] with 0 for every given name, e.g. with names {면적} the text
        ''' 면적[3]+면적[12]*2 becomes 0+0*2. Names go into the pattern unescaped, so any regex
        ''' metacharacter in a name acts as pattern syntax. An empty name array returns Criterion
        ''' unchanged.
        ''' </summary>
        Public Shared Function ReplaceTextVarZero(Criterion As String, VarNames As String()) As String
            Dim VarNameBrackets(VarNames.Length - 1) As String
            For i = 0 To VarNames.Length - 1
                VarNameBrackets(i) = VarNames(i) & "\[\d+\]"
                If Regex.IsMatch(Criterion, VarNameBrackets(i)) Then
                    Criterion = Regex.Replace(Criterion, VarNameBrackets(i), "0")
                End If
            Next

            Return Criterion
        End Function

        ''' <summary>
        ''' Selects measured objects, then drawing text, and rewrites the text's placeholders with
        ''' measured values in one transaction. Cancelling either prompt, or selecting nothing, ends
        ''' the command before a transaction starts.
        ''' </summary>
        Public Sub RunCad(CommandName As String)
            Dim Name = gQACommands.GetCommandText(CommandName)

            Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Ed, Name)

            Dim DrawSel As SelectionSet = GetUserSelection(Ed, "솔타입 객체를 선택하세요")
            If DrawSel Is Nothing Then Exit Sub

            Dim TextSel As SelectionSet = GetTextUserSelection(Ed, "바꿀 솔타입 문자를 선택하세요")
            If TextSel Is Nothing Then Exit Sub

            ' GetVarDict reads through this transaction and ReplaceDBText opens the texts for
            ' write through it. Dispose in Finally aborts it when Commit was not reached, so an
            ' exception leaves the drawing text as it was.
            Dim Trans = Ed.Document.Database.TransactionManager.StartTransaction()

            Try
                Dim VarDict = GetVarDict(Trans, DrawSel)
                Dim WorkedReplaceCount As Integer
                Dim Count = ReplaceDBText(Trans, TextSel, VarDict, WorkedReplaceCount)
                Trans.Commit()
                Ed.WriteMessage($"{vbLf}{Name} 완료! - {Count}개의 문자 수정, {WorkedReplaceCount}개의 변수값 변경")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, Name, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Works like RunCad, but both selections come from picked polylines whose outlines act as
        ''' selection windows. Objects inside the first polyline are measured, and texts inside the
        ''' second are rewritten.
        ''' </summary>
        Public Sub RunCadUsePolylineArea(CommandName As String)
            Dim Name = gQACommands.GetCommandText(CommandName)

            Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Ed, Name)

            ' The transaction starts before the prompts because the picked polylines must be
            ' opened to read their outlines. Every Exit Sub inside Try still reaches Finally,
            ' which disposes it.
            Dim Trans = Ed.Document.Database.TransactionManager.StartTransaction()

            Try
                Dim SolPolylineMessage As String = "솔타입 객체 테두리 폴리선 선택"
                Dim opt As New PromptEntityOptions(vbLf & SolPolylineMessage)
                opt.SetRejectMessage(vbLf & SolPolylineMessage)
                ' True requests an exact class match, so classes derived from Polyline are not
                ' accepted.
                opt.AddAllowedClass(GetType(Polyline), True)
                Dim sSolPolyline = Ed.GetEntity(opt)
                If Not sSolPolyline.Status = PromptStatus.OK Then Exit Sub

                Dim TextPolylineMessage As String = "바꿀 솔타입 문자 테두리 폴리선 선택"
                opt = New PromptEntityOptions(vbLf & TextPolylineMessage)
                opt.SetRejectMessage(vbLf & TextPolylineMessage)
                opt.AddAllowedClass(GetType(Polyline), True)
                Dim sTextPolyline = Ed.GetEntity(opt)
                If Not sTextPolyline.Status = PromptStatus.OK Then Exit Sub

                Dim SolPolyline = CType(Trans.GetObject(sSolPolyline.ObjectId, OpenMode.ForRead), Polyline)
                ' This overload applies the same type and layer filter as the prompt overload, but
                ' selects in window mode inside the polyline.
                Dim DrawSel As SelectionSet = GetUserSelection(Ed, SolPolyline)
                If DrawSel Is Nothing Then Exit Sub

                Dim TextPolyline = CType(Trans.GetObject(sTextPolyline.ObjectId, OpenMode.ForRead), Polyline)
                Dim TextSel As SelectionSet = GetTextUserSelection(Ed, TextPolyline)
                If TextSel Is Nothing Then Exit Sub

                Dim VarDict = GetVarDict(Trans, DrawSel)
                Dim WorkedReplaceCount As Integer
                Dim Count = ReplaceDBText(Trans, TextSel, VarDict, WorkedReplaceCount)
                Trans.Commit()
                Ed.WriteMessage($"{vbLf}{Name} 완료! - {Count}개의 문자 수정, {WorkedReplaceCount}개의 변수값 변경")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, Name, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Measures selected objects and writes the values into the cells of an Excel range the
        ''' user picks, instead of into drawing text.
        ''' </summary>
        Public Sub RunExcel(CommandName As String)
            Dim Name = gQACommands.GetCommandText(CommandName)

            Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Ed, Name)

            Dim DrawSel As SelectionSet = GetUserSelection(Ed, "솔타입 객체를 선택하세요")
            If DrawSel Is Nothing Then Exit Sub

            ' Left without a type so the Excel objects are used late-bound, as in
            ' ExcelApp.ActiveCell below.
            Dim ExcelApp = Nothing
            Dim ExcelWorkSheet = Nothing
            Dim ExcelWorkbook = Nothing
            If Not Common.Excel.GetExcel(ExcelApp, ExcelWorkSheet, ExcelWorkbook, True) Then
                Exit Sub
            End If

            Common.Excel.ActivateApplication(ExcelApp)

            Dim userValue = Nothing
            Try
                Dim defaultCell = CStr(ExcelApp.ActiveCell.Address)
                ' Type 8 makes the Excel input box return a Range; Cancel returns False instead,
                ' which the check below handles.
                userValue = ExcelApp.InputBox(Prompt:="적용할 셀을 선택하세요!", Title:="셀 지정", Default:=defaultCell, Type:=8)
            Catch ex As System.Exception
                Common.AutoCad.Util.ActivateApplication()
                MessageBox.Show(ex.Message)
            End Try

            ' Nothing means the prompt threw, and a Boolean means Cancel. Either way the COM
            ' objects are released and no transaction is started.
            If userValue Is Nothing OrElse TypeOf userValue Is Boolean Then
                Common.Excel.ReleaseObject(ExcelWorkbook, False)
                Common.Excel.ReleaseObject(ExcelWorkSheet, False)
                Common.Excel.ReleaseObject(ExcelApp, True)
                Exit Sub
            End If

            ' This transaction is only read through and never committed, since the edits go to
            ' Excel rather than to the drawing.
            Dim Trans = Ed.Document.Database.TransactionManager.StartTransaction()

            Try
                Dim VarDict = GetVarDict(Trans, DrawSel)
                ' RefreshOff is paired with RefreshOn in Finally, so it is undone even when
                ' writing the cells throws.
                Common.Excel.RefreshOff(ExcelApp)
                Dim WorkedReplaceCount As Integer
                Dim Count = ReplaceDBText(userValue, VarDict, WorkedReplaceCount)
                Ed.WriteMessage($"{vbLf}{Name} 완료! - {Count}개의 문자 수정, {WorkedReplaceCount}개의 변수값 변경")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, Name, ex)
            Finally
                Common.Excel.RefreshOn(ExcelApp)
                Common.Excel.ReleaseObject(ExcelWorkbook, False)
                Common.Excel.ReleaseObject(ExcelWorkSheet, False)
                Common.Excel.ReleaseObject(ExcelApp, True)
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Saves the measured values of selected objects to a file as key,value pairs separated by
        ''' tabs, e.g. 길이[3],3.5 then a tab then 개소[2],4. Returns True only when writing and the
        ''' transaction both complete.
        ''' </summary>
        Public Function RunSolSan() As Boolean
            Dim Name As String = "값 읽기"

            Dim Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Ed, Name)

            Dim DrawSel As SelectionSet = GetUserSelection(Ed, "솔타입 객체를 선택하세요")
            If DrawSel Is Nothing Then Return False

            Dim Trans = Ed.Document.Database.TransactionManager.StartTransaction()

            Try
                Dim VarDict = GetVarDict(Trans, DrawSel)

                Dim sb As New System.Text.StringBuilder
                For Each KeyValue In VarDict
                    sb.Append(KeyValue.Key & "," & KeyValue.Value)
                    sb.Append(vbTab)
                Next

                ' Drops the tab appended after the last pair; with no pairs the builder is empty
                ' and nothing is removed.
                If sb.ToString().EndsWith(vbTab) Then
                    sb.Remove(sb.Length - 1, 1)
                End If

                WriteFile(sb.ToString())

                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Ed, Name)
                Return True
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, Name, ex)
                Return False
            Finally
                Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Any earlier file is deleted first, so an empty or whitespace value leaves no file behind
        ''' while the registry still holds its path.
        ''' </summary>
        Private Sub WriteFile(Value As String)
            Dim strFile As String = My.Application.Info.DirectoryPath & "\임시\" & SaveFileNameReplaceTextVar
            System.IO.File.Delete(strFile)
            If (Not String.IsNullOrWhiteSpace(Value)) Then
                System.IO.File.WriteAllText(strFile, Value)
            End If
            ' The path is stored under the RALVIVAN registry section so another tool can find the
            ' file.
            SaveSetting("RALVIVAN", SaveFileNameReplaceTextVar, REG_KEY_File, strFile)
        End Sub

        ''' <summary>
        ''' 단락된 텍스트의 변수 값을 수정한다. 수정할 변수가 없으면 0으로 수정한다.
        ''' </summary>
        Private Function ReplaceDBText(Trans As Transaction, TextSels As SelectionSet, VarDict As Dictionary(Of String, Decimal), ByRef WorkedReplaceCount As Integer) As Integer
            ' Replaces every dictionary key with its value in each selected text, e.g. 면적[3]*2
            ' with 면적[3] → 12.5 becomes 12.5*2. Returns how many texts changed. WorkedReplaceCount
            ' is added to rather than reset, and grows by distinct keys found per text, not by
            ' occurrences, so 길이[1]+길이[1] counts once.
            Dim ReplacedCount As Integer

            For Each SelectedObject As SelectedObject In TextSels
                Dim TextObject = CType(Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite), DBText)
                Dim EditedText = TextObject.TextString
                Dim workCount As Integer = 0
                For Each KeyValue In VarDict
                    Dim str As String = EditedText
                    ' Every key ends with ], so 길이[1] cannot match inside 길이[12]. The Decimal
                    ' value becomes text by implicit conversion.
                    EditedText = EditedText.Replace(KeyValue.Key, KeyValue.Value)
                    If str <> EditedText Then
                        workCount = workCount + 1
                    End If
                Next

                ' Only these four layer-0 placeholders fall back to 0 after the dictionary pass;
                ' other placeholders without a value stay in the text. They are the keys a !임시텍스트
                ' a*b text produces, so they become 0 when no such text was measured.
                Dim targets As String() = {
                    "면적[0]",
                    "둘레[0]",
                    "가로[0]",
                    "세로[0]"
                }

                For Each target In targets
                    Dim str As String = EditedText
                    EditedText = EditedText.Replace(target, "0")
                    If str <> EditedText Then
                        workCount = workCount + 1
                    End If
                Next

                ' Blank texts are skipped and add nothing to either count. Any other text is
                ' written back even when unchanged, but is only counted when it differs.
                If EditedText.Trim.Length <> 0 Then
                    WorkedReplaceCount += workCount
                    If TextObject.TextString <> EditedText Then
                        ReplacedCount += 1
                    End If
                    TextObject.TextString = EditedText
                End If
            Next

            Return ReplacedCount
        End Function

        ''' <summary>
        ''' 단락된 텍스트의 변수 값을 수정한다. 수정할 변수가 없으면 0으로 수정한다.
        ''' </summary>
        Private Function ReplaceDBText(Ranges As Object, VarDict As Dictionary(Of String, Decimal), ByRef WorkedReplaceCount As Integer) As Integer
            ' Excel counterpart of the overload above. Ranges is a late-bound Range whose cells
            ' are enumerated one by one, and each cell's value gets the same key replacement and
            ' layer-0 fallback as text. Empty cells are skipped before any counting.
            Dim ReplacedCount As Integer

            For Each objRange In Ranges
                Dim str = CStr(objRange.Value)
                Dim EditedText = str

                If Not String.IsNullOrEmpty(EditedText) Then
                    Dim workCount As Integer = 0
                    For Each KeyValue In VarDict
                        Dim before = EditedText
                        EditedText = EditedText.Replace(KeyValue.Key, KeyValue.Value)
                        If before <> EditedText Then
                            workCount = workCount + 1
                        End If
                    Next

                    Dim targets As String() = {
                        "면적[0]",
                        "둘레[0]",
                        "가로[0]",
                        "세로[0]"
                    }

                    For Each target In targets
                        Dim before = EditedText
                        EditedText = EditedText.Replace(target, "0")
                        If before <> EditedText Then
                            workCount = workCount + 1
                        End If
                    Next

                    ' Only a cell whose text actually changed is written back, so formulas and
                    ' numbers in the other cells stay as they are.
                    If EditedText.Trim.Length <> 0 Then
                        WorkedReplaceCount += workCount
                        If str <> EditedText Then
                            objRange.Value = EditedText
                            ReplacedCount += 1
                        End If
                    End If
                End If
            Next

            Return ReplacedCount
        End Function

        ''' <summary>
        ''' Turns the selected objects into a dictionary of kind[LayerNumber] → value. Objects on
        ''' -Sol-E1 are only collected as boundaries, and a*b texts on !임시텍스트 yield layer-0 area,
        ''' perimeter, width and height. Objects on other layers are measured by type under their
        ''' layer number. Values are rounded to the current decimal places and summed per key.
        ''' </summary>
        Private Function GetVarDict(Trans As Transaction, DrawSels As SelectionSet) As Dictionary(Of String, Decimal)
            ' Lengths at or above this offset add a 이음 entry. The setting is read with Val, so
            ' text not starting with a number gives 0 and every length qualifies.
            Dim Offset = Val(GetSetting("SOLNETAPI", "Config", "BeamConnectDistance_Offset", CStr(8000.0)))
            ' Number of decimal places used by every rounding below and by CalcText.
            Dim DecCurrent = Admin.AutoCad.Formula.GetDecCurrent()

            Dim List As New List(Of _VarNameValue)
            Dim RebarLayerNames As New List(Of String)
            Dim RebarDias As New List(Of Double)
            ' Boundary shapes from -Sol-E1, later tested against the end points of collected
            ' lines.
            Dim Polylines As New List(Of cPolyline)
            ' Lines and open polylines from measured layers, whose end points are checked against
            ' the boundaries.
            Dim Lines As New List(Of Admin.AutoCad.Line)

            For Each DrawSel As SelectedObject In DrawSels
                Dim DrawObj = CType(Trans.GetObject(DrawSel.ObjectId, OpenMode.ForRead), Entity)
                Dim LayerName = DrawObj.Layer
                ' On this layer any Line or Polyline, open or closed, becomes a boundary. Other
                ' types such as arcs are ignored, and no values are recorded for this layer.
                If LayerName = "-Sol-E1" Then
                    Select Case True
                        Case TypeOf DrawObj Is Autodesk.AutoCAD.DatabaseServices.Line,
                            TypeOf DrawObj Is Polyline

                            Polylines.Add(New cPolyline(DrawObj))
                    End Select

                ElseIf LayerName = "!임시텍스트" Then
                    If TypeOf DrawObj Is DBText Then
                        Dim LayerNumber = "0"
                        Dim str = CType(DrawObj, DBText).TextString
                        ' Requires exactly one *, e.g. 3*4 gives 면적[0]=12, 둘레[0]=(3+4)*2=14,
                        ' 가로[0]=3 and 세로[0]=4. Text like 2*3*4, or a side that fails to parse,
                        ' adds nothing.
                        If str.Contains("*") Then
                            Dim spls = str.Split("*")
                            If spls IsNot Nothing AndAlso spls.Length = 2 Then
                                Dim x = 0.0
                                Dim y = 0.0

                                If Double.TryParse(spls(0), x) AndAlso Double.TryParse(spls(1), y) Then
                                    Dim text = CalcText(CStr(x * y), DecCurrent)
                                    List.Add(New _VarNameValue(NameArea, LayerNumber, CDbl(text)))
                                    text = CalcText(CStr((x + y) * 2), DecCurrent)
                                    List.Add(New _VarNameValue(NameCircumference, LayerNumber, CDbl(text)))
                                    text = CalcText(CStr(x), DecCurrent)
                                    List.Add(New _VarNameValue(NameHori, LayerNumber, CDbl(text)))
                                    text = CalcText(CStr(y), DecCurrent)
                                    List.Add(New _VarNameValue(NameVert, LayerNumber, CDbl(text)))
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Every entry for this object uses the number derived from its layer name.
                    Dim LayerNumber As String = Layer.GetNumberBySolTypeLayerName(LayerName)

                    Select Case True
                        Case TypeOf DrawObj Is Autodesk.AutoCAD.DatabaseServices.Line
                            Dim ln = CType(DrawObj, Autodesk.AutoCAD.DatabaseServices.Line)
                            List.Add(New _VarNameValue(NameLength, LayerNumber, Unit.GetLength(ln.Length, DecCurrent)))
                            List.Add(New _VarNameValue(NameHeight, LayerNumber, Unit.GetLength(ln.Thickness, DecCurrent)))
                            ' Each open run counts two 정착, one per end; the boundary pass below
                            ' lowers this for ends lying on -Sol-E1.
                            List.Add(New _VarNameValue("정착", LayerNumber, 2))

                            ' 이음 is only recorded once the length reaches Offset, e.g. with 8000 a
                            ' 12000 line gets an entry and a 6000 line none. The count itself
                            ' comes from Rebar.GetSpliceCount.
                            If ln.Length >= Offset Then
                                List.Add(New _VarNameValue("이음", LayerNumber, Rebar.GetSpliceCount(ln.Length, Offset)))
                            End If
                            Lines.Add(New Admin.AutoCad.Line(ln))

                        ' Arcs are measured like lines but are not added to Lines, so the boundary
                        ' pass never lowers their 정착.
                        Case TypeOf DrawObj Is Arc
                            Dim Arc As Arc = CType(DrawObj, Arc)
                            List.Add(New _VarNameValue(NameLength, LayerNumber, Unit.GetLength(Arc.Length, DecCurrent)))
                            List.Add(New _VarNameValue(NameHeight, LayerNumber, Unit.GetLength(Arc.Thickness, DecCurrent)))
                            List.Add(New _VarNameValue("정착", LayerNumber, 2))

                            If Arc.Length >= Offset Then
                                List.Add(New _VarNameValue("이음", LayerNumber, Rebar.GetSpliceCount(Arc.Length, Offset)))
                            End If

                        Case TypeOf DrawObj Is Polyline
                            Dim Poly = CType(DrawObj, Polyline)
                            ' A closed polyline gives perimeter, area, long and short sides, and
                            ' four 정착. Each side is checked against Offset on its own, so both can
                            ' add a 이음 entry.
                            If Poly.Closed = True Then
                                List.Add(New _VarNameValue(NameCircumference, LayerNumber, Unit.GetLength(Poly.Length, DecCurrent)))
                                List.Add(New _VarNameValue(NameArea, LayerNumber, Unit.GetArea(Poly.Area, DecCurrent)))

                                Dim lshort = Rule.GetLongShortSide(Poly)
                                List.Add(New _VarNameValue(NameSideLong, LayerNumber, Unit.GetLength(lshort.LongLength, DecCurrent)))
                                List.Add(New _VarNameValue(NameSideShort, LayerNumber, Unit.GetLength(lshort.ShortLength, DecCurrent)))
                                List.Add(New _VarNameValue("정착", LayerNumber, 4))

                                If lshort.LongLength >= Offset Then
                                    List.Add(New _VarNameValue("이음", LayerNumber, Rebar.GetSpliceCount(lshort.LongLength, Offset)))
                                End If

                                If lshort.ShortLength >= Offset Then
                                    List.Add(New _VarNameValue("이음", LayerNumber, Rebar.GetSpliceCount(lshort.ShortLength, Offset)))
                                End If
                            Else
                                ' An open polyline is measured like a line and joins Lines for the
                                ' boundary pass.
                                List.Add(New _VarNameValue(NameLength, LayerNumber, Unit.GetLength(Poly.Length, DecCurrent)))
                                List.Add(New _VarNameValue("정착", LayerNumber, 2))

                                If Poly.Length >= Offset Then
                                    List.Add(New _VarNameValue("이음", LayerNumber, Rebar.GetSpliceCount(Poly.Length, Offset)))
                                End If

                                Lines.Add(New Admin.AutoCad.Line(Poly))
                            End If

                            ' Height and width are recorded for closed and open polylines alike.
                            List.Add(New _VarNameValue(NameHeight, LayerNumber, Unit.GetLength(Poly.Thickness, DecCurrent)))
                            List.Add(New _VarNameValue(NameWidth, LayerNumber, Unit.GetLength(Poly.ConstantWidth, DecCurrent)))

                        Case TypeOf DrawObj Is Circle
                            Dim Circle As Circle = CType(DrawObj, Circle)
                            List.Add(New _VarNameValue(NameCircumference, LayerNumber, Unit.GetLength(Circle.Circumference, DecCurrent)))
                            List.Add(New _VarNameValue(NameArea, LayerNumber, Unit.GetArea(Circle.Area, DecCurrent)))
                            List.Add(New _VarNameValue(NameHeight, LayerNumber, Unit.GetLength(Circle.Thickness, DecCurrent)))

                        Case TypeOf DrawObj Is Ellipse
                            Dim Ellipse As Ellipse = CType(DrawObj, Ellipse)
                            List.Add(New _VarNameValue(NameCircumference, LayerNumber, Unit.GetLength(Common.AutoCad.Util.GetLengthByEllipse(Ellipse), DecCurrent)))
                            List.Add(New _VarNameValue(NameArea, LayerNumber, Unit.GetArea(Ellipse.Area, DecCurrent)))

                        Case TypeOf DrawObj Is BlockReference
                            ' One per block, so the summing below yields the block count per
                            ' layer.
                            List.Add(New _VarNameValue(NameCount, LayerNumber, 1))

                        Case TypeOf DrawObj Is DBText
                            Dim Text = CType(DrawObj, DBText)
                            ' The text is evaluated as an expression; a failed evaluation returns
                            ' an empty string and the text is ignored.
                            Dim strText = CalcText(Text.TextString, DecCurrent)
                            If strText.Length > 0 Then
                                List.Add(New _VarNameValue(NameText, LayerNumber, strText))
                            End If

                        ' Types without a case here, such as hatches that the selection filter
                        ' lets through, also skip the rebar lookup below.
                        Case Else
                            Continue For

                    End Select

                    ' Rebar values are read only from objects that matched one of the cases above.
                    Dim EntityDict = ExtDict.GetEntityDictWithoutEntry(Trans, DrawObj)

                    For Each RebarName In NameRebars
                        Dim varValue = ExtDict.GetValue(EntityDict, RebarName)
                        If Not String.IsNullOrWhiteSpace(varValue) Then
                            Dim varNumber = CDbl(MathF.Round(CDec(gfTextCalc(varValue, False)), DecCurrent, MathF.RoundMode.RoundDown))
                            List.Add(New _VarNameValue(RebarName, LayerNumber, varNumber))
                        End If
                    Next

                    ' 쿼리특성 끝

                End If
            Next

            ' 겹침길이 찾기
            If Polylines.Count > 0 AndAlso Lines.Count > 0 Then
                ' Runs only when both boundaries and candidate lines exist.
                Dim Polylinesary = Polylines.ToArray
                Dim Linesary = Lines.ToArray

                For Each l In Linesary
                    Dim haveSC As Boolean = False
                    Dim haveEC As Boolean = False
                    Dim pt1 = l.StartPoint
                    Dim pt2 = l.EndPoint
                    ' ci starts at 0 and drops by one for each end lying on any boundary. A line
                    ' with both ends on a boundary gets 정착 -2, cancelling its earlier 2, and one
                    ' end on a boundary leaves 2-1=1.
                    Dim ci As Double = 0
                    For Each polyline In Polylinesary
                        ' haveSC and haveEC keep a second boundary from counting the same end
                        ' again.
                        If haveSC = False AndAlso polyline.IsOnPointByCAD(pt1) Then
                            haveSC = True
                            ci -= 1
                        End If

                        If haveEC = False AndAlso polyline.IsOnPointByCAD(pt2) Then
                            haveEC = True
                            ci -= 1
                        End If
                    Next

                    If ci <> 0 Then
                        ' The layer number is derived again from the stored line's layer, so the
                        ' negative entry lands on the same key as the line's own 정착.
                        Dim LayerNumber As String = Layer.GetNumberBySolTypeLayerName(l.Layer)
                        List.Add(New _VarNameValue("정착", LayerNumber, ci))
                    End If
                Next
            End If

            ' Duplicate keys are summed, so two lines on layer 3 measuring 1.5 and 2.0 give
            ' 길이[3]=3.5; 높이 keys are handled differently below.
            Dim VarDict As New Dictionary(Of String, Decimal)
            For Each Value As _VarNameValue In List
                '조회
                Dim valuename = Value.Name

                ' Each value is rounded before summing; the String result is converted back to
                ' Decimal when stored or added.
                Dim valueValue As String = MathF.Round(CDec(Value.Value), DecCurrent, MathF.RoundMode.RoundDown)
                If VarDict.ContainsKey(valuename) Then
                    ' Heights are not summed, so objects sharing a layer report the height of the
                    ' first one in selection order.
                    If Not valuename.StartsWith(NameHeight & "[") Then
                        VarDict(valuename) = VarDict(valuename) + valueValue
                    End If
                Else
                    VarDict.Add(valuename, valueValue)
                End If
            Next

            Return VarDict
        End Function

        ''' <summary>
        ''' Joins kind and layer, e.g. 길이 and 3 give 길이[3].
        ''' </summary>
        Private Function GetVarName(VarKind As String, LayerName As String) As String
            Return VarKind & "[" & LayerName & "]"
        End Function

        ''' <summary>
        ''' Evaluates the text with gCalc, rounds the result to DecPoint places and returns it as
        ''' text. Returns an empty string when gCalc reports an error; the rounding happens before
        ''' that check.
        ''' </summary>
        Private Function CalcText(Text As String, DecPoint As Integer) As String
            Dim TextCalc As Double = CDbl(MathF.Round(CDec(gCalc.Evaluate(gfRemoveForCalc(Text))), DecPoint, MathF.RoundMode.RoundDown))
            Dim FindQestion = gCalc.ErrorMsg.Length > 0
            If FindQestion Then
                Return String.Empty
            Else
                Return TextCalc
            End If
        End Function

        ''' <summary>
        ''' Prompts for measured objects through the GetUserSelType filter; an empty message uses
        ''' the default prompt. Returns Nothing on cancel or an empty selection, which callers treat
        ''' as the end of the command.
        ''' </summary>
        Private Function GetUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, SelectionMessage As String) As SelectionSet
            Dim AcTypeValue As New SelectionFilter(GetUserSelType)
            Dim Selection As PromptSelectionResult

            If SelectionMessage.Length > 0 Then
                Dim optSel As New PromptSelectionOptions() With {.MessageForAdding = vbLf & SelectionMessage}
                Selection = Editor.GetSelection(optSel, AcTypeValue)
            Else
                Selection = Editor.GetSelection(AcTypeValue)
            End If

            If Not Selection.Status = PromptStatus.OK Then Return Nothing
            If Selection.Value.Count = 0 Then Return Nothing
            Return Selection.Value
        End Function

        Private Function GetUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Polyline As Polyline) As SelectionSet
            ' Selects objects lying inside the polyline's outline; returns Nothing only when the
            ' status is not OK.
            Dim Selection = Common.AutoCad.Selection.SelectByPolygon(Editor, True, Polyline, Common.AutoCad.Selection.PolygonSelectionMode.Window, GetUserSelType)
            If Not Selection.Status = PromptStatus.OK Then Return Nothing
            Return Selection.Value
        End Function

        ''' <summary>
        ''' Builds an OR of three groups, and the nested &lt;or and &lt;and brackets must stay
        ''' balanced in this order. First, the listed types on layers matching -####, where # stands
        ''' for one digit in AutoCAD wildcards. Second, single-line text on !임시텍스트. Third, lines,
        ''' lightweight polylines and arcs on -Sol-E1.
        ''' </summary>
        Private Function GetUserSelType() As TypedValue()
            Dim AcTypeValue As New List(Of TypedValue)
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            AcTypeValue.Add(New TypedValue(DxfCode.LayerName, "-####"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Line"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Circle"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Ellipse"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Insert"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Hatch"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Text"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            AcTypeValue.Add(New TypedValue(DxfCode.LayerName, "!임시텍스트"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Text"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            AcTypeValue.Add(New TypedValue(DxfCode.LayerName, "-Sol-E1"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Line"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            Return AcTypeValue.ToArray
        End Function

        ''' <summary>
        ''' Prompts for the text to rewrite. Only single-line text on -#### layers passes, matching
        ''' the DBText cast in ReplaceDBText; returns Nothing on cancel or an empty selection.
        ''' </summary>
        Private Function GetTextUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, SelectionMessage As String) As SelectionSet
            Dim AcTypeValue As New SelectionFilter(GetTextUserSelType)
            Dim Selection As PromptSelectionResult

            If SelectionMessage.Length > 0 Then
                Dim optSel As New PromptSelectionOptions
                optSel.MessageForAdding = vbLf & SelectionMessage
                Selection = Editor.GetSelection(optSel, AcTypeValue)
            Else
                Selection = Editor.GetSelection(AcTypeValue)
            End If

            If Not Selection.Status = PromptStatus.OK Then Return Nothing
            If Selection.Value.Count = 0 Then Return Nothing
            Return Selection.Value
        End Function

        ''' <summary>
        ''' Window selection inside the polyline's outline with the same text filter.
        ''' </summary>
        Private Function GetTextUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Polyline As Polyline) As SelectionSet
            Dim Selection = Common.AutoCad.Selection.SelectByPolygon(Editor, True, Polyline, Common.AutoCad.Selection.PolygonSelectionMode.Window, GetTextUserSelType)
            If Not Selection.Status = PromptStatus.OK Then Return Nothing
            Return Selection.Value
        End Function

        Private Function GetTextUserSelType() As TypedValue()
            Dim AcTypeValue As New List(Of TypedValue)
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            AcTypeValue.Add(New TypedValue(DxfCode.LayerName, "-####"))
            AcTypeValue.Add(New TypedValue(DxfCode.Start, "Text"))
            AcTypeValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Return AcTypeValue.ToArray
        End Function

        ''' <summary>
        ''' One measured value whose key is already built as kind[LayerNumber]; GetVarDict collects
        ''' these before folding them into the dictionary. Value is Double, so the 문자 result text is
        ''' converted to a number on construction.
        ''' </summary>
        Private Class _VarNameValue
            Public Name As String
            Public Value As Double

            Public Sub New(VarKind As String, LayerNumber As String, Value As Double)
                Name = GetVarName(VarKind, LayerNumber)
                Me.Value = Value
            End Sub

            Private Function GetVarName(VarKind As String, LayerName As String) As String
                Return VarKind & "[" & LayerName & "]"
            End Function
        End Class
    End Class
End Namespace
