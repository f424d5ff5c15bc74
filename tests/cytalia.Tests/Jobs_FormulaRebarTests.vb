Imports Autodesk.AutoCAD.DatabaseServices
Imports Xunit

''' <summary>Jobs J78–J90: formula texts on areas, walls, formwork, lines and openings, and the rebar jobs, run through the host.</summary>
Public Class Jobs_FormulaRebarTests

    ''' <summary>An entity line with an extension dictionary holding the given KEY=value records.</summary>
    Private Shared Function Sol(entity As String, h As String, ParamArray props As String()) As String()
        ' Builds the host input for one object that carries an extension dictionary. The entity
        ' gets handle h and xdict h&"D", the dictionary is owned by h, and each prop becomes an
        ' XRECORD owned by the dictionary. For example, Sol("LINE ...", "A2", "ENTRY=보") yields
        ' the LINE with handle=A2 xdict=A2D, then DICTIONARY handle=A2D owner=A2, then XRECORD
        ' handle=A2E0 owner=A2D entry=ENTRY 1="보". The entity text must not carry its own handle,
        ' since one is appended here.
        Dim lines As New List(Of String) From {entity & " handle=" & h & " xdict=" & h & "D", "DICTIONARY handle=" & h & "D owner=" & h}
        For i = 0 To props.Length - 1
            ' Each prop is expected as KEY=value. The key becomes the record's entry name, and the
            ' value is written quoted as group 1. The index i keeps the record handles distinct
            ' (h&"E0", h&"E1", ...).
            Dim kv = props(i).Split("="c)
            lines.Add("XRECORD handle=" & h & "E" & i & " owner=" & h & "D entry=" & kv(0) & " 1=""" & kv(1) & """")
        Next
        Return lines.ToArray()
    End Function

    ''' <summary>Text strings on a layer, in drawing order.</summary>
    Private Shared Function Written(r As HostRun, layer As String) As String()
        ' No sorting is done, so the array follows the order of r.Entities(). Tests that compare
        ' whole arrays depend on that drawing order.
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).Select(Function(t) t.TextString).ToArray()
    End Function

    ''' <summary>Start and end points (x,y) of the open polylines on a layer.</summary>
    Private Shared Function Bars(r As HostRun, layer As String) As String()
        ' Sorting is on the formatted text, not on the numbers. That is why "3000,0-3000,3000"
        ' comes after "20000,..." in the expected arrays. Duplicates are kept, so a bar drawn
        ' twice appears twice.
        Return r.Entities().OfType(Of Polyline)().Where(Function(p) p.Layer = layer AndAlso Not p.Closed).
            Select(Function(p) $"{p.StartPoint.X},{p.StartPoint.Y}-{p.EndPoint.X},{p.EndPoint.Y}").OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>The workbooks of the Excel applications started since <paramref name="before"/>, as the text SaveAs writes (cells split by |).</summary>
    Private Shared Function Books(r As HostRun, before As Integer) As String
        ' Reads the shared field Instances by reflection and treats it as a list of Excel
        ' applications. The calls on apps(i) are late-bound. Only entries from index before onward
        ' are read, so applications that existed before the count was taken are ignored.
        Dim apps As IList = Type.GetType("Microsoft.Office.Interop.Excel.ApplicationClass, Excel").GetField("Instances").GetValue(Nothing), sb As New Text.StringBuilder
        For i = before To apps.Count - 1
            ' Workbooks is indexed from 1. Each workbook is saved to its own file named k_i.txt in
            ' the run folder, and the files are read back in application order and then workbook
            ' order.
            For k = 1 To apps(i).Workbooks.Count
                Dim f = Path.Combine(r.Folder, k & "_" & i & ".txt")
                apps(i).Workbooks(k).SaveAs(f)
                sb.Append(File.ReadAllText(f))
            Next
        Next
        ' SaveAs writes tab-separated cells. Turning tabs into | lets the expected text be written
        ' with Sheet.
        Return sb.ToString().Replace(vbTab, "|")
    End Function

    ''' <summary>
    ''' Builds the expected text of one saved workbook: a "[Sheet1]" line, the rows joined by line
    ''' feeds, then an empty line. For example, Sheet("a|b", "c") gives "[Sheet1]", "a|b", "c" and a
    ''' blank line, all ending in LF.
    ''' </summary>
    Private Shared Function Sheet(ParamArray rows As String()) As String
        Return "[Sheet1]" & vbLf & String.Join(vbLf, rows) & vbLf & vbLf
    End Function

    ''' <summary>
    ''' Taken just before the report commands, so that Books(r, n) sees only the workbooks those
    ''' commands open.
    ''' </summary>
    Private Shared Function ExcelCount() As Integer
        Return CType(Type.GetType("Microsoft.Office.Interop.Excel.ApplicationClass, Excel").GetField("Instances").GetValue(Nothing), IList).Count
    End Function

    <Fact>
    Public Sub J78_Area_and_wall_formula_texts()
        ' A1 (4000x3000) and A2 (1500x2500) give 4*3 and 1.5*2.5. A3 is an open 6000 wall of
        ' thickness 2400, and the 1200x1500 text B1 sits at its line, so it is deducted. A4 gives
        ' 3*2.4. The Sol object F1 (5000 long, thickness 3000, VALUE=2) gives (5*3)*2.
        Dim r As New HostRun({"LAYER name=-0101", "LAYER name=!임시텍스트",
            "LWPOLYLINE handle=A1 layer=-0101 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
            "LWPOLYLINE handle=A2 layer=-0101 closed=1 pts=6000,0;7500,0;7500,2500;6000,2500",
            "LWPOLYLINE handle=A3 layer=-0101 thickness=2400 pts=0,10000;6000,10000",
            "LWPOLYLINE handle=A4 layer=-0101 thickness=2400 pts=10000,10000;13000,10000",
            "TEXT handle=B1 layer=!임시텍스트 pos=1000,9950 height=200 text=1200x1500",
            "TEXT handle=C1 layer=-0101 pos=0,20000 height=100 text=6*2.4",
            "TEXT handle=C2 layer=!임시텍스트 pos=0,20300 height=100 text=900x2100",
            "TEXT handle=C3 layer=!임시텍스트 pos=0,20600 height=100 text=900x2100"}.
            Concat(Sol("LWPOLYLINE layer=-0102 thickness=3000 pts=0,30000;5000,30000", "F1", "ENTRY=벽", "VALUE=2")).ToArray())
        ' Each command is followed by the answers to its prompts. "*cancel*" ends a run at a
        ' prompt; one of these cancelled runs produces the message checked at the end. qa327 takes
        ' C1's formula 6*2.4 and the two equal 900x2100 texts, which collapse into one deduction
        ' with *2.
        Dim out = r.Run("qa303", "w -10,-10 8000,4000", "qa303", "*cancel*",
                        "qa327", "w -10,19900 3000,21000",
                        "qa328", "w -10,9000 14000,11000",
                        "qa343", "w -10,9000 14000,11000", "20000,0",
                        "qa397", "w -10,29000 6000,31000", "40000,0", "qa397", "*cancel*")
        ' The count is read after the first batch, so only workbooks from qa353 and qa398 are
        ' compared.
        Dim n = ExcelCount()
        r.Run("qa353", "w -10,9000 14000,11000", "qa398", "w -10,29000 6000,31000")
        ' Worked numbers: 6*2.4 = 14.4, minus 1.2*1.5 = 1.8, gives 12.6. Then 3*2.4 = 7.2. On the
        ' second sheet, ENTRY=벽 fills the first column and the empty columns follow from F1 having
        ' no other records; (5*3)*2 = 30.
        Assert.Equal(Sheet("위치|소계|산식", "|12.6|6*2.4-(1.2*1.5)", "|7.2|3*2.4") & Sheet("엔트리|명칭|규격|단위|수량|산식", "벽||||30|(5*3)*2"), Books(r, n))
        ' Only the first two are checked, because later commands add more texts to the same layer.
        Assert.Equal({"4*3", "1.5*2.5"}, Written(r, "!솔규격").Take(2).ToArray())
        ' After qa327, the first text on -0101 carries the deduction in place of the bare 6*2.4.
        Assert.Equal("6*2.4-(0.9*2.1*2)", Written(r, "-0101")(0))
        ' qa328 writes one formula per wall to -0002, in the order A3 then A4.
        Assert.Equal({"6*2.4-(1.2*1.5)", "3*2.4"}, Written(r, "-0002"))
        ' qa343: 14.4-1.8 and 7.2, total 19.8; qa397: (5*3)*2 = 30
        Dim spec = Written(r, "!솔규격")
        ' 19.8 is the qa343 total, 12.6 + 7.2.
        Assert.Contains("12.6", spec) : Assert.Contains("7.2", spec) : Assert.Contains("19.8", spec) : Assert.Contains("30", spec)
        Assert.Contains("6*2.4-(1.2*1.5)", Written(r, "-0101"))
        Assert.Contains("벽체 산출서 선택 없음", out)
    End Sub

    <Fact>
    Public Sub J79_Floor_area_take_off()
        ' A1 is 4000x3000 = 12, and B1 and B2 are 1000x1000 holes inside it, so the area is 12-1*2
        ' = 10. VALUE=1.1 scales this to (12-1*2)*1.1 = 11, and NAME=타일 fills the name column.
        Dim r As New HostRun({"LAYER name=-0101", "LWPOLYLINE handle=B1 layer=-0101 closed=1 pts=500,500;1500,500;1500,1500;500,1500",
                              "LWPOLYLINE handle=B2 layer=-0101 closed=1 pts=2000,500;3000,500;3000,1500;2000,1500"}.
            Concat(Sol("LWPOLYLINE layer=-0101 closed=1 pts=0,0;4000,0;4000,3000;0,3000", "A1", "ENTRY=바닥", "NAME=타일", "VALUE=1.1")).ToArray())
        Dim n = ExcelCount()
        ' "all" answers the selection prompt and each coordinate answers an insertion-point
        ' prompt. The second qa395 is cancelled at its selection.
        Dim out = r.Run("qa342", "all", "20000,0", "qa395", "all", "40000,0", "qa395", "all", "*cancel*", "qa352", "all", "qa396", "all")
        ' The holes get no rows of their own. Only A1 is reported, which matches the count of 1 in
        ' the message checked below.
        Assert.Equal(Sheet("위치|소계|산식", "바닥|10|12-1*2") & Sheet("엔트리|명칭|규격|단위|수량|산식", "바닥|타일|||11|(12-1*2)*1.1"), Books(r, n))
        Dim spec = Written(r, "!솔규격")
        Assert.Equal({"12-1*2", "(12-1*2)*1.1"}, Written(r, "-0101"))
        Assert.Contains("10", spec) : Assert.Contains("11", spec) : Assert.Contains("타일", spec)
        Assert.Contains("바닥 산출서 완료! (1 개)", out)
    End Sub

    <Fact>
    Public Sub J80_Formwork_and_concrete_formulas()
        ' A1 (12) minus the hole A2 (1) gives 11, and with thickness 200 the volume is (12-1)*0.2
        ' = 2.2. B1 is 600x400 with thickness 3000: (0.6*2+0.4*2)*3 = 6 and 0.24*3 = 0.72. C1 is a
        ' 6000 wall of height 2400 and width 200 with a 1200x1500 opening: 12.6*2 = 25.2 and
        ' 12.6*0.2 = 2.52. Without the deduction it is 28.8 and 2.88.
        Dim r As New HostRun("LAYER name=-0101",
            "LWPOLYLINE handle=A1 layer=-0101 closed=1 thickness=200 pts=0,0;4000,0;4000,3000;0,3000",
            "LWPOLYLINE handle=A2 layer=-0101 closed=1 pts=500,500;1500,500;1500,1500;500,1500",
            "LWPOLYLINE handle=B1 layer=-0101 closed=1 thickness=3000 pts=10000,0;10600,0;10600,400;10000,400",
            "LWPOLYLINE handle=C1 layer=-0101 thickness=2400 swidths=200,200 ewidths=200,200 pts=0,5000;6000,5000",
            "TEXT handle=C2 layer=!임시텍스트 pos=1000,4950 height=200 text=1200x1500")
        ' The second qa337 is cancelled at selection, which gives the "nothing to report" message
        ' checked at the end.
        Dim out = r.Run("qa335", "w -10,-10 4100,3100", "qa337", "w -10,-10 4100,3100", "20000,0", "qa337", "*cancel*",
                        "qa358", "w 9000,-10 11000,500", "qa359", "w 9000,-10 11000,500", "30000,0",
                        "qa338", "w -10,4000 7000,6000", "40000,0", "qa365", "w -10,4000 7000,6000", "50000,0")
        Dim n = ExcelCount()
        r.Run("qa350", "w -10,-10 4100,3100", "qa336", "w 9000,-10 11000,500", "qa351", "w -10,4000 7000,6000", "qa366", "w -10,4000 7000,6000")
        ' Four workbooks, one for each report command, in the order qa350, qa336, qa351, qa366.
        Assert.Equal(Sheet("위치|소계|산식", "|11|12-1", "|2.2|(12-1)*0.2") & Sheet("위치|소계|산식", "|6|(0.6*2+0.4*2)*3", "|0.72|(0.24)*3") &
                     Sheet("위치|소계|산식", "|25.2|(6*2.4-1.2*1.5)*2", "|2.52|(6*2.4-1.2*1.5)*0.2") & Sheet("위치|소계|산식", "|28.8|(6*2.4)*2", "|2.88|(6*2.4)*0.2"), Books(r, n))
        ' The slab and column formulas appear twice each, the two wall formulas once each, in
        ' drawing order.
        Assert.Equal({"12-1", "12-1", "(0.6*2+0.4*2)*3", "(0.6*2+0.4*2)*3", "(6*2.4-1.2*1.5)*2", "(6*2.4)*2"}, Written(r, "-1003"))
        Assert.Equal({"(12-1)*0.2", "(12-1)*0.2", "(0.24)*3", "(0.24)*3", "(6*2.4-1.2*1.5)*0.2", "(6*2.4)*0.2"}, Written(r, "-2415"))
        Dim spec = Written(r, "!솔규격")
        ' Only presence is checked here, since the order on this layer mixes all commands.
        For Each v In {"11", "2.2", "6", "0.72", "25.2", "2.52", "28.8", "2.88"}
            Assert.Contains(v, spec)
        Next
        Assert.Contains("슬래브 거푸집 콘크리트(삽입점) 산출 내용이 없습니다", out)
    End Sub

    <Fact>
    Public Sub J81_Line_length_texts()
        ' A1 is an open polyline of 3000 + 2000 = 5, A2 is a 2500 line, and A3 is a closed
        ' 1000x600 rectangle with perimeter (1+0.6+1+0.6) = 3.2.
        Dim r As New HostRun("LAYER name=-0101",
            "LWPOLYLINE handle=A1 layer=-0101 thickness=100 pts=0,0;3000,0;3000,2000",
            "LINE handle=A2 layer=-0101 thickness=100 start=0,5000 end=2500,5000",
            "LWPOLYLINE handle=A3 layer=-0101 closed=1 pts=10000,0;11000,0;11000,600;10000,600")
        ' This window leaves A3 out, so only the two open objects are picked by the windowed
        ' commands.
        Dim sel = "w -10,-10 4000,6000"
        r.Run("qa457", sel)
        ' qa457 writes one total per object.
        Assert.Equal({"5", "2.5"}, Written(r, "!솔규격"))
        ' qab writes per segment and first erases the length texts its lines cross
        Dim n = ExcelCount()
        ' After qab, the earlier "5" and "2.5" are gone and its per-segment texts "3", "2", "2.5"
        ' remain. qa354 with "all" is the only run that reaches A3.
        Dim out = r.Run("qab", sel, "qab", "*cancel*", "qa364", sel, "40000,0", "qa385", sel, "40000,3000", "qa348", "50000,0", "qa354", "all")
        Assert.Equal(Sheet("위치|소계|산식", "|5|(3+2)", "|2.5|2.5", "|3.2|(1+0.6+1+0.6)"), Books(r, n))
        ' "3+2.5+2" sums every segment of both objects (7.5) and is written once by qa364 and once
        ' by qa385.
        Assert.Equal({"3+2.5+2", "3+2.5+2", "(3+2)", "2.5", "(1+0.6+1+0.6)"}, Written(r, "-0101"))
        ' Traced in order: qab's 3, 2, 2.5; then a "0101" label and 7.5 from each of qa364 and
        ' qa385; then 5, 2.5 and 3.2 from qa354.
        Assert.Equal({"3", "2", "2.5", "0101", "7.5", "0101", "7.5", "5", "2.5", "3.2"}, Written(r, "!솔규격"))
        Assert.Contains("라인 길이 쓰기 완료! (3 개)", out)
    End Sub

    <Fact>
    Public Sub J82_Entry_texts_on_sol_objects()
        ' A1 and A2 carry an ENTRY record, while A3 has no extension dictionary.
        Dim r As New HostRun({"LAYER name=-0101"}.Concat(Sol("LWPOLYLINE layer=-0101 pts=0,0;3000,0;3000,2000", "A1", "ENTRY=벽체")).
            Concat(Sol("LINE layer=-0101 start=0,5000 end=2500,5000", "A2", "ENTRY=보")).Concat({"LINE handle=A3 layer=-0101 start=0,8000 end=900,8000"}).ToArray())
        ' "h A3" picks an object with no entry, which gives the no-entry message. The cancelled
        ' run gives the no-selection message.
        Dim out = r.Run("qa341", "w -10,-10 4000,6000", "qa347", "w -10,-10 4000,6000", "qa347", "h A3", "qa347", "*cancel*")
        ' qa341 writes each entry followed by its length (3000+2000 = 5, 2500 = 2.5). qa347 writes
        ' the entries only.
        Assert.Equal({"벽체", "5", "보", "2.5", "벽체", "보"}, Written(r, "!솔규격"))
        Assert.Contains("엔트리 쓰기 - 엔트리가 없습니다", out)
        Assert.Contains("엔트리 쓰기 선택 없음", out)
    End Sub

    <Fact>
    Public Sub J83_Window_and_door_quantities()
        Dim r As New HostRun("LAYER name=!임시텍스트",
            "TEXT handle=B1 layer=!임시텍스트 pos=20000,0 height=100 text=1200x1500",
            "TEXT handle=B2 layer=!임시텍스트 pos=20000,1000 height=100 text=900x2100")
        Dim sel = "w 19000,-10 21000,2000"
        Dim out = r.Run("qa345", sel, "0,0", "qa346", sel, "0,-1000", "qa425", sel, "0,-2000", "qa426", sel, "0,-3000", "qa427", sel, "0,-4000", "qa427", sel, "*cancel*")
        ' Worked totals: (1.2*2+1.5*2+2.4*4)*2 = 30 and (0.9*2+2.1*2+2.4*4)*2 = 31.2, so 61.2. The
        ' second formula is 18 + 19.8 = 37.8. 1.2+0.9 = 2.1, and 1.2+3+0.9+4.2 = 9.3.
        Assert.Equal({"(1.2*2+1.5*2+2.4*4)*2+(0.9*2+2.1*2+2.4*4)*2", "(1.2*1+1.5*2+2.4*2)*2+(0.9*1+2.1*2+2.4*2)*2", "1.2+0.9",
                      "1.2+1.5*2+0.9+2.1*2", "1.2+1.5*2+0.9+2.1*2"}, Written(r, "-0001"))
        Assert.Equal({"1.2+0.9"}, Written(r, "-0002"))
        Assert.Equal({"61.2", "37.8", "2.1", "9.3", "2.1", "9.3"}, Written(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J84_Deduction_texts_at_segment_points()
        ' The polyline has a 2500 horizontal segment and a 3000 vertical segment, with thickness
        ' 200.
        Dim r As New HostRun("LAYER name=-0101", "LWPOLYLINE handle=A1 layer=-0101 thickness=200 pts=0,0;2500,0;2500,3000")
        ' The first two points lie on the two segments and each writes one deduction. The third
        ' point lies on neither, and the run then ends by cancel; the two completion messages
        ' confirm that only two texts were made.
        Dim out = r.Run("qa363", "1000,0", "2500,1500", "5000,5000", "*cancel*")
        Dim t = r.Entities().OfType(Of DBText)().Where(Function(x) x.Layer = "!임시텍스트").ToList()
        Assert.Equal({"2.5*0.2", "3*0.2"}, t.Select(Function(x) x.TextString).ToArray())
        ' The text on the vertical segment is turned a quarter turn; the comparison uses 6 decimal
        ' places.
        Assert.Equal(Math.PI / 2, t(1).Rotation, 6)
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(out, "공제 문자 쓰기 완료").Count)
    End Sub

    <Fact>
    Public Sub J85_Stirrup_length_text()
        Dim r As New HostRun("LAYER name=-0101", "LWPOLYLINE handle=A3 layer=-0101 closed=1 pts=10000,0;11000,0;11000,600;10000,600",
                             "LINE handle=A4 layer=-0101 start=10100,100 end=10900,100")
        ' The second run is cancelled, giving the "no content" message, so exactly one length text
        ' exists.
        Dim out = r.Run("qa334", "w 9000,-10 12000,1000", "qa334", "*cancel*")
        Assert.Equal({"4"}, Written(r, "!솔규격"))
        Assert.Contains("늑근 길이 쓰기 산출 내용이 없습니다", out)
    End Sub

    <Fact>
    Public Sub J86_Generate_rebar()
        ' A1 lies on layer 0 and is picked by the inner point 2000,1500. A2 is paired with A3, a
        ' text holding two direction entries. A5 is a 1000x3000 rectangle.
        Dim r As New HostRun("LAYER name=-0101",
            "LWPOLYLINE handle=A1 layer=0 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
            "LWPOLYLINE handle=A2 layer=-0101 closed=1 pts=10000,0;12000,0;12000,2000;10000,2000",
            "TEXT handle=A3 layer=-Sol-E1 pos=10500,500 height=100 text=""Y 500 16 2 0,X 1000 13 3 0""",
            "LWPOLYLINE handle=A5 layer=-0101 closed=1 pts=20000,0;21000,0;21000,3000;20000,3000")
        ' These dialog settings are replayed after every command that opens the rebar dialog.
        ' ":set" fills a control and ":click" presses a button.
        Dim opts = {":set txtHoriDistance 1000", ":set txtVertDistance 1000", ":set chkHoriReBar 1"}
        ' The first qa228 run ticks vertical bars; the second is closed with btnCancel and draws
        ' nothing. qa229 on A1 repeats the horizontal bars, which is why y=1000 and y=2000 appear
        ' twice. qa368 and qa369 each draw A2's bars from A3's entries.
        r.Run({"qa228", "2000,1500"}.Concat(opts).Concat({":set chkVertReBar 1", ":click btnOk", "*cancel*", "qa228", "2000,1500", ":click btnCancel",
               "qa229", "h A1"}).Concat(opts).Concat({":set chkVertReBar 0", ":click btnOk",
               "qa368", "h A2 A3", "qa369", "h A2 A3", "qa355", "h A5"}).Concat(opts).Concat({":set chkVertReBar 0", ":click btnOk"}).ToArray())
        ' With spacing 1000 on 4000x3000, the horizontal bars are at y=1000 and y=2000 and the
        ' vertical bars at x=1000, 2000 and 3000. A5 gets y=1000 and y=2000.
        Assert.Equal({"0,1000-4000,1000", "0,1000-4000,1000", "0,2000-4000,2000", "0,2000-4000,2000", "1000,0-1000,3000", "2000,0-2000,3000",
                      "20000,1000-21000,1000", "20000,2000-21000,2000", "3000,0-3000,3000"}, Bars(r, "-0010"))
        ' The six bars on -0002 fit the Y entry at 500 across A2's 2000 width (x=10500, 11000,
        ' 11500), drawn once by each of the two commands.
        Assert.Equal(6, Bars(r, "-0002").Length)
        Assert.Equal({"10000,1000-12000,1000", "10000,1000-12000,1000"}, Bars(r, "-0003"))
        ' no bar direction ticked, then SOLID (which needs none): OK works and fills the area; the last run puts USER back
        r.Run("qa228", "1500,1500", ":set chkHoriReBar 0", ":set chkVertReBar 0", ":set optSolid 1", ":click btnOk", "*cancel*",
              "qa228", "1500,1500", ":set optUser 1", ":click btnCancel")
        ' Exactly one solid hatch results from the SOLID run; the cancelled run adds none.
        Assert.Single(r.Entities().OfType(Of Hatch)().Where(Function(h) h.Layer = "-0001"))
    End Sub

    <Fact>
    Public Sub J86_Rebar_batch_without_first_wall_islands_and_several_objects()
        ' A1 and A2 are the same rectangle. A7 is an island inside A6, and C1 is a circle of
        ' radius 500.
        Dim r As New HostRun("LAYER name=-0101",
            "LWPOLYLINE handle=A1 layer=-0101 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
            "LWPOLYLINE handle=A2 layer=-0101 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
            "LWPOLYLINE handle=A5 layer=-0101 closed=1 pts=20000,0;21000,0;21000,3000;20000,3000",
            "LWPOLYLINE handle=A6 layer=0 closed=1 pts=0,10000;4000,10000;4000,13000;0,13000",
            "LWPOLYLINE handle=A7 layer=0 closed=1 pts=1000,10500;2000,10500;2000,11500;1000,11500",
            "CIRCLE handle=C1 layer=0 center=10000,500,0 radius=500")
        Dim opts = {":set optUser 1", ":set optDistance 1", ":set txtHoriDistance 1000", ":set chkHoriReBar 1", ":set chkVertReBar 0", ":click btnOk"}
        ' the batch's first rectangle (A1, filled by A2) has no wall; the island A7 stays clear; SOLID and bar counts take several objects
        r.Run({"qa355", "h A1 A2 A5"}.Concat(opts).Concat({"qa228", "3000,10200"}).Concat(opts).Concat({"*cancel*",
              "qa228", "3000,10200", ":set optSolid 1", ":set optUseHatchSolid 1", ":click btnOk", "*cancel*", "qa229", "h A5 C1", ":set optSolid 1", ":click btnOk",
              "qa229", "h C1 A5", ":set optUser 1", ":set optBarCount 1", ":set txtHoriBarCount 2", ":click btnOk",
              "qa229", "h C1", ":set optDistance 1", ":click btnCancel"}).ToArray())
        ' At y=11000 the bar on A6 stops at the island A7 (x 1000 to 2000) and splits into 0-1000
        ' and 2000-4000. At y=12000 it is whole. The circle gets one bar through its centre,
        ' 9500-10500. No bar lies on A1.
        Assert.Equal({"0,11000-1000,11000", "0,12000-4000,12000", "2000,11000-4000,11000", "20000,1000-21000,1000", "20000,1500-21000,1500",
                      "20000,2000-21000,2000", "9500,500-10500,500"}, Bars(r, "-0010"))
        ' Worked areas: 4000*3000 - 1000*1000 = 11000000 for A6 without its island, 1000*3000 =
        ' 3000000 for A5, and π*500² ≈ 785398 for C1.
        Assert.Equal({11000000.0, 3000000.0, 785398.0}, r.Entities().OfType(Of Hatch)().Select(Function(h) Math.Round(h.Area)).ToArray())
    End Sub

    <Fact>
    Public Sub J87_Apartment_slab_rebar_lines()
        Dim r As New HostRun("LAYER name=!임시텍스트", "TEXT handle=A1 layer=0 pos=0,0 height=100 text=40-1000-200",
                             "LINE handle=A2 layer=!임시텍스트 start=0,500 end=0,2620",
                             "LINE handle=A3 layer=0 start=500,0 end=5500,0", "LWPOLYLINE handle=A4 layer=0 pts=500,1000;5500,1000")
        ' The first run names A1 and A3 by handle and the second takes everything. The cancelled
        ' third run adds nothing, matching the count of 2 in the message.
        Dim out = r.Run("qa31", "h A1 A3", "qa31", "all", "qa31", "*cancel*")
        Dim w = r.Entities().OfType(Of Polyline)().Where(Function(p) p.Layer = "-1000").ToList()
        ' (2120-50)/200 -> 10 + 1, rest 70 > 50 -> 12
        Assert.Equal(2, w.Count)
        ' Both lines on -1000 get constant width 12, following the trace in the comment above; the
        ' length 2120 is A2's, 2620 - 500.
        Assert.All(w, Sub(p) Assert.Equal(12.0, p.ConstantWidth))
        ' A3 is the only Line on layer 0, so this shows it was consumed by the run.
        Assert.Empty(r.Entities().OfType(Of Line)().Where(Function(l) l.Layer = "0"))
        Assert.Contains("아파트슬래브 철근 만들기 완료! (2)", out)
    End Sub

    <Fact>
    Public Sub J88_Rebar_texts_and_cleanup()
        ' A1 is wider than tall and A2 taller than wide. A3 is open, so picking it alone gives the
        ' "no closed polyline" message.
        Dim r As New HostRun("LAYER name=-0101",
            "LWPOLYLINE handle=A1 layer=-0101 closed=1 pts=0,0;3000,0;3000,1000;0,1000",
            "LWPOLYLINE handle=A2 layer=-0101 closed=1 pts=5000,0;6000,0;6000,4000;5000,4000",
            "LWPOLYLINE handle=A3 layer=-0101 pts=100,500;2900,500")
        Dim out = r.Run("qa370", "all", "X 200 10 1 0", "qa370", "all", "D10", "qa370", "h A3")
        Dim t = r.Entities().OfType(Of DBText)().Where(Function(x) x.Layer = "-Sol-E1").ToList()
        Assert.Equal({"X 200 10 1 0", "X 200 10 1 0"}, t.Select(Function(x) x.TextString).ToArray())
        ' The text on A1 lies flat and the one on A2 is turned a quarter turn, following each
        ' rectangle's longer side.
        Assert.Equal({0.0, Math.Round(Math.PI / 2, 6)}, t.Select(Function(x) Math.Round(x.Rotation, 6)).ToArray())
        Assert.Contains("닫힌 폴리선이 없습니다", out)
        out = r.Run("qa374", "all")
        Assert.Contains("철근/정보 지우기 완료! (3 개)", out)
        ' qa374 removes three objects, which leaves two of the five entities.
        Assert.Equal(2, r.Entities().Count)
    End Sub

    <Fact>
    Public Sub J89_Rebar_splice_and_cutting_reports()
        ' A1 and A2 are lines of 12000 and 9000, whose total of 21 appears in the table. A3 is a
        ' single 20000 polyline.
        Dim r As New HostRun("LAYER name=-0013",
            "LINE handle=A1 layer=-0013 start=0,0 end=12000,0", "LINE handle=A2 layer=-0013 start=0,500 end=9000,500",
            "LWPOLYLINE handle=A3 layer=-0013 pts=0,1000;20000,1000", "LINE handle=A4 layer=-0013 start=0,2000 end=5000,2000")
        Dim out = r.Run("qa298", "all", "30000,0", "qa433", "all", "30000,-10000", "qa329", "all", "30000,-20000", "qa330", "all", "30000,-40000",
                        "qa329", "*cancel*")
        Dim t = Written(r, "!솔규격")
        ' The first 18 texts are the six column headings and two rows of six cells.
        Assert.Equal({"번호", "구분", "개소", "면적", "길이", "산식", "0013", "선", "2", "0", "21", "1+1", "0013", "폴리선", "2", "0", "20", "2"}, t.Take(18).ToArray())
        ' The next twelve texts are two small tables, each with a heading text, three column
        ' headings and one row.
        Assert.Equal({"정착", "번호", "개소", "산식", "8", "2*4", "이음", "번호", "개소", "산식", "4", "2+1*2"}, t.Skip(18).Take(12).ToArray())
        ' 20 m with two 0.88 m splices from 8 m bars: 3 bars, 21.76 used, 2.24 lost
        Dim i = Array.IndexOf(t, "20*1")
        ' Worked numbers: 3 bars of 8 m give 24, and 20 + 2*0.88 = 21.76 used, leaving 24 - 21.76
        ' = 2.24.
        Assert.Equal({"24", "21.76", "2.24", "3"}, t.Skip(i + 1).Take(4).ToArray())
        Assert.Contains("철근 발주 계획", t)
        Assert.Contains("철근 산출 - 작성할 내용이 없습니다", out)
    End Sub

    <Fact>
    Public Sub J90_Anchorage_selection()
        ' A1, A2 and A4 are flat rectangles, A3 stands upright, and A5 is open.
        Dim r As New HostRun("LWPOLYLINE handle=A1 layer=0 closed=1 pts=0,0;3000,0;3000,200;0,200",
            "LWPOLYLINE handle=A2 layer=0 closed=1 pts=0,1000;5000,1000;5000,1200;0,1200",
            "LWPOLYLINE handle=A3 layer=0 closed=1 pts=0,2000;200,2000;200,5000;0,5000",
            "LWPOLYLINE handle=A4 layer=0 closed=1 pts=6000,0;9000,0;9000,300;6000,300",
            "LWPOLYLINE handle=A5 layer=0 pts=0,6000;3000,6000")
        ' Each qa372 run picks one object and then answers with "all". The run on the open A5
        ' stops with the error, and the last run is cancelled.
        Dim out = r.Run("qa372", "h A3", "all", "qa372", "h A1", "all", "qa372", "h A5", "qa372", "*cancel*")
        Assert.Contains("정착 선택 완료! - 1 개", out)
        Assert.Contains("정착 선택 완료! - 2 개", out)
        Assert.Contains("정착 선택 오류! - 닫힌 폴리선이 아닙니다", out)
    End Sub

    <Fact>
    Public Sub Rules_window_sizes_nested_areas_reruns_and_bad_rebar_info()
        ' A1 and A4 are two formula texts. A2 gives its size in millimetres with a prefix and A3
        ' gives it in metres. B3 lies inside B2, which lies inside B1. C2 and C3 are rebar entries
        ' on C1.
        Dim r As New HostRun("LAYER name=-0101", "TEXT handle=A1 layer=-0101 pos=0,0 height=100 text=6*2.4",
            "TEXT handle=A2 layer=!임시텍스트 pos=0,300 height=100 text=""W 1200x1500""", "TEXT handle=A3 layer=!임시텍스트 pos=0,600 height=100 text=0.9x2.1",
            "TEXT handle=A4 layer=-0101 pos=0,900 height=100 text=3*2.4",
            "LWPOLYLINE handle=B1 layer=-0101 closed=1 pts=0,10000;4000,10000;4000,13000;0,13000",
            "LWPOLYLINE handle=B2 layer=-0101 closed=1 pts=500,10500;2500,10500;2500,12500;500,12500",
            "LWPOLYLINE handle=B3 layer=-0101 closed=1 pts=1000,11000;1500,11000;1500,11500;1000,11500",
            "LWPOLYLINE handle=C1 layer=-0101 closed=1 pts=20000,0;22000,0;22000,2000;20000,2000",
            "TEXT handle=C2 layer=-Sol-E1 pos=20500,500 height=100 text=""Z 500 16 2 0""",
            "TEXT handle=C3 layer=-Sol-E1 pos=20500,900 height=100 text=""X 500 16""")
        ' sizes without a dot are millimetres, with a dot metres; exactly one formula text is needed
        Dim out = r.Run("qa327", "h A1 A2 A3", "qa327", "h A1 A4 A2", "qa327", "h A2")
        Assert.Equal("6*2.4-(1.2*1.5)-(0.9*2.1)", Written(r, "-0101")(0))
        Assert.Contains("벽체 수식 문자(솔타입)는 하나만 선택하세요!", out)
        Assert.Contains("벽체 수식 문자(솔타입)를 선택해야 합니다", out)
        ' an outline inside an opening is subtracted from the outer area too; a rerun replaces the old labels
        r.Run("qa335", "h B1 B2 B3", "qa303", "h B1 C1", "qa303", "h B1 C1")
        ' Worked: B1 is 12, B2 is 2*2 = 4 and B3 is 0.5*0.5 = 0.25, so 12-4-0.25 = 7.75.
        Assert.Equal({"12-4-0.25"}, Written(r, "-1003"))
        Assert.Contains("7.75", Written(r, "!솔규격"))
        ' Each of the two qa303 runs labels B1 as 4*3 and C1 as 2*2. Because the second run
        ' replaces the first run's labels, the count stays 2 rather than 4.
        Assert.Equal(2, Written(r, "!솔규격").Count(Function(t) t = "4*3" OrElse t = "2*2"))
        ' a rebar info text with a wrong direction draws nothing; one with too few parts is no info text
        out = r.Run("qa368", "h C1 C2", "qa368", "h C1 C3")
        Assert.Contains("철근 만들기(문자) - 작업 영역이 없습니다", out)
        ' Neither entry draws a bar, so no open polyline exists.
        Assert.Empty(r.Entities().OfType(Of Polyline)().Where(Function(p) Not p.Closed))
    End Sub
End Class
