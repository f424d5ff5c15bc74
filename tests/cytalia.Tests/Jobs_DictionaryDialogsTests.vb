Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Sol

''' <summary>J156 (dictionary dialogs), J55 (NordaTo code form), J152 (COPY / MOVE), J160 (qass), J161 (solbimtmpsan), through the host.</summary>
Public Class Jobs_DictionaryDialogsTests

    ''' <summary>
    ''' Unlike the Member of the data rule tests, this one sees only instance members and reads only
    ''' non-public fields. It takes the first method with the right name and argument count,
    ''' whatever the argument types. So Nothing may be passed, but overloads of equal count are told
    ''' apart only by the order GetMethods returns.
    ''' </summary>
    Private Shared Function Member(o As Object, name As String, ParamArray args As Object()) As Object
        Dim f = o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return o.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length).Invoke(o, args)
    End Function

    ''' <summary>A variable dictionary made by the plug-in's own form: one class, list "새목록" with two variables.</summary>
    Private Shared Function MakeDictionary(folder As String) As String
        ' Builds the file through the form's own steps so it has the layout the plug-in expects.
        ' The same steps give class 새분류, list 새목록 and the variables NEWVAR and NEWVAR1 in the data
        ' rule tests.
        Using f As New frmVarDic()
            GetType(frmVarDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, folder)
            Member(f, "pfCreateNewDB", "시험")
            Member(f, "psLoad")
            Member(f, "psAddClass")
            Member(f, "psAddList")
            Member(f, "psAddVar")
            Member(f, "psAddVar")
            ' The dictionary is closed before returning, and _DBName still gives its path
            ' afterwards.
            Member(f, "psCloseDB")
            Return CStr(Member(f, "_DBName"))
        End Using
    End Function

    ''' <summary>A drawing naming the dictionary (SOLCAD_MDBFILE_VARDIC) and texts with an ENTRY value.</summary>
    Private Shared Function Drawing(dic As String, ParamArray texts As String()) As String()
        ' Each line describes one object of the drawing file the host opens. Here that is a layer
        ' for the texts and, owned by handle 5, the XRECORD SOLCAD_MDBFILE_VARDIC, whose value is
        ' the dictionary path with its backslashes doubled.
        Dim l As New List(Of String) From {"LAYER name=!임시텍스트", "XRECORD handle=F0 owner=5 entry=SOLCAD_MDBFILE_VARDIC 1=""" & dic.Replace("\", "\\") & """"}
        For i = 0 To texts.Length - 1
            ' Each argument must hold one "=": the part before it becomes the drawn text and the
            ' part after it the ENTRY value; without "=", kv(1) throws. For "복사목록=새목록" at index 1
            ' this makes TEXT B1 at 0,10 reading 복사목록, its extension dictionary C1 and XRECORD D1
            ' with ENTRY 새목록.
            Dim kv = texts(i).Split("="c)
            l.Add("TEXT handle=B" & i & " layer=!임시텍스트 pos=0," & i * 10 & " height=2.5 text=" & kv(0) & " xdict=C" & i)
            l.Add("DICTIONARY handle=C" & i & " owner=B" & i)
            l.Add("XRECORD handle=D" & i & " owner=C" & i & " entry=ENTRY 1=""" & kv(1) & """")
        Next
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' Counts the variables of each list by name. 목록 maps each key to its name and starts every
    ''' name at 0, then each 변수 row adds one to the name of its 목록키. Two lists with one name share a
    ''' count, and a variable whose list key is absent throws KeyNotFoundException.
    ''' </summary>
    Private Shared Function Lists(file As String) As Dictionary(Of String, Integer)
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(file)
        Dim d As New Dictionary(Of String, Integer), keys As New Dictionary(Of Integer, String)
        Try
            Dim rs = db.OpenRecordset("목록")
            Do Until rs.EOF
                keys(CInt(rs.Fields("키").Value)) = CStr(rs.Fields("명칭").Value) : d(CStr(rs.Fields("명칭").Value)) = 0
                rs.MoveNext()
            Loop
            rs = db.OpenRecordset("변수")
            Do Until rs.EOF
                d(keys(CInt(rs.Fields("목록키").Value))) += 1
                rs.MoveNext()
            Loop
        Finally
            db.Close()
        End Try
        Return d
    End Function

    <Fact>
    Public Sub J156_Qam_copies_the_entry_list_under_each_text_name()
        ' r0 only supplies a folder to build the dictionary in; qam runs in a second HostRun whose
        ' drawing names that file.
        Dim r0 As New HostRun()
        Dim dic = MakeDictionary(r0.Folder)
        ' Of the four texts, only 복사목록 and 둘째 (from 새목록) lead to copies, since neither 없음 nor 다른목록
        ' is a list in the dictionary.
        Dim r As New HostRun(Drawing(dic, "복사목록=새목록", "없는목록=없음", "둘째=새목록", "둘째=다른목록"))
        ' The first qam takes all texts, and the second gets an empty answer to its selection
        ' prompt.
        Dim out = r.Run("qam", "all", "qam", "")
        Assert.Contains("완료! (2 개)", out)
        Dim l = Lists(dic)
        Assert.Equal(2, l("새목록"))
        Assert.Equal(2, l("복사목록"))
        Assert.Equal(2, l("둘째"))
        Assert.False(l.ContainsKey("없는목록"))
        ' the second run had no selection: nothing more was copied
        Assert.Equal(3, l.Count)
    End Sub

    <Fact>
    Public Sub J156_Qad_opens_the_dictionary_at_the_picked_list_and_qadd_closes_the_shared_one()
        Dim r0 As New HostRun()
        Dim dic = MakeDictionary(r0.Folder)
        Dim r As New HostRun(Drawing(dic, "새목록=x"))
        ' The text is preselected by its handle before qad runs. The form opens at the list named
        ' by the text itself, 새목록, since the ENTRY value is only x.
        r.Run(":select h B0", "qad")
        ' The newest frmVarDic in OpenForms is the one qad just opened.
        Dim f = Application.OpenForms.OfType(Of frmVarDic)().Last()
        Assert.Equal("새목록", f.grdList.TextMatrix(f.grdList.Row, 2))
        r.Run(":close")
        Assert.True(f.IsDisposed)
        ' the shared dictionary: made and loaded, then closed by :close, and the host goes on with the next command
        Dim out = r.Run("qadd", ":close", "qa131", "없는목록")
        Assert.Contains("목록 명칭: 없는목록", out)
        ' The shared file sits beside the plug-in assembly and not in the run's folder, so it
        ' stays from one run to the next.
        Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(GetType(frmVarDic).Assembly.Location), "공용변수사전", "공용변수사전.mdb")))
        Assert.Empty(Application.OpenForms.OfType(Of frmVarDicShared)())
        f = Application.OpenForms.OfType(Of frmVarDic)().Last()
        ' a name not in the dictionary: all lists are shown
        Assert.Equal("새목록", f.grdList.TextMatrix(1, 2))
        r.Run(":close")
    End Sub

    <Fact>
    Public Sub J156_A_new_package_code_keeps_the_leading_zeros_of_its_head()
        Dim r0 As New HostRun()
        Using f As New frmSanEntryDic()
            GetType(frmSanEntryDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, r0.Folder)
            Member(f, "pfCreateNewDB", "시험")
            Member(f, "psLoad")
            Member(f, "psAddClass")
            Member(f, "psAddList")
            ' The Char "4"c adds an entry of kind 4. Under rule 11|009100 the code is the head
            ' 009100 followed by a counter of 1 filled with zeros to eleven characters: 009100 +
            ' 00001.
            Member(f, "psAddDic", "4"c)
            ' the default package rule is 11|009100
            Assert.Equal("00910000001", f.grdDic.TextMatrix(f.grdDic.Rows - 1, 2))
            Member(f, "psCloseDB")
        End Using
    End Sub

    <Fact>
    Public Sub J156_Qad_refreshes_part_and_name_from_the_entry_dictionary_and_saves_as_onto_the_open_file()
        Dim r0 As New HostRun()
        Dim dic = MakeDictionary(r0.Folder)
        Using e As New frmSanEntryDic()
            GetType(frmSanEntryDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(e, r0.Folder)
            ' Only the empty entry dictionary is made here; its entry is written directly through
            ' DAO below.
            Member(e, "pfCreateNewDB", "시험")
        End Using
        Dim san = Path.Combine(r0.Folder, "산출사전", "시험.mdb")
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(san)
        ' The entry's 요소 C1 is what ties it to the formula added next.
        db.Execute("INSERT INTO 사전 (목록키, 자재코드, 명칭, 규격, 단위, 요소, 색상, 속성, 화면순서) VALUES (1, 'M1', '기둥', '400X400', 'M3', 'C1', 1, '4', 1)")
        db.Close()
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dic)
        ' INSERT … SELECT adds one formula of 요소 C1 for each list. MakeDictionary made one list,
        ' so exactly one row exists, and that row is the count of 1 in the status checked below.
        ' Its old 부위 is empty and its 명칭 is 옛.
        db.Execute("INSERT INTO 산식 (목록키, 요소, 부위, 명칭, 산식, 화면순서) SELECT 키, 'C1', '', '옛', '1', 1 FROM 목록")
        db.Close()
        ' The drawing also names the entry dictionary through SOLCAD_MDBFILE_ENTRYDIC, which the
        ' refresh reads.
        Dim r As New HostRun(Drawing(dic, "새목록=x").Concat({"XRECORD handle=F1 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & san & """"}).ToArray())
        ' After the text is picked and qad opens the form, the menu item runs the refresh and
        ' :click OK answers the dialog that follows.
        r.Run(":select h B0", "qad", ":click mnuTool_FormulaPartNameRefreshBySanEntryDic", ":click OK")
        Dim f = Application.OpenForms.OfType(Of frmVarDic)().Last()
        Assert.Equal("부위/명칭 갱신완료! (1 개)", f.tsStatus.Text)
        ' "save as" onto the open dictionary itself
        r.Run(":click mnuFile_SaveAs", ":file " & dic, ":click OK")
        Assert.Equal("다른 이름으로 저장 완료!", f.tsStatus.Text)
        ' The form is closed before the file is opened again through DAO.
        r.Run(":close")
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dic)
        ' Only one formula row exists, so the first record is the refreshed one.
        Dim rs = db.OpenRecordset("Select 부위,명칭 From 산식")
        Dim row = rs.Fields("부위").Value & " | " & rs.Fields("명칭").Value
        db.Close()
        ' the part/name item puts the entry's name in 부위 and its size and unit in 명칭
        Assert.Equal("기둥 | 400X400 / M3", row)
    End Sub

    ''' <summary>An entry dictionary with one entry of kind 4 of the given colour and a project file whose take-off holds that code as "기둥", of the same kind.</summary>
    Private Shared Function EntryAndProject(folder As String, color As Integer) As String()
        ' The entry is made by psAddDic with kind 4, so its code is generated and read back below
        ' rather than fixed here.
        Using e As New frmSanEntryDic()
            GetType(frmSanEntryDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(e, folder)
            Member(e, "pfCreateNewDB", "시험")
            Member(e, "psLoad")
            Member(e, "psAddClass")
            Member(e, "psAddList")
            Member(e, "psAddDic", "4"c)
            Member(e, "psCloseDB")
        End Using
        Dim san = Path.Combine(folder, "산출사전", "시험.mdb"), work = Path.Combine(folder, "공사.mdb")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(HostRun).Assembly.Location), "공사", "공사.mdb"), work)
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(san)
        Dim rs = db.OpenRecordset("사전")
        Dim code = CStr(rs.Fields("자재코드").Value)
        ' The colour goes to the first record of 사전, the one whose code was just read.
        rs.Edit() : rs.Fields("색상").Value = color : rs.Update()
        db.Close()
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(work)
        ' The project's take-off gets an item of that code named 기둥, with 속성 114, whose third
        ' character 4 matches the entry's kind.
        rs = db.OpenRecordset("산출")
        rs.AddNew()
        rs.Fields("자재코드").Value = code : rs.Fields("명칭").Value = "기둥" : rs.Fields("규격").Value = "400X400"
        rs.Fields("단위").Value = "M3" : rs.Fields("속성").Value = "114"
        rs.Update()
        db.Close()
        ' Returns the entry dictionary first and the project file second.
        Return {san, work}
    End Function

    Private Shared Function EntryName(san As String) As String
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(san)
        Try
            ' Reads the name of the first record in 사전, the entry EntryAndProject wrote.
            Return CStr(db.OpenRecordset("사전").Fields("명칭").Value)
        Finally
            db.Close()
        End Try
    End Function

    <Fact>
    Public Sub J156_Qae_refreshes_the_selected_entry_from_the_project_take_off_of_the_same_kind()
        Dim r0 As New HostRun()
        Dim files = EntryAndProject(r0.Folder, 1)
        ' This drawing holds only the entry dictionary record, and qae opens that file.
        Dim r As New HostRun("XRECORD handle=F1 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & files(0) & """")
        r.Run("qae")
        Dim f = Application.OpenForms.OfType(Of frmSanEntryDic)().Last()
        ' the user picks the entry's row
        f.grdDic.Select(f.grdDic.Rows - 1, 1)
        ' :file answers the file dialog with the project file.
        r.Run(":click mnuTool_RefreshBlockFromMain", ":file " & files(1))
        ' the entry (속성 4) and the take-off item (third 속성 character 4) are of the same kind: it takes the item's name
        Assert.Equal("공사의 산출로 갱신 완료! (1 개)", f.tsStatus.Text)
        r.Run(":close")
        Assert.Equal("기둥", EntryName(files(0)))
    End Sub

    <Fact>
    Public Sub J156_Qae_numbered_run_reports_an_entry_that_cannot_be_stored_and_drops_it()
        Dim r0 As New HostRun()
        Dim files = EntryAndProject(r0.Folder, 255)
        ' the stored entry's 요소 is AB0020 under colour 255 (요소색상 is unique): the run's second code cannot be stored
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(files(0))
        db.Execute("UPDATE 사전 SET 요소='AB0020'")
        db.Close()
        Dim r As New HostRun("XRECORD handle=F1 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & files(0) & """")
        r.Run("qae")
        Dim f = Application.OpenForms.OfType(Of frmSanEntryDic)().Last()
        ' Header AB, three digits and tail 0 turn the numbers 1 to 3 into AB0010, AB0020 and
        ' AB0030. The second code is the stored entry's 요소 under the same colour, so storing it
        ' fails.
        Dim out = r.Run(":click mnuEdit_NewItem_San_Creator", ":set txtHeader AB", ":set txtTail 0", ":set txtLengthNumber 3",
                        ":set txtStartNumber 1", ":set txtEndNumber 3", ":set txtEntryColor 255", ":click btnCreate", ":click OK")
        ' The host writes each message box it shows into the output with a [MessageBox] prefix.
        Assert.Contains("[MessageBox] 오류!", out)
        ' EditMode 0 is DAO's dbEditNone, so no pending new record is left on the form's recordset
        ' after the failed add.
        Assert.Equal(0, f._DicRS.EditMode)
        Assert.Equal("완료! (1 개)", f.tsStatus.Text)
        r.Run(":close")
    End Sub

    <Fact>
    Public Sub J156_Qae_refreshes_all_colour_255_entries_from_the_project_take_off_without_a_selection()
        Dim r0 As New HostRun()
        Dim files = EntryAndProject(r0.Folder, 255)
        Dim r As New HostRun("XRECORD handle=F1 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & files(0) & """")
        r.Run("qae", ":click mnuTool_RefreshAllFromMain", ":file " & files(1))
        Dim f = Application.OpenForms.OfType(Of frmSanEntryDic)().Last()
        Assert.Equal("공사의 산출로 갱신 완료! (1 개)", f.tsStatus.Text)
        r.Run(":close")
        Assert.Equal("기둥", EntryName(files(0)))
    End Sub

    <Fact>
    Public Sub J156_Qae_imports_the_take_off_items_of_the_project_file_as_new_colour_0_entries()
        Dim r0 As New HostRun()
        Dim files = EntryAndProject(r0.Folder, 1)
        Dim r As New HostRun("XRECORD handle=F1 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & files(0) & """")
        r.Run("qae", ":click mnuTool_PickupSanFromMain", ":file " & files(1))
        Dim f = Application.OpenForms.OfType(Of frmSanEntryDic)().Last()
        ' the take-off item (third 속성 character 4) comes in beside the colour-1 entry of the same code
        Assert.Equal("기둥", f.grdDic.TextMatrix(f.grdDic.Rows - 1, 3))
        r.Run(":close")
    End Sub

    ''' <summary>Gives the first two variables of a new dictionary the functions given, adds T, M and the extra rows ("{0}" is the first variable), runs the menu item and reads back each function and result.</summary>
    Private Shared Function Calculated(menu As String, funcs As Func(Of String, String()), ParamArray extra As String()()) As String()
        ' The dictionary must hold at least as many variables as funcs returns, since each
        ' function goes into the current record and MoveNext follows. MakeDictionary's two
        ' variables allow at most two.
        Dim r0 As New HostRun()
        Dim dic = MakeDictionary(r0.Folder)
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dic)
        Dim rs = db.OpenRecordset("변수")
        ' The first variable's generated name is read so that formulas can refer to it through
        ' "{0}".
        Dim first = CStr(rs.Fields("변수").Value)
        For Each func In funcs(first)
            ' Each given variable gets display order 2, after T at 0 and M at 1.
            rs.Edit() : rs.Fields("함수").Value = func : rs.Fields("화면순서").Value = 2 : rs.Update() : rs.MoveNext()
        Next
        ' T is calculated first and reaches the first variable through M, whose formula holds "3,5" as well: no loop
        rs.MoveFirst()
        ' New variables take the first variable's list key, so all of them sit in the one list the
        ' form calculates.
        Dim listKey = rs.Fields("목록키").Value
        ' Each row is {name, function, display order}, with "{0}" replaced by the first variable's
        ' name.
        For Each v In {({"T", "=MAX(M,0)", "0"}), ({"M", "=ADD({0},3,5)", "1"})}.Concat(extra)
            rs.AddNew() : rs.Fields("목록키").Value = listKey : rs.Fields("변수").Value = v(0) : rs.Fields("함수").Value = v(1).Replace("{0}", first)
            rs.Fields("화면순서").Value = CInt(v(2)) : rs.Update()
        Next
        db.Close()
        Dim r As New HostRun(Drawing(dic, "새목록=x"))
        ' qad opens the text's list 새목록, the menu item calculates, and :close shuts the form
        ' before the file is read back.
        r.Run(":select h B0", "qad", ":click " & menu, ":close")
        db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dic)
        rs = db.OpenRecordset("Select 함수,산식 From 변수")
        Dim values As New List(Of String)
        Do Until rs.EOF
            ' The first variable's name is put back as "{0}" so the expected strings do not depend
            ' on it; 산식 holds the calculated value.
            values.Add(CStr(rs.Fields("함수").Value).Replace(first, "{0}") & " " & rs.Fields("산식").Value) : rs.MoveNext()
        Loop
        db.Close()
        Return values.ToArray()
    End Function

    ''' <summary>
    ''' With the first variable at MAX(3,5) = 5: M = 5 + 3 + 5 = 13, T = MAX(13,0) = 13, P = (5 + 2)
    ''' × 2 = 14 and Q = MAX(5,2) × 2 = 10. The second variable's =1+2 gives 3.
    ''' </summary>
    <Fact>
    Public Sub J156_Qad_calculates_function_variables_whose_arguments_are_only_numbers()
        ' P and Q go on after a parenthesis or a call: each is one expression
        Assert.Equal({"=MAX(3,5) 5", "=1+2 3", "=MAX(M,0) 13", "=ADD({0},3,5) 13", "=({0}+2)*2 14", "=MAX({0},2)*2 10"},
                     Calculated("mnuTool_VarCalc", Function(first) {"=MAX(3,5)", "=1+2"}, {"P", "=({0}+2)*2", "2"}, {"Q", "=MAX({0},2)*2", "3"}))
    End Sub

    <Fact>
    Public Sub J156_Qad_F8_calculates_a_function_over_list_qualified_variables()
        ' 새목록:{0} is read as the first variable, 5, so MAX(5,7) = 7, and T and M give 13 as
        ' before.
        Assert.Equal({"=MAX(3,5) 5", "=MAX(새목록:{0},7) 7", "=MAX(M,0) 13", "=ADD({0},3,5) 13"},
                     Calculated("mnuTool_VarCalc_F8", Function(first) {"=MAX(3,5)", "=MAX(새목록:" & first & ",7)"}))
    End Sub

    <Fact>
    Public Sub J152_Copy_and_move_go_to_the_AutoCAD_commands()
        Dim r As New HostRun("LINE handle=A1 layer=0 start=0,0 end=100,0", "CIRCLE handle=A2 layer=0 center=50,50 radius=5")
        ' qa231 copies A1 and A2 from base 0,0 to 10,0 and then to 20,0, ending at the empty
        ' answer. qa232 then moves only A1 from 0,0 to 0,5, and the last qa232 gets an empty
        ' selection and moves nothing. So the line starts at 0,5 with copies at 10,0 and 20,0, and
        ' the circle stays at 50 with copies at 60 and 70.
        Dim out = r.Run("qa231", "h A1 A2", "0,0", "10,0", "20,0", "", "qa232", "h A1", "0,0", "0,5", "qa232", "")
        Assert.Contains("Command: Copy", out)
        Dim lines = r.Entities().OfType(Of Line)().Select(Function(x) x.StartPoint.X & "," & x.StartPoint.Y).ToArray()
        Dim circles = r.Entities().OfType(Of Circle)().Select(Function(x) x.Center.X).ToArray()
        Assert.Equal({"0,5", "10,0", "20,0"}, lines)
        Assert.Equal({50.0, 60.0, 70.0}, circles)
    End Sub

    <Fact>
    Public Sub J160_Qass_saves_the_selection_as_pelrovan_files_named_beside_the_drawing()
        Dim r As New HostRun("LAYER name=-0003", "LAYER name=-0004", "TEXT handle=A1 layer=-0003 pos=0,50 height=10 text=가나",
                             "CIRCLE handle=A2 layer=-0004 center=50,50 radius=10")
        ' There are four runs: A1 alone saved, then everything saved, then an empty selection,
        ' then everything with the dialog closed instead of saved. The second save finds
        ' drawing.pelrovan taken and writes drawing (1).pelrovan.
        Dim out = r.Run("qass", "h A1", ":click Save", "qass", "all", ":click Save", "qass", "", "qass", "all", ":close")
        ' The files are read as UTF-16, which is how the Korean text and the layer names are found
        ' in them.
        Dim first = Text.Encoding.Unicode.GetString(IO.File.ReadAllBytes(Path.Combine(r.Folder, "drawing.pelrovan")))
        Dim second = Text.Encoding.Unicode.GetString(IO.File.ReadAllBytes(Path.Combine(r.Folder, "drawing (1).pelrovan")))
        Assert.Contains("가나", first) : Assert.DoesNotContain("-0004", first)
        Assert.Contains("가나", second) : Assert.Contains("-0004", second)
        ' an empty selection and a cancelled dialog write nothing more
        Assert.Equal(2, Directory.GetFiles(r.Folder, "*.pelrovan").Length)
        ' Splitting on the message and subtracting one counts how often it was printed.
        Assert.Equal(2, out.Split({"도면 파일로 저장 완료!"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub J55_Qa152_form_asks_for_both_files_and_stays_open_when_no_drawing_is_picked()
        Dim r As New HostRun()
        ' Clearing the main file path and running gives the message that both files are needed,
        ' and :click OK dismisses it.
        Dim out = r.Run("qa152", ":set txtMainFile ", ":click btnRun", ":click OK")
        Assert.Contains("공사파일과 메인사전파일이 지정되어야 합니다.", out)
        ' With both paths set, the form asks for a drawing. :close shuts that file dialog without
        ' a pick, and the form stays shown.
        out = r.Run(":set txtMainFile " & Path.Combine(r.Folder, "공사.mdb"), ":set txtMainSubFile " & Path.Combine(r.Folder, "사전.mdb"), ":click btnRun", ":close")
        Assert.Contains("[] 캐드파일 열기", out)
        Dim f = Application.OpenForms.OfType(Of cytalia.Prinevik.frmAutoCadNordaToCode)().Last()
        Assert.True(f.Visible)
        r.Run(":click btnClose")
        ' Either outcome passes: btnClose may dispose the form or only hide it.
        Assert.True(f.IsDisposed OrElse Not f.Visible)
    End Sub
    <Fact>
    Public Sub J161_Solbimtmpsan_sums_the_BIM_formula_texts_of_each_area_box_into_the_temp_database()
        Dim r0 As New HostRun()
        Using f As New frmSanEntryDic()
            GetType(frmSanEntryDic).GetField("_AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, r0.Folder)
            ' Only an entry dictionary file is needed, so that the drawing's
            ' SOLCAD_MDBFILE_ENTRYDIC record names a file that exists.
            Member(f, "pfCreateNewDB", "시험")
        End Using
        Dim tmp = Path.Combine(Path.GetDirectoryName(GetType(frmVarDic).Assembly.Location), "임시산출")
        ' The output folder beside the plug-in is removed first, so the rows read below come from
        ' this run alone.
        If Directory.Exists(tmp) Then Directory.Delete(tmp, True)
        ' The area box is a closed polyline on !솔영역 from 0,0 to 1000,1000, with its name text 1층바닥
        ' inside. BIM texts read X<name>code[formula]: the two C1[2*3] texts inside the box merge
        ' into 2*(2*3) and B1[4] gives 4. B2 has an empty formula, and B3 at x 3000 lies outside
        ' the box.
        Dim r As New HostRun("LAYER name=!솔영역", "LAYER name=-Sol-BIM", "TEXT handle=A1 layer=!솔영역 pos=10,998 height=5 text=1층바닥",
            "XRECORD handle=F0 owner=5 entry=SOLCAD_MDBFILE_ENTRYDIC 1=""" & Path.Combine(r0.Folder, "산출사전", "시험.mdb") & """",
            "LWPOLYLINE handle=A2 layer=!솔영역 color=70 closed=1 pts=0,0;1000,0;1000,1000;0,1000",
            "TEXT handle=A3 layer=-Sol-BIM pos=100,100 height=5 text=X<기둥>C1[2*3]", "TEXT handle=A4 layer=-Sol-BIM pos=200,100 height=5 text=X<기둥>C1[2*3]",
            "TEXT handle=A5 layer=-Sol-BIM pos=300,100 height=5 text=X<보>B1[4]", "TEXT handle=A6 layer=-Sol-BIM pos=400,100 height=5 text=X<보>B2[]",
            "TEXT handle=A7 layer=-Sol-BIM pos=3000,100 height=5 text=X<보>B3[9]")
        r.Run("solbimtmpsan")
        ' The run reports through the VB program settings that GetSetting reads, with "1" after
        ' success.
        Assert.Equal("1", GetSetting("SOLNETAPI", "NordatoTmpSan", "Result", ""))
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(Path.Combine(tmp, "임시산출.mdb"))
        Dim rows As New List(Of String)
        ' List rows give the area's name, and entry rows give 요소, colour and the summed formula.
        For Each t In {"목록", "사전"}
            Dim rs = db.OpenRecordset(t)
            Do Until rs.EOF
                rows.Add(If(t = "목록", CStr(rs.Fields("명칭").Value), rs.Fields("요소").Value & " " & rs.Fields("색상").Value & " " & rs.Fields("산식").Value))
                rs.MoveNext()
            Loop
        Next
        db.Close()
        ' the empty formula (B2) and the text outside every area box (B3) are left out
        Assert.Equal({"1층바닥", "B1 256 4", "C1 256 2*(2*3)"}, rows.ToArray())
        ' a drawing without area boxes: the run reports failure
        Dim r2 As New HostRun("LAYER name=-Sol-BIM", "TEXT handle=A3 layer=-Sol-BIM pos=100,100 height=5 text=X<기둥>C1[2*3]")
        r2.Run("solbimtmpsan")
        ' The same setting is overwritten with "0", so a "1" left by the first run cannot pass
        ' this check.
        Assert.Equal("0", GetSetting("SOLNETAPI", "NordatoTmpSan", "Result", ""))
    End Sub
End Class
