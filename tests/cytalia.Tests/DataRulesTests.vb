Imports System.Reflection
Imports cytalia.Sol
Imports System.Collections

''' <summary>The data rules: the variable dictionary form's own file, the project file's
''' take-off sums and path loops, and the .grd settings grids, called through the plug-in's own classes.</summary>
Public Class DataRulesTests

    ''' <summary>A type of the plug-in by its name under "cytalia." (most are Friend).</summary>
    Private Shared Function T(name As String) As Type
        ' Looks the type up in the assembly that holds frmVarDic. With throwOnError set, a wrong
        ' name throws TypeLoadException at once instead of returning Nothing and failing later in
        ' Member.
        Return GetType(frmVarDic).Assembly.GetType("cytalia." & name, True)
    End Function

    ''' <summary>A field's value or a method's result, of an object or (given a Type) a shared/module member, public or not.</summary>
    Private Shared Function Member(o As Object, name As String, ParamArray args As Object()) As Object
        ' A Type argument means a Shared or module member, so GetValue and Invoke below get
        ' Nothing as their target; any other object is its own instance target.
        Dim t = If(TypeOf o Is Type, CType(o, Type), o.GetType())
        ' Fields are tried before methods, so where a field carries the name its value is returned
        ' and args are ignored.
        Dim f = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
        If f IsNot Nothing Then Return f.GetValue(If(TypeOf o Is Type, Nothing, o))
        ' A method must match by name, by argument count and by the exact runtime type of every
        ' argument. A Nothing argument throws in a.GetType(), and an argument whose type is not
        ' exactly the parameter's (a derived class, or Integer for Decimal) finds no method, so
        ' First throws InvalidOperationException. That is why callers pass 3D and "3"c.
        Dim m = t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length AndAlso
                      x.GetParameters().Select(Function(p) p.ParameterType).SequenceEqual(args.Select(Function(a) a.GetType())))
        ' Exceptions thrown inside the invoked member come out wrapped in
        ' TargetInvocationException.
        Return m.Invoke(If(TypeOf o Is Type, Nothing, o), args)
    End Function

    <Fact>
    Public Sub VarDic_form_creates_a_dictionary_adds_group_list_and_variables_and_seeks_them_after_reopening()
        Dim r As New HostRun()
        Using f As New frmVarDic()
            ' Pointing the private _AppPath at the run's temporary folder makes pfCreateNewDB put
            ' the new file under 변수사전 there, as the next check expects.
            GetType(frmVarDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, r.Folder)
            Assert.True(Member(f, "pfCreateNewDB", "시험"))
            ' The path is kept so the same file can be reopened after psCloseDB.
            Dim file As String = Member(f, "_DBName")
            Assert.True(IO.File.Exists(Path.Combine(r.Folder, "변수사전", "시험.mdb")))
            Member(f, "psLoad")
            Member(f, "psAddClass")
            Member(f, "psAddList")
            ' A second variable in the same list gets the next free name.
            Member(f, "psAddVar")
            Member(f, "psAddVar")
            Assert.Equal("새분류", f.grdClass.TextMatrix(1, 1))
            Assert.Equal("새목록", f.grdList.TextMatrix(1, 2))
            ' The list's key sits in column 1 of the list grid and is the first half of the
            ' two-part seeks below.
            Dim listKey = CInt(f.grdList.TextMatrix(1, 1))
            ' Both names are sorted before comparing, so the assert does not depend on the order
            ' in which the grid shows the variables.
            Assert.Equal({"NEWVAR", "NEWVAR1"}, {f.grdVar.TextMatrix(1, 3), f.grdVar.TextMatrix(2, 3)}.OrderBy(Function(x) x).ToArray())
            ' Closing and reopening makes the seeks below read what reached the file, not what the
            ' earlier recordsets held.
            Member(f, "psCloseDB")
            Assert.True(Member(f, "pfOpenDB", file))
            Dim vars = CType(Member(f, "_VarRS"), Microsoft.Office.Interop.Access.Dao.Recordset)
            ' DAO Seek works only on a table-type recordset with Index set, and this index takes
            ' the list key and then the variable name.
            vars.Index = "목록키변수"
            vars.Seek("=", listKey, "NEWVAR1")
            Assert.False(vars.NoMatch)
            Assert.Equal("NEWVAR1 변수", vars.Fields("명칭").Value)
            ' The same name under the next list key finds nothing, so the match above depended on
            ' the list key and not on the name alone.
            vars.Seek("=", listKey + 1, "NEWVAR1")
            Assert.True(vars.NoMatch)
            Dim lists = CType(Member(f, "_ListRS"), Microsoft.Office.Interop.Access.Dao.Recordset)
            lists.Index = "명칭"
            lists.Seek("=", "새목록")
            Assert.Equal(listKey, CInt(lists.Fields("키").Value))
            ' The form fills its grids again from the file alone.
            f.grdVar.Rows = 1
            ' The variable grid was cut back to its header row just above, so only rows that
            ' psLoad writes can satisfy the check on variables.
            Member(f, "psLoad")
            Assert.Equal({"새분류", "새목록"}, {f.grdClass.TextMatrix(1, 1), f.grdList.TextMatrix(1, 2)})
            Assert.Equal({"NEWVAR", "NEWVAR1"}, Enumerable.Range(1, f.grdVar.Rows - 1).Select(Function(i) f.grdVar.TextMatrix(i, 3)).OrderBy(Function(x) x).ToArray())
            Member(f, "psCloseDB")
        End Using
    End Sub

    ''' <summary>A copy of the shipped project template with a small take-off: kind K1 (×1) holding item M2 (×5),
    ''' take-off S1 (×10) and kind K2 (×2); K2 holds M1 (×1), S1 and S2; take-off S1 = 2 M1 + 3 S2, S2 = 0.5 M1 + 4 M2;
    ''' list L1 = 0.2 labour W1 + 1 M1 + 2 list L2, L2 = 0.1 W1.</summary>
    Private Shared Function Project(dir As String) As String
        ' Copies the template project and the 전기.MDB dictionary from the 공사 and 사전 folders beside
        ' the test assembly into dir, so the run only writes to copies.
        Dim dll = Path.GetDirectoryName(GetType(HostRun).Assembly.Location), work = Path.Combine(dir, "공사.mdb")
        IO.File.Copy(Path.Combine(dll, "공사", "공사.mdb"), work)
        IO.File.Copy(Path.Combine(dll, "사전", "전기.MDB"), Path.Combine(dir, "전기.MDB"))
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(work)
        ' 경로명 is the chain of parent codes from the root '\' with a trailing backslash, so
        ' '\K1\K2\' rows sit inside K2 inside K1. 산목 rows under '\S1\' are the contents of
        ' take-off S1, and 일목 rows under '\L1\' are those of list L1. In this data the third
        ' character of 속성 marks the role: 1 kind, 3 item, 4 take-off, 5 list.
        For Each q In {"사전 (자재코드, 명칭, 단위, 내역소수, 속성) VALUES ('M1', '전선', 'M', '0.0', '113')",
                       "사전 (자재코드, 명칭, 단위, 내역소수, 속성) VALUES ('M2', '배관', 'M', '0.0', '113')",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\', 'K1', 1, '111', 1)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\', 'M2', 5, '113', 1)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\', 'S1', 10, '114', 2)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\', 'K2', 2, '111', 3)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\K2\', 'M1', 1, '113', 1)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\K2\', 'S1', 1, '114', 2)",
                       "산출 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\K1\K2\', 'S2', 1, '114', 3)",
                       "산목 (경로명, 자재코드, 명칭, 단위, 수량, 속성, 화면순서) VALUES ('\S1\', 'M1', '전선', 'M', 2, '113', 1)",
                       "산목 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\S1\', 'S2', 3, '114', 2)",
                       "산목 (경로명, 자재코드, 명칭, 단위, 수량, 속성, 화면순서) VALUES ('\S2\', 'M1', '전선', 'M', 0.5, '113', 1)",
                       "산목 (경로명, 자재코드, 명칭, 단위, 수량, 속성, 화면순서) VALUES ('\S2\', 'M2', '배관', 'M', 4, '113', 2)",
                       "일목 (경로명, 자재코드, 단위, 수량, 속성, 화면순서) VALUES ('\L1\', 'W1', '인', 0.2, '113', 1)",
                       "일목 (경로명, 자재코드, 단위, 수량, 속성, 화면순서) VALUES ('\L1\', 'M1', 'M', 1, '113', 2)",
                       "일목 (경로명, 자재코드, 수량, 속성, 화면순서) VALUES ('\L1\', 'L2', 2, '115', 3)",
                       "일목 (경로명, 자재코드, 단위, 수량, 속성, 화면순서) VALUES ('\L2\', 'W1', '인', 0.1, '113', 1)"}
            db.Execute("INSERT INTO " & q)
        Next
        ' Closed before returning; the callers then open the file through the plug-in.
        db.Close()
        Return work
    End Function

    <Fact>
    Public Sub Project_template_opens_and_take_offs_sum_through_their_nested_paths()
        Dim r As New HostRun()
        Dim work = Project(r.Folder)
        Dim sdb = T("Sol.SolDatabase"), glob = T("Sol.SolGlobal")
        ' For a path with no file, CheckSolDB gives an empty string rather than throwing.
        Assert.Equal("솔내역|공사", Member(sdb, "CheckSolDB", work))
        Assert.Equal("", Member(sdb, "CheckSolDB", Path.Combine(r.Folder, "없음.mdb")))
        ' OpenSolDB fills the shared members of SolGlobal read below (gProjectCode, gSanRS,
        ' gDicRS), so the Finally block closes both databases whatever fails in between.
        Assert.True(Member(sdb, "OpenSolDB", work, Path.Combine(r.Folder, "전기.MDB"), False))
        Try
            Assert.Equal("공사", Member(glob, "gProjectCode"))
            ' 산목: S1 = 2 M1 + 3 × (0.5 M1 + 4 M2).
            Dim sanSum As Object = Activator.CreateInstance(T("Sol.Database.SanSum"), Member(glob, "gSanRS"), Member(glob, "gDicRS"))
            ' SanSum and CalcSum are Friend types, so they are built through Activator and called
            ' late-bound on Object. Worked through: M1 = 2 + 3 × 0.5 = 3.5 and M2 = 3 × 4 = 12.
            Dim sum As IEnumerable(Of Object) = CType(sanSum.GetSanItemSum("S1"), IEnumerable).Cast(Of Object)()
            Assert.Equal({"M1 전선 3.5", "M2 배관 12"}, sum.Select(Function(s) s.Code & " " & s.Name & " " & CDec(s.SanQty)).ToArray())
            ' 산출 from K1: M1 = 2×(1 + 2 + 1.5) + 0.5×2 + 10×(2 + 1.5), M2 = 5 + 2×12 + 2×4 + 10×12.
            ' CalcSum reads the work types of the shipped Config.mdb, named as its callers do (gsPathReady).
            Member(sdb, "gsPathReady")
            Dim calc As Object = Activator.CreateInstance(T("Admin.CalcSum"))
            ' Calc starts at the root path and is given the top-level codes to follow, here only
            ' K1.
            Dim recs As IEnumerable(Of Object) = CType(calc.Calc("\", New List(Of String) From {"K1"}), IEnumerable).Cast(Of Object)()
            ' The lines are sorted because the order Calc returns is not asserted. QtySan is
            ' joined as text, so the sums must print as the whole numbers 45 and 157.
            Assert.Equal({"M1 45", "M2 157"}, recs.Select(Function(x) x.Code & " " & x.QtySan).OrderBy(Function(x) x).ToArray())
            ' 일목: labour of list L1 taken 3 times = 3 × (0.2 + 2 × 0.1).
            Assert.Equal(1.2D, CDec(Member(calc, "SumWageQtyLoop", "\L1\", 3D)))
        Finally
            ' Closes the sub database, then the main one, so no file stays open after this run
            ' whatever the asserts did.
            Member(T("Sol.SolDatabase"), "gsCloseSubDB")
            Member(T("Sol.SolDatabase"), "gsCloseMainDB")
        End Try
    End Sub

    <Fact>
    Public Sub MainSan_loops_collect_items_take_off_codes_and_parent_paths_below_kinds()
        Dim r As New HostRun()
        Dim work = Project(r.Folder)
        Dim sdb = T("Sol.SolDatabase")
        Assert.True(Member(sdb, "OpenSolDB", work, Path.Combine(r.Folder, "전기.MDB"), False))
        Try
            Dim ms = T("Admin.MainSan")
            ' The walk goes down through the kinds and lists every other row as path plus code. K1
            ' and K2 themselves do not appear, and S1 appears twice, once in each kind. The
            ' expected order is that of the joined strings sorted as text.
            Assert.Equal({"\K1\K2\M1", "\K1\K2\S1", "\K1\K2\S2", "\K1\M2", "\K1\S1"},
                         CType(Member(ms, "GetPathAndCodeList", "\"), List(Of Admin.[Structure].PathCode)).Select(Function(p) p.Path & p.Code).ToArray())
            Dim items As New List(Of Admin.[Structure].PathCode)
            ' The Char "3"c keeps only the item rows (속성 113), so the take-offs drop out. The list
            ' is filled in place, which is why the caller creates it.
            Member(ms, "GetPathAndCodeLoop", items, "\", "3"c)
            Assert.Equal({"\K1\K2\M1", "\K1\M2"}, items.Select(Function(p) p.Path & p.Code).ToArray())
            ' Take-off codes once each, S1 standing in both kinds.
            Dim codes As New Dictionary(Of String, Boolean)
            ' Starting from '\K1\' still reaches K2's rows, so the walk goes down into kinds. The
            ' Dictionary's keys act as the set that holds S1 only once.
            Member(ms, "GetSanCodeListLoop", codes, "\K1\")
            Assert.Equal({"S1", "S2"}, codes.Keys.OrderBy(Function(x) x).ToArray())
            ' Only paths holding items; the root holds just a kind.
            Dim paths As New List(Of String)
            Member(ms, "GetSanParentPathLoop", paths, "\")
            Assert.Equal({"\K1\K2\", "\K1\"}, paths.ToArray())
        Finally
            Member(T("Sol.SolDatabase"), "gsCloseSubDB")
            Member(T("Sol.SolDatabase"), "gsCloseMainDB")
        End Try
    End Sub

    ''' <summary>
    ''' Each grid row, header row 0 included, becomes its cells joined by "|", so a whole grid
    ''' compares as one string array.
    ''' </summary>
    Private Shared Function Cells(g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As String()
        Return Enumerable.Range(0, g.Rows).Select(Function(i) String.Join("|", Enumerable.Range(0, g.Cols).Select(Function(c) g.TextMatrix(i, c)))).ToArray()
    End Function

    <Fact>
    Public Sub Grd_settings_keep_only_whole_unique_keys_and_read_back()
        ' A fresh folder under the temp path, made without HostRun: the settings classes run here
        ' without any drawing or host.
        Dim dir = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim qty As Object = Activator.CreateInstance(T("Admin.Config.QtySum"))
        ' Redirecting the private _Filename keeps the run away from whatever file the class would
        ' otherwise read and write.
        qty.GetType().GetField("_Filename", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(qty, Path.Combine(dir, "q.grd"))
        ' With no file yet, ReadConfig yields an empty list rather than failing.
        Assert.Equal(0, qty.ReadConfig().Count)
        Using g As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
            qty.LoadGrid(g)
            ' Loading when no file exists leaves only the header row.
            Assert.Equal({"색상|쉬트 명칭|쉬트 괄호명칭"}, Cells(g))
            ' Of the six keys only 3 and 12 survive saving, in entry order. The empty cell, the
            ' letters and 4.0 are not whole numbers, and " 3" goes as well, while the first 3
            ' stays.
            For Each row In {"3" & vbTab & "벽" & vbTab & "W", "" & vbTab & "빈칸" & vbTab & "B", "x" & vbTab & "글자" & vbTab & "X",
                             "4.0" & vbTab & "소수" & vbTab & "D", " 3" & vbTab & "중복" & vbTab & "R", "12" & vbTab & "바닥" & vbTab & "F"}
                g.AddItem(row)
            Next
            ' SaveGrid prunes the grid as well as writing the file, so the dropped rows vanish
            ' from it at once.
            qty.SaveGrid(g)
            Assert.Equal({"색상|쉬트 명칭|쉬트 괄호명칭", "3|벽|W", "12|바닥|F"}, Cells(g))
        End Using
        ' ReadConfig returns records whose ColorIndex, SheetName and ColorName are read
        ' late-bound.
        Assert.Equal({"3 벽 W", "12 바닥 F"}, CType(qty.ReadConfig(), IEnumerable).Cast(Of Object)().Select(Function(c) c.ColorIndex & " " & c.SheetName & " " & c.ColorName).ToArray())
        Using g As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
            ' A new grid loaded from the file shows the same two rows, so the pruning was written
            ' to the file and not only shown.
            qty.LoadGrid(g)
            Assert.Equal({"색상|쉬트 명칭|쉬트 괄호명칭", "3|벽|W", "12|바닥|F"}, Cells(g))
        End Using

        ' Without a file the rebar splices are the defaults; saved sizes come back as read.
        Dim rebar As Object = Activator.CreateInstance(T("Admin.Config.RebarConnect"))
        rebar.GetType().GetField("_Filename", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(rebar, Path.Combine(dir, "r.grd"))
        ' Nine default entries come back while r.grd does not exist.
        Assert.Equal(9, rebar.ReadConfig().Count)
        Using g As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
            rebar.LoadGrid(g)
            ' Row 1, the first below the header, is the default of size 10 with length 0.67.
            Assert.Equal("10|0.67", Cells(g)(1))
            ' Three rows keep the header and the first default and add one empty row, which gets
            ' the non-whole size 13.5; the added row then repeats size 10 with another length.
            ' After saving, only 10 0.67 is read back. The other defaults, 13.5 and the second 10
            ' are all gone, and the defaults do not return once a file exists.
            g.Rows = 3
            g.TextMatrix(2, 0) = "13.5"
            g.AddItem("10" & vbTab & "0.7")
            rebar.SaveGrid(g)
        End Using
        ' InvariantCulture keeps 0.67 written with a dot on any machine culture.
        Assert.Equal({"10 0.67"}, CType(rebar.ReadConfig(), IEnumerable).Cast(Of Object)().Select(Function(x) String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1}", x.Size, x.Length)).ToArray())
    End Sub
End Class
