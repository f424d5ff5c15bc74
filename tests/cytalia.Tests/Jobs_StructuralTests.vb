Imports Autodesk.AutoCAD.DatabaseServices
Imports Dao = Microsoft.Office.Interop.Access.Dao

''' <summary>J6–J23: structural drawing (columns, beams, slabs, walls, windows) through the host.</summary>
Public Class Jobs_StructuralTests

    ''' <summary>A variable dictionary (목록/변수), one list a string: "W1 X=1.2 Y=1.5"; returns the drawing line naming it.</summary>
    Private Shared Function VarDic(ParamArray lists As String()) As String
        Dim file = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N") & ".mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim db = New Dao.DBEngine().CreateDatabase(file, "")
        For Each t In {"목록:키,명칭:명칭", "변수:목록키,변수,함수,산식:목록키;변수"}
            Dim p = t.Split(":"c), td = db.CreateTableDef(p(0))
            For Each f In p(1).Split(","c)
                td.Fields.Append(td.CreateField(f, If(f.EndsWith("키"), Dao.DataTypeEnum.dbLong, Dao.DataTypeEnum.dbText)))
            Next
            Dim ix = td.CreateIndex(If(p(0) = "목록", "명칭", "목록키변수")) : ix.Fields = p(2) : td.Indexes.Append(ix)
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
End Class
