Imports System.IO
Imports Xunit

''' <summary>J55: the NordaTo material-code take-off dialog (qa152), driven through the host.</summary>
Public Class Jobs_NordaToCodeTests

    Private Shared Function Rows(file As String, sql As String) As String()
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(file), list As New List(Of String)
        Dim rs = db.OpenRecordset(sql)
        Do While Not rs.EOF
            list.Add(String.Join("|", Enumerable.Range(0, rs.Fields.Count).Select(Function(i) CStr(rs.Fields(i).Value))))
            rs.MoveNext()
        Loop
        rs.Close() : db.Close()
        Return list.ToArray()
    End Function

    ''' <summary>Three coded texts (ENTRY A100 twice, Z9 once) and one without ENTRY in the work area "X@전기@조명":
    ''' the run makes the kinds 전기/조명, the take-off kinds E1/E2 and one 산출 line per code; A100 takes its name from
    ''' the main dictionary, Z9 (in no dictionary) gets a new code. First an empty project field, then a cancelled file dialog.</summary>
    <Fact>
    Public Sub J55_Code_take_off_into_the_project()
        Dim r As New HostRun("TEXT handle=101 layer=-Sol-BIM pos=500,500 height=200 text=<E1>A[2*3] xdict=201",
            "DICTIONARY handle=201 owner=101", "XRECORD handle=301 owner=201 entry=ENTRY 1=A100",
            "TEXT handle=102 layer=-Sol-BIM pos=1500,500 height=200 text=<E1>A[4] xdict=202",
            "DICTIONARY handle=202 owner=102", "XRECORD handle=302 owner=202 entry=ENTRY 1=A100",
            "TEXT handle=103 layer=-Sol-BIM pos=2500,500 height=200 text=<E2>B[1.5] xdict=203",
            "DICTIONARY handle=203 owner=103", "XRECORD handle=303 owner=203 entry=ENTRY 1=Z9",
            "TEXT layer=-Sol-BIM pos=3500,500 height=200 text=<E2>B[7]",
            "LWPOLYLINE layer=!솔영역 color=170 closed=1 pts=0,0;5000,0;5000,3000;0,3000",
            "TEXT layer=!솔영역 pos=100,2800 height=200 text=X@전기@조명")
        Dim bin = Path.GetDirectoryName(GetType(cytalia.InitCad.AppInitialize).Assembly.Location)
        Dim work = Path.Combine(r.Folder, "공사.mdb"), main = Path.Combine(r.Folder, "전기.MDB"), dwg = Path.Combine(r.Folder, "d.dwg")
        File.Copy(Path.Combine(bin, "공사", "공사.mdb"), work)
        File.Copy(Path.Combine(bin, "사전", "전기.MDB"), main)
        File.Copy(Path.Combine(r.Folder, "drawing.txt"), dwg)
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(main)
        db.Execute("INSERT INTO 사전 (경로명, 자재코드, 명칭, 규격, 단위, 속성, 화면순서) VALUES ('\', 'A100', '전선', '2.5SQ', 'm', '-\3\1\1\1\1', 1)")
        db.Close()
        Dim out = r.Run("qa152", ":click btnDefaultSet", ":set optNone 1", ":set optSanKindSymbol 1", ":set chkDeleteFirst 1",
                        ":set txtMainFile", ":click btnRun", ":click OK",
                        ":set txtMainFile " & work, ":set txtMainSubFile " & main, ":click btnRun", ":close", ":click btnRun", ":file " & dwg)
        Assert.Contains("공사파일과 메인사전파일이 지정되어야 합니다.", out)
        Assert.Contains("산출 완료!", out)
        ' kinds (+\1), take-off kinds (+\2) and the material lines (-\3): A100 "4+2*3" = 10, Z9 under a new code
        Assert.Equal({"\|전기|1", "\01\|조명|1", "\01\0101\|E1|1", "\01\0101\|E2|1", "\01\0101\01\|전선|10", "\01\0101\02\||1.5"},
                     Rows(work, "Select 경로명, 명칭, 수량 From 산출 Order By 경로명, 화면순서"))
        Assert.Equal({"\01\0101\01\|4+2*3"}, Rows(work, "Select 경로명, 산식 From 산출 Where 자재코드 = 'A100'"))
        Assert.Contains("\|A100|전선|2.5SQ", Rows(work, "Select 경로명, 자재코드, 명칭, 규격 From 사전"))
    End Sub
End Class
