Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J60–J77: quantity reports part 2 (clipboard, Excel exchange, formula evaluation, lists), run through the host.</summary>
Public Class Jobs_ExchangeFormulaTests

    ''' <summary>An entity line with Sol properties: its extension dictionary (handle h+"D") holding one Xrecord a
    ''' key=value pair (handles h+"E0", h+"E1"…).</summary>
    Private Shared Function Sol(entity As String, h As String, ParamArray props As String()) As String()
        ' Each property is split at the first "=", and only the first two pieces are used, so a
        ' value that itself holds "=" loses everything after its second "=". A property with no
        ' "=" makes kv(1) throw. The entity line points at its dictionary "hD", and the dictionary
        ' points back through owner=h.
        Dim lines As New List(Of String) From {entity & " handle=" & h & " xdict=" & h & "D", "DICTIONARY handle=" & h & "D owner=" & h}
        For i = 0 To props.Length - 1
            Dim kv = props(i).Split("="c)
            ' Records are numbered from 0 in argument order. For h="A1" with two properties, they
            ' become A1E0 and A1E1, both owned by A1D. The value is wrapped in quotes so that
            ' spaces inside it stay part of the value.
            lines.Add("XRECORD handle=" & h & "E" & i & " owner=" & h & "D entry=" & kv(0) & " 1=""" & kv(1) & """")
        Next
        Return lines.ToArray()
    End Function

    Private Shared Function Run(drawing As IEnumerable(Of String)) As HostRun
        Return New HostRun(drawing.ToArray())
    End Function

    ''' <summary>Text strings of model space by handle.</summary>
    Private Shared Function Texts(r As HostRun) As Dictionary(Of String, String)
        ' Keyed by the database handle as text, so lookups such as Texts(r)("B1") use the handles
        ' given in the drawing lines.
        Return r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.Handle.ToString(), Function(t) t.TextString)
    End Function

    ''' <summary>Texts written on a layer, in drawing order.</summary>
    Private Shared Function Written(r As HostRun, layer As String) As String()
        ' Keeps the order in which Entities() returns the texts. Assertions with Take or Skip rely
        ' on that order.
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).Select(Function(t) t.TextString).ToArray()
    End Function

    Private Shared Function ExcelApps() As IList
        ' Reads the static field "Instances" by reflection. Each job below records its Count
        ' first, so Books can later read only the applications created by that job.
        Return Type.GetType("Microsoft.Office.Interop.Excel.ApplicationClass, Excel").GetField("Instances").GetValue(Nothing)
    End Function

    ''' <summary>The workbooks made since <paramref name="before"/> Excel applications, as the text SaveAs writes.</summary>
    Private Shared Function Books(r As HostRun, before As Integer) As String
        ' Applications from index before up to the end are read in list order. Their workbooks use
        ' 1-based indexes.
        Dim apps = ExcelApps(), sb As New Text.StringBuilder
        For i = before To apps.Count - 1
            For k = 1 To apps(i).Workbooks.Count
                ' A fresh GUID name in the run folder keeps one SaveAs from overwriting another
                ' when several books are gathered.
                Dim f = Path.Combine(r.Folder, Guid.NewGuid().ToString("N") & ".txt")
                apps(i).Workbooks(k).SaveAs(f)
                sb.Append(File.ReadAllText(f))
            Next
        Next
        ' Tabs become "|", so an expected sheet reads as rows such as "M|배관|16C|M|1|1", after a
        ' "[Sheet1]" line and before a blank line.
        Return sb.ToString().Replace(vbTab, "|")
    End Function

    Private Shared Function Clip() As String
        ' Dropping CR turns CRLF rows into LF rows, matching the vbLf used in the expected
        ' strings.
        Return Clipboard.GetText().Replace(vbTab, "|").Replace(vbCr, "")
    End Function

    ' ---------------- J65 (6 commands) ----------------

    Private Shared Function Coded() As IEnumerable(Of String)
        ' A1 is 100 long and A2 is 50 long, with the same code. A3 is a closed 100×50 polyline
        ' with no properties. A4 and A5 are texts holding formulas and a 공종 property. Quantities
        ' below are in thousandths of a drawing unit: 100 becomes 0.1, and the area 5000 becomes
        ' 0.005.
        Return Sol("LINE layer=-1001 start=0,0 end=100,0", "A1", "CODE=10000000001").
            Concat(Sol("LINE layer=-1001 start=0,10 end=50,10", "A2", "CODE=10000000001")).
            Concat({"LWPOLYLINE handle=A3 layer=-1002 closed=1 pts=0,20;100,20;100,70;0,70"}).
            Concat(Sol("TEXT layer=-1003 pos=300,0 height=2.5 text=2*3", "A4", "CODE=10000000002", "공종=철근")).
            Concat(Sol("TEXT layer=-1003 pos=300,10 height=2.5 text=4+1", "A5", "CODE=1000000 0002", "공종=철근"))
    End Function

    <Fact>
    Public Sub J65_Layer_and_code_quantity_lists()
        Dim r = Run(Coded())
        r.Run("qa296", "all", "500,500")
        ' Skip(6) passes over the header texts. Each following group of five is kind, count, area,
        ' length and formula. The lines give 0.1+0.05, summing to 0.15. The polyline gives area
        ' 0.005 and perimeter 0.3. The two texts contribute their contents, joined as 4+1+2*3.
        Assert.Equal({"선", "2", "0", "0.15", "0.1+0.05", "폴리선", "1", "0.005", "0.3", "0.3", "문자", "2", "0", "0", "4+1+2*3"},
                     Written(r, "!솔규격").Skip(6).ToArray())
        ' This window covers every object in Coded(), including the texts at x=300.
        Dim w = "w -10,-10 400,100"
        r.Run("qa305", w)
        ' The layer list has one row per layer and kind. Layer -1002 gets both a length row and an
        ' area row from the single polyline.
        Assert.Equal("-1001|길이|0.1+0.05" & vbLf & "-1002|길이|0.3" & vbLf & "-1002|면적|0.005" & vbLf & "-1003|문자|4+1+2*3", Clip())
        r.Run("qa388", w)
        ' Only coded objects appear, so the uncoded polyline A3 has no row.
        Assert.Equal("10000000001|길이|0.1+0.05" & vbLf & "10000000002|문자|4+1+2*3", Clip())
        r.Run("qa402", w)
        ' Only objects carrying a 공종 property are listed, grouped by that value and then by code.
        ' Here those are the two texts.
        Assert.Equal("철근|10000000002|문자|4+1+2*3", Clip())
        ' The file path is read from the stored setting on every call. That lets one lambda check
        ' the file after each of the two save commands.
        Dim saved = Function() File.ReadAllText(GetSetting("SOLNETAPI", "ClipboardFormula", "File").Replace("\", "/")).Replace(vbTab, "|").Replace(vbCr, "")
        r.Run("SolSaveLayerList", w)
        ' StartsWith is used because the saved layer list continues with the -1002 area row and
        ' the -1003 row.
        Assert.StartsWith("-1001|길이|0.1+0.05" & vbLf & "-1002|길이|0.3", saved())
        r.Run("SolSaveCodeList", w)
        Assert.Equal("10000000001|길이|0.1+0.05" & vbLf & "10000000002|문자|4+1+2*3", saved())
        ' nothing coded in the selection: the clipboard is emptied and the job says so
        Dim out = r.Run("qa388", "h A3")
        Assert.Contains("코드 리스트 클립보드에 저장 - 작성할 내용이 없습니다", out)
        Assert.Equal("", Clip())
    End Sub

    ' ---------------- J64 (4 commands) ----------------

    <Fact>
    Public Sub J64_Other_and_block_take_off_sheets()
        ' The block 밸브 holds one circle. A1 is 1000 long, giving 1. A2 is an open polyline of 500
        ' plus 300, giving 0.8. A3 inserts the block.
        Dim r = Run({"BLOCK_RECORD handle=C0 name=밸브", "CIRCLE handle=CF owner=C0 center=0,0 radius=50"}.
                    Concat(Sol("LINE layer=-1001 start=0,0 end=1000,0", "A1", "ENTRY=M", "NAME=배관", "SIZE=16C", "UNIT=M")).
                    Concat(Sol("LWPOLYLINE layer=-1001 pts=0,100;500,100;500,400", "A2", "ENTRY=M", "NAME=배관", "SIZE=16C", "UNIT=M")).
                    Concat(Sol("INSERT layer=-1002 block=밸브 pos=2000,0", "A3", "ENTRY=EA", "NAME=밸브", "SIZE=20A", "UNIT=EA")))
        Dim n = ExcelApps().Count
        ' The script runs qa399 on everything with a placement point, then qa404 on A3 with its
        ' own point. A final qa399 answers the selection with nothing, which gives the "선택 없음"
        ' message.
        Dim out = r.Run("qa399", "all", "0,-1000", "qa404", "h A3", "0,-3000", "qa399", "")
        Assert.Contains("기타 산출서 완료! (3 개)", out)
        Assert.Contains("블록 산출 완료! (1 개)", out)
        Assert.Contains("기타 산출서 - 선택 없음", out)
        ' Each take-off row is six texts: entry, an empty field, name, size, unit and quantity.
        ' Here 1000 becomes 1 and 800 becomes 0.8.
        Assert.Equal({"M", "", "배관", "16C", "M", "1", "M", "", "배관", "16C", "M", "0.8"}, Written(r, "!솔규격").Take(12).ToArray())
        ' The polyline's formula keeps its segments apart, as 0.5+0.3, rather than the total 0.8.
        Assert.Equal(2, Written(r, "-1001").Count(Function(t) t = "1" OrElse t = "0.5+0.3"))
        ' Each command opens its own Excel application. Books(r, n) therefore returns the qa400
        ' book first and the qa464 book second.
        r.Run("qa400", "h A1 A3", "qa464", "h A2")
        Assert.Equal("[Sheet1]" & vbLf & "엔트리|명칭|규격|단위|수량|산식" & vbLf & "M|배관|16C|M|1|1" & vbLf & "EA|밸브|20A|EA|1|1" & vbLf & vbLf &
                     "[Sheet1]" & vbLf & "위치|소계|산식" & vbLf & "M|0.8|0.5+0.3" & vbLf & vbLf, Books(r, n))
        ' qa464 puts the exported picture (a metafile of the selection) beside the sheet
        Dim ws = ExcelApps()(n + 1).Workbooks(1).Worksheets(1)
        ' The shapes are read from the non-public field "Items" by reflection. Index n+1 is the
        ' application opened by qa464, the second one created since n was taken.
        Dim pics As IList = ws.Shapes.GetType().GetField("Items", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ws.Shapes)
        Assert.Equal(1, pics.Count)
        Assert.True(pics(0).Width > 0)
    End Sub

    ' ---------------- J67 (4 commands) ----------------

    <Fact>
    Public Sub J67_Fill_unit_texts_with_values_and_formulas()
        ' A1 and A2 measure 100 and 50 on layer -1001. A3 is a closed 100×50 polyline on -1002.
        ' The texts carry ENTRY values M, M2 and EA, which select the length, area and count rows.
        Dim r = Run({"LINE handle=A1 layer=-1001 start=0,0 end=100,0", "LINE handle=A2 layer=-1001 start=0,10 end=50,10",
                     "LWPOLYLINE handle=A3 layer=-1002 closed=1 pts=0,20;100,20;100,70;0,70"}.
                    Concat(Sol("TEXT layer=-1001 pos=300,0 height=2.5 text=x", "B1", "ENTRY=M")).
                    Concat(Sol("TEXT layer=-1002 pos=300,10 height=2.5 text=y", "B2", "ENTRY=M2")).
                    Concat(Sol("TEXT layer=-1002 pos=300,20 height=2.5 text=z", "B3", "ENTRY=EA")))
        ' a layer / kind / formula list copied from a sheet: layer 1001 lengths, 1002 areas and counts
        Clipboard.SetText("-1001" & vbTab & "길이" & vbTab & "1.5+2" & vbCrLf & "1002" & vbTab & "면적" & vbTab & "3*4" & vbCrLf &
                          "1002" & vbTab & "개소" & vbTab & "2" & vbCrLf & "1009" & vbTab & "길이" & vbTab & "9" & vbCrLf)
        ' B1 (layer -1001, M) takes the length row 1.5+2, giving 3.5. B2 (-1002, M2) takes the
        ' area row 3*4, giving 12. B3 (EA) takes the count row, giving 2. The 1009 row matches no
        ' text and is the one counted as 누락. The clipboard writes "1002" without the minus sign
        ' and it still matches layer -1002.
        Dim out = r.Run("qa315", "w 290,-5 310,25")
        Assert.Contains("클립보드 값 붙이기 완료!(비고 처리: 3, 누락: 1)", out)
        Assert.Equal({"3.5", "12", "2"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
        ' Same window, but the formulas themselves are written instead of their values.
        r.Run("qa316", "w 290,-5 310,25")
        Assert.Equal({"1.5+2", "3*4", "2"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
        ' These values are measured from the selected objects rather than taken from the
        ' clipboard: 100+50 gives 0.15, and the 100×50 area gives 0.005.
        r.Run("qa317", "h A1 A2 A3", "w 290,-5 310,25")
        Assert.Equal({"0.15", "0.005"}, {Texts(r)("B1"), Texts(r)("B2")})
        ' The objects are picked first and the target text second. The length formula keeps its
        ' two terms.
        r.Run("qa318", "h A1 A2", "h B1")
        Assert.Equal("0.1+0.05", Texts(r)("B1"))
        ' a clipboard that is no layer list is refused before anything is asked
        Clipboard.SetText("hello world")
        ' Only the command is scripted. The refusal message shows the clipboard is checked before
        ' any selection is asked for.
        out = r.Run("qa315")
        Assert.Contains("클립보드 값 붙이기: 사용할 수 없는 클립보드", out)
    End Sub

    ' ---------------- J68 (4 commands) ----------------

    <Fact>
    Public Sub J68_Substitute_object_measurements_into_variable_texts()
        ' Lengths on -1001 total 1000+500, which is 1.5. The 2000×1000 polyline on -1002 gives
        ' area 2 and perimeter 6. E6 and E7 are boundaries on layer 0 around the objects and
        ' around the texts.
        Dim drawing = {"LINE handle=A1 layer=-1001 start=0,0 end=1000,0", "LINE handle=A2 layer=-1001 start=0,10 end=500,10",
                       "LWPOLYLINE handle=A3 layer=-1002 closed=1 pts=0,20;2000,20;2000,1020;0,1020",
                       "LWPOLYLINE handle=E6 layer=0 closed=1 pts=-100,-100;2100,-100;2100,1100;-100,1100",
                       "LWPOLYLINE handle=E7 layer=0 closed=1 pts=2900,-100;4500,-100;4500,600;2900,600"}
        Dim r = Run(drawing.Concat({"TEXT handle=B1 layer=0 pos=3000,0 height=100 text=L1001*2", "TEXT handle=B2 layer=0 pos=3000,200 height=100 text=A1002+L1002",
                                    "TEXT handle=B3 layer=0 pos=3000,400 height=100 text=nothing"}))
        ' L1001 becomes 1.5, A1002 becomes 2, and L1002 becomes the perimeter 6. That is three
        ' substitutions in two texts. B3 holds no variable and stays as it is. The second qa314
        ' ends on an empty answer.
        Dim out = r.Run("qa314", "w -10,-10 2100,1100", "w 2900,-50 4500,600", "qa314", "")
        Assert.Contains("변수를 객체 값으로 바꾸기 완료!(3 개)", out)
        Assert.Equal({"1.5*2", "2+6", "nothing"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
        ' The bracketed form names the kind in words and the layer number in brackets. 둘레 gives
        ' the same 6 as L1002 above.
        Dim vars = {"TEXT handle=B1 layer=-1009 pos=3000,0 height=100 text=길이[1001]*2", "TEXT handle=B2 layer=-1009 pos=3000,200 height=100 text=면적[1002]+둘레[1002]"}
        r = Run(drawing.Concat(vars))
        out = r.Run("qa409", "w -10,-10 2100,1100", "w 2900,-50 4500,600")
        Assert.Contains("변수 값 바꾸기 완료! - 2개의 문자 수정, 3개의 변수값 변경", out)
        Assert.Equal({"1.5*2", "2+6"}, {Texts(r)("B1"), Texts(r)("B2")})
        r = Run(drawing.Concat(vars))
        ' qa459 takes the polylines E6 and E7 as the object area and the text area, in place of
        ' the two windows. The repeat is ended with a cancel.
        out = r.Run("qa459", "h E6", "h E7", "qa459", "*cancel*")
        Assert.Contains("변수 값 바꾸기(폴리선) 완료! - 2개의 문자 수정", out)
        Assert.Equal({"1.5*2", "2+6"}, {Texts(r)("B1"), Texts(r)("B2")})
        ' qa435 takes its cells from an Excel already open: without one it says so and changes nothing
        out = r.Run("qa435", "w -10,-10 2100,1100", ":click OK")
        Assert.Contains("엑셀을 활성화 할 수 없습니다", out)
    End Sub

    <Fact>
    Public Sub J68_Height_is_the_first_of_a_layer_not_the_sum()
        ' Lengths add up to 2000+1500, which is 3.5. Both lines have thickness 3000, but 높이 gives
        ' 3, the first line's value, not 6.
        Dim drawing = {"LINE handle=A1 layer=-1001 start=0,0 end=2000,0 thickness=3000", "LINE handle=A2 layer=-1001 start=0,10 end=1500,10 thickness=3000",
                       "LWPOLYLINE handle=E6 layer=0 closed=1 pts=-100,-100;2100,-100;2100,1100;-100,1100",
                       "LWPOLYLINE handle=E7 layer=0 closed=1 pts=2900,-100;4500,-100;4500,600;2900,600",
                       "TEXT handle=B1 layer=-1009 pos=3000,0 height=100 text=길이[1001]*높이[1001]"}
        Dim r = Run(drawing)
        r.Run("qa409", "w -10,-10 2100,1100", "w 2900,-50 4500,600")
        Assert.Equal("3.5*3", Texts(r)("B1"))
        r = Run(drawing)
        r.Run("qa459", "h E6", "h E7")
        Assert.Equal("3.5*3", Texts(r)("B1"))
    End Sub

    <Fact>
    Public Sub J68_Circle_thickness_is_the_height_variable()
        ' The circle's thickness 3000 becomes H1001 = 3, so the text becomes 3*2.
        Dim r = Run({"CIRCLE handle=A1 layer=-1001 center=0,0 radius=500 thickness=3000", "TEXT handle=B1 layer=0 pos=3000,0 height=100 text=H1001*2"})
        r.Run("qa314", "w -600,-600 600,600", "w 2900,-50 4500,600")
        Assert.Equal("3*2", Texts(r)("B1"))
    End Sub

    ' ---------------- J69 (4 commands) and the formula engine ----------------

    Private Shared ReadOnly Formulas As String() = {"TEXT handle=B1 layer=-1009 pos=0,0 height=100 text=2*(3+4)",
                                                    "TEXT handle=B2 layer=-1009 pos=0,300 height=100 text=2*(3+",
                                                    "TEXT handle=B3 layer=-1009 pos=0,600 height=100 text=면적[1002]+1.5^2",
                                                    "LWPOLYLINE handle=C1 layer=0 closed=1 pts=-100,-100;1000,-100;1000,1000;-100,1000"}

    ''' <summary>
    ''' Formulas holds a valid formula, an unfinished one, and one with a variable whose layer -1002
    ''' has no object. C1 encloses all three texts.
    ''' </summary>
    <Fact>
    Public Sub J69_Evaluate_formula_texts()
        Dim r = Run(Formulas)
        ' B1 takes its value, 14. B3 receives the typed formula as text, not its value. Cancelling
        ' on B2 leaves that text unchanged.
        Dim out = r.Run("qa304", "h B1", ":click btnApplyValue", "qa304", "h B3", ":set txtFormula 1+2*3", ":click btnApplyFormula",
                        "qa304", "h B2", ":click btnCancel")
        Assert.Contains("문자 계산기 취소", out)
        Assert.Equal({"14", "2*(3+", "1+2*3"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
        r = Run(Formulas)
        ' qa455 only replaces variables. 면적[1002] finds nothing and becomes 0, while texts without
        ' variables are left unchanged.
        r.Run("qa455", "all")
        Assert.Equal({"2*(3+4)", "2*(3+", "0+1.5^2"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
        r = Run(Formulas)
        ' The unfinished formula in B2 ends as 0. B3 ends as 2.25, the value of 1.5^2 once the
        ' area term adds nothing. The last qa456 gets no selection and reports it has nothing to
        ' do.
        out = r.Run("qa460", "h C1", "qa456", "h B3", "qa456", "")
        Assert.Contains("문자 계산 값 만들기(폴리선) 완료! (2 개)", out)
        Assert.Contains("문자 계산 값 만들기 - 작업 할 내용이 없습니다.", out)
        Assert.Equal({"14", "0", "2.25"}, {Texts(r)("B1"), Texts(r)("B2"), Texts(r)("B3")})
    End Sub

    ''' <summary>The engine's message for the last formula it was given (SolGlobal.gCalc.ErrorMsg).</summary>
    Private Shared Function CalcError(r As HostRun) As String
        ' Both the static field gCalc and its ErrorMsg field are reached by reflection on the
        ' plugin's type. The value is whatever the engine kept from its most recent evaluation.
        Dim calc = r.Host.Plugin.GetType("cytalia.Sol.SolGlobal").GetField("gCalc").GetValue(Nothing)
        Return CStr(calc.GetType().GetField("ErrorMsg").GetValue(calc))
    End Function

    <Fact>
    Public Sub Formula_engine_values_through_qa456()
        ' 2^3^2 = 512 shows ^ groups from the right. -2^2 = -4 shows ^ binds tighter than a
        ' leading minus. ROUNDUP(1.231,2) = 1.24 and TRUNC(-1.239,2) = -1.23, which cuts toward
        ' zero. ROUND(2.5)+INT(-1.5) gives 3 + (-2) = 1. SUM(1,2,3)*PI is 6π ≈ 18.8496, written as
        ' 18.85. Function names match in any case, as max shows.
        Dim f = {"7-2-1", "2^3^2", "-2^2", "10/4+3*2", "1.5E2/3", "SQRT(16)+max(1,5,3)", "ROUNDUP(1.231,2)", "TRUNC(-1.239,2)",
                 "ROUND(2.5)+INT(-1.5)", "(1+2)*(3-4)/2", "SUM(1,2,3)*PI", "AVE(2,4)"}
        ' Handles run B0 to B11 at 300-unit steps. Each formula is quoted so spaces and commas
        ' stay inside the text.
        Dim r = Run(f.Select(Function(t, i) "TEXT handle=B" & i & " layer=-1009 pos=0," & (i * 300) & " height=100 text=""" & t & """"))
        r.Run("qa456", "all")
        Assert.Equal({"4", "512", "-4", "8.5", "50", "9", "1.24", "-1.23", "1", "-1.5", "18.85", "3"},
                     Enumerable.Range(0, f.Length).Select(Function(i) Texts(r)("B" & i)).ToArray())
        ' After the last formula, AVE(2,4), the message is empty.
        Assert.Equal("", CalcError(r))
    End Sub

    <Fact>
    Public Sub Formula_engine_errors_give_zero_and_a_message()
        ' the form shows 0 for a formula it cannot compute, and applying it writes that 0
        Dim r = Run(Formulas)
        ' The unfinished formula 2*(3+ is applied through the form, and the text becomes 0.
        r.Run("qa304", "h B2", ":click btnApplyValue")
        Assert.Equal("0", Texts(r)("B2"))
        Assert.Equal("산식 오류: 산식이 완결되지 않았습니다.", CalcError(r))
        ' bad and msgs are paired by index. Each case gets a fresh drawing, so the message checked
        ' always comes from that single formula.
        Dim bad = {"2*(3+4", "1/0", "abc+1", "2#3", "3 4", "SQRT()"}
        Dim msgs = {"산식 오류: ')' 가 필요합니다.", "산식 오류: 계산할 수 없는 값입니다. (0 으로 나누기 등)", "산식 오류: 'abc' 는 알 수 없는 이름입니다.",
                    "산식 오류: 문자 '#' 는 사용할 수 없습니다.", "산식 오류: '4' 위치가 잘못되었습니다.", "산식 오류: 함수 'SQRT' 의 인수가 없습니다."}
        For i = 0 To bad.Length - 1
            r = Run({"TEXT handle=B1 layer=-1009 pos=0,0 height=100 text=""" & bad(i) & """"})
            r.Run("qa456", "all")
            Assert.Equal("0", Texts(r)("B1"))
            Assert.Equal(msgs(i), CalcError(r))
        Next
    End Sub

    ' ---------------- J66 (3 commands) ----------------

    <Fact>
    Public Sub J66_Paste_clipboard_formulas_into_Excel()
        Dim r = Run({"LINE handle=A1 layer=-1001 start=0,0 end=100,0"})
        ' The typed letters are stored in upper case. The formula column, which was not set, reads
        ' F.
        Dim out = r.Run("qa307", ":set txtUnit g", ":set txtQty h", ":click btnApply")
        Assert.Equal({"G", "H", "F"}, {GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColUnit"), GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColQty"),
                                       GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColFormula")})
        ' qa309 = qa305 then qa308: the list reaches the clipboard, then a new sheet is opened whose remark range
        ' (A1, typed into Excel's input box) names no layer
        Dim n = ExcelApps().Count
        ' qa309 runs qa305 and then qa308 in one command. The clipboard gets the one-row list: the
        ' 100-unit line gives 0.1.
        out = r.Run("qa309", "all", ":set  A1", ":click OK", ":click OK")
        Assert.Equal("-1001|길이|0.1", Clip())
        Assert.Contains("[MessageBox] 클립보드 산식 엑셀 붙이기: 수정할 내용이 없습니다. (OK)", out)
        ' Exactly one Excel application was added, the new sheet opened by qa308.
        Assert.Equal(n + 1, ExcelApps().Count)
        ' With the clipboard emptied, qa308 stops with its own message.
        Clipboard.Clear()
        out = r.Run("qa308", ":click OK")
        Assert.Contains("[MessageBox] 클립보드 산식 엑셀 붙이기: 클립보드에 수정할 내용이 없습니다. (OK)", out)
        ' The column settings are written back to D and E, so they do not stay at G and H for
        ' later runs.
        SaveSetting("SOLNETAPI", "ClipFindExcelOption", "ColUnit", "D") : SaveSetting("SOLNETAPI", "ClipFindExcelOption", "ColQty", "E")
    End Sub

    ' ---------------- J70 (3 commands) ----------------

    <Fact>
    Public Sub J70_Send_texts_to_Excel_cells()
        ' A, B and C sit on a grid by position. D and 12.5 carry ENTRY values, C3 and B2, that
        ' name cells.
        Dim r = Run({"TEXT handle=B1 layer=-1001 pos=0,0 height=100 text=A", "TEXT handle=B2 layer=-1001 pos=1000,0 height=100 text=B",
                     "TEXT handle=B3 layer=-1001 pos=0,-300 height=100 text=C"}.
                    Concat(Sol("TEXT layer=-1001 pos=1000,-300 height=100 text=D", "B4", "ENTRY=C3")).
                    Concat(Sol("TEXT layer=-1002 pos=0,-600 height=100 text=12.5", "B5", "ENTRY=B2")))
        Dim n = ExcelApps().Count
        ' qa0 lays texts out by position: rows by y, columns by x. qa429 writes the chosen three
        ' into one column. qa434 writes only texts with an ENTRY, into the named cells: 12.5 to B2
        ' and D to C3, which gives a 3×3 block with only those two cells filled. The last qa0 is
        ' cancelled and adds no book.
        Dim out = r.Run("qa0", "all", ":click OK", "qa429", "h B1 B3 B5", ":click OK", "qa434", "all", "qa0", "*cancel*")
        Assert.Contains("캐드 객체를 엑셀로 내보내기 취소", out)
        Assert.Equal("[Sheet1]" & vbLf & "A|B" & vbLf & "C|D" & vbLf & "12.5|" & vbLf & vbLf &
                     "[Sheet1]" & vbLf & "A" & vbLf & "C" & vbLf & "12.5" & vbLf & vbLf &
                     "[Sheet1]" & vbLf & "||" & vbLf & "|12.5|" & vbLf & "||D" & vbLf & vbLf, Books(r, n))
    End Sub

    ' ---------------- J60 (2 commands) ----------------

    <Fact>
    Public Sub J60_Tag_take_off_to_clipboard()
        ' P-01 covers a 1000 line and a 2000 open polyline, for a total of 3. S-02 is a closed
        ' 1000×1000 square, giving 1. K1 and K2 sit on points of those objects. K3 lies far from
        ' every object.
        Dim r = Run(Sol("LINE layer=-1001 start=0,0 end=1000,0", "A1", "ENTRY=P-01").
                    Concat(Sol("LWPOLYLINE layer=-1001 pts=0,500;2000,500", "A2", "ENTRY=P-01")).
                    Concat(Sol("LWPOLYLINE layer=-1002 closed=1 pts=0,1000;1000,1000;1000,2000;0,2000", "A3", "ENTRY=S-02")).
                    Concat({"TEXT handle=B1 layer=!솔규격 pos=0,0 height=100 text=K1", "TEXT handle=B2 layer=!솔규격 pos=2000,500 height=100 text=K1",
                            "TEXT handle=B3 layer=!솔규격 pos=0,1000 height=100 text=K2", "TEXT handle=B4 layer=!솔규격 pos=5000,5000 height=100 text=K3"}))
        Dim out = r.Run("qa114", "all")
        Assert.Contains("태그산출 클립보드 복사(엔트리) 2개 완료!", out)
        ' Each row is the entry, four empty fields and the quantity. Every row, including the
        ' last, ends with LF.
        Assert.Equal("P-01||||3" & vbLf & "S-02||||1" & vbLf, Clip())
        r.Run("qa115", "all")
        ' Rows are keyed by code text instead of entry. K3 touches no object and gets no row.
        Assert.Equal("K1||||3" & vbLf & "K2||||1" & vbLf, Clip())
        ' no code text in the selection: the clipboard is left as it was
        out = r.Run("qa115", "h A1")
        ' Splitting on the completion phrase and skipping the first piece leaves one piece per
        ' occurrence. Exactly one is required.
        Assert.Single(out.Split({"(코드텍스트) 2개 완료!"}, StringSplitOptions.None).Skip(1))
        Assert.Equal("K1||||3" & vbLf & "K2||||1" & vbLf, Clip())
    End Sub

    <Fact>
    Public Sub J60_Tag_take_off_cuts_the_length_without_losing_the_last_digit()
        ' 1005 units must be written as 1.005, with all three decimals kept.
        Dim r = Run(Sol("LINE layer=-1001 start=0,0 end=1005,0", "A1", "ENTRY=P-01"))
        r.Run("qa114", "all")
        Assert.Equal("P-01||||1.005" & vbLf, Clip())
    End Sub

    ' ---------------- J71 (2 commands) ----------------

    <Fact>
    Public Sub J71_Formula_texts_to_Excel()
        ' Column index i sets x = i*1000. Only column 2 gets a numbered layer: "-100" & (1 -
        ' y\300), so y=0 gives -1001 and y=-300 gives 1-(-1)=2, which is -1002. Integer division
        ' keeps that exact.
        Dim row = Function(y As Integer, t As String()) t.Select(Function(s, i) "TEXT layer=" & If(i = 2, "-100" & (1 - y \ 300), "0") &
                                                                                   " pos=" & (i * 1000) & "," & y & " height=100 text=""" & s & """")
        ' 문자[1001] names the text on layer -1001, found at row 1, column C. It is therefore
        ' written as the cell reference =C1.
        Dim r = Run(row(0, {"1", "벽", "12.5", "M2", "2*3"}).Concat(row(-300, {"2", "바닥", "4", "M2", "문자[1001]*2+1"})))
        Dim n = ExcelApps().Count
        ' The final window spans x -10 to 2500, so only three of the five columns are caught. That
        ' selection gets the five-column message.
        Dim out = r.Run("qa413", "all", ":click OK", "qa414", "all", ":click OK", "qa413", "w -10,-50 2500,150")
        Assert.Contains("수식 문자(엑셀) - 5개의 열만 가능합니다", out)
        ' qa414 keeps the first three columns, leaves D to G empty, and puts each formula in H
        ' wrapped in ROUNDDOWN(...,4).
        Assert.Equal("[Sheet1]" & vbLf & "1|벽|12.5|M2|2*3" & vbLf & "2|바닥|4|M2|=C1*2+1" & vbLf & vbLf &
                     "[Sheet1]" & vbLf & "1|벽|12.5|||||=ROUNDDOWN(2*3,4)" & vbLf & "2|바닥|4|||||=ROUNDDOWN(C1*2+1,4)" & vbLf & vbLf, Books(r, n))
    End Sub

    ' ---------------- J74 (2 commands) ----------------

    <Fact>
    Public Sub J74_3D_solid_quantities()
        ' A1 measures 1000×2000×3000, so its volume is 6 and its surface is 2×(2+3+6) = 22. A2 and
        ' A3 are unit cubes, with volume 1 and surface 6 each.
        Dim r = Run({"3DSOLID handle=A1 layer=-1001 profile=0,0;1000,0;1000,2000;0,2000 z=0 height=3000",
                     "3DSOLID handle=A2 layer=-1001 profile=5000,0;6000,0;6000,1000;5000,1000 z=0 height=1000",
                     "3DSOLID handle=A3 layer=-1002 profile=9000,0;10000,0;10000,1000;9000,1000 z=0 height=1000"})
        Dim out = r.Run("qa431", "all", "0,-5000", "qa431", "")
        Assert.Contains("3D Solid 산출 완료!", out)
        Dim t = Written(r, "!솔규격")
        ' The volume table lists -1001 as 2 solids, 7, from 6+1, and -1002 as 1. The surface table
        ' gives -1001 28, from 22+6. Take(22) stops before the -1002 surface row.
        Assert.Equal({"체적", "레이어", "개소", "값", "산식", "-1001", "2", "7", "6+1", "-1002", "1", "1", "1",
                      "표면적", "레이어", "개소", "값", "산식", "-1001", "2", "28", "22+6"}, t.Take(22).ToArray())
        ' qa432: the cursor over a solid tells its layer, whole area and the area of the face under it
        out = r.Run("qa432", "500,1000", "qa432", "5500,500")
        Assert.Contains("[ToolTip] 레이어: -1001" & vbLf & "전체 면적: 22" & vbLf & "면적2", out)
        Assert.Contains("[ToolTip] 레이어: -1001" & vbLf & "전체 면적: 6" & vbLf & "면적1", out)
    End Sub

    ' ---------------- one-command jobs ----------------

    Private Shared Function Props() As IEnumerable(Of String)
        ' The two texts carry every property used below. Their own text is a formula: 2*3 = 6 and
        ' 4+1.5 = 5.5.
        Return Sol("TEXT layer=-1001 pos=0,0 height=100 text=2*3", "A1", "ENTRY=M2", "공종=철근", "CODE=10000000002", "NAME=거푸집", "SIZE=합판", "UNIT=M2").
            Concat(Sol("TEXT layer=-1002 pos=0,500 height=100 text=4+1.5", "A2", "ENTRY=M", "공종=배관", "CODE=10000000001", "NAME=강관", "SIZE=25A", "UNIT=M"))
    End Function

    <Fact>
    Public Sub J61_Info_texts_by_work_type()
        Dim r = Run(Props())
        Dim out = r.Run("qa401", "all", "0,-2000", "qa401", "h A1", "*cancel*")
        ' The 배관 group comes first. Its last field is the text's formula evaluated: 5.5 from
        ' 4+1.5, and 6 from 2*3.
        Assert.Equal({"배관", "10000000001", "강관", "25A", "M", "5.5", "철근", "10000000002", "거푸집", "합판", "M2", "6"}, Written(r, "!솔규격"))
        ' Layer -1001 began with A1 only, so one more text was written there.
        Assert.Equal(2, Written(r, "-1001").Length)
    End Sub

    <Fact>
    Public Sub J62_Formula_attribute_table()
        Dim r = Run(Props())
        r.Run("qa411", "all", "0,-5000", "qa411", "")
        ' A header row of five titles, then code, name, size and unit for each text. The
        ' 10000000001 row comes first.
        Assert.Equal({"코드", "명칭", "규격", "단위", "산식", "10000000001", "강관", "25A", "M", "10000000002", "거푸집", "합판", "M2"}, Written(r, "!임시텍스트"))
        Assert.Equal(2, Written(r, "-1002").Length)
    End Sub

    <Fact>
    Public Sub J63_Legend_of_drawing_objects_as_blocks()
        Dim r = Run(Props().Concat({"LINE handle=B1 layer=-1003 start=0,0 end=10,0"}))
        ' The first qa403 picks only B1, which has no code, and gets the no-code message.
        Dim out = r.Run("qa403", "h B1", "qa403", "all", "0,-3000")
        Assert.Contains("범례 작성 완료! - 코드가 없습니다.", out)
        Assert.Equal({"철근", "10000000002", "거푸집", "합판", "M2", "배관", "10000000001", "강관", "25A", "M"}, Written(r, "!솔규격"))
        ' One block reference per coded text, on that text's layer.
        Dim legend = r.Entities().OfType(Of BlockReference)().ToList()
        Assert.Equal({"-1001", "-1002"}, legend.Select(Function(b) b.Layer).ToArray())
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim d = CType(tr.GetObject(legend(1).ExtensionDictionary, OpenMode.ForRead), DBDictionary)
            ' The legend block on -1002 carries the CODE record copied from A2. Its first value is
            ' the code.
            Assert.Equal("10000000001", CType(tr.GetObject(d.GetAt("CODE"), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value)
        End Using
    End Sub

    <Fact>
    Public Sub J72_Export_selection_to_Excel_with_a_picture()
        Dim r = Run({"LINE handle=A1 layer=0 start=0,0 end=1000,0", "CIRCLE handle=A2 layer=0 center=500,500 radius=200"})
        Dim n = ExcelApps().Count
        Dim out = r.Run("qa416", "all", "qa416", "")
        Assert.Contains("엑셀 WMF 내보내기 완료!", out)
        Dim ws = ExcelApps()(n).Workbooks(1).Worksheets(1)
        Dim pics As IList = ws.Shapes.GetType().GetField("Items", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ws.Shapes)
        Assert.Single(pics)
        ' The line spans x 0 to 1000. The circle reaches y 300 to 700 above the line at y 0. The
        ' picture is therefore 1000 by 700, one pixel per drawing unit.
        Using fs = File.OpenRead(CStr(pics(0).FileName)), img = Drawing.Image.FromStream(fs)
            Assert.Equal(1000, img.Width)
            Assert.Equal(700, img.Height)
        End Using
    End Sub

    <Fact>
    Public Sub J73_Layer_analysis_table()
        Dim r = Run({"LINE handle=A1 layer=-1001 start=0,0 end=1000,0", "LWPOLYLINE handle=A2 layer=-1002 closed=1 pts=0,500;2000,500;2000,1500;0,1500",
                     "LINE handle=A4 layer=0 start=0,0 end=10,0", "MTEXT handle=A5 layer=-1004 pos=0,4000 height=100 text=M1"}.Concat(Sol("TEXT layer=-1003 pos=0,3000 height=100 text=W1", "A3", "ENTRY=EA", "CODE=10000000001")))
        Dim out = r.Run("qa187", "h A4", "qa187", "all")
        ' Last(...) takes the most recently opened analysis form, the one from the "all" run.
        Dim f = Application.OpenForms.Cast(Of Form)().Last(Function(x) x.Name = "frmAnalyze")
        Dim g As Object = f.Controls.Find("grdList", True)(0)
        ' Rows, Cols and TextMatrix are read late bound. Column 0 is skipped.
        Dim rows = Enumerable.Range(0, g.Rows).Select(Function(i) String.Join("|", Enumerable.Range(1, g.Cols - 1).Select(Function(c) g.TextMatrix(i, c)))).ToArray()
        r.Run(":click mnuTool_SetValueByTextAll")
        ' After the menu action, the last column of rows 3 and 4 holds each text's own string.
        Dim values = {g.TextMatrix(3, g.Cols - 1), g.TextMatrix(4, g.Cols - 1)}
        ' The form is closed before the assertions, so a failing check does not leave it open.
        f.Close()
        ' The listed handles are the ones the database gave. The layer-0 line A4 has no row. The
        ' 2000×1000 polyline shows length 6 and area 2.
        Assert.Equal({"핸들|레이어|속성|번호|길이|면적|체적|두께|전역폭|문자|엔트리|CODE", "161|-1001|선|1001-1|1|0|0|0|0|||",
                      "162|-1002|폴리선|1002-1|6|2|0|0|0|||", "163|-1003|문자|1003-1|0|0|0|0|0|W1|EA|10000000001",
                      "165|-1004|여러 줄 문자|1004-1|0|0|0|0|0|M1||"}, rows)
        Assert.Equal({"W1", "M1"}, values)
    End Sub

    <Fact>
    Public Sub J75_End_and_branch_quantities()
        ' Heads sit at 0,0 (end of A1), at 1000,0 (where A1, A2 and A3 meet), at 1000,1000 (end of
        ' A2) and at 2000,0 (end of A3, layer -1006).
        Dim r = Run({"BLOCK_RECORD handle=C0 name=헤드", "CIRCLE handle=C1 owner=C0 center=0,0 radius=100",
                     "LINE handle=A1 layer=-1001 start=0,0 end=1000,0", "LINE handle=A2 layer=-1001 start=1000,0 end=1000,1000",
                     "LINE handle=A3 layer=-1001 start=1000,0 end=2000,0", "INSERT handle=A4 layer=-1005 block=헤드 pos=0,0",
                     "INSERT handle=A5 layer=-1005 block=헤드 pos=1000,0", "INSERT handle=A6 layer=-1005 block=헤드 pos=1000,1000",
                     "INSERT handle=A7 layer=-1006 block=헤드 pos=2000,0"})
        ' The second run selects only lines, with no heads, and reports nothing to write.
        Dim out = r.Run("qa448", "all", "0,-3000", "qa448", "h A1 A2", "0,-3000")
        Assert.Contains("말단+분기 수량 - 작성할 내용이 없습니다", out)
        ' Each quantity is written as ends + branches: -1005 gives 2+1 and -1006 gives 1+0.
        Assert.Equal({"번호", "객체", "수량", "1005", "2+1", "1006", "1+0"}, Written(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J76_Text_tally()
        ' A1 is the region boundary and A2 its label. Three texts lie inside it. The second D2, at
        ' x=9000, lies outside.
        Dim r = Run({"LWPOLYLINE handle=A1 layer=!솔영역 color=170 closed=1 pts=-500,-500;5000,-500;5000,3000;-500,3000",
                     "TEXT handle=A2 layer=!솔영역 pos=-400,2995 height=20 text=1층", "TEXT handle=A3 layer=-1003 pos=3000,0 height=100 text=W1",
                     "TEXT handle=A4 layer=-1003 pos=3000,500 height=100 text=W1", "TEXT handle=A5 layer=-1003 pos=3000,1000 height=100 text=D2",
                     "TEXT handle=A6 layer=-1003 pos=9000,1000 height=100 text=D2"})
        ' 100,100 falls inside the region. 9000,9000 falls inside none and gets the no-area
        ' message.
        Dim out = r.Run("qa291", "100,100", "qa291", "9000,9000")
        Assert.Contains("문자 집계 - 작업 영역이 없습니다.", out)
        ' The tally lists each text once with its count, D2 before W1, and leaves out the D2
        ' outside the region.
        Assert.Equal({"D2", "1", "W1", "2"}, Written(r, "!임시텍스트"))
    End Sub

    <Fact>
    Public Sub J77_Variable_table_skeleton()
        Dim r = Run({"LINE handle=A1 layer=0 start=0,0 end=10,0"})
        ' The first run asks for 3 rows and places them at 0,5000. The second is cancelled at the
        ' dialog. The third asks for 2 and is cancelled at the point, so only the first run's rows
        ' are written.
        r.Run("qa65", ":set  3", ":click OK", "0,5000", "qa65", ":click Cancel", "qa65", ":set  2", ":click OK", "*cancel*")
        ' Each row is written as three texts: its number, 명칭 and 0.
        Assert.Equal({"1", "명칭", "0", "2", "명칭", "0", "3", "명칭", "0"}, Written(r, "!임시텍스트"))
    End Sub
End Class
