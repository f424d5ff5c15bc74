Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J45–J59: quantity reports (Excel and drawing tables, dictionaries), run through the host.</summary>
Public Class Jobs_ReportsTests

    ''' <summary>A drawing bound to a take-off dictionary (산출사전: 요소 C100/C200 at colour 255) and a copy of the
    ''' shipped project file (공사.mdb: 사전 prices, 10001 a 산목 package of 2 × material 20001), with one "1층" work area round the rest.</summary>
    Private Shared Function ReportRun(ParamArray members As String()) As HostRun
        ' Each run gets its own folder under the temp path, named by a fresh GUID, so the database
        ' files one test changes are never seen by another.
        Dim dir = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim san = Path.Combine(dir, "san.mdb"), work = Path.Combine(dir, "공사.mdb")
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.CreateDatabase(san, ";LANGID=0x0412;CP=949;COUNTRY=0")
        ' The unique indexes let a material code or an element appear in 사전 at several colours,
        ' but only once per colour. 분류 gets no rows here. The single 목록 row (key 1, 배선) is what
        ' both 사전 rows point to through 목록키 1.
        For Each q In {"CREATE TABLE 분류 (키 COUNTER, 명칭 TEXT, 화면순서 INTEGER)", "CREATE TABLE 목록 (분류키 INTEGER, 키 COUNTER, 명칭 TEXT, 화면순서 INTEGER)",
                       "CREATE TABLE 사전 (목록키 INTEGER, 자재코드 TEXT, 명칭 TEXT, 규격 TEXT, 단위 TEXT, 요소 TEXT, 색상 INTEGER, 산식 TEXT, 속성 TEXT, 화면순서 INTEGER)",
                       "CREATE INDEX [사전.자재코드] ON 사전 (자재코드)", "CREATE UNIQUE INDEX [분류.명칭] ON 분류 (명칭)", "CREATE UNIQUE INDEX [목록.명칭] ON 목록 (명칭)",
                       "CREATE UNIQUE INDEX [분류.키] ON 분류 (키)", "CREATE UNIQUE INDEX [목록.키] ON 목록 (키)", "CREATE UNIQUE INDEX [사전.자재코드색상] ON 사전 (자재코드, 색상)", "CREATE UNIQUE INDEX [사전.요소색상] ON 사전 (요소, 색상)",
                       "INSERT INTO 목록 (분류키, 키, 명칭) VALUES (1, 1, '배선')",
                       "INSERT INTO 사전 (목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성) VALUES (1, '10001', '전선', '2.5SQ', 'M', 'C100', 255, '1')",
                       "INSERT INTO 사전 (목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성) VALUES (1, '10002', '배관', '16C', 'M', 'C200', 255, '1')"}
            ' The statements run in list order, so the tables and indexes exist before the
            ' inserts.
            db.Execute(q)
        Next
        db.Close()
        Dim dll = Path.GetDirectoryName(GetType(HostRun).Assembly.Location)
        ' The shipped project file and main dictionary are copied from folders beside the test
        ' assembly. File.Copy cannot meet an existing target here because the folder was just
        ' created.
        File.Copy(Path.Combine(dll, "공사", "공사.mdb"), work)
        File.Copy(Path.Combine(dll, "사전", "전기.MDB"), Path.Combine(dir, "전기.MDB"))
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(work)
        ' Unit prices: 10001 is 100 + 50 + 0, 10002 is 200 + 0 + 10, and 20001 is 30. The BoQ sums
        ' in J52 and J53 rest on 20001's 30.
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비, 속성) VALUES ('10001', '전선', '2.5SQ', 'M', 100, 50, 0, '114')")
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비, 속성) VALUES ('10002', '배관', '16C', 'M', 200, 0, 10, '114')")
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비, 속성) VALUES ('20001', '동선', '1.5SQ', 'M', 30, 0, 0, '113')")
        ' The root 산목 row for 10001 and the child row under path '\10001\' with 수량 2 form the
        ' package: every unit of 10001 brings 2 of 20001.
        db.Execute("INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 속성, 화면순서) VALUES ('\', '10001', '전선', '2.5SQ', 'M', '114', 1)")
        db.Execute("INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 수량, 속성, 화면순서) VALUES ('\10001\', '20001', '동선', '1.5SQ', 'M', 2, '113', 1)")
        db.Close()
        ' The caller's members come first. Then come one 1000 × 1000 work-area box titled 1층 and
        ' four Xrecords binding the drawing to the files. SOLCAD_FILE_MAIN names the same project
        ' file as SOLCAD_FILE_WORK, so tests that open the main file (J53, J57) are writing into
        ' the project file.
        Dim r As New HostRun(members.Concat({"LWPOLYLINE layer=!솔영역 color=170 closed=1 pts=0,0;1000,0;1000,1000;0,1000",
                "TEXT layer=!솔영역 pos=10,995 height=20 text=1층",
                "XRECORD entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & san & """", "XRECORD entry=SOLCAD_FILE_WORK 1=""" & work & """", "XRECORD entry=SOLCAD_FILE_MAIN 1=""" & work & """",
                "XRECORD entry=SOLCAD_FILE_MAINSUB 1=""" & Path.Combine(dir, "전기.MDB") & """"}).ToArray())
        r.Host.CloseFormsAtEnd = True
        Return r
    End Function

    ''' <summary>
    ''' The first three texts are colour 255 and match the C100/C200 rows of 산출사전. The fourth, C300
    ''' at colour 3, has no dictionary row. Their x positions place the first two inside the left
    ''' box of Symbols (100–400) and the other two inside the right box (500–900).
    ''' </summary>
    Private Shared ReadOnly Bim As String() = {"TEXT layer=-Sol-BIM color=255 pos=110,760 height=10 text=""<벽^외벽> C100 [2*3]""",
                                              "TEXT layer=-Sol-BIM color=255 pos=110,700 height=10 text=""<벽^외벽> C200 [4+1]""",
                                              "TEXT layer=-Sol-BIM color=255 pos=510,760 height=10 text=""<바닥> C100 [10]""",
                                              "TEXT layer=-Sol-BIM color=3 pos=510,700 height=10 text=""<바닥> C300 [7]"""}

    ''' <summary>Two symbols (!솔부호) with their take-off boxes (!솔박스) holding the take-off texts.</summary>
    Private Shared ReadOnly Symbols As String() = Bim.Concat({"TEXT handle=B1 layer=!솔부호 pos=100,800 height=20 text=P1 xdict=B2",
            "DICTIONARY handle=B2 owner=B1", "XRECORD owner=B2 entry=ENTRY 1=E1",
            "LWPOLYLINE layer=!솔박스 color=190 closed=1 pts=100,600;400,600;400,800;100,800", "TEXT layer=!솔부호 pos=500,800 height=20 text=P2",
            "LWPOLYLINE layer=!솔박스 color=190 closed=1 pts=500,600;900,600;900,800;500,800"}).ToArray()

    ''' <summary>
    ''' The Excel application class is found by its assembly-qualified name at run time, and its
    ''' shared Instances list is read by reflection. Callers count this list before a run and pass
    ''' the count to Books.
    ''' </summary>
    Private Shared Function ExcelApps() As IList
        Return Type.GetType("Microsoft.Office.Interop.Excel.ApplicationClass, Excel").GetField("Instances").GetValue(Nothing)
    End Function

    ''' <summary>The workbooks the run made since <paramref name="before"/> Excel applications, as the text SaveAs writes.</summary>
    Private Shared Function Books(r As HostRun, before As Integer) As String
        ' Only applications from index before onward are read, so only those created during the
        ' run count. Workbooks is walked from 1 because that collection is one-based. Each
        ' workbook is saved under a new GUID name in the run folder, so no save overwrites
        ' another. The texts are appended in application order, then workbook order.
        Dim apps = ExcelApps(), sb As New Text.StringBuilder
        For i = before To apps.Count - 1
            For k = 1 To apps(i).Workbooks.Count
                Dim f = Path.Combine(r.Folder, Guid.NewGuid().ToString("N") & ".txt")
                apps(i).Workbooks(k).SaveAs(f)
                sb.Append(File.ReadAllText(f))
            Next
        Next
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub J45_Excel_take_off_basis_by_material()
        ' qa15 is given B1, the handle of symbol P1, so it covers P1 only.
        Dim r = ReportRun(Symbols)
        Dim n = ExcelApps().Count
        Dim out = r.Run("qa14", "all", "qa15", "h B1", "qa16", "all", "qa17", "all")
        Dim x = Books(r, n)
        ' Splitting on a marker yields one more piece than there are occurrences, hence the - 1
        ' here and in every count below.
        Assert.Equal(2, Split(out, "엑셀 기초산출서 만들기 완료!").Length - 1)
        ' qa14/qa15: the colour-3 text has no dictionary row at its colour and is left out; qa15 took P1 only.
        Assert.Contains("1층" & vbTab & "P2" & vbTab & vbTab & "10001" & vbTab & "전선", x)
        Assert.DoesNotContain(vbTab & "7" & vbTab & "500", x)
        ' P2 rows come only from qa14 (once); P1 rows come from both qa14 and qa15 (twice).
        Assert.Equal(1, Split(x, "1층" & vbTab & "P2").Length - 1)
        Assert.Equal(2, Split(x, "1층" & vbTab & "P1").Length - 1)
        ' qa16 (per colour) and qa17 (per member): 10001 (6 + 10) holds 2 of 20001.
        Assert.Contains("[층별집계표(255)]", x)
        ' 10001 totals 2*3 = 6 in P1 plus 10 in P2, which is 16. Each unit holds 2 of 20001, so
        ' each of the three rows carries 16 × 2 = 32.
        Assert.Equal(3, Split(x, "20001" & vbTab & "동선" & vbTab & "1.5SQ" & vbTab & "M" & vbTab & "32" & vbTab).Length - 1)
    End Sub

    <Fact>
    Public Sub J46_Architectural_take_off_basis_by_part_and_list()
        Dim r = ReportRun(Bim)
        Dim n = ExcelApps().Count
        ' qa69 runs a second time with an empty selection. Three runs must give only two
        ' completions and two new Excel applications.
        Dim out = r.Run("qa20", "all", "qa69", "all", "qa69", "")
        Dim x = Books(r, n)
        Assert.Equal(2, Split(out, "엑셀산출근거 만들기 완료! (4 개)").Length - 1)
        Assert.Equal(2, ExcelApps().Count - n)
        ' C200's [4+1] evaluates to 5 and is listed under part 외벽 of member 벽 with its code 10002.
        Assert.Contains("1층" & vbTab & "외벽" & vbTab & "벽" & vbTab & "C200" & vbTab & "4+1" & vbTab & "5" & vbTab & "10002" & vbTab & "배관", x)
        ' The colour-3 C300 text has no dictionary row, so its list reads (없음) and its code cell
        ' is empty. The row is still written with quantity 7.
        Assert.Contains("1층" & vbTab & "(없음)" & vbTab & "바닥" & vbTab & "C300" & vbTab & "7" & vbTab & "7" & vbTab & vbTab, x)
        Assert.Contains("1층" & vbTab & "배선" & vbTab & "벽" & vbTab & "C100" & vbTab & "2*3" & vbTab & "6" & vbTab & "10001", x)
    End Sub

    <Fact>
    Public Sub J47_Excel_staged_summaries_from_area_boxes()
        Dim r = ReportRun(Symbols)
        Dim n = ExcelApps().Count
        ' The final qa59 is cancelled. The five runs given "all" must account for exactly five
        ' completions and five new applications.
        Dim out = r.Run("qa59", "all", "qa60", "all", "qa67", "all", "qa68", "all", "qa105", "all", "qa59", "*cancel*")
        Dim x = Books(r, n)
        Assert.Equal(5, Split(out, " 완료!").Length - 1)
        Assert.Equal(5, ExcelApps().Count - n)
        ' The quantity cell is an Excel formula over column H, which holds the text's own formula
        ' 4+1.
        Assert.Contains("P1" & vbTab & "외벽" & vbTab & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "=ROUNDDOWN(VBAEvaluate(H3),4)" & vbTab & "4+1", x)
        ' 20001 is 2 a unit of 10001: (2*3 + 10) * 2 in all, per entry E1 (P1) 12 and without entry (P2) 20.
        For Each s In {"[전체]", "[1단계]", "[전체집계표(255)]", "[층별집계표(255)]", "[전체집계표(E1)]", "[전체집계표(기본)]"}
            ' Each sheet is cut from its bracketed title to the first blank line, which ends a
            ' sheet in the saved text. A missing title makes IndexOf return -1 and Substring
            ' throw, which fails the test.
            Dim sheet = x.Substring(x.IndexOf(s))
            sheet = sheet.Substring(0, sheet.IndexOf(vbLf & vbLf))
            ' E1 sheets expect 12 (P1's 6 × 2), 기본 sheets expect 20 (P2's 10 × 2), and all the
            ' others expect 32 (16 × 2).
            Assert.Contains("20001" & vbTab & "동선" & vbTab & "1.5SQ" & vbTab & "M" & vbTab & If(s.Contains("E1"), "12", If(s.Contains("기본"), "20", "32")) & vbTab, sheet)
        Next
    End Sub

    <Fact>
    Public Sub J50_Material_take_off_sheets()
        Dim r = ReportRun(Symbols)
        Dim n = ExcelApps().Count
        ' qa234 is given 100 and then all; the row expected with 100 and M2 carries that value.
        ' The later qa234 is given 0.
        Dim out = r.Run("qa59", "*cancel*", "qa145", "all", "qa147", "all", "qa148", "all", "qa234", "100", "all", "qa234", "0")
        Dim x = Books(r, n)
        Assert.Equal(4, Split(out, " 완료!").Length - 1)
        Assert.Equal(4, ExcelApps().Count - n)
        Assert.Contains("[총괄표]" & vbLf & "부위" & vbTab & "재료비" & vbTab & "노무비" & vbTab & "경비" & vbTab & "합계" & vbLf & "(없음)" & vbTab & "=SUMIF(", x)
        Assert.Contains(vbLf & "외벽" & vbTab & "=SUMIF(집계표!B:B,A3,집계표!N:N)", x)
        Assert.Contains(vbTab & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "=SUMIF(산출근거!U:U,B6&""|""&F6,산출근거!J:J)" & vbTab & "=ROUNDDOWN(0,3)" & vbTab & "=ROUNDDOWN(J6*(1+K6),4)" & vbTab & "=ROUNDDOWN(200,0)", x)
        Assert.Contains("=총괄표!A3" & vbTab & "C200" & vbTab & "4+1" & vbTab & "=ROUNDDOWN(VBAEvaluate(D7),4)", x)
        Assert.Contains("100" & vbTab & "M2" & vbTab & "=E2*0.3025", x)
        ' The 부재별 sheet groups by member. 바닥 holds only C100 [10], so its 10001 quantity is 10.
        Assert.Contains("[부재별]" & vbLf & "부재" & vbTab & "자재코드" & vbTab & "명칭" & vbTab & "규격" & vbTab & "단위" & vbTab & "수량" & vbTab & "환산계수" & vbTab & "환산수량" & vbLf &
                        "바닥" & vbTab & "10001" & vbTab & "전선" & vbTab & "2.5SQ" & vbTab & "M" & vbTab & "10" & vbTab, x)
        ' 벽's 10002 comes from C200 [4+1] = 5.
        Assert.Contains("벽" & vbTab & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "5" & vbTab, x)
    End Sub

    <Fact>
    Public Sub J50_Symbol_colour_sheets_are_named_by_the_Sol_E1_legend()
        ' The extra -Sol-E1 text of height 200 is the legend. The run output must name that layer
        ' together with its size.
        Dim r = ReportRun(Symbols.Concat({"TEXT layer=-Sol-E1 pos=2000,0 height=200 text=전등설비"}).ToArray())
        Dim n = ExcelApps().Count
        Assert.Contains("-Sol-E1(크기 200)", r.Run("qa148", "all"))
        ' Both symbols are ByLayer (256), the legend's colour: grouped under its name, not "256".
        Assert.Contains("부위" & vbTab & "재료비" & vbTab & "노무비" & vbTab & "경비" & vbTab & "합계" & vbLf & "전등설비" & vbTab & "=SUMIF(", Books(r, n))
    End Sub
    ''' <summary>A Sol-type take-off text (layer -####, a formula) whose extension dictionary names its code, name, size,
    ''' unit and work type (공종).</summary>
    Private Shared Function SolText(h As Integer, layer As String, pos As String, text As String, code As String, name As String, kind As String) As String()
        ' The text uses handle h and its dictionary h + 1, both written in hex, so callers must
        ' keep handles at least 2 apart; SolTexts steps by &H10. Every entry gets size 16C and
        ' unit M whatever its code.
        Return {$"TEXT handle={h:X} layer={layer} pos={pos} height=10 text=""{text}"" xdict={h + 1:X}", $"DICTIONARY handle={h + 1:X} owner={h:X}",
                $"XRECORD owner={h + 1:X} entry=CODE 1={code}", $"XRECORD owner={h + 1:X} entry=NAME 1={name}", $"XRECORD owner={h + 1:X} entry=SIZE 1=16C",
                $"XRECORD owner={h + 1:X} entry=UNIT 1=M", $"XRECORD owner={h + 1:X} entry=공종 1={kind}"}
    End Function

    ''' <summary>
    ''' This holds two 10001 texts under different 공종 (2*3 for 전기, 4 for 통신), one 10002 (5) and a
    ''' 10003 whose formula is 0.
    ''' </summary>
    Private Shared ReadOnly SolTexts As String() = SolText(&HC10, "-0101", "100,100", "2*3", "10001", "전선", "전기").Concat(
        SolText(&HC20, "-0101", "100,80", "4", "10001", "전선", "통신")).Concat(SolText(&HC30, "-0102", "100,60", "5", "10002", "배관", "전기")).Concat(
        SolText(&HC40, "-0102", "100,40", "0", "10003", "없음", "전기")).ToArray()

    ''' <summary>The texts a command wrote on a layer, in drawing order: a line a row (same Y), cells joined by "|".</summary>
    Private Shared Function Table(r As HostRun, layer As String) As String
        ' y starts as NaN, so the first text gets no separator. After that, a text at exactly the
        ' previous Y joins the row with "|", and any other Y starts a new line. Doubles are
        ' compared for equality, so cells of one row must share an exact Y.
        Dim sb As New Text.StringBuilder, y = Double.NaN
        For Each t In r.Entities().OfType(Of DBText)().Where(Function(e) e.Layer = layer)
            If Not Double.IsNaN(y) Then sb.Append(If(t.Position.Y = y, "|", vbLf))
            sb.Append(t.TextString) : y = t.Position.Y
        Next
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub J51_Quantity_summary_tables()
        Dim r = ReportRun(SolTexts)
        Dim n = ExcelApps().Count
        ' qa445 and qa462 are the runs given insertion points. Both of their tables are expected
        ' on !임시텍스트, one after the other. The last qa445 is cancelled.
        Dim out = r.Run("qa445", "all", "0,-500", "qa446", "all", "qa462", "all", "2000,-500", "qa463", "all", "qa445", "all", "*cancel*")
        Assert.Equal(4, Split(out, " 완료!").Length - 1)
        ' 10001 totals 2*3 + 4 = 10 and splits into 6 (전기) and 4 (통신) by 공종. 10003's zero quantity
        ' keeps it out of every table. The second header starts a new line because it sits at a
        ' different Y.
        Assert.Equal("자재코드|명칭|규격|단위|수량" & vbLf & "10001|전선|16C|M|10" & vbLf & "10002|배관|16C|M|5" & vbLf &
                     "공종|자재코드|명칭|규격|단위|수량" & vbLf & "전기|10001|전선|16C|M|6" & vbLf & "통신|10001|전선|16C|M|4" & vbLf & "전기|10002|배관|16C|M|5",
                     Table(r, "!임시텍스트"))
        Assert.Equal("[Sheet1]" & vbLf & "자재코드" & vbTab & "명칭" & vbTab & "규격" & vbTab & "단위" & vbTab & "수량" & vbLf &
                     "10001" & vbTab & "전선" & vbTab & "16C" & vbTab & "M" & vbTab & "10" & vbLf & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "5" & vbLf & vbLf &
                     "[Sheet1]" & vbLf & "공종" & vbTab & "자재코드" & vbTab & "명칭" & vbTab & "규격" & vbTab & "단위" & vbTab & "수량" & vbLf &
                     "전기" & vbTab & "10001" & vbTab & "전선" & vbTab & "16C" & vbTab & "M" & vbTab & "6" & vbLf & "통신" & vbTab & "10001" & vbTab & "전선" & vbTab & "16C" & vbTab & "M" & vbTab & "4" & vbLf &
                     "전기" & vbTab & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "5" & vbLf & vbLf, Books(r, n))
    End Sub
    ''' <summary>
    ''' This returns the first value of the Xrecord stored under key in the named objects
    ''' dictionary, or "" when that Xrecord holds no data. Nothing is written, so ending the
    ''' transaction without Commit loses nothing.
    ''' </summary>
    Private Shared Function DbFile(r As HostRun, key As String) As String
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim d = CType(tr.GetObject(r.Db.NamedObjectsDictionaryId, OpenMode.ForRead), DBDictionary)
            For Each v As TypedValue In CType(tr.GetObject(d.GetAt(key), OpenMode.ForRead), Xrecord).Data
                Return v.Value
            Next
            Return ""
        End Using
    End Function

    ''' <summary>
    ''' Unlike the array-returning Rows of the NordaTo tests, every row here ends with vbLf. An
    ''' empty result is therefore "", and even a single row ends in a line feed.
    ''' </summary>
    Private Shared Function Rows(file As String, sql As String) As String
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(file), sb As New Text.StringBuilder
        Dim rs = db.OpenRecordset(sql)
        Do While Not rs.EOF
            For i = 0 To rs.Fields.Count - 1
                sb.Append(If(i > 0, "|", "") & rs.Fields(i).Value)
            Next
            sb.Append(vbLf) : rs.MoveNext()
        Loop
        rs.Close() : db.Close()
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub J58_Dictionary_entries_from_texts()
        ' The first two layers carry code, name, size and unit. The third names only a code and a
        ' name, and no 사전 row is expected for its p200. The two L0250 texts share one element.
        Dim r = ReportRun(Bim.Concat({"TEXT layer=-12345678901-동선-1.5SQ-M color=3 pos=2000,100 height=10 text=c500",
                                      "TEXT layer=-12345678902-강관-50A-M pos=2000,80 height=10 text=p100", "TEXT layer=-12345678903-강관 pos=2000,60 height=10 text=p200",
                                      "TEXT layer=-Sol-E1 pos=3000,100 height=10 text=L-1", "TEXT layer=-Sol-E1 pos=3000,80 height=10 text=""P-2 분전반""",
                                      "TEXT layer=-Sol-BIM pos=4000,100 height=10 text=""<덕트> L0250 [1]""", "TEXT layer=-Sol-BIM pos=4000,80 height=10 text=""<덕트> L0250 [2]""",
                                      "TEXT layer=-Sol-BIM pos=4000,60 height=10 text=""<디퓨저> SD-300 [1]""", "TEXT layer=-Sol-WD pos=5000,60 height=10 text=LP-1A~2"}).ToArray())
        Dim out = r.Run("qa41", "all", "qa42", "all", "qa44", "all", "qa151", "all", "qa41", "")
        Assert.Contains("캐드마스터 요소로 산출사전 만들기 완료! (2 개)", out)
        Dim san = DbFile(r, "SOLCAD_MDBFILE_ENTRYDIC")
        ' The commands create four 분류 rows (새 분류, 새 분류 1, …) with keys and 화면순서 1 to 4, since
        ' ReportRun inserts none.
        Assert.Equal("1|새 분류|1" & vbLf & "2|새 분류 1|2" & vbLf & "3|새 분류 2|3" & vbLf & "4|새 분류 3|4" & vbLf, Rows(san, "Select 키, 명칭, 화면순서 From 분류"))
        ' Elements come back upper-cased (c500 → C500). The colour-3 text keeps 3, while texts
        ' without a colour are stored at 255. 목록 3 holds the -Sol-E1 texts, 4 the BIM texts and 5
        ' the -Sol-WD text. The repeated L0250 adds no second row, and LP-1A~2 becomes size LP-1A.
        Assert.Equal("2|12345678902|강관|50A|M|P100|255|4|1" & vbLf & "2|12345678901|동선|1.5SQ|M|C500|3|4|2" & vbLf &
                     "3|EA000000001|분전반|L-1|면|L-1|255|4|1" & vbLf & "3|EA000000002|분전반|P-2 분전반|면|P-2 분전반|255|4|2" & vbLf &
                     "4|MA000000001|덕트기구|L0250|EA|L0250|255|4|1" & vbLf & "4|MA000000002|SD|300|EA|SD-300|255|4|2" & vbLf &
                     "5|PANEL000001|분전반|LP-1A|면|PANEL000001|255|3|1" & vbLf,
                     Rows(san, "Select 목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성, 화면순서 From 사전 Where 목록키 > 1"))
    End Sub
    ''' <summary>A take-off text (-Sol-BIM) whose entry (extension dictionary) holds its material code.</summary>
    Private Shared Function Coded(h As Integer, pos As String, text As String, code As String) As String()
        ' Handles follow the same hex h / h + 1 rule as SolText. The ENTRY Xrecord holds the
        ' material code.
        Return {$"TEXT handle={h:X} layer=-Sol-BIM pos={pos} height=10 text=""{text}"" xdict={h + 1:X}", $"DICTIONARY handle={h + 1:X} owner={h:X}",
                $"XRECORD owner={h + 1:X} entry=ENTRY 1={code}"}
    End Function

    ''' <summary>Symbols of colour 1 (named 전등 by a -Sol-E1 legend) and 3, with coded take-off texts in their boxes.</summary>
    Private Shared ReadOnly CodedSymbols As String() = {"TEXT layer=!솔부호 color=1 pos=100,800 height=20 text=P1", "TEXT layer=!솔부호 color=3 pos=500,800 height=20 text=P2",
                           "TEXT layer=-Sol-E1 color=1 pos=100,900 height=200 text=전등", "LWPOLYLINE layer=!솔박스 color=190 closed=1 pts=100,600;400,600;400,800;100,800",
                           "LWPOLYLINE layer=!솔박스 color=190 closed=1 pts=500,600;900,600;900,800;500,800"}.Concat(Coded(&HD10, "110,760", "<벽^외벽> C100 [2*3]", "10001")).Concat(Coded(&HD20, "110,700", "<벽^외벽> C200 [4+1]", "10002")).Concat(
                          Coded(&HD30, "510,760", "<바닥> C100 [10]", "10001")).ToArray()

    <Fact>
    Public Sub J49_J48_Quantity_summaries()
        Dim r = ReportRun(CodedSymbols)
        Dim n = ExcelApps().Count
        ' QA82, QA83 and QA84 are given insertion points. The last QA82 is cancelled, leaving five
        ' completions.
        Dim out = r.Run("QA82", "all", "0,-500", "QA83", "all", "3000,-500", "QA84", "all", "6000,-500", "QA80", "all", "QA81", "all", "QA82", "all", "*cancel*")
        Assert.Equal(5, Split(out, " 완료!").Length - 1)
        Dim t = Table(r, "!임시텍스트")
        ' The first table totals 10001 as 6 (P1) + 10 (P2) = 16. The next part opens with the
        ' legend name 전등, not colour 1.
        Assert.StartsWith("코드|명칭|규격|단위|산출수량|할증|수량" & vbLf & "10001|전선|2.5SQ|M|16|0|16" & vbLf & "10002|배관|16C|M|5|0|5" & vbLf & "전등", t)
        ' The per-symbol quantities 6 and 10 each show up in two of the drawn tables.
        Assert.Equal(2, Split(t, "10001|전선|2.5SQ|M|6|0|6").Length - 1)
        Assert.Equal(2, Split(t, "10001|전선|2.5SQ|M|10|0|10").Length - 1)
        Assert.Equal(5, Split(t, "코드|명칭|규격|단위|산출수량|할증|수량").Length - 1)
        Dim x = Books(r, n)
        ' With 16 units at 100 + 50 + 0, the cost cell computes TRUNC(16 × 150) = 2400.
        Assert.Contains("10001" & vbTab & "전선" & vbTab & "2.5SQ" & vbTab & "M" & vbTab & "16" & vbTab & "0" & vbTab & "16" & vbTab & "100" & vbTab & "50" & vbTab & "0" & vbTab & "=TRUNC(G2*(H2+I2+J2))", x)
        ' Colour 1 takes its legend's name 전등. Colour 3 has no legend and keeps its number.
        Assert.Contains("[수량집계표(전등)]" & vbLf & "코드" & vbTab & "명칭" & vbTab & "규격" & vbTab & "단위" & vbTab & "산출수량" & vbTab & "할증" & vbTab & "수량" & vbLf &
                        "10001" & vbTab & "전선" & vbTab & "2.5SQ" & vbTab & "M" & vbTab & "6" & vbTab & "0" & vbTab & "6" & vbLf & "10002" & vbTab & "배관" & vbTab & "16C" & vbTab & "M" & vbTab & "5" & vbTab & "0" & vbTab & "5" & vbLf & vbLf &
                        "[수량집계표(3)]" & vbLf & "코드" & vbTab & "명칭" & vbTab & "규격" & vbTab & "단위" & vbTab & "산출수량" & vbTab & "할증" & vbTab & "수량" & vbLf &
                        "10001" & vbTab & "전선" & vbTab & "2.5SQ" & vbTab & "M" & vbTab & "10" & vbTab & "0" & vbTab & "10" & vbLf, x)
    End Sub
    <Fact>
    Public Sub J54_Copy_into_estimation_data()
        Dim r = ReportRun(CodedSymbols)
        ' SaveSetting stores CurrentFile under 솔산출2012 in the VB settings area of the registry,
        ' naming this run's project file.
        SaveSetting("솔산출2012", "Config", "CurrentFile", DbFile(r, "SOLCAD_FILE_WORK"))
        ' copysan.mdb lies in the 임시 folder beside the test assembly, not in the run's own folder.
        Dim copy = Path.Combine(Path.GetDirectoryName(GetType(HostRun).Assembly.Location), "임시", "copysan.mdb")
        ' QA79 runs first with an empty selection and then with all.
        Dim out = r.Run("QA79", "", "QA79", "all")
        Assert.Contains("솔산출 자료로 복사 완료! (2개)", out)
        ' 10001 sums 2*3 + 10 = 16 and keeps both formulas joined. 10002 gives 5, with its formula
        ' written as 1+4.
        Assert.Equal("\|10001|전선|16|2*3+10" & vbLf & "\|10002|배관|5|1+4" & vbLf, Rows(copy, "Select 경로명, 자재코드, 명칭, 수량, 산식 From 산출"))
        ' The package comes along: 10001 at the root with quantity 0, and 20001 under \10001\ with
        ' 2.
        Assert.Equal("\|10001|전선|0" & vbLf & "\10001\|20001|동선|2" & vbLf, Rows(copy, "Select 경로명, 자재코드, 명칭, 수량 From 산목"))
        Assert.Contains("솔산출 자료로 복사(부호색상별) 완료! (3개)", r.Run("QA90", "all"))
        ' Each symbol colour gets a group row, \01 for colour 1 and \02 for colour 3, whose 명칭 is
        ' the colour number. P1's 6 and 5 sit under \01\ and P2's 10 under \02\.
        Assert.Equal("\|01|1|1|" & vbLf & "\01\|10001|전선|6|2*3" & vbLf & "\01\|10002|배관|5|1+4" & vbLf & "\|02|3|1|" & vbLf & "\02\|10001|전선|10|10" & vbLf,
                     Rows(copy, "Select 경로명, 자재코드, 명칭, 수량, 산식 From 산출"))
    End Sub
    <Fact>
    Public Sub J59_Draw_work_type_areas()
        Dim r = ReportRun()
        ' qa153 draws 2층 from 0,0 to 2000,1500 with floor height 3000, and qa154 draws 전기공사 from
        ' 3000,0 to 5000,1000. The third qa153 is closed and the last qa154 cancelled, so neither
        ' adds a box.
        r.Run("qa153", "0,0", "2000,1500", ":set txtSanKindName 2층", ":set txtFloorHeight 3000", ":click btnOk",
              "qa154", "3000,0", "5000,1000", ":set txtSanKindName 전기공사", ":click btnOk", "qa153", "0,0", "100,100", ":click btnClose", "qa154", "*cancel*")
        Dim area = r.Entities().Where(Function(e) e.Layer = "!솔영역").ToList()
        ' The first text and box come from ReportRun. The new titles end in ^, and the qa154 title
        ' starts with @.
        Assert.Equal({"1층", "2층^", "@전기공사^"}, area.OfType(Of DBText)().Select(Function(t) t.TextString).ToArray())
        Dim boxes = area.OfType(Of Polyline)().ToList()
        Assert.Equal({170, 70, 170}, boxes.Select(Function(p) p.ColorIndex).ToArray())
        ' The areas are 2000 × 1500 = 3,000,000 and 2000 × 1000 = 2,000,000.
        Assert.Equal({3000000.0, 2000000.0}, boxes.Skip(1).Select(Function(p) p.Area).ToArray())
        Using tr = r.Db.TransactionManager.StartTransaction()
            ' The floor height typed for 2층 is stored as that box's entry.
            Assert.Equal("3000", cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, boxes(1)))
        End Using
    End Sub
    <Fact>
    Public Sub J56_Create_project_from_coded_texts()
        Dim r = ReportRun(SolTexts)
        ' qa421 runs with an empty selection and then with all. Since 공사.mdb already exists, the
        ' new project must be 공사 (1).mdb beside it.
        Dim out = r.Run("qa421", "", "qa421", "all")
        Dim f = Path.Combine(Path.GetDirectoryName(DbFile(r, "SOLCAD_FILE_WORK")), "공사 (1).mdb")
        Assert.Contains("솔문 공사 만들기 완료!" & vbLf & "(" & f & ")", out)
        ' Under \01\01\, 10001 sums 2*3 + 4 = 10 and its 산식 holds that total. 10003, with 0, is
        ' absent.
        Assert.Equal("\01\01\|10001|전선|2.5SQ|M|10|10" & vbLf & "\01\01\|10002|배관|16C|M|5|5" & vbLf,
                     Rows(f, "Select 경로명, 자재코드, 명칭, 규격, 단위, 수량, 산식 From 산출 Where 경로명 = '\01\01\' Order By 자재코드"))
        ' The new 사전 holds 10001, 10002 and the package part 20001, but not 10003.
        Assert.Equal("10001|10002|20001|", Rows(f, "Select 자재코드 From 사전 Order By 자재코드").Replace(vbLf, "|"))
    End Sub
    <Fact>
    Public Sub J57_Take_off_sheet_info()
        Dim r = ReportRun()
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(DbFile(r, "SOLCAD_FILE_MAIN"))
        ' Two grouping rows (\ and \01\) sit above two material rows under \01\01\.
        For Each q In {"('\', '01', '내역 공종', '', '식', 1, '', '+\1\1\1\1\1', 1)", "('\01\', '01', '산출 공종', '', '식', 1, '', '+\2\1\1\1\1', 1)",
                       "('\01\01\', '10001', '전선', '2.5SQ', 'M', 10, '6+4', '114', 1)", "('\01\01\', '10002', '배관', '16C', 'M', 5, '5', '114', 2)"}
            db.Execute("INSERT INTO 산출 (경로명, 자재코드, 명칭, 규격, 단위, 수량, 산식, 속성, 화면순서) VALUES " & q)
        Next
        db.Close()
        ' The first qa300 is cancelled. The second is confirmed and placed at 0,-500, so only one
        ' completion is written.
        Dim out = r.Run("qa300", ":click btnCancel", "qa300", ":click btnOk", "0,-500")
        Assert.Equal(1, Split(out, "산출을지 정보 쓰기 완료!").Length - 1)
        ' 비고 is empty for both rows, so each data line begins with "|".
        Assert.Equal("비고|코드|명칭|규격|단위|수량" & vbLf & "|10001|전선|2.5SQ|M|10" & vbLf & "|10002|배관|16C|M|5", Table(r, "!임시텍스트"))
    End Sub
    <Fact>
    Public Sub J52_BoQ_aggregation()
        Dim r = ReportRun(SolTexts)
        Dim n = ExcelApps().Count
        Dim out = r.Run("qa59", "*cancel*", "qa408", "all", "qa407", "all", "0,-500", "qa428", "all", "0,-3000", "qa419", "all", "qa407", "all", "*cancel*")
        ' 10001 (2*3 + 4) holds 2 of the material 20001 at 30: 20 and 600; 10002 holds nothing, 10003 is 0.
        Dim row = "20001" & vbTab & "동선" & vbTab & "1.5SQ" & vbTab & "M" & vbTab & "20" & vbTab & "30" & vbTab & "600" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "30" & vbTab & "600"
        ' Two workbooks must end the 20001 row with a 계 line.
        Assert.Equal(2, Split(Books(r, n), row & vbLf & vbTab & vbTab & "계").Length - 1)
        Assert.Equal("공종|자재코드|명칭|규격|단위|수량|재료비|재료비 금액|노무비|노무비 금액|경비|경비 금액|단가|금액" & vbLf & row.Replace(vbTab, "|") & vbLf &
                     "계|600|0|0|600" & vbLf & "합계|600|0|0|600" & vbLf & "예상인원|재료비|노무비|경비|금액" & vbLf & "0|600|0|0|600", Table(r, "!임시텍스트"))
    End Sub
    <Fact>
    Public Sub J53_BoQ_from_clipboard_rows()
        Dim r = ReportRun()
        Dim n = ExcelApps().Count
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(DbFile(r, "SOLCAD_FILE_MAIN"))
        ' Package code 10001000001 has a single part, 2 of 20001.
        db.Execute("INSERT INTO 산목 (경로명, 자재코드, 명칭, 속성, 화면순서) VALUES ('\', '10001000001', '배선', '114', 2)")
        db.Execute("INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 수량, 속성, 화면순서) VALUES ('\10001000001\', '20001', '동선', '1.5SQ', 'M', 2, '113', 1)")
        db.Close()
        Dim rows = {"10001000001", "배선", "", "식", "4"}
        ' The clipboard holds the same code twice (4 and 2*3), an unknown code with 9, and a line
        ' with no tab.
        Windows.Forms.Clipboard.SetText(String.Join(vbTab, rows) & vbCrLf & String.Join(vbTab, rows).Replace(vbTab & "4", vbTab & "2*3") & vbCrLf & "10003000001" & vbTab & "x" & vbTab & vbTab & vbTab & "9" & vbCrLf & "메모" & vbCrLf)
        Dim out = r.Run("qa59", "*cancel*", "qa417", "0,-500", "qa418")
        ' 10001000001 (4 + 2*3) holds 2 of 20001: 20; the unknown code and the line without tabs are left out.
        Dim row = "20001|동선|1.5SQ|M|20|30|600|0|0|0|0|30|600"
        Assert.Equal("공종|자재코드|명칭|규격|단위|수량|재료비|재료비 금액|노무비|노무비 금액|경비|경비 금액|단가|금액" & vbLf & row & vbLf & "계|600|0|0|600" & vbLf & "합계|600|0|0|600", Table(r, "!임시텍스트"))
        ' The workbook holds the same row, tab-separated.
        Assert.Contains(vbTab & row.Replace("|", vbTab) & vbLf & vbTab & vbTab & "계", Books(r, n))
        ' With only a tab-free line on the clipboard, nothing is left to write.
        Windows.Forms.Clipboard.SetText("메모")
        Assert.Contains("[MessageBox] 클립보드 내역 집계 계산: 작성할 내용이 없습니다", r.Run("qa417"))
    End Sub
    <Fact>
    Public Sub J53_BoQ_row_of_a_code_found_only_in_the_package_table()
        Dim r = ReportRun()
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(DbFile(r, "SOLCAD_FILE_MAIN"))
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비, 속성) VALUES ('20001000001', '동선', '1.5SQ', 'M', 30, 0, 0, '113')")
        db.Execute("INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 속성, 화면순서) VALUES ('\', '20001000001', '동선', '1.5SQ', 'M', '113', 2)")
        db.Close()
        ' A single clipboard row gives quantity 5 for a code that 산목 lists only at the root.
        Windows.Forms.Clipboard.SetText("20001000001" & vbTab & "동선" & vbTab & "1.5SQ" & vbTab & "M" & vbTab & "5" & vbCrLf)
        r.Run("qa59", "*cancel*", "qa417", "0,-500")
        ' the code sits only in 산목 (a 3-kind row): the command must not end in "No current record"; 5 × 30 = 150
        Assert.Contains(vbLf & "20001000001|동선|1.5SQ|M|30|150|0|0|0|0|30|150" & vbLf, Table(r, "!임시텍스트"))
    End Sub
End Class
