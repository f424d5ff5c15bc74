Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J45–J59: quantity reports (Excel and drawing tables, dictionaries), run through the host.</summary>
Public Class Jobs_ReportsTests

    ''' <summary>A drawing bound to a take-off dictionary (산출사전: 요소 C100/C200 at colour 255) and a copy of the
    ''' shipped project file (공사.mdb, its 사전 holding the two codes), with one "1층" work area round the rest.</summary>
    Private Shared Function ReportRun(ParamArray members As String()) As HostRun
        Dim dir = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim san = Path.Combine(dir, "san.mdb"), work = Path.Combine(dir, "공사.mdb")
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.CreateDatabase(san, ";LANGID=0x0412;CP=949;COUNTRY=0")
        For Each q In {"CREATE TABLE 분류 (키 COUNTER, 명칭 TEXT, 화면순서 INTEGER)", "CREATE TABLE 목록 (분류키 INTEGER, 키 COUNTER, 명칭 TEXT, 화면순서 INTEGER)",
                       "CREATE TABLE 사전 (목록키 INTEGER, 자재코드 TEXT, 명칭 TEXT, 규격 TEXT, 단위 TEXT, 요소 TEXT, 색상 INTEGER, 산식 TEXT, 속성 TEXT, 화면순서 INTEGER)",
                       "CREATE INDEX [사전.자재코드] ON 사전 (자재코드)", "CREATE UNIQUE INDEX [사전.요소색상] ON 사전 (요소, 색상)",
                       "INSERT INTO 목록 (분류키, 명칭) VALUES (1, '배선')",
                       "INSERT INTO 사전 (목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성) VALUES (1, '10001', '전선', '2.5SQ', 'M', 'C100', 255, '1')",
                       "INSERT INTO 사전 (목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성) VALUES (1, '10002', '배관', '16C', 'M', 'C200', 255, '1')"}
            db.Execute(q)
        Next
        db.Close()
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(HostRun).Assembly.Location), "공사", "공사.mdb"), work)
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(work)
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비) VALUES ('10001', '전선', '2.5SQ', 'M', 100, 50, 0)")
        db.Execute("INSERT INTO 사전 (자재코드, 명칭, 규격, 단위, 재료비, 노무비, 경비) VALUES ('10002', '배관', '16C', 'M', 200, 0, 10)")
        db.Close()
        Return New HostRun(members.Concat({"LWPOLYLINE layer=!솔영역 color=170 closed=1 pts=0,0;1000,0;1000,1000;0,1000",
                "TEXT layer=!솔영역 pos=10,995 height=20 text=1층",
                "XRECORD entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & san & """", "XRECORD entry=SOLCAD_FILE_WORK 1=""" & work & """"}).ToArray())
    End Function

    Private Shared ReadOnly Bim As String() = {"TEXT layer=-Sol-BIM pos=110,760 height=10 text=""<벽^외벽> C100 [2*3]""",
                                              "TEXT layer=-Sol-BIM pos=110,700 height=10 text=""<벽^외벽> C200 [4+1]""",
                                              "TEXT layer=-Sol-BIM pos=510,760 height=10 text=""<바닥> C100 [10]"""}

    Private Shared Function ExcelApps() As IList
        Return Type.GetType("Microsoft.Office.Interop.Excel.ApplicationClass, Excel").GetField("Instances").GetValue(Nothing)
    End Function

    ''' <summary>The workbooks the run made since <paramref name="before"/> Excel applications, as the text SaveAs writes.</summary>
    Private Shared Function Books(r As HostRun, before As Integer) As String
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
    Public Sub J46_Architectural_take_off_basis_by_part_and_list()
        Dim r = ReportRun(Bim)
        Dim n = ExcelApps().Count
        Dim out = r.Run("qa20", "all", "qa69", "all")
        Dim x = Books(r, n)
        Assert.Equal("", x)
    End Sub

    <Fact>
    Public Sub J50_Material_take_off_sheets()
        Dim r = ReportRun(Bim)
        Dim n = ExcelApps().Count
        Dim out = r.Run("qa145", "all", "qa234", "100", "all")
        Dim x = Books(r, n)
        Assert.Equal(out, x)
    End Sub
End Class
