Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>J24–J44: take-off symbols and take-off texts, run through the host.</summary>
Public Class Jobs_SymbolsTakeoffTests

    ''' <summary>
    ''' Keys each text by its handle string so a test can look a text up again after commands have
    ''' changed its contents. Entities that are not DBText are skipped.
    ''' </summary>
    Private Shared Function Texts(r As HostRun) As Dictionary(Of String, String)
        Return r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.Handle.ToString(), Function(t) t.TextString)
    End Function

    <Fact>
    Public Sub J39_Delete_symbols_and_boxes_in_a_work_area()
        ' Three symbol texts, one box text and one closed box polyline lie inside the 0,0–100,100
        ' window used below. A6 at 500,10 and the two !솔규격 texts at 600 and 900 lie outside it.
        Dim r As New HostRun("TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=20,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=30,10 height=2.5 text=Q1",
                             "TEXT handle=A4 layer=!솔박스 pos=40,10 height=2.5 text=box",
                             "LWPOLYLINE handle=A5 layer=!솔박스 closed=1 pts=38,8;60,8;60,14;38,14",
                             "TEXT handle=A6 layer=!솔부호 pos=500,10 height=2.5 text=P3",
                             "TEXT handle=A7 layer=!솔규격 pos=600,10 height=200 text=P7",
                             "TEXT handle=A8 layer=!솔규격 pos=900,10 height=200 text=L8")
        ' Each argument answers the next prompt in turn: two corner points for qa127, the same
        ' window for qa128, then the qa132 prompt is cancelled.
        Dim out = r.Run("qa127", "0,0", "100,100", "qa128", "0,0", "100,100", "qa132", "*cancel*")
        Assert.Contains("폴리라인 부호 삭제 완료! (부호 1 개)", out)
        ' The expected array is in the order the entities were listed. A1 (P1) and A2 (L1) are
        ' gone. Q1, the box text, the box polyline and everything outside the window remain.
        Assert.Equal({"A3", "A4", "A5", "A6", "A7", "A8"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
        ' Taken together, qa132 over the window, qa127r on everything and qa128r on A8 alone leave
        ' only A6. A6 is the P3 symbol on !솔부호, while P7 sits on !솔규격.
        r.Run("qa132", "0,0", "100,100", "qa127r", "all", "qa128r", "h A8")
        Assert.Equal({"A6"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub J42_Append_a_suffix_to_symbol_texts()
        ' A1 lies on the -0101 polyline from 0,10 to 30,10. A2 lies on the vertical -0101 line at
        ' x=50. A3 sits on the -Sol-E1 insert at 80,10.
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=-Sol-E1", "CIRCLE owner=C0 center=0,0 radius=1",
                             "TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=50,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=80,10 height=2.5 text=P2",
                             "LINE layer=-0101 start=50,0 end=50,40",
                             "LWPOLYLINE layer=-0101 pts=0,10;30,10",
                             "INSERT layer=-Sol-E1 block=-Sol-E1 pos=80,10")
        ' The suffixes build up in command order. A1 gets -X, then -Q. A2 gets -X, then -L. A3
        ' gets /E, then /7. Only A3, whose text is P2, takes /7, even though the typed filter is
        ' lowercase p2.
        r.Run("qa135", "h A1 A2", ":set cboInput -X", ":click btnOk",
              "qa138", "all", ":set cboInput -L", ":click btnOk",
              "qa139", "all", ":set cboInput -Q", ":click btnOk",
              "qa137", "all", ":set cboInput /E", ":click btnOk",
              "qa142", ":set cboInput p2", ":click btnOk", "all", ":set cboInput /7", ":click btnOk")
        ' Cancelling the form after selecting all must report the cancel and leave the texts as
        ' the earlier commands wrote them.
        Dim out = r.Run("qa135", "all", ":click btnCancel")
        Assert.Contains("부호문자 뒤에 붙이기(전체) - 취소", out)
        Dim t = Texts(r)
        Assert.Equal("P1-X-Q", t("A1"))
        Assert.Equal("L1-X-L", t("A2"))
        Assert.Equal("P2/E/7", t("A3"))
    End Sub
    <Fact>
    Public Sub J25_J26_Scatter_member_symbols_and_move_them_to_the_quarter_point()
        ' Members: a 400 square on -0002, an open line from 1000 to 5000 on -0003, a closed
        ' 2000x2000 rectangle on -0004 and a vertical 4000 line on -0005. The OLD symbol text sits
        ' on the square's corner.
        Dim r As New HostRun("LWPOLYLINE layer=-0002 closed=1 pts=0,0;400,0;400,400;0,400",
                             "LWPOLYLINE layer=-0003 pts=1000,0;5000,0",
                             "LWPOLYLINE layer=-0004 closed=1 pts=0,1000;2000,1000;2000,3000;0,3000",
                             "LWPOLYLINE layer=-0005 pts=6000,0;6000,4000",
                             "TEXT handle=A6 layer=!솔부호 color=2 pos=400,0 height=200 text=OLD")
        ' qa4 to qa7 each run on the whole drawing, and the qa8 prompt is cancelled.
        Dim out = r.Run("qa4", "all", "qa5", "all", "qa6", "all", "qa7", "all", "qa8", "*cancel*")
        Assert.Contains("보부호 뿌리기 완료! (1)", out)
        ' This is re-evaluated after each run. ToDictionary throws on a repeated text, so it only
        ' works while every symbol text is unique.
        Dim pos = Function() r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.TextString, Function(t) t.Position)
        Dim p = pos()
        ' Four texts remain, so the old symbol at 400,0 was replaced by C1 rather than kept beside
        ' it.
        Assert.Equal(4, p.Count)
        ' C1 lands on the square's 400,0 corner. G1 is at 2972: the midpoint 3000 of 1000..5000,
        ' less 28. W1 is at 1972: the midpoint 2000 of 0..4000, less 28. S1 is at 1000,2000, the
        ' rectangle's centre.
        Assert.Equal(New Point3d(400, 0, 0), p("C1"))
        Assert.Equal(New Point3d(2972, 0, 0), p("G1"))
        Assert.Equal(New Point3d(1000, 2000, 0), p("S1"))
        Assert.Equal(New Point3d(6000, 1972, 0), p("W1"))
        ' qa103 moves the open-member symbols to the quarter point. W1 goes to 0 + 4000/4 = 1000.
        ' G1 goes to 1000 + (5000 − 1000)/4 = 2000.
        r.Run("qa103", "all")
        p = pos()
        Assert.Equal(New Point3d(6000, 1000, 0), p("W1"))
        Assert.Equal(New Point3d(2000, 0, 0), p("G1"))
        ' Scattering again adds a second G1 instead of replacing the first, which is why pos() is
        ' not used after this point.
        r.Run("qa8", "all")
        Assert.Equal(2, r.Entities().OfType(Of DBText)().Count(Function(t) t.TextString = "G1"))
    End Sub

    <Fact>
    Public Sub J28_J29_Symbol_colour_by_lines_and_members_and_floor_change()
        ' The line from 1000,2000 to 1000,3000 shares its start with D1, and E3 sits on it at
        ' 1000,2500. E4 sits on D3 at 5500,5000. E1 and E2 sit on the column and girder members.
        Dim r As New HostRun("LWPOLYLINE layer=-0002 closed=1 pts=0,0;400,0;400,400;0,400",
                             "LWPOLYLINE layer=-0003 pts=1000,0;5000,0",
                             "LINE handle=D1 layer=-0101 start=0,2000 end=1000,2000",
                             "LINE layer=-0101 start=1000,2000 end=1000,3000",
                             "LINE handle=D3 layer=-0101 start=5000,5000 end=6000,5000",
                             "TEXT handle=E1 layer=!솔부호 pos=400,0 height=200 text=C1",
                             "TEXT handle=E2 layer=!솔부호 pos=2000,0 height=200 text=G1",
                             "TEXT handle=E3 layer=!솔부호 pos=1000,2500 height=200 text=3F-E1",
                             "TEXT handle=E4 layer=!솔부호 pos=5500,5000 height=200 text=E2")
        r.Run("qa27", "all")
        ' Only the two texts on members change colour, to 2 and 3. The two texts on lines stay at
        ' 256.
        Assert.Equal({2, 3, 256, 256}, r.Entities().OfType(Of DBText)().Select(Function(x) x.ColorIndex).ToArray())
        ' Picks and typed values: D1 with 7, D3 with 6, E1 with colour 1, then E1, E3 and E4 with
        ' floor 12. The last two runs select all and cancel, so they must change nothing.
        r.Run("qa71", "h D1", ":set  7", ":click OK", "qa72", "h D3", ":set  6", ":click OK",
              "qa70", "h E1", ":set  1", ":click OK", "qa106", "h E1 E3 E4", ":set  12", ":click OK",
              "qa70", "all", ":click Cancel", "qa106", "all", ":click Cancel")
        Dim t = r.Entities().OfType(Of DBText)().ToList()
        ' E3 turns 7 although only D1 was picked, because E3 lies on the line joined to D1's end.
        ' E4 turns 6 from D3. E1 takes colour 1. E2 keeps 3.
        Assert.Equal({1, 3, 7, 6}, t.Select(Function(x) x.ColorIndex).ToArray())
        ' The floor change prefixes 12 to C1 and E2. It replaces the leading 3 of 3F-E1 with 12.
        ' G1 was not picked and is left as it was.
        Assert.Equal({"12C1", "G1", "12F-E1", "12E2"}, t.Select(Function(x) x.TextString).ToArray())
    End Sub
    ''' <summary>
    ''' Reads the texts of one layer like a drawn table: top row first, then left to right within a
    ''' row.
    ''' </summary>
    Private Shared Function Rows(r As HostRun, layer As String) As String()
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).
            OrderByDescending(Function(t) t.Position.Y).ThenBy(Function(t) t.Position.X).Select(Function(t) t.TextString).ToArray()
    End Function

    <Fact>
    Public Sub J24_Symbol_table_counts_symbols_by_text()
        ' Two G1 texts with colour 3, one C1 with colour 2, and one C9 with colour 2 and height
        ' 100.
        Dim r As New HostRun("TEXT layer=!솔부호 color=3 pos=0,0 height=200 text=G1",
                             "TEXT layer=!솔부호 color=3 pos=1000,0 height=200 text=G1",
                             "TEXT layer=!솔부호 color=2 pos=2000,0 height=200 text=C1",
                             "TEXT layer=!솔부호 color=2 pos=3000,0 height=100 text=C9")
        ' The table is placed at 5000,5000. The second qa3 run is cancelled and must draw nothing.
        r.Run("qa3", "all", "5000,5000", "qa3", "all", "*cancel*")
        ' Only two rows are drawn, one ending in C1 and one in G1. C9 gets no row.
        Assert.Equal({"1", "C1", "2", "G1"}, Rows(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J27_Replace_symbols_by_the_nearest_temporary_text()
        ' Distances from A1 (0,0): 2G3 at 300,400 is 500 away, and 2G4 at 700,0 is 700 away. From
        ' A2 (5000,0), 1B1 at 5200,0 is 200 away.
        Dim r As New HostRun("TEXT handle=A1 layer=!솔부호 pos=0,0 height=200 text=G1",
                             "TEXT handle=A2 layer=!솔부호 pos=5000,0 height=200 text=G1",
                             "TEXT handle=A3 layer=!솔부호 pos=9000,0 height=200 text=C1",
                             "TEXT layer=!임시텍스트 pos=300,400 height=200 text=2G3",
                             "TEXT layer=!임시텍스트 pos=700,0 height=200 text=2G4",
                             "TEXT layer=!임시텍스트 pos=5200,0 height=200 text=1B1")
        ' The first run gets an empty selection. The second selects all.
        Dim out = r.Run("qa23", "", "qa23", "all")
        Assert.Contains("부호 자동 바꾸기 완료! (2 개)", out)
        Dim t = Texts(r)
        ' A1 takes 2G3, the nearer one at 500, over 2G4 at 700, even though 2G4 shares its row. A2
        ' takes 1B1. A3 keeps C1, so two symbols are reported as replaced.
        Assert.Equal({"2G3", "1B1", "C1"}, {t("A1"), t("A2"), t("A3")})
    End Sub

    <Fact>
    Public Sub J33_Pipe_fitting_symbols_from_lines_meeting_at_fittings()
        ' At the insert at 1000,0 two -0050 lines meet. At the insert at 3000,0 one -0050 line
        ' meets two -0040 lines. The block is a 100 square.
        Dim drawing = {"BLOCK_RECORD handle=C0 name=-Sol-E1", "LWPOLYLINE owner=C0 closed=1 pts=-50,-50;50,-50;50,50;-50,50",
                       "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "LINE layer=-0050 start=0,0 end=1000,0",
                       "LINE layer=-0050 start=1000,0 end=1000,1000", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=3000,0",
                       "LINE layer=-0050 start=2000,0 end=3000,0", "LINE layer=-0040 start=3000,0 end=4000,0",
                       "LINE layer=-0040 start=3000,0 end=3000,1000"}
        ' The fitting symbols expected per command. qa97 and qa210 also yield E-0040-0040. qa9
        ' writes the shorter one-size names.
        Dim expect = New Dictionary(Of String, String()) From {
            {"qa98", {"E-0050-0050", "T-0050-0050-0040"}},
            {"qa97", {"E-0050-0050", "T-0050-0050-0040", "E-0040-0040"}},
            {"qa210", {"E-0050-0050", "T-0050-0050-0040", "E-0040-0040"}},
            {"qa9", {"E-0050", "T-0050", "E-0040"}}}
        For Each kv In expect
            ' Each command gets a fresh drawing, so the symbols from one command never count
            ' towards the next.
            Dim r As New HostRun(drawing)
            ' The same window is given twice, then the third prompt is cancelled.
            r.Run(kv.Key, "-100,-500", "9000,2000", kv.Key, "-100,-500", "9000,2000", kv.Key, "*cancel*")
            Dim syms = Rows(r, "!솔부호")
            ' Line symbols (starting with L) are split off. The remaining fitting symbols are
            ' compared in reading order.
            Assert.Equal(kv.Value, syms.Where(Function(x) Not x.StartsWith("L")).ToArray())
            ' Five L symbols after two runs over the same window means one per LINE (three -0050
            ' and two -0040), with none added twice.
            Assert.Equal(5, syms.Count(Function(x) x.StartsWith("L")))
        Next
    End Sub

    <Fact>
    Public Sub J40_J41_Legend_of_take_off_texts_and_list_of_entry_texts()
        ' A1 and A2 carry the entry E-0050 in their extension dictionaries and A3 carries C-0040.
        ' The fourth line has no entry.
        Dim r As New HostRun("TEXT layer=-Sol-BIM pos=0,0 height=200 text=벽체|200",
                             "TEXT layer=-Sol-BIM pos=5000,0 height=200 text=벽체|200",
                             "TEXT layer=-Sol-BIM pos=9000,0 height=200 text=기둥",
                             "LINE handle=A1 layer=-0101 start=0,0 end=100,0 xdict=C1", "DICTIONARY handle=C1 owner=A1",
                             "XRECORD handle=D1 owner=C1 entry=ENTRY 1=E-0050",
                             "LINE handle=A2 layer=-0101 start=0,10 end=100,10 xdict=C2", "DICTIONARY handle=C2 owner=A2",
                             "XRECORD handle=D2 owner=C2 entry=ENTRY 1=E-0050",
                             "LINE handle=A3 layer=-0101 start=0,20 end=100,20 xdict=C3", "DICTIONARY handle=C3 owner=A3",
                             "XRECORD handle=D3 owner=C3 entry=ENTRY 1=C-0040",
                             "LINE layer=-0101 start=0,30 end=100,30")
        ' The take-off legend goes at 0,-1000 and the entry list at 500,500. The second qa18 is
        ' cancelled, and the first qa109 gets an empty selection.
        r.Run("qa18", "all", "0,-1000", "qa18", "all", "*cancel*", "qa109", "", "qa109", "all", "500,500")
        ' The legend is also written on -Sol-BIM. Its rows start at y=-1000, below the three
        ' source texts at y=0, so Skip(3) drops exactly those three.
        Assert.Equal({"1", "기둥", "2", "벽체|200"}, Rows(r, "-Sol-BIM").Skip(3).ToArray())
        ' Only two rows appear, for C-0040 and E-0050. The line without an entry adds none.
        Assert.Equal({"1", "C-0040", "2", "E-0050"}, Rows(r, "!솔규격"))
    End Sub
    ''' <summary>A variable dictionary (목록/변수/산식) and an entry dictionary (사전) for the take-off boxes, and a
    ''' drawing naming them, with one "1층" work area (!솔영역) round the members.</summary>
    Private Shared Function TakeoffRun(ParamArray members As String()) As HostRun
        ' A fresh GUID-named folder per call keeps each test's database files apart.
        Dim dir = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Worked values: L0101 (key 1) has variable K=3 and formula BASE*K. P0102 (key 2) has
        ' BASE+1. E-0050 and T-0050 give 1 and 2. G1 uses ENTRY*2.
        Dim sqlList = {"INSERT INTO 목록 (키, 명칭) VALUES (1, 'L0101')", "INSERT INTO 목록 (키, 명칭) VALUES (2, 'P0102')",
                       "INSERT INTO 목록 (키, 명칭) VALUES (3, 'E-0050')", "INSERT INTO 목록 (키, 명칭) VALUES (4, 'T-0050')",
                       "INSERT INTO 변수 (목록키, 변수, 산식, 화면순서) VALUES (1, 'K', '3', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 부위, 명칭, 산식, 화면순서) VALUES (1, 'E1', '배관', '관', 'BASE*K', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (2, 'E1', '관', 'BASE+1', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (3, 'E2', '엘보', '1', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (4, 'E2', '티', '2', 1)",
                       "INSERT INTO 목록 (키, 명칭) VALUES (5, 'C1')", "INSERT INTO 목록 (키, 명칭) VALUES (6, 'G1')",
                       "INSERT INTO 목록 (키, 명칭) VALUES (7, 'S1')", "INSERT INTO 목록 (키, 명칭) VALUES (8, 'W1')",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (5, 'E1', '콘크리트', '2', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (6, 'E1', '콘크리트', 'ENTRY*2', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (7, 'E1', '콘크리트', '4', 1)",
                       "INSERT INTO 산식 (목록키, 요소, 명칭, 산식, 화면순서) VALUES (8, 'E1', '콘크리트', '5', 1)"}
        ' Both databases get the same 분류 and 목록 tables.
        Const groups = "CREATE TABLE 분류 (키 COUNTER, 명칭 TEXT, 화면순서 INTEGER)"
        Const lists = "CREATE TABLE 목록 (분류키 INTEGER, 키 INTEGER, 명칭 TEXT, 화면순서 INTEGER)"
        ' Statements run in order, so the tables and indexes exist before the rows of sqlList are
        ' inserted. The unique index allows each 목록 name only once.
        MakeMdb(Path.Combine(dir, "var.mdb"), {groups, lists,
                "CREATE UNIQUE INDEX [목록.명칭] ON 목록 (명칭)",
                "CREATE TABLE 변수 (키 COUNTER, 목록키 INTEGER, 변수 TEXT, 명칭 TEXT, 함수 TEXT, 산식 TEXT, 화면순서 INTEGER)",
                "CREATE INDEX [변수.목록키화면순서] ON 변수 (목록키, 화면순서)",
                "CREATE TABLE 산식 (키 COUNTER, 목록키 INTEGER, 요소 TEXT, 부위 TEXT, 명칭 TEXT, 산식 TEXT, 화면순서 INTEGER)",
                "CREATE INDEX [산식.목록키화면순서] ON 산식 (목록키, 화면순서)", "CREATE INDEX [산식.요소] ON 산식 (요소)"}.Concat(sqlList))
        ' The unique index on (요소, 색상) lets P1 appear twice, under E-0050 with 256 and under L0050
        ' with 255, beside P2 under L0050 with 256.
        MakeMdb(Path.Combine(dir, "san.mdb"), {groups, lists, "CREATE TABLE 사전 (목록키 INTEGER, 자재코드 TEXT, 명칭 TEXT, 규격 TEXT, 단위 TEXT, 요소 TEXT, 색상 INTEGER, 산식 TEXT, 속성 TEXT, 화면순서 INTEGER)",
                "CREATE UNIQUE INDEX [사전.요소색상] ON 사전 (요소, 색상)",
                "INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 요소, 색상) VALUES ('10001', '강관', '50A', 'm', 'E1', 255)",
                "INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 요소, 색상) VALUES ('10002', '엘보', '50A', 'EA', 'E2', 255)",
                "INSERT INTO 사전 (자재코드, 요소, 색상) VALUES ('P1', 'E-0050', 256)", "INSERT INTO 사전 (자재코드, 요소, 색상) VALUES ('P2', 'L0050', 256)",
                "INSERT INTO 사전 (자재코드, 요소, 색상) VALUES ('P1', 'L0050', 255)"})
        ' The project file: the shipped template with a fitting P1 (2 welds M1 each) and a pipe P2.
        Dim work = Path.Combine(dir, "work.mdb")
        ' The template is taken from the 공사 folder next to the assembly that holds AppInitialize.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(cytalia.InitCad.AppInitialize).Assembly.Location), "공사", "공사.mdb"), work)
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(work)
        ' P1 and P2 are root items. M1, with quantity 2, sits under the path \P1\, and its
        ' dictionary row gives it the name 용접.
        For Each q In {"INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 화면순서) VALUES ('', 'P1', '엘보', '50A', 'EA', 1)",
                       "INSERT INTO 산목 (경로명, 자재코드, 명칭, 규격, 단위, 화면순서) VALUES ('', 'P2', '강관', '50A', 'm', 2)",
                       "INSERT INTO 산목 (경로명, 자재코드, 수량, 화면순서) VALUES ('\P1\', 'M1', 2, 1)",
                       "INSERT INTO 사전 (자재코드, 명칭, 규격, 단위) VALUES ('M1', '용접', '50A', '개소')"}
            db.Execute(q)
        Next
        ' The file is closed before the host run that names it in the SOLCAD_FILE_WORK record.
        db.Close()
        ' The work area spans -500..9000 by -1000..4000, which takes in every member and the
        ' -600,-600 to 8900,3000 windows the tests pick. The three records point the host at the
        ' files built above.
        Return New HostRun(members.Concat({"LWPOLYLINE layer=!솔영역 color=170 closed=1 pts=-500,-1000;9000,-1000;9000,4000;-500,4000",
                "TEXT layer=!솔영역 pos=0,3950 height=200 text=1층",
                "XRECORD handle=FF1 entry=SOLCAD_MDBFILE_VARDIC 1=""" & Path.Combine(dir, "var.mdb") & """",
                "XRECORD handle=FF2 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & Path.Combine(dir, "san.mdb") & """",
                "XRECORD handle=FF3 entry=SOLCAD_FILE_WORK 1=""" & work & """"}).ToArray())
    End Function

    ''' <summary>
    ''' Creates the file, then runs each statement in the given order. A CREATE must therefore come
    ''' before any INSERT into that table.
    ''' </summary>
    Private Shared Sub MakeMdb(file As String, sql As IEnumerable(Of String))
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.CreateDatabase(file, ";LANGID=0x0412;CP=949;COUNTRY=0")
        For Each q In sql
            db.Execute(q)
        Next
        db.Close()
    End Sub

    ''' <summary>The formula texts of the take-off boxes (-Sol-BIM), left to right.</summary>
    Private Shared Function Boxes(r As HostRun) As String()
        ' Sorted by X only, so boxes at the same X keep the order in which they were found.
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = "-Sol-BIM").OrderBy(Function(t) t.Position.X).
            Select(Function(t) t.TextString).ToArray()
    End Function

    <Fact>
    Public Sub J32_J37_Layer_method_symbols_and_take_off_boxes()
        ' Lengths: the -0101 line is 1000, and the -0102 polyline is 1000 + 1500 = 2500. The line
        ' on layer 0 and the text A5 on -0105 test which layers produce symbols.
        Dim r = TakeoffRun("LINE layer=-0101 start=0,0 end=1000,0", "LWPOLYLINE layer=-0102 pts=0,1000;1000,1000;1000,2500",
                           "LINE layer=0 start=0,3000 end=1000,3000", "TEXT handle=A5 layer=-0105 pos=5000,0 height=200 text=abc")
        ' The window is taken twice. qa74 then picks A5, and the last qa133 is cancelled.
        Dim out = r.Run("qa133", "-600,-600", "8900,3000", "qa133", "-600,-600", "8900,3000", "qa74", "h A5", "qa133", "*cancel*")
        Assert.Contains("레이어 방식 산출하기(전기/건축: QA51+QA52) 완료! (2)", out)
        ' The layer-0 line gets no symbol. A5 on -0105 gives T0105. The sort makes the check
        ' independent of creation order.
        Assert.Equal({"L0101", "P0102", "T0105"}, Rows(r, "!솔부호").OrderBy(Function(x) x).ToArray())
        ' L0101 is 1000 long, which becomes 1, with K=3, giving [1*3]. Its 산식 row carries the part
        ' 배관. P0102 is 2500 long, giving [2.5+1]. Its row has no part, so it shows (없음). The
        ' second run added no boxes.
        Assert.Equal({"<L0101^배관>E1[1*3]", "<P0102^(없음)>E1[2.5+1]"}, Boxes(r))
        ' The colour-2 box texts hold the evaluated results: 1*3 = 3 and 2.5 + 1 = 3.5.
        Assert.Equal({"3", "3.5"}, r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = "!솔박스" AndAlso t.ColorIndex = 2).
                     OrderBy(Function(t) t.Position.X).Select(Function(t) t.TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J34_Take_off_boxes_per_area_and_per_polyline_segment()
        Dim r = TakeoffRun("LINE layer=-0101 start=0,0 end=1000,0", "LWPOLYLINE layer=-0102 pts=0,1000;1000,1000;1000,2500")
        ' Running qa51, then qa52, over the window gives the same two boxes as the layer method.
        r.Run("qa51", "-600,-600", "8900,3000", "qa52", "-600,-600", "8900,3000")
        Assert.Equal({"<L0101^배관>E1[1*3]", "<P0102^(없음)>E1[2.5+1]"}, Boxes(r))
        ' After qa180, P0102's box lists its segments, 1000 → 1 and 1500 → 1.5, as (1+1.5)+1. The
        ' box replaces the earlier one rather than adding another.
        r.Run("qa180", "-600,-600", "8900,3000", "qa52", "*cancel*")
        Assert.Equal({"<L0101^배관>E1[1*3]", "<P0102^(없음)>E1[(1+1.5)+1]"}, Boxes(r))
        ' qa144 leaves exactly two box texts and two box outlines.
        r.Run("qa144", "-600,-600", "8900,3000")
        Assert.Equal(2, Boxes(r).Length)
        Assert.Equal(2, r.Entities().OfType(Of Polyline)().Count(Function(p) p.Layer = "!솔박스"))
    End Sub

    ''' <summary>
    ''' The same elbow-and-tee drawing as the pipe fitting symbol test.
    ''' </summary>
    Private Shared ReadOnly Fittings As String() = {"BLOCK_RECORD handle=C0 name=-Sol-E1", "LWPOLYLINE owner=C0 closed=1 pts=-50,-50;50,-50;50,50;-50,50",
                       "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "LINE layer=-0050 start=0,0 end=1000,0",
                       "LINE layer=-0050 start=1000,0 end=1000,1000", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=3000,0",
                       "LINE layer=-0050 start=2000,0 end=3000,0", "LINE layer=-0040 start=3000,0 end=4000,0",
                       "LINE layer=-0040 start=3000,0 end=3000,1000"}

    <Fact>
    Public Sub J34_J37_Pipe_fitting_take_off_boxes()
        ' Each entry runs on a fresh drawing. Entries joined by | are run one after another.
        For Each cmd In {"qa150", "qa211", "qa98|qa13"}
            Dim r = TakeoffRun(Fittings)
            For Each c In cmd.Split("|"c)
                r.Run(c, "-600,-600", "8900,3000")
            Next
            ' E-0050-0050 takes formula 1, as 목록 E-0050 does, and T-0050-0050-0040 takes 2, as
            ' T-0050 does. No box is made for the two -0040 lines meeting without a fitting.
            Assert.Equal({"<E-0050-0050^(없음)>E2[1]", "<T-0050-0050-0040^(없음)>E2[2]"}, Boxes(r))
        Next
    End Sub
    <Fact>
    Public Sub J36_Pipe_fitting_boxes_from_the_project_items()
        Dim r = TakeoffRun(Fittings)
        ' qa99 first gets an empty selection, then all.
        r.Run("qa98", "-600,-600", "8900,3000", "qa99", "", "qa99", "all")
        ' The elbow matches the 사전 row P1/E-0050/256 and takes P1's 엘보. Each of the three -0050
        ' lines matches P2/L0050/256 and takes 강관. Ordinal sorting fixes the order of boxes that
        ' share an X.
        Assert.Equal({"<E-0050-0050^엘보>E-0050-0050[1]", "<L0050^강관>L0050[1]", "<L0050^강관>L0050[1]", "<L0050^강관>L0050[1]"},
                     Boxes(r).OrderBy(Function(x) x, StringComparer.Ordinal))
        ' qa100 replaces everything with P1's child item: M1, 용접, quantity 2.
        r.Run("qa100", "all")
        Assert.Equal({"<E-0050-0050^용접>M1[2]"}, Boxes(r))
        r.Run("qa108", "all")
        Assert.Equal({"<E-0050-0050^엘보>E-0050-0050[1]"}, Boxes(r))
    End Sub

    <Fact>
    Public Sub J35_Take_off_boxes_by_symbol_and_colour()
        ' Two -0050 lines, 1000 and 2000 long.
        Dim r = TakeoffRun("LINE layer=-0050 start=0,0 end=1000,0", "LINE layer=-0050 start=0,500 end=2000,500")
        r.Run("qa51", "-600,-600", "8900,3000", "qa54", "", "qa54", "all")
        ' Quantities 1 and 2 are the lengths in metres. The name 엘보 comes from P1, which is tied
        ' to L0050 only through its colour-255 사전 row.
        Assert.Equal({"<L0050^엘보>L0050[1]", "<L0050^엘보>L0050[2]"}, Boxes(r))
        r.Run("qa78", "all")
        ' qa78 turns each box into P1's child M1: 2 for the 1000 line and 2*2 for the 2000 line.
        Assert.Equal({"<L0050^용접>M1[2]", "<L0050^용접>M1[2*2]"}, Boxes(r))
    End Sub

    <Fact>
    Public Sub J31_Structural_take_off_texts_for_members()
        ' Same members as the scatter test, but the girder carries the entry value 3 in its
        ' extension dictionary.
        Dim r = TakeoffRun("LWPOLYLINE layer=-0002 closed=1 pts=0,0;400,0;400,400;0,400",
                           "LWPOLYLINE handle=A2 layer=-0003 pts=1000,0;5000,0 xdict=C2", "DICTIONARY handle=C2 owner=A2",
                           "XRECORD handle=D2 owner=C2 entry=ENTRY 1=3",
                           "LWPOLYLINE layer=-0004 closed=1 pts=0,1000;2000,1000;2000,3000;0,3000",
                           "LWPOLYLINE layer=-0005 pts=6000,0;6000,4000")
        r.Run("qa8", "all", "qa7", "all", "qa11", "all")
        ' S1's formula is 4. G1's ENTRY*2 becomes 3*2 from the girder's entry. Ordering by X puts
        ' S1 (x 1000) before G1 (near 3000).
        Assert.Equal({"<S1^(없음)>E1[4]", "<G1^(없음)>E1[3*2]"}, Boxes(r))
        ' qa10 gets an empty selection here.
        r.Run("qa12", "all", "qa10", "")
        ' C1 (x 400) and W1 (x 6000) are added, with formulas 2 and 5.
        Assert.Equal({"<C1^(없음)>E1[2]", "<S1^(없음)>E1[4]", "<G1^(없음)>E1[3*2]", "<W1^(없음)>E1[5]"}, Boxes(r))
        Dim out = r.Run("qa10", "all")
        ' Over all members the count is 4, and the four boxes and four outlines show the earlier
        ' boxes were rewritten, not stacked.
        Assert.EndsWith("구조통합부재(기둥/보/슬래브) 산출텍스트 뿌리기 완료! (4)", out.TrimEnd())
        Assert.Equal(4, Boxes(r).Length)
        Assert.Equal(4, r.Entities().OfType(Of Polyline)().Count(Function(p) p.Layer = "!솔박스"))
    End Sub

    <Fact>
    Public Sub J44_Length_and_area_list()
        Dim r As New HostRun("LINE layer=-0101 start=0,0 end=1000,0", "LWPOLYLINE layer=-0102 closed=1 pts=0,1000;2000,1000;2000,2000;0,2000",
                             "CIRCLE layer=0 center=5000,0 radius=1000", "TEXT layer=0 pos=0,0 height=200 text=x")
        ' An empty selection, then a run whose placement point is cancelled, then a run placed at
        ' 0,-2000.
        r.Run("qa134", "", "qa134", "all", "*cancel*", "qa134", "all", "0,-2000")
        Dim table = Rows(r, "!임시텍스트")
        ' The polyline gives 2·(2 + 1) = 6 and area 2. The circle gives 2π = 6.283 and area π =
        ' 3.142. The line has no area cell. Totals: 1 + 6 + 6.283 = 13.283 and 2 + 3.142 = 5.142.
        ' The text gets no row.
        Assert.Equal({"번호", "레이어", "객체", "길이", "면적", "1", "-0101", "LINE", "1", "2", "-0102", "LWPOLYLINE", "6", "2",
                      "3", "0", "CIRCLE", "6.283", "3.142", "합계", "13.283", "5.142"}, table)
    End Sub

    <Fact>
    Public Sub J38_Whole_drawing_take_off_over_all_work_areas()
        ' The whole-drawing commands run with no picks. Each drawing declares these layers.
        Dim layers = {"LAYER name=-0101", "LAYER name=-0102", "LAYER name=-0050", "LAYER name=-0040", "LAYER name=-Sol-E1", "LAYER name=!솔영역"}
        Dim r = TakeoffRun(layers.Concat({"LINE layer=-0101 start=0,0 end=1000,0", "LWPOLYLINE layer=-0102 pts=0,1000;1000,1000;1000,2500"}).ToArray())
        ' Run twice, the whole-drawing take-off matches the layer-method boxes without duplicating
        ' them.
        r.Run("qa267", "qa267")
        Assert.Equal({"L0101", "P0102"}, Rows(r, "!솔부호").OrderBy(Function(x) x).ToArray())
        Assert.Equal({"<L0101^배관>E1[1*3]", "<P0102^(없음)>E1[2.5+1]"}, Boxes(r))
        r = TakeoffRun(layers.Concat(Fittings).ToArray())
        r.Run("qa268", "qa269")
        Assert.Equal({"<E-0050-0050^(없음)>E2[1]", "<T-0050-0050-0040^(없음)>E2[2]"}, Boxes(r))
        ' Eight symbols: five line symbols plus the elbow, the tee and E-0040-0040.
        Assert.Equal(8, Rows(r, "!솔부호").Length)
        r = TakeoffRun(layers.Concat({"LAYER name=-0003", "LWPOLYLINE layer=-0003 pts=1000,0;5000,0"}).ToArray())
        r.Run("qa5", "all", "qa270", "qa270")
        ' Without an entry on the girder, ENTRY evaluates to 0, giving 0*2. One box after two runs
        ' shows the box is not stacked.
        Assert.Equal({"<G1^(없음)>E1[0*2]"}, Boxes(r))
        ' A drawing with no !솔영역 area must report the missing work area.
        Dim out = New HostRun("LINE layer=0 start=0,0 end=10,0").Run("qa270")
        Assert.Contains("솔영역이 없습니다", out)
    End Sub

    <Fact>
    Public Sub J30_Check_symbols_in_the_variable_dictionary()
        Dim r = TakeoffRun("TEXT handle=A1 layer=!솔부호 color=3 pos=0,0 height=200 text=G1",
                           "TEXT handle=A2 layer=!솔부호 color=3 pos=1000,0 height=200 text=g9",
                           "TEXT handle=A3 layer=!솔부호 color=2 pos=2000,0 height=200 text=C7",
                           "TEXT handle=A4 layer=!솔부호 color=2 pos=3000,0 height=200 text=C1")
        ' The first qa36 checks the pre-selected A1 and A4. The second gets an empty selection.
        ' The third checks all texts and confirms with OK.
        Dim out = r.Run(":select h A1 A4", "qa36", "qa36", "", "qa36", "all", ":click OK")
        Assert.Contains("부호 변수사전 확인 (전부 존재합니다)", out)
        ' G1 and C1 are in 목록, but g9 and C7 are not. The missing pair is reported in upper case
        ' and sorted.
        Assert.Contains("부호 변수사전 확인 (2 개가 존재하지 않습니다)", out)
        Assert.Contains("C7,G9 (OK)", out)
    End Sub
End Class
