Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>J24–J44: take-off symbols and take-off texts, run through the host.</summary>
Public Class Jobs_SymbolsTakeoffTests

    Private Shared Function Texts(r As HostRun) As Dictionary(Of String, String)
        Return r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.Handle.ToString(), Function(t) t.TextString)
    End Function

    <Fact>
    Public Sub J39_Delete_symbols_and_boxes_in_a_work_area()
        Dim r As New HostRun("TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=20,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=30,10 height=2.5 text=Q1",
                             "TEXT handle=A4 layer=!솔박스 pos=40,10 height=2.5 text=box",
                             "LWPOLYLINE handle=A5 layer=!솔박스 closed=1 pts=38,8;60,8;60,14;38,14",
                             "TEXT handle=A6 layer=!솔부호 pos=500,10 height=2.5 text=P3",
                             "TEXT handle=A7 layer=!솔규격 pos=600,10 height=200 text=P7",
                             "TEXT handle=A8 layer=!솔규격 pos=900,10 height=200 text=L8")
        Dim out = r.Run("qa127", "0,0", "100,100", "qa128", "0,0", "100,100", "qa132", "*cancel*")
        Assert.Contains("폴리라인 부호 삭제 완료! (부호 1 개)", out)
        Assert.Equal({"A3", "A4", "A5", "A6", "A7", "A8"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
        r.Run("qa132", "0,0", "100,100", "qa127r", "all", "qa128r", "h A8")
        Assert.Equal({"A6"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub J42_Append_a_suffix_to_symbol_texts()
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=-Sol-E1", "CIRCLE owner=C0 center=0,0 radius=1",
                             "TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=50,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=80,10 height=2.5 text=P2",
                             "LINE layer=-0101 start=50,0 end=50,40",
                             "LWPOLYLINE layer=-0101 pts=0,10;30,10",
                             "INSERT layer=-Sol-E1 block=-Sol-E1 pos=80,10")
        r.Run("qa135", "h A1 A2", ":set cboInput -X", ":click btnOk",
              "qa138", "all", ":set cboInput -L", ":click btnOk",
              "qa139", "all", ":set cboInput -Q", ":click btnOk",
              "qa137", "all", ":set cboInput /E", ":click btnOk",
              "qa142", ":set cboInput p2", ":click btnOk", "all", ":set cboInput /7", ":click btnOk")
        Dim out = r.Run("qa135", "all", ":click btnCancel")
        Assert.Contains("부호문자 뒤에 붙이기(전체) - 취소", out)
        Dim t = Texts(r)
        Assert.Equal("P1-X-Q", t("A1"))
        Assert.Equal("L1-X-L", t("A2"))
        Assert.Equal("P2/E/7", t("A3"))
    End Sub
    <Fact>
    Public Sub J25_J26_Scatter_member_symbols_and_move_them_to_the_quarter_point()
        Dim r As New HostRun("LWPOLYLINE layer=-0002 closed=1 pts=0,0;400,0;400,400;0,400",
                             "LWPOLYLINE layer=-0003 pts=1000,0;5000,0",
                             "LWPOLYLINE layer=-0004 closed=1 pts=0,1000;2000,1000;2000,3000;0,3000",
                             "LWPOLYLINE layer=-0005 pts=6000,0;6000,4000",
                             "TEXT handle=A6 layer=!솔부호 color=2 pos=400,0 height=200 text=OLD")
        Dim out = r.Run("qa4", "all", "qa5", "all", "qa6", "all", "qa7", "all", "qa8", "*cancel*")
        Assert.Contains("보부호 뿌리기 완료! (1)", out)
        Dim pos = Function() r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.TextString, Function(t) t.Position)
        Dim p = pos()
        Assert.Equal(4, p.Count)
        Assert.Equal(New Point3d(400, 0, 0), p("C1"))
        Assert.Equal(New Point3d(2972, 0, 0), p("G1"))
        Assert.Equal(New Point3d(1000, 2000, 0), p("S1"))
        Assert.Equal(New Point3d(6000, 1972, 0), p("W1"))
        r.Run("qa103", "all")
        p = pos()
        Assert.Equal(New Point3d(6000, 1000, 0), p("W1"))
        Assert.Equal(New Point3d(2000, 0, 0), p("G1"))
        r.Run("qa8", "all")
        Assert.Equal(2, r.Entities().OfType(Of DBText)().Count(Function(t) t.TextString = "G1"))
    End Sub

    <Fact>
    Public Sub J28_J29_Symbol_colour_by_lines_and_members_and_floor_change()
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
        Assert.Equal({2, 3, 256, 256}, r.Entities().OfType(Of DBText)().Select(Function(x) x.ColorIndex).ToArray())
        r.Run("qa71", "h D1", ":set  7", ":click OK", "qa72", "h D3", ":set  6", ":click OK",
              "qa70", "h E1", ":set  1", ":click OK", "qa106", "h E1 E3 E4", ":set  12", ":click OK",
              "qa70", "all", ":click Cancel", "qa106", "all", ":click Cancel")
        Dim t = r.Entities().OfType(Of DBText)().ToList()
        Assert.Equal({1, 3, 7, 6}, t.Select(Function(x) x.ColorIndex).ToArray())
        Assert.Equal({"12C1", "G1", "12F-E1", "12E2"}, t.Select(Function(x) x.TextString).ToArray())
    End Sub
    Private Shared Function Rows(r As HostRun, layer As String) As String()
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).
            OrderByDescending(Function(t) t.Position.Y).ThenBy(Function(t) t.Position.X).Select(Function(t) t.TextString).ToArray()
    End Function

    <Fact>
    Public Sub J24_Symbol_table_counts_symbols_by_text()
        Dim r As New HostRun("TEXT layer=!솔부호 color=3 pos=0,0 height=200 text=G1",
                             "TEXT layer=!솔부호 color=3 pos=1000,0 height=200 text=G1",
                             "TEXT layer=!솔부호 color=2 pos=2000,0 height=200 text=C1",
                             "TEXT layer=!솔부호 color=2 pos=3000,0 height=100 text=C9")
        r.Run("qa3", "all", "5000,5000", "qa3", "all", "*cancel*")
        Assert.Equal({"1", "C1", "2", "G1"}, Rows(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J27_Replace_symbols_by_the_nearest_temporary_text()
        Dim r As New HostRun("TEXT handle=A1 layer=!솔부호 pos=0,0 height=200 text=G1",
                             "TEXT handle=A2 layer=!솔부호 pos=5000,0 height=200 text=G1",
                             "TEXT handle=A3 layer=!솔부호 pos=9000,0 height=200 text=C1",
                             "TEXT layer=!임시텍스트 pos=300,400 height=200 text=2G3",
                             "TEXT layer=!임시텍스트 pos=700,0 height=200 text=2G4",
                             "TEXT layer=!임시텍스트 pos=5200,0 height=200 text=1B1")
        Dim out = r.Run("qa23", "", "qa23", "all")
        Assert.Contains("부호 자동 바꾸기 완료! (2 개)", out)
        Dim t = Texts(r)
        Assert.Equal({"2G3", "1B1", "C1"}, {t("A1"), t("A2"), t("A3")})
    End Sub

    <Fact>
    Public Sub J33_Pipe_fitting_symbols_from_lines_meeting_at_fittings()
        Dim drawing = {"BLOCK_RECORD handle=C0 name=-Sol-E1", "LWPOLYLINE owner=C0 closed=1 pts=-50,-50;50,-50;50,50;-50,50",
                       "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "LINE layer=-0050 start=0,0 end=1000,0",
                       "LINE layer=-0050 start=1000,0 end=1000,1000", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=3000,0",
                       "LINE layer=-0050 start=2000,0 end=3000,0", "LINE layer=-0040 start=3000,0 end=4000,0",
                       "LINE layer=-0040 start=3000,0 end=3000,1000"}
        Dim expect = New Dictionary(Of String, String()) From {
            {"qa98", {"E-0050-0050", "T-0050-0050-0040"}},
            {"qa97", {"E-0050-0050", "T-0050-0050-0040", "E-0040-0040"}},
            {"qa210", {"E-0050-0050", "T-0050-0050-0040", "E-0040-0040"}},
            {"qa9", {"E-0050", "T-0050", "E-0040"}}}
        For Each kv In expect
            Dim r As New HostRun(drawing)
            r.Run(kv.Key, "-100,-500", "9000,2000", kv.Key, "-100,-500", "9000,2000", kv.Key, "*cancel*")
            Dim syms = Rows(r, "!솔부호")
            Assert.Equal(kv.Value, syms.Where(Function(x) Not x.StartsWith("L")).ToArray())
            Assert.Equal(5, syms.Count(Function(x) x.StartsWith("L")))
        Next
    End Sub

    <Fact>
    Public Sub J40_J41_Legend_of_take_off_texts_and_list_of_entry_texts()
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
        r.Run("qa18", "all", "0,-1000", "qa18", "all", "*cancel*", "qa109", "", "qa109", "all", "500,500")
        Assert.Equal({"1", "기둥", "2", "벽체|200"}, Rows(r, "-Sol-BIM").Skip(3).ToArray())
        Assert.Equal({"1", "C-0040", "2", "E-0050"}, Rows(r, "!솔규격"))
    End Sub
End Class
