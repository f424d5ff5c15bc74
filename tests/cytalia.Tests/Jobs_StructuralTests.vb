Imports Autodesk.AutoCAD.DatabaseServices
Imports Dao = Microsoft.Office.Interop.Access.Dao

''' <summary>J6–J23: structural drawing (columns, beams, slabs, walls, windows) through the host.</summary>
Public Class Jobs_StructuralTests

    ''' <summary>A variable dictionary (목록/변수/산식), one list a string: "W1 X=1.2 Y=1.5"; returns the drawing line naming it.</summary>
    Private Shared Function VarDic(ParamArray lists As String()) As String
        Dim file = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N") & ".mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim db = New Dao.DBEngine().CreateDatabase(file, "")
        For Each t In {"목록:분류키,키,명칭,화면순서:명칭", "변수:목록키,키,변수,명칭,함수,산식,화면순서:목록키;변수", "산식:목록키,키,요소,부위,명칭,산식,화면순서:"}
            Dim p = t.Split(":"c), td = db.CreateTableDef(p(0))
            For Each f In p(1).Split(","c)
                td.Fields.Append(td.CreateField(f, If(f.EndsWith("키") OrElse f = "화면순서", Dao.DataTypeEnum.dbLong, Dao.DataTypeEnum.dbText)))
            Next
            If p(2) <> "" Then Dim ix = td.CreateIndex(If(p(0) = "목록", "명칭", "목록키변수")) : ix.Fields = p(2) : td.Indexes.Append(ix)
            db.TableDefs.Append(td)
        Next
        For i = 0 To lists.Length - 1
            Dim p = lists(i).Split(" "c)
            db.Execute($"INSERT INTO 목록 (키, 명칭) VALUES ({i + 1}, '{p(0)}')")
            For Each kv In p.Skip(1)
                db.Execute($"INSERT INTO 변수 (목록키, 변수, 산식) VALUES ({i + 1}, '{kv.Split("="c)(0)}', '{kv.Split("="c)(1)}')")
            Next
        Next
        db.Close()
        Return "XRECORD entry=SOLCAD_MDBFILE_VARDIC 1=""" & file.Replace("\", "\\") & """"
    End Function

    Private Shared Function Polys(r As HostRun, layer As String) As List(Of Polyline)
        Return r.Entities().OfType(Of Polyline)().Where(Function(p) p.Layer = layer).ToList()
    End Function

    Private Shared Function Texts(r As HostRun, layer As String) As List(Of String)
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).Select(Function(t) t.TextString).ToList()
    End Function

    ''' <summary>An entity line with handle h and an extension dictionary holding "KEY=value" Xrecords (ENTRY, B, ...).</summary>
    Private Shared Function WithVars(h As String, entity As String, ParamArray kv As String()) As String()
        Dim lines As New List(Of String) From {entity & " handle=" & h & " xdict=D" & h, "DICTIONARY handle=D" & h & " owner=" & h}
        For i = 0 To kv.Length - 1
            lines.Add($"XRECORD handle=E{i}{h} owner=D{h} entry={kv(i).Split("="c)(0)} 1={kv(i).Split("="c)(1)}")
        Next
        Return lines.ToArray()
    End Function

    Private Shared Function Pts(p As Polyline) As String
        Return String.Join(";", Enumerable.Range(0, p.NumberOfVertices).Select(Function(i) p.GetPoint2dAt(i).X & "," & p.GetPoint2dAt(i).Y))
    End Function

    <Fact>
    Public Sub J11_Walls_doors_and_windows_from_slabs_and_the_variable_dictionary()
        Dim r As New HostRun(VarDic("W1 X=1.2 Y=1.5", "D1 X=0.9 Y=2.1"),
                             "LWPOLYLINE handle=A1 layer=-0004 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
                             "LWPOLYLINE handle=A2 layer=-0004 closed=1 pts=5000,0;7000,0;7000,5000;5000,5000",
                             "TEXT layer=!솔부호 pos=1000,1000 height=200 text=S1",
                             "LWPOLYLINE handle=A3 layer=-0005 pts=0,-5000;5000,-5000;5000,-2000")
        Dim out = r.Run("qa116", "h A1 A2", "0,10000", "*cancel*", "qa117", "", "qa117", "h A1", "20000,0", "*cancel*",
              "qa118", "h A1", "2000,0", "*cancel*", "qa119", "h A2", "4000,1500", "100000,100000",
              "qa120", ":set cboInput W1", ":click btnOk", "0,20000", "*cancel*",
              "qa121", ":set cboInput D1", ":click btnOk", "1000,-5000", "*cancel*",
              "qa122", ":set cboInput W1", ":click btnOk", "5000,-3000", "*cancel*",
              "qa122", ":set cboInput ZZ", ":click btnOk", ":click OK",
              "qa125", ":set cboInput D1", ":click btnOk", "0,30000", "*cancel*",
              "qa126", ":set cboInput W1", ":click btnOk", "30000,0", "*cancel*", "qa126", ":click btnCancel")
        ' qa116 lays one wall per slab, the next 600 lower; qa117 stands the wall up ending at the pick; qa125/126 from the dictionary
        Assert.Equal({"0,10000;4000,10000", "0,9400;2000,9400", "20000,-4000;20000,0", "0,30000;900,30000", "30000,-1200;30000,0"},
                     Polys(r, "-0005").Skip(1).Select(AddressOf Pts))
        Assert.Contains("4*3", Texts(r, "-0003"))
        Assert.Contains("0.9*2.1", Texts(r, "-0003"))
        ' qa118/119 trace the slab edge from the pick for the chosen slab's width (door 4000 of A1, window 2000 of A2);
        ' qa121/122 trace the dictionary's X along the polyline (0.9 door, 1.2 window)
        Assert.Equal({"2000,0;4000,0;4000,2000", "4000,1500;4000,0;3500,0", "1000,-5000;1900,-5000", "5000,-3000;5000,-4200"},
                     Polys(r, "-0006").Select(AddressOf Pts))
        ' qa120: a 1200 x 1500 window box with its list name
        Assert.Equal("0,20000;1200,20000;1200,18500;0,18500", Pts(Polys(r, "-0004").Last()))
        Assert.Contains("W1", Texts(r, "!솔부호"))
        Assert.Equal({"S1", "S1", "S1", "D1", "W1", "D1", "W1"}, Texts(r, "!임시텍스트"))
        Assert.Contains("목록(변수 목록)이 없습니다.", out)
        Assert.Contains("슬래브를 선택하지 못했습니다.", out)
    End Sub

    <Fact>
    Public Sub J21_Member_boxes_with_entry_text_and_area_or_length()
        Dim lines = {"LAYER name=!임시텍스트 color=3"}.
            Concat(WithVars("A1", "LWPOLYLINE layer=-0004 closed=1 pts=0,0;4000,0;4000,3000;0,3000", "ENTRY=S1")).
            Concat(WithVars("A2", "LWPOLYLINE layer=-0004 closed=1 pts=5000,0;7000,0;7000,5000;5000,5000", "ENTRY=S2")).
            Concat(WithVars("A3", "LWPOLYLINE layer=-0005 thickness=200 pts=0,-9000;4000,-9000;4000,-6000", "ENTRY=W1")).
            Concat(WithVars("A4", "LWPOLYLINE layer=-0002 thickness=3000 closed=1 pts=9000,0;9400,0;9400,600;9000,600", "ENTRY=C1")).
            Concat(WithVars("A5", "LWPOLYLINE layer=-0003 pts=0,-20000;8000,-20000 swidths=400,400 ewidths=400,400", "ENTRY=G1", "B=10", "C=10", "G=300", "H=300", "I=300"))
        Dim r As New HostRun(lines.ToArray())
        Dim out = r.Run("qa331", "h A1 A2", "0,20000", "qa339", "h A1", "0,30000", "qa367", "h A1 A2", "0,40000",
                        "qa332", "h A3", "0,50000", "qa340", "h A3", "0,60000", "qa357", "h A4", "0,70000",
                        "qa361", "h A5", "0,80000", "qa361", "")
        ' entry texts, with the area (m2) or length (m) to their right where the command writes it
        Assert.Equal({"S1", "12", "S2", "10", "S1", "S1", "12", "S2", "10", "W1", "7", "W1", "C1", "2", "G1", "8"}, Texts(r, "!임시텍스트"))
        Dim boxes = Polys(r, "!솔규격").Select(AddressOf Pts).ToList()
        Assert.Contains("0,20000;4000,20000;4000,17000;0,17000", boxes)   ' slab 4 x 3
        Assert.Contains("4001,20000;9001,20000;9001,18000;4001,18000", boxes)   ' slab 2 x 5 laid as 5 x 2
        Assert.Contains("0,50000;7000,50000;7000,49800;0,49800", boxes)   ' wall 7 m long, 200 thick
        Assert.Contains("0,70000;2000,70000;2000,67000;0,67000", boxes)   ' column: perimeter 2 m, 3 m high
        Assert.NotEmpty(Polys(r, "-Sol-E1"))   ' qa367 direction slab
        Assert.Contains("보 자동 그리기(길이) - 작성 대상 없음", out)
    End Sub

    <Fact>
    Public Sub J6_Members_from_symbol_texts_the_dictionary_and_typed_corners()
        Dim r As New HostRun(VarDic("C1 CX=0.4 CY=0.6"),
                             "TEXT layer=!솔부호 color=2 pos=1000,1000 height=200 text=C1",
                             "TEXT layer=!솔부호 color=2 pos=5000,1000 height=200 text=c1",
                             "TEXT layer=!솔부호 color=2 pos=9000,1000 height=200 text=C9",
                             "LWPOLYLINE layer=-0002 closed=1 pts=900,1000;900,1100;1000,1100;1000,1000")
        r.Run("qa1", "all", "qa1", "", "qa35", "10000,0", ":set  400", ":click OK", ":set  3*200", ":click OK",
              "qa35", "20000,0", ":click Cancel", "qa61", "0,0", "400,-600", "qa61", "*cancel*", "qa63", "1000,0", "5000,-3000",
              "qa62", "0,-2000", "6000,-2000", "qa64", "0,-5000", "0,-9000")
        ' qa1: a CX x CY box left-up of each known column text (the old outline at C1 is replaced; C9 has no list);
        ' qa35: typed 400 x 3*200 down-right of the pick; qa61/63 the picked corners; qa62/64 lines
        Assert.Equal({"600,1000;600,1600;1000,1600;1000,1000", "4600,1000;4600,1600;5000,1600;5000,1000",
                      "10000,0;10000,-600;10400,-600;10400,0", "0,-600;0,0;400,0;400,-600"},
                     Polys(r, "-0002").Select(AddressOf Pts))
        Assert.Single(Polys(r, "-0004"))
        Assert.Equal("0,-2000;6000,-2000", Pts(Polys(r, "-0003").Single()))
        Assert.Equal("0,-5000;0,-9000", Pts(Polys(r, "-0005").Single()))
        Assert.Equal({"C1", "c1", "C9", "C1", "C1", "S1", "G1", "W1"}, Texts(r, "!솔부호"))
    End Sub

    ''' <summary>Two bays of beams on -0003 (top beam first: qa2 traces each split line's right-hand face).</summary>
    Private Shared ReadOnly TwoBays As String() = {
        "LWPOLYLINE layer=-0003 pts=1000,7000;9000,7000", "LWPOLYLINE layer=-0003 pts=9000,1000;9000,7000",
        "LWPOLYLINE layer=-0003 pts=5000,1000;5000,7000", "LWPOLYLINE handle=A1 layer=-0003 pts=1000,1000;9000,1000",
        "LWPOLYLINE handle=A3 layer=-0003 pts=1000,1000;1000,7000"}

    <Fact>
    Public Sub J7_Slabs_from_beams_lines_and_grid()
        Dim r As New HostRun(TwoBays.Concat({"LWPOLYLINE layer=-0004 closed=1 pts=1000,1000;2000,1000;2000,2000"}).ToArray())
        r.Run("qa2", "all", "qa2", "")
        ' the old slab in the selection is replaced by one slab per bay
        Assert.Equal({"1000,1000;1000,7000;5000,7000;5000,1000", "5000,1000;5000,7000;9000,7000;9000,1000"}, Polys(r, "-0004").Select(AddressOf Pts))
        Assert.Equal({"S1", "S1"}, Texts(r, "!솔부호"))

        Dim m As New HostRun(TwoBays)
        Dim out = m.Run("qa102", "all", "3000,4000", "3000,4000", "7000,4000", "*cancel*")
        Assert.Equal(2, Polys(m, "-0004").Count)
        Assert.Contains("슬래브 그리기(수동) - 중복!", out)

        Dim l As New HostRun("LINE handle=C1 start=0,-100 end=3000,-100", "LINE handle=C2 start=2900,-200 end=2900,2000",
                             "LINE handle=C3 start=3000,1800 end=-100,1800", "LWPOLYLINE handle=C4 pts=100,2000;100,-200",
                             "LWPOLYLINE handle=B1 layer=-0003 pts=1000,5000;9000,5000", "LWPOLYLINE handle=B2 layer=-0003 pts=1000,11000;9000,11000",
                             "LWPOLYLINE handle=B3 layer=-0003 pts=1000,5000;1000,11000", "LWPOLYLINE handle=B4 layer=-0003 pts=9000,5000;9000,11000")
        ' qa21: the corners where the picked lines (in order) meet; two lines are too few; qa38 the same from beams
        l.Run("qa21", "h C1 C2 C3 C4", "qa21", "h C1 C2", "qa38", "h B1 B4 B2 B3")
        Assert.Equal({"100,-100;2900,-100;2900,1800;100,1800", "1000,5000;9000,5000;9000,11000;1000,11000"}, Polys(l, "-0004").Select(AddressOf Pts))

        Dim g As New HostRun(GridWithColumns())
        g.Run("qa56", "all")
        Assert.Equal({"1000,1000;1000,7000;5000,7000;5000,1000", "5000,1000;5000,7000;9000,7000;9000,1000"}, Polys(g, "-0004").Select(AddressOf Pts))
    End Sub

    ''' <summary>Grid lines on -0001 (x = 1000, 5000, 9000; y = 1000, 7000) with a 400 column at each crossing.</summary>
    Private Shared Function GridWithColumns() As String()
        Dim xs = {1000, 5000, 9000}, ys = {1000, 7000}
        Return xs.Select(Function(x) $"LINE layer=-0001 start={x},0 end={x},8000").
            Concat(ys.Select(Function(y) $"LINE layer=-0001 start=0,{y} end=10000,{y}")).
            Concat(xs.SelectMany(Function(x) ys.Select(Function(y) $"LWPOLYLINE layer=-0002 closed=1 pts={x - 200},{y - 200};{x + 200},{y - 200};{x + 200},{y + 200};{x - 200},{y + 200}"))).ToArray()
    End Function

    <Fact>
    Public Sub J8_Beams_walls_and_trays_between_lines_and_on_the_grid()
        Dim r As New HostRun("LWPOLYLINE layer=-0002 closed=1 pts=800,800;1200,800;1200,1200;800,1200",
                             "LWPOLYLINE layer=-0002 closed=1 pts=4800,800;5200,800;5200,1200;4800,1200",
                             "LINE handle=B1 start=1300,900 end=4700,900", "LINE handle=B2 start=1300,1100 end=4600,1100",
                             "LINE handle=B3 start=1000,3000 end=1000,6000", "LINE handle=B4 start=1200,3000 end=1200,6000")
        r.Run("qa57", "h B1 B2", "qa390", "h B1 B2", "qa58", "h B3 B4", "qa57", "h B1")
        ' qa57 runs the centre line to the column faces; qa390 keeps the shorter line's span; one line alone draws nothing
        Assert.Equal({"1200,1000;4800,1000", "1300,1000;4600,1000"}, Polys(r, "-0003").Select(AddressOf Pts))
        Assert.Equal({"1100,1200;1100,6000"}, Polys(r, "-0005").Select(AddressOf Pts))

        Dim g As New HostRun(GridWithColumns())
        Dim out = g.Run("qa55", "all")
        ' one beam per grid span between column faces
        Assert.Contains("보 그리기 완료! (보: 7)", out)
        Assert.Contains("1200,1000;4800,1000", Polys(g, "-0003").Select(AddressOf Pts))
        Assert.Contains("5000,1200;5000,6800", Polys(g, "-0003").Select(AddressOf Pts))
    End Sub

    <Fact>
    Public Sub J12_Windows_in_walls_from_window_symbols_and_texts()
        Dim r As New HostRun({VarDic("W1 X=1.2 Y=1.5 H=0.9"),
                              "LWPOLYLINE layer=-0005 pts=1000,1000;9000,1000;9000,5000",
                              "TEXT layer=-Sol-WD pos=3000,1000 height=200 text=w1", "TEXT layer=-Sol-WD pos=9000,4800 height=200 text=W1",
                              "TEXT layer=-Sol-WD pos=5000,3000 height=200 text=W1", "LAYER name=!임시텍스트 color=3",
                              "LWPOLYLINE layer=-0005 pts=0,-5000;10000,-5000",
                              "TEXT handle=B2 layer=!임시텍스트 pos=5000,-5050 height=100 text=900*2100",
                              "TEXT handle=B3 layer=!임시텍스트 pos=0,-9000 height=100 text=창문"}.
                              Concat(WithVars("B1", "TEXT layer=!임시텍스트 pos=1000,-5050 height=100 text=1200x600", "ENTRY=W1")).ToArray())
        Dim out = r.Run("qa34", "all", "qa34", "all", "qa34", "", "qa344", "h B1 B2 B3", "0,10000", "qa344", "h B3", "0,20000",
                        "qa410", "all", "0,30000")
        ' qa34: an X-long window on the wall at each symbol, Y high at elevation H (a second run replaces them)
        Dim wd = Polys(r, "-Sol-WD")
        Assert.Equal({"2400,1000;3600,1000", "9000,5000;9000,3800"}, wd.Select(AddressOf Pts))
        Assert.All(wd, Sub(p) Assert.Equal({1500.0, 900.0}, {p.Thickness, p.Elevation}))
        ' qa344: a box per window text, smallest first by entry, with the entry above; qa410 only the texts on a wall
        Assert.Equal({"0,10000;900,10000;900,7900;0,7900", "900,10000;2100,10000;2100,9400;900,9400"}, Polys(r, "!임시텍스트").Select(AddressOf Pts))
        Assert.Equal({"0,30000;900,30000;900,27900;0,27900", "900,30000;2100,30000;2100,29400;900,29400"},
                     Polys(r, "-0005").Skip(2).Select(AddressOf Pts))
        Assert.Contains("창호 그리기 작성 대상 없음", out)

        ' qa349 opens the window-text tool (modeless) when there are -Sol-WD texts
        r.Run("qa349")
        Dim fm = System.Windows.Forms.Application.OpenForms.OfType(Of cytalia.Sol.frmWindowText)().Last()
        Assert.True(fm.Visible)
        fm.Close()
    End Sub

    <Fact>
    Public Sub J12_A_second_run_replaces_windows_whose_outlines_touch_two_symbols()
        Dim r As New HostRun(VarDic("W1 X=1.2 Y=1.5 H=0.9"), "LWPOLYLINE layer=-0005 pts=1000,1000;9000,1000",
                             "TEXT layer=-Sol-WD pos=3000,1000 height=200 text=W1", "TEXT layer=-Sol-WD pos=3500,1000 height=200 text=W1")
        Dim out = r.Run("qa34", "all", "qa34", "all")
        Assert.DoesNotContain("오류!", out)
        Assert.Equal({"2400,1000;3600,1000", "2900,1000;4100,1000"}, Polys(r, "-Sol-WD").Select(AddressOf Pts).OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub J12_Window_text_copied_to_an_insertion_point_from_the_tool_menu()
        Dim r As New HostRun("TEXT layer=-Sol-WD pos=3000,1000 height=200 text=W1")
        r.Run("qa349", ":click mnuToolCopyToInsertPoint", "500,500", "", ":close")
        Dim t = r.Entities().OfType(Of DBText)().Single(Function(x) x.Layer = "!임시텍스트")
        Assert.Equal({"W1", "500,500"}, {t.TextString, t.AlignmentPoint.X & "," & t.AlignmentPoint.Y})
    End Sub

    <Fact>
    Public Sub J10_Centre_lines_between_lines_in_rectangles_and_hatches()
        Dim r As New HostRun("LINE handle=B1 start=1300,900 end=4700,900", "LINE handle=B2 start=1300,1100 end=4600,1100",
                             "LINE handle=B3 start=1000,0 end=1000,2000", "LINE handle=B4 start=5000,0 end=5000,2000",
                             "LWPOLYLINE handle=A1 layer=-0005 closed=1 pts=0,3000;4000,3000;4000,3200;0,3200",
                             "LWPOLYLINE handle=A2 layer=-0005 closed=1 pts=6000,3000;6200,3000;6200,6000;6000,6000",
                             "LWPOLYLINE handle=A3 layer=-0005 pts=0,7000;100,7000",
                             "HATCH handle=A4 layer=-0003 pattern=SOLID ptype=1 loop=0,8000,0;5000,8000,0;5000,8200,0;0,8200,0")
        Dim out = r.Run("qa209", "h B1 B2 B3 B4", "qa209", "h B1 B2", "qa281", "h A1 A2 A3", "qa281", "h A3", "qa333", "h A4")
        ' qa209: between the two parallels, from end line to end line, on DEFPOINTS
        Assert.Equal({"1000,1000;5000,1000"}, Polys(r, "DEFPOINTS").Select(AddressOf Pts))
        ' qa281: the long-side centre line of each rectangle (outlines move to !임시텍스트); qa333 the hatch's
        Assert.Equal({"0,7000;100,7000", "4000,3100;0,3100", "6100,3000;6100,6000", "0,8100;5000,8100"}, Polys(r, "-0005").Select(AddressOf Pts))
        Assert.Equal(2, Polys(r, "!임시텍스트").Count)
        Assert.Equal({"0,8000;0,8200;5000,8200;5000,8000"}, Polys(r, "-0006").Select(AddressOf Pts))
        Assert.Contains("옹벽 그리기 - 닫힌 폴리선이 없습니다", out)
        ' qa281 with a rectangle and an L outline: the rectangle's centre line once, the L split into two boxes
        Dim r2 As New HostRun("LWPOLYLINE handle=A1 layer=-0005 closed=1 pts=0,0;1000,0;1000,200;0,200",
                              "LWPOLYLINE handle=A2 layer=-0005 closed=1 pts=0,1000;1000,1000;1000,1200;200,1200;200,2000;0,2000")
        r2.Run("qa281", "h A1 A2")
        Assert.Equal(3, Polys(r2, "!임시텍스트").Count)
    End Sub

    Private Shared ReadOnly FourLines As String() = {"LINE handle=C1 start=0,-100 end=3000,-100", "LINE handle=C2 start=2900,-200 end=2900,2000",
                                                     "LINE handle=C3 start=3000,1800 end=-100,1800", "LWPOLYLINE handle=C4 pts=100,2000;100,-200"}

    <Fact>
    Public Sub J9_Closed_outline_from_lines_on_DEFPOINTS_or_the_current_layer()
        Dim r As New HostRun({"HEADER clayer=-0009", "LAYER name=-0009 color=9"}.Concat(FourLines).ToArray())
        r.Run("qa208", "h C1 C2 C3 C4", "qa375", "h C4 C1 C2 C3", "qa375", "*cancel*")
        Assert.Equal({"100,-100;2900,-100;2900,1800;100,1800"}, Polys(r, "DEFPOINTS").Select(AddressOf Pts))
        Assert.Equal({"100,1800;100,-100;2900,-100;2900,1800"}, Polys(r, "-0009").Select(AddressOf Pts))
        Assert.True(Polys(r, "DEFPOINTS").Single().Closed)
        ' layer 0 is off only while the command works
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim lt = CType(tr.GetObject(r.Db.LayerTableId, OpenMode.ForRead), LayerTable)
            Assert.False(CType(tr.GetObject(lt("0"), OpenMode.ForRead), LayerTableRecord).IsOff)
        End Using
    End Sub

    <Fact>
    Public Sub J13_Window_mark_table_and_window_info_delete()
        Dim r As New HostRun({"TEXT handle=B3 layer=-Sol-WD pos=0,900 height=100 text=900*2100", "TEXT handle=B4 layer=0 pos=0,1900 height=100 text=900*2100"}.
                             Concat(WithVars("B1", "TEXT layer=-Sol-WD pos=0,0 height=100 text=1200x600", "ENTRY=W1")).
                             Concat(WithVars("B2", "TEXT layer=-Sol-WD pos=0,500 height=100 text=1200x600", "ENTRY=W1")).ToArray())
        r.Run("qa123", "all", "0,10000", "qa123", "", "qa124", "h B3 B4")
        ' one row per mark and window text with its size and count, under the header
        Dim cells = Texts(r, "!임시텍스트")
        Assert.Equal({"창호부호", "창호문자", "가로", "세로", "개소", "900*2100", "0.9", "2.1", "1", "W1", "1200x600", "1.2", "0.6", "2"}, cells)
        ' qa124 erases the picked -Sol-WD text only
        Assert.Equal({"1200x600", "1200x600"}, Texts(r, "-Sol-WD"))
        Assert.Equal({"900*2100"}, Texts(r, "0"))
    End Sub

    <Fact>
    Public Sub J14_Lines_to_walls_and_wall_entry_from_thickness()
        Dim r As New HostRun("LINE handle=B1 start=0,0 end=4000,0", "LWPOLYLINE handle=B2 pts=0,1000;0,3000;2000,3000", "CIRCLE handle=B3 center=0,0 radius=10",
                             "LWPOLYLINE handle=A1 layer=-0005 pts=0,5000;3000,5000", "LWPOLYLINE handle=A2 layer=-0006 thickness=250 pts=0,6000;3000,6000")
        Dim out = r.Run("qa39", "h A1 A2", "qa39", "h A2", "qa33", "h B1 B2 B3")
        ' qa33: lines become -0005 polylines (circles are not taken), each labelled W1 at its middle
        Assert.Equal({"0,0;4000,0", "0,1000;0,3000;2000,3000", "0,5000;3000,5000"}, Polys(r, "-0005").Select(AddressOf Pts).OrderBy(Function(x) x))
        Assert.Empty(r.Entities().OfType(Of Line)())
        Assert.Equal({"W1", "W1"}, Texts(r, "!솔부호"))
        Assert.Contains("라인을 옹벽으로 만들기 완료! (2 개)", out)
        ' qa39: the wall's entry is T + the thickness of the -0006 polyline
        Using tr = r.Db.TransactionManager.StartTransaction()
            Assert.Equal("T250", cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, Polys(r, "-0005").Single(Function(p) p.StartPoint.Y = 5000)))
        End Using
    End Sub

    <Fact>
    Public Sub J15_Beam_ends_snap_to_beams_and_columns()
        Dim r As New HostRun("LWPOLYLINE handle=A1 layer=-0003 pts=1000,1000;8980,1000", "LWPOLYLINE handle=A2 layer=-0003 pts=9000,0;9000,6000",
                             "LWPOLYLINE handle=A3 layer=-0003 pts=1000,3000;7500,3000", "LWPOLYLINE handle=A4 layer=-0003 pts=1000,5000;5000,5000",
                             "LWPOLYLINE handle=A5 layer=-0003 pts=1000,4000;6000,4000",
                             "LWPOLYLINE handle=A6 layer=-0002 closed=1 pts=0,4800;980,4800;980,5200;0,5200")
        Dim out = r.Run("qa107", "h A3", "qa107", "h A5", "qa101", "h A1 A2 A4 A6", "qa107", "")
        ' qa107 extends a beam to a crossing beam within 2000; qa101 snaps ends within 30 to beams and column faces
        Assert.Equal({"1000,1000;9000,1000", "9000,0;9000,6000", "1000,3000;9000,3000", "980,5000;5000,5000", "1000,4000;6000,4000"},
                     Polys(r, "-0003").Select(AddressOf Pts))
        Assert.Contains("(수정 없음)", out)
    End Sub

    <Fact>
    Public Sub J17_Section_boxes_of_walls_and_finishes()
        Dim r As New HostRun("LINE handle=B1 layer=-0005 start=0,0 end=4000,0 thickness=3000",
                             "LWPOLYLINE handle=B2 layer=-0005 thickness=2500 pts=0,1000;0,3000;2000,3000",
                             "LWPOLYLINE handle=B4 layer=-0001 closed=1 thickness=2800 pts=10000,0;16000,0;16000,4000;10000,4000")
        Dim out = r.Run("qa299", "h B1 B2", "0,10000", "qa301", "h B4", "0,20000", "qa299", "")
        ' qa299: a length x thickness box per member, side by side on its layer
        Assert.Equal({"0,10000;0,13000;4000,13000;4000,10000", "4000,10000;4000,12500;8000,12500;8000,10000"},
                     Polys(r, "-0005").Where(Function(p) p.Closed).Select(AddressOf Pts))
        ' qa301: long x short side on -0001, then one edge length x thickness box per side on -0002
        Assert.Equal("0,20000;0,24000;6000,24000;6000,20000", Pts(Polys(r, "-0001").Last()))
        Assert.Equal({"6000,20000;6000,22800;12000,22800;12000,20000", "12000,20000;12000,22800;16000,22800;16000,20000",
                      "16000,20000;16000,22800;20000,22800;20000,20000", "20000,20000;20000,22800;26000,22800;26000,20000"},
                     Polys(r, "-0002").Select(AddressOf Pts))
        Assert.Contains("마감 만들기 완료 (5 개)", out)
    End Sub

    <Fact>
    Public Sub J23_Boxes_with_their_texts_laid_in_a_row()
        Dim r As New HostRun("LWPOLYLINE handle=A1 closed=1 pts=0,0;1000,0;1000,3000;0,3000", "TEXT handle=B1 pos=100,100 height=100 text=A",
                             "LWPOLYLINE handle=A2 closed=1 pts=0,4000;2000,4000;2000,5000;0,5000", "TEXT handle=B2 pos=100,4100 height=100 text=B",
                             "LWPOLYLINE handle=A3 pts=0,6000;500,6000")
        Dim out = r.Run("qa469", "all", "10000,0", "qa468", "h A1 A2 B1 B2", "qa468", "h A3")
        Dim closed = r.Entities().OfType(Of Polyline)().Where(Function(p) p.Closed).Select(AddressOf Pts).ToList()
        ' qa468: the lower box goes to the right of the top one, its text with it; qa469 copies the row to the point
        Assert.Equal({"2000,2000;3000,2000;3000,5000;2000,5000", "0,4000;2000,4000;2000,5000;0,5000",
                      "12000,-3000;13000,-3000;13000,0;12000,0", "10000,-1000;12000,-1000;12000,0;10000,0"}, closed)
        Assert.Equal({"2100,2100", "100,4100", "12100,-2900", "10100,-900"},
                     r.Entities().OfType(Of DBText)().Select(Function(t) t.Position.X & "," & t.Position.Y))
        Assert.Contains("박스 폴리선이 선택되지 않았습니다.", out)
    End Sub

    <Fact>
    Public Sub J16_Columns_turned_a_quarter()
        Dim r As New HostRun("LWPOLYLINE layer=-0002 closed=1 pts=0,0;400,0;400,600;0,600", "LWPOLYLINE layer=-0002 closed=1 pts=1000,0;1800,0;1800,200;1000,200",
                             "LWPOLYLINE layer=-0002 closed=1 pts=3000,0;3200,0;3100,200")
        Dim out = r.Run("qa25", "all", "qa25", "")
        ' width and depth swap about the lower-right corner; a three-corner outline is left alone
        Assert.Equal({"-200,400;400,400;400,0;-200,0", "1600,800;1800,800;1800,0;1600,0", "3000,0;3200,0;3100,200"}, Polys(r, "-0002").Select(AddressOf Pts))
        Assert.Contains("기둥 돌리기 완료! (2 개)", out)
    End Sub

    <Fact>
    Public Sub J18_Deck_beam_spacing_lines_from_LX_and_its_increment()
        Dim r As New HostRun(VarDic("G1 LX=0.3 LY=0.6"), "XRECORD entry=LXDEFLECT 1=0.1",
                             "LWPOLYLINE handle=A1 layer=-0003 pts=0,0;6000,0", "LWPOLYLINE handle=A2 layer=-0003 pts=0,3000;6000,3000",
                             "LWPOLYLINE handle=A3 layer=-0006 pts=0,5000;6000,5000",
                             "TEXT layer=!솔부호 color=3 pos=3000,0 height=200 text=G1", "TEXT layer=!솔부호 color=3 pos=3000,3000 height=200 text=G9")
        r.Run("qa24", "all", "qa24", "")
        ' (LX + LXDEFLECT) apart about the beam marked G1, LY high; the old -0006 line is replaced
        Dim lines = Polys(r, "-0006")
        Assert.Equal({200.0, -200.0}, lines.Select(Function(p) p.StartPoint.Y))
        Assert.All(lines, Sub(p) Assert.Equal({6000.0, 600.0}, {Math.Round(p.Length), p.Thickness}))
    End Sub

    <Fact>
    Public Sub J20_Member_heights_widths_and_levels_from_symbol_variables()
        Dim r As New HostRun(VarDic("C1 LH=3.2 FH=0.1", "G1 LH=0.7 LW=0.4"),
                             "LWPOLYLINE handle=A1 layer=-0002 closed=1 pts=600,1000;600,1600;1000,1600;1000,1000",
                             "LWPOLYLINE handle=A2 layer=-0003 pts=1000,1300;7000,1300",
                             "TEXT layer=!솔부호 color=2 pos=1000,1000 height=200 text=C1", "TEXT layer=!솔부호 color=3 pos=4000,1300 height=200 text=g1",
                             "TEXT layer=!솔부호 color=3 pos=4000,5000 height=200 text=G1")
        Dim out = r.Run("qa30", "all", "qa30", "")
        Dim col = Polys(r, "-0002").Single(), beam = Polys(r, "-0003").Single()
        Assert.Equal({3200.0, 100.0}, {col.Thickness, col.Elevation})
        Assert.Equal({700.0, 400.0}, {beam.Thickness, beam.ConstantWidth})
        Assert.Contains("완료! (1,1,0,0 개)", out)
    End Sub

    <Fact>
    Public Sub J22_Closed_shapes_stood_on_their_longest_edge()
        Dim r As New HostRun("LWPOLYLINE closed=1 pts=0,0;1000,1000;0,2000;-1000,1000", "LWPOLYLINE closed=1 pts=3000,0;5000,500;5000,1500;3000,1000",
                             "LWPOLYLINE pts=0,6000;500,6000")
        Dim out = r.Run("qa424", "all", "qa424", "")
        Dim ps = r.Entities().OfType(Of Polyline)().ToList()
        ' the longest edge turns horizontal about the centroid; open polylines stay
        Dim diamond = ps(0)
        Assert.Equal(diamond.GetPoint2dAt(0).Y, diamond.GetPoint2dAt(1).Y, 6)
        Assert.Equal(diamond.GetPoint2dAt(1).X, diamond.GetPoint2dAt(2).X, 6)
        Assert.Equal(ps(1).GetPoint2dAt(0).Y, ps(1).GetPoint2dAt(1).Y, 6)
        Assert.Equal("0,6000;500,6000", Pts(ps(2)))
        Assert.Contains("도형 바로 세우기 완료! (2 개)", out)
    End Sub

    ''' <summary>Runs a member-composition command, types into its grid (the user's cell edits) and clicks Run; returns the loaded grid rows.</summary>
    Private Shared Function ComposeForm(r As HostRun, cmd As String, ParamArray cells As String()) As List(Of String)
        r.Run(cmd)
        For k = 1 To 10 : System.Windows.Forms.Application.DoEvents() : Next
        Dim fm = System.Windows.Forms.Application.OpenForms.OfType(Of System.Windows.Forms.Form)().Last()
        Dim grid = CType(fm.Controls.Find("grdList", True).Single(), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim rows = Enumerable.Range(1, grid.Rows - 1).Select(Function(i) String.Join("|", Enumerable.Range(1, grid.Cols - 1).Select(Function(c) grid.TextMatrix(i, c)))).ToList()
        For Each c In cells   ' "row,col=value"
            Dim rc = c.Split("="c)(0).Split(","c)
            grid.TextMatrix(CInt(rc(0)), CInt(rc(1))) = c.Split("="c)(1)
        Next
        CType(fm.Controls.Find("ts", True).Single(), System.Windows.Forms.ToolStrip).Items("tsbRun").PerformClick()
        fm.Close()
        Return rows
    End Function

    <Fact>
    Public Sub J19_Member_composition_forms_write_labels_thickness_and_entry()
        Dim vd = VarDic("C1 CX=0.4", "G1 X=1", "S1 X=1", "W1 X=1"), mdb = vd.Split(""""c)(1).Replace("\\", "\")
        Dim db = New Dao.DBEngine().OpenDatabase(mdb) : db.Execute("UPDATE 변수 SET 화면순서 = 7") : db.Close()
        Dim r As New HostRun(vd, "LAYER name=-0002 color=2", "LAYER name=-0003 color=3",
                             "LAYER name=-0004 color=4", "LAYER name=-0005 color=5", "LAYER name=!솔부호 color=7",
                             "LWPOLYLINE handle=A1 layer=-0002 closed=1 pts=600,1000;600,1600;1000,1600;1000,1000",
                             "LWPOLYLINE handle=A2 layer=-0002 closed=1 pts=5600,1000;5600,1600;6000,1600;6000,1000",
                             "LWPOLYLINE handle=A3 layer=-0003 pts=1000,-1000;7000,-1000",
                             "LWPOLYLINE handle=A4 layer=-0004 closed=1 pts=0,2000;4000,2000;4000,5000;0,5000",
                             "LWPOLYLINE handle=A5 layer=-0005 pts=0,8000;5000,8000", "LWPOLYLINE handle=A6 layer=-0005 pts=0,9000;5000,9000",
                             "TEXT handle=B1 layer=!솔부호 color=2 pos=1000,1000 height=200 text=C1",
                             "TEXT handle=B2 layer=!솔부호 color=3 pos=4000,-1000 height=200 text=G1",
                             "TEXT handle=B3 layer=!솔부호 color=4 pos=2000,3500 height=200 text=S1",
                             "TEXT handle=B4 layer=!솔부호 color=5 pos=2500,8000 height=200 text=W1")
        ' each form lists its members (top-left first) with the label found on them
        Assert.Equal({"C1|0|", "|0|"}, ComposeForm(r, "qa204", "1,2=3.2", "2,1=C2", "2,2=2.8", "2,3=5"))
        Assert.Equal({"G1|"}, ComposeForm(r, "qa205", "1,2=7"))
        Assert.Equal({"S1|"}, ComposeForm(r, "qa206", "1,2=8"))
        ' a wall row without a label is left alone even with a thickness typed
        Assert.Equal({"|0|", "W1|0|"}, ComposeForm(r, "qa207", "1,2=0.2", "2,1=W2", "2,2=0.25"))
        Dim byHandle = r.Entities().ToDictionary(Function(e) e.Handle.Value)
        Assert.Equal({3200.0, 2800.0, 250.0, 0.0}, {&HA1, &HA2, &HA5, &HA6}.Select(Function(h) CType(byHandle(h), Polyline).Thickness))
        Using tr = r.Db.TransactionManager.StartTransaction()
            Assert.Equal({"5", "7", "8"}, {&HA2, &HA3, &HA4}.Select(Function(h) cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, byHandle(h))))
        End Using
        Assert.Equal({"C1", "C2", "G1", "S1", "W2"}, Texts(r, "!솔부호").OrderBy(Function(t) t))
        ' the column size variables (edit menu): the new height variable goes right after its own list's last variable
        r.Run("qa204", ":click mnuEdit_MakeVarValue", ":close")
        db = New Dao.DBEngine().OpenDatabase(mdb)
        Assert.Equal(8, CInt(db.OpenRecordset("Select 화면순서 From 변수 Where 목록키 = 1 And 변수 = 'CY'").Fields(0).Value))
        db.Close()
    End Sub
End Class
