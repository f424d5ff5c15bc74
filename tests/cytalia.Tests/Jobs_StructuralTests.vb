Imports Autodesk.AutoCAD.DatabaseServices
Imports Dao = Microsoft.Office.Interop.Access.Dao

''' <summary>J6–J23: structural drawing (columns, beams, slabs, walls, windows) through the host.</summary>
Public Class Jobs_StructuralTests

    ''' <summary>A variable dictionary (목록/변수 with X and Y per list), e.g. "W1 1.2 1.5"; returns the drawing line naming it.</summary>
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
            db.Execute($"INSERT INTO 변수 (목록키, 변수, 산식) VALUES ({i + 1}, 'X', '{p(1)}')")
            db.Execute($"INSERT INTO 변수 (목록키, 변수, 산식) VALUES ({i + 1}, 'Y', '{p(2)}')")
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

    Private Shared Function Pts(p As Polyline) As String
        Return String.Join(";", Enumerable.Range(0, p.NumberOfVertices).Select(Function(i) p.GetPoint2dAt(i).X & "," & p.GetPoint2dAt(i).Y))
    End Function

    <Fact>
    Public Sub J11_Walls_doors_and_windows_from_slabs_and_the_variable_dictionary()
        Dim r As New HostRun(VarDic("W1 1.2 1.5", "D1 0.9 2.1"),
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
End Class
