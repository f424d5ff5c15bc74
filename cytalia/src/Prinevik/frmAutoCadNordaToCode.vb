' Runs a quantity takeoff from user-selected AutoCAD drawings into the open project database,
' driven by the options on this form. btnRun_Click copies the file paths and option buttons into
' fields, saves them, and calls pfRun. pfRun reads each drawing read-only into a side database and
' makes it the working database while cNordatoTmpSan.Run processes it, then restores the original.
' If the temporary 임시산출Code.mdb exists after that pass, psSanWork turns its 목록 names into kind
' paths (psCreateKind) and registers each 사전 row under its path (psReg), which dispatches on a
' one-character type to psCreateSan, psCreateList or psCreateMater. _LostList gathers paths that
' could not be created and is shown as a report after the run. psLoadOption must run before
' psSaveOption, because only psLoadOption appends missing configuration properties.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Access.Dao
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Prinevik
Public Class frmAutoCadNordaToCode
    ''' <summary>
    ''' Keyed by path, so each missing path is reported at most once per run; the value is the
    ''' report line. It is cleared before pfRun and again after the report is shown.
    ''' </summary>
    Private _LostList As New Dictionary(Of String, String)
    ''' <summary>
    ''' Holds the name, size, unit and one-character type of a code as found in one of the
    ''' dictionary recordsets. psReg switches on Prop to pick which psCreate* routine registers the
    ''' row.
    ''' </summary>
    Private Class _CodeNameSet
        Public Name As String
        Public Size As String
        Public Unit As String
        Public Prop As Char

        ''' <summary>
        ''' With Nothing, all text fields are blank and Prop is "3", so a code found in no
        ''' dictionary is later handled by psCreateMater.
        ''' </summary>
        Public Sub New(ByRef RS As Microsoft.Office.Interop.Access.Dao.Recordset)
            If RS Is Nothing Then
                Name = ""
                Size = ""
                Unit = ""
                Prop = "3"
            Else
                With RS
                    ' Concatenating with "" turns a Null field value into an empty string instead
                    ' of failing.
                    Name = "" & .Fields("명칭").Value
                    Size = "" & .Fields("규격").Value
                    Unit = "" & .Fields("단위").Value
                    ' Prop is the third character of 속성; for "+\4\1\1\1\1" that is "4". The field
                    ' must hold at least three characters.
                    Prop = CStr(.Fields("속성").Value).Chars(2)
                End With
            End If
        End Sub

    End Class

    ''' <summary>
    ''' btnRun_Click always sets Code; the value is only passed through to cNordatoTmpSan.Run.
    ''' </summary>
    Public Enum CodeMethod
        SymbolPart
        Code
    End Enum

#Region "Option Kind"
    ''' <summary>
    ''' Persisted as an integer in the configuration database; the form's own setters choose only
    ''' None or Part.
    ''' </summary>
    Public Enum SubKind
        None
        Part
        List
    End Enum

    ''' <summary>
    ''' Chosen by three option buttons and passed to cNordatoTmpSan.Run; persisted as an integer
    ''' whose default is 1 (Symbol).
    ''' </summary>
    Public Enum SubSanKind
        None
        Symbol
        Color
    End Enum

    ''' <summary>
    ''' Rounding digits used for every 수량 written by the psCreate* routines; set in pfRun from the
    ''' MSanDec property before any registration.
    ''' </summary>
    Private _SanFormat As Integer
    ''' <summary>
    ''' When True, new rows reuse the code from the drawing data; when False, gfGetNewItemCode
    ''' issues a new code.
    ''' </summary>
    Private _CodeCreateOption As Boolean
    ''' <summary>
    ''' When True, pfRun empties the project tables through psDeleteFirst before opening the
    ''' project.
    ''' </summary>
    Private _DeleteFirst As Boolean
    Private _SubKind As SubKind
    Private _SubSanKind As SubSanKind
    Private _CodeMethod As CodeMethod

#End Region


#Region "변수선언"

    ''' <summary>
    ''' Folder under gAppPath where pfRun looks for the temporary takeoff database.
    ''' </summary>
    Private Const _TMPSANFOLDNAME As String = "임시산출"

    Private _FileDictionary As Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Per-run cache of code lookups built by GetCodeNameSet; recreated at the start of each psReg
    ''' call.
    ''' </summary>
    Private _MasterDictionary As Dictionary(Of String, _CodeNameSet)
    ''' <summary>
    ''' Both paths come from the text boxes and are read by pfRun for Project.Open and
    ''' psDeleteFirst.
    ''' </summary>
    Private _MainFile As String
    Private _MainSubFile As String

#End Region


    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Scales control images, sets the caption and keeps the form on screen after the designer
        ' layout is built.
        SetImageSizeScale(Me.Controls)
        Me.Text = "AutoCAD 산출(NordaTo 자재코드)"
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub btnDefaultSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultSet.Click
        psDefault()

    End Sub

    ''' <summary>
    ''' The order here matters: the options are read into fields, persisted, and only then pfRun
    ''' runs and reads those fields.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim Result As Boolean

        _MainFile = txtMainFile.Text
        _MainSubFile = txtMainSubFile.Text

        ' Both files are required; whitespace-only paths count as empty.
        If _MainFile.Trim.Length = 0 OrElse _MainSubFile.Trim.Length = 0 Then
            MessageBox.Show("공사파일과 메인사전파일이 지정되어야 합니다.")
            Exit Sub
        End If

        If Me.optPart.Checked Then
            _SubKind = SubKind.Part
        Else
            _SubKind = SubKind.None
        End If

        If optSanKindSymbol.Checked Then
            _SubSanKind = SubSanKind.Symbol
        ElseIf optSanKindColor.Checked Then
            _SubSanKind = SubSanKind.Color
        Else
            _SubSanKind = SubSanKind.None
        End If

        ' The method is fixed to Code regardless of any control on the form.
        _CodeMethod = CodeMethod.Code

        ' Saving before the run keeps the chosen options even if the run fails part way.
        psSaveOption()

        ' Disabled during the run so a second click cannot start a nested run; re-enabled however
        ' pfRun returns, unless it throws.
        btnRun.Enabled = False

        '--- 실행 ---
        Me._LostList.Clear()
        Result = pfRun()
        btnRun.Enabled = True

        ' 보고서 출력
        If _LostList.Count > 0 Then
            MessageBox.Show("누락 '공종/산출공종'이 있습니다" & vbCrLf & vbCrLf & _
                            "확인을 누르면, 보고서를 볼 수 있습니다.", "보고서", MessageBoxButtons.OK)
            Dim prtmsg As New Text.StringBuilder
            ' Values already end with vbCrLf in most cases, so the report gets a blank line
            ' between entries.
            For Each item In _LostList.Values
                prtmsg.Append(item)
                prtmsg.Append(vbCrLf)
            Next
            gsViewLostList(prtmsg.ToString)
            _LostList.Clear()
        End If

        ' The form stays open when the file dialog was cancelled, the temp files could not be
        ' deleted or the project did not open.
        If Result = True Then
            Me.Close()
        End If
    End Sub

    Private Sub frmAutoCadNordaTo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Options are saved again on close so edits made without running are kept.
        psSaveOption()

    End Sub

    Private Sub frmAutoCadNordaTo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' psLoadOption reads the configuration after gsSolPathStandBy has run.
        gsSolPathStandBy()

        psLoadOption()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each setting is created with a default if missing, then read into its control: "^", "@", 0,
    ''' 0, 1 and -1. After this every property that psSaveOption assigns exists.
    ''' </summary>
    Private Sub psLoadOption()
        Dim DB As Microsoft.Office.Interop.Access.Dao.Database

        DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(Sol.SolGlobal.gConfigName)

        If gfIsThere(DB.Properties, "MAutoCad_KindSanSep") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_KindSanSep", DataTypeEnum.dbText, "^"))
        End If
        txtFileNameSanPaser.Text = DB.Properties("MAutoCad_KindSanSep").Value

        If gfIsThere(DB.Properties, "MAutoCad_KindSep") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_KindSep", DataTypeEnum.dbText, "@"))
        End If
        txtFileNameNePaser.Text = DB.Properties("MAutoCad_KindSep").Value

        If gfIsThere(DB.Properties, "MAutoCad_CodeCreateOption") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_CodeCreateOption", DataTypeEnum.dbInteger, 0))
        End If
        ' Stored as 1 or 0, so any value other than 1 leaves the box unchecked.
        chkCodeCreateOption.Checked = (DB.Properties("MAutoCad_CodeCreateOption").Value = 1)

        If gfIsThere(DB.Properties, "MAutoCad_KindCreateOptionCode") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_KindCreateOptionCode", DataTypeEnum.dbInteger, 0))
        End If
        ' The stored integer is cast to the enum; a value matching no case below leaves both
        ' option buttons as the designer set them.
        _SubKind = CInt(DB.Properties("MAutoCad_KindCreateOptionCode").Value)
        Select Case _SubKind
            Case SubKind.None
                Me.optNone.Checked = True
            Case SubKind.Part
                Me.optPart.Checked = True
        End Select

        If gfIsThere(DB.Properties, "MAutoCad_SanKindCreateOption") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_SanKindCreateOption", DataTypeEnum.dbInteger, 1))
        End If
        _SubSanKind = CInt(DB.Properties("MAutoCad_SanKindCreateOption").Value)
        Select Case _SubSanKind
            Case SubSanKind.None
                Me.optSanKindNone.Checked = True
            Case SubSanKind.Symbol
                Me.optSanKindSymbol.Checked = True
            Case SubSanKind.Color
                Me.optSanKindColor.Checked = True
        End Select

        If gfIsThere(DB.Properties, "MAutoCad_NeSanDeleteFirst") = False Then
            DB.Properties.Append(DB.CreateProperty("MAutoCad_NeSanDeleteFirst", DataTypeEnum.dbInteger, -1))
        End If
        ' The default -1 is True under CBool, matching CInt(True) written by psSaveOption.
        _DeleteFirst = CBool(DB.Properties("MAutoCad_NeSanDeleteFirst").Value)
        chkDeleteFirst.Checked = _DeleteFirst

        DB.Close()
        DB = Nothing

        ' The project and main dictionary paths are read from ExtDict rather than from the
        ' configuration database.
        txtMainFile.Text = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_MAIN")
        txtMainSubFile.Text = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")

    End Sub

    ''' <summary>
    ''' Assigns the properties directly without checking they exist, relying on psLoadOption having
    ''' appended them.
    ''' </summary>
    Private Sub psSaveOption()
        Dim DB As Microsoft.Office.Interop.Access.Dao.Database

        DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(Sol.SolGlobal.gConfigName)

        ' txtFileNameSanPaser is stored as MAutoCad_KindSanSep and txtFileNameNePaser as
        ' MAutoCad_KindSep; psCreateKind reads the same two boxes.
        DB.Properties("MAutoCad_KindSanSep").Value = txtFileNameSanPaser.Text
        DB.Properties("MAutoCad_KindSep").Value = txtFileNameNePaser.Text

        If chkCodeCreateOption.Checked Then
            DB.Properties("MAutoCad_CodeCreateOption").Value = 1
        Else
            DB.Properties("MAutoCad_CodeCreateOption").Value = 0
        End If

        If Me.optPart.Checked Then
            _SubKind = SubKind.Part
        Else
            _SubKind = SubKind.None
        End If
        DB.Properties("MAutoCad_KindCreateOptionCode").Value = _SubKind

        If Me.optSanKindSymbol.Checked Then
            _SubSanKind = SubSanKind.Symbol
        ElseIf Me.optSanKindColor.Checked Then
            _SubSanKind = SubSanKind.Color
        Else
            _SubSanKind = SubSanKind.None
        End If
        DB.Properties("MAutoCad_SanKindCreateOption").Value = _SubSanKind

        _DeleteFirst = chkDeleteFirst.Checked
        ' CInt(True) is -1 in Visual Basic, the same encoding as the load-time default.
        DB.Properties("MAutoCad_NeSanDeleteFirst").Value = CInt(_DeleteFirst)


        DB.Close()
        DB = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when the project opened and all drawings were processed; individual
    ''' drawing failures are reported but do not change the result.
    ''' </summary>
    Private Function pfRun() As Boolean
        Dim FileList() As String
        Dim Msg As String
        Dim FileCount As Integer
        Dim i As Integer

        FileList = pfFileOpen()

        ' pfFileOpen returns a single empty string on cancel, so element 0 is enough to detect it.
        If FileList(0) = "" Then
            pfRun = False
            Exit Function
        End If

        ' Snapshot of the check box read later by psCreateSan, psCreateList and psCreateMater.
        _CodeCreateOption = chkCodeCreateOption.Checked

        Msg = Me.Text

        FileCount = FileList.Length

        Dim TmpFile1 As String
        Dim TmpFile2 As String

        ' The .ldb lock file and the .mdb are both removed so that the existence check after the
        ' drawing loop only sees a file produced during this run.
        TmpFile1 = gAppPath & "\" & _TMPSANFOLDNAME & "\임시산출Code.ldb"
        TmpFile2 = gAppPath & "\" & _TMPSANFOLDNAME & "\임시산출Code.mdb"

        Try
            If System.IO.File.Exists(TmpFile1) Then
                System.IO.File.Delete(TmpFile1)
            End If
            If System.IO.File.Exists(TmpFile2) Then
                System.IO.File.Delete(TmpFile2)
            End If
        Catch ex As System.Exception
            ' If either file is locked or cannot be deleted, the run stops before any table is
            ' cleared or the project is opened.
            MessageBox.Show(ex.Message, Me.Text)
            Return False
        End Try

        If _DeleteFirst Then
            ' Tables are emptied before Project.Open, so the project opens on the cleared file.
            psDeleteFirst(_MainFile)
        End If


        Dim Project As New SolProject

        Project.Open(_MainFile, _MainSubFile)

        ' If the project did not open, nothing is processed and pfRun returns False.
        If Project.IsOpened = False Then
            pfRun = False
        Else
            ' 소수자리수 처리
            If gfIsThere(gMainDB.Properties, "MSanDec") = False Then
                ' A missing MSanDec is added to the main database with "0.000" before it is read.
                gMainDB.Properties.Append(gMainDB.CreateProperty("MSanDec", DataTypeEnum.dbText, "0.000"))
            End If
            ' The value RoundPoint derives from the MSanDec text becomes the digits argument of
            ' every MathF.Round in this form.
            _SanFormat = Common.Util.MathUtil.RoundPoint(gMainDB.Properties("MSanDec").Value)


            ' 현재 도면
            Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            ' 현재 도면의 편집기
            Dim acEd As Editor = acDoc.Editor
            ' 현재 작업 데이터베이스
            Dim acWorkDb As Autodesk.AutoCAD.DatabaseServices.Database = HostApplicationServices.WorkingDatabase

            ' Each drawing is read, processed and closed in turn; a failure in one file is
            ' reported and the loop continues with the next.
            For i = 0 To FileCount - 1
                Dim filname As String = FileList(i)
                Dim t_fs As String = IO.Path.GetFileName(filname)

                ' Status shows a 1-based counter, e.g. the third of five files reads "(3/5)".
                gsStatus(Me, "파일 집계..." & "(" & i + 1 & "/" & FileCount & ") - " & t_fs)

                ' The outer Try catches AutoCAD runtime exceptions from reading the file; the
                ' inner Try catches anything thrown while processing it.
                Try
                    ' 파일 데이터베이스 열기 
                    ' 읽기전용 모드로 도면파일을 열기
                    Using acDocDB As New Autodesk.AutoCAD.DatabaseServices.Database(False, True)

                        ' 도면을 읽음
                        Common.AutoCad.Version.ReadDwgFile(acDocDB, filname)

                        ' 작업 데이터베이스 변경
                        HostApplicationServices.WorkingDatabase = acDocDB

                        Try
                            ' 산출을 추가
                            Dim TmpSan As New cytalia.RalriLia.cNordatoTmpSan
                            ' Errors from one drawing are reported so the remaining files still
                            ' run; any lines that drawing already wrote remain.
                            TmpSan.Run(False, _SubKind, _SubSanKind, _CodeMethod, acDoc, acDocDB)
                        Catch ex As System.Exception
                            ' a failure encountered, just skip that 
                            MessageBox.Show(filname & vbCrLf & ex.Message, Me.Text)
                        End Try

                        ' Restored before CloseInput so the side database is never the working
                        ' database when it is closed and disposed.
                        HostApplicationServices.WorkingDatabase = acWorkDb

                        ' 도면의 닫음
                        acDocDB.CloseInput(True)

                    End Using
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    ' skip that file, buf pop out a message
                    acEd.WriteMessage(vbCr & "파일 열기 오류: " & filname)
                    acEd.WriteMessage(vbCr & ex.Message)
                End Try

            Next

            ' Restored again after the loop so the working database is the original even if an
            ' exception skipped the restore inside the loop.
            HostApplicationServices.WorkingDatabase = acWorkDb

            ' Registration runs only when the drawing pass created the temporary database;
            ' otherwise the project is closed without changes from this step.
            If IO.File.Exists(TmpFile2) Then

                psSanWork(TmpFile2)

                ' After all rows are registered, ResetFormulaLineAndLength runs over gMainDB and
                ' gMainSanRS, and then gMainSanRS is sorted by gsKindSanSort.
                Dim ResetData As New cytalia.Sol.Database.ResetFormulaLineAndLength(Sol.SolGlobal.gMainDB, Sol.SolGlobal.gMainSanRS)

                ResetData.Run()

                gsKindSanSort(gMainSanRS)
            End If

            ' The project is closed on every path that opened it, including when no temporary
            ' database was produced.
            Project.Close()
            Project = Nothing

            gsStatus(Me, "완료!")

            acEd.WriteMessage(vbCr & "산출 완료!")

            pfRun = True
        End If
    End Function

    ''' <summary>
    ''' Empties seven tables of the given database, closes it and then passes the file to
    ''' gfAchiveNormalMDB. Called before the project is opened so no recordset is held on these
    ''' tables.
    ''' </summary>
    Private Sub psDeleteFirst(ByVal DBFile As String)
        Dim Db As Microsoft.Office.Interop.Access.Dao.Database

        Db = Common.Database.MDB.DaoDBEngine.OpenDatabase(DBFile)

        Db.Execute("Delete * From 내역")
        Db.Execute("Delete * From 산출")
        Db.Execute("Delete * From 일목")
        Db.Execute("Delete * From 산목")
        Db.Execute("Delete * From 사전")

        Db.Execute("Delete * From 메타파일")
        Db.Execute("Delete * From 메타도면층")

        Db.Close()

        gfAchiveNormalMDB(DBFile, "")

    End Sub

    ''' <summary>
    ''' Returns the first open document whose Name equals CheckFile, ignoring case, or Nothing when
    ''' none matches.
    ''' </summary>
    Private Function IsOpenedDocument(acDocMgr As DocumentCollection, CheckFile As String) As Autodesk.AutoCAD.ApplicationServices.Document
        For Each acDoc As Autodesk.AutoCAD.ApplicationServices.Document In acDocMgr
            If acDoc.Name.ToLower = CheckFile.ToLower Then
                Return acDoc
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' psCreateKind must run first: it fills PathDictionary, mapping a 목록 키 to a final path, and
    ''' psReg registers only rows whose 키 appears in that map.
    ''' </summary>
    Private Sub psSanWork(ByVal sTmpSanFile As String)
        Dim TmpDB As Microsoft.Office.Interop.Access.Dao.Database
        Dim PathDictionary As Dictionary(Of String, String)

        TmpDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sTmpSanFile)

        ' 경로를 생성
        PathDictionary = New Dictionary(Of String, String)
        psCreateKind(TmpDB, PathDictionary)

        ' 사전에 등록
        psReg(TmpDB, PathDictionary)

        TmpDB.Close()
        TmpDB = Nothing
    End Sub


    Private Sub psCreateKind(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByRef sPathDictionary As Dictionary(Of String, String))
        Dim SanSeparator As String = Me.txtFileNameNePaser.Text.Trim     ' 공종 분리자
        Dim KindSeparator As String = Me.txtFileNameSanPaser.Text.Trim   ' 산출공종 분리자
        Dim ParentSep As String = "\"
        Dim SelCommand As String
        Dim TmpRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim ItemName As String
        Dim ItemSeq As Integer

        Dim TmpDictionary As New Dictionary(Of String, String)

        ' Rows are processed in 명칭 order, so shorter names that are prefixes of longer ones create
        ' their levels first.
        SelCommand = "Select 명칭, 키 From 목록 Order By 명칭"
        TmpRS = sDB.OpenRecordset(SelCommand)
        ' An empty 목록 leaves sPathDictionary empty, and psReg then registers nothing.
        If Common.Database.MDB.NoRecord(TmpRS) Then
            TmpRS.Close()
            TmpRS = Nothing
            Exit Sub
        End If

        With TmpRS
            gsStatus(Me, "공종/산출공종 생성...")

            Do While Not .EOF
                ' GetRows(1) returns one row as a [field, row] array and advances the cursor, so
                ' jumping to lb_NEXT moves on to the next row without a MoveNext.
                Dim DataArray As Object(,) = .GetRows(1)
                Dim FullItem As String = DataArray(0, 0)
                Dim Key As Integer = DataArray(1, 0)
                ' The limit of 2 splits only at the first KindSeparator. For "@A@B(3)^C^D" this
                ' gives "@A@B(3)" and "C^D"; a name with no separator is skipped entirely.
                Dim ItemSplit() As String = Split(FullItem, KindSeparator, 2)

                If ItemSplit.Length = 1 Then
                    GoTo lb_NEXT
                End If

                ' For "@A@B(3)" this gives "", "A", "B(3)"; the loops start at index 1, so any
                ' text before the first SanSeparator is ignored.
                Dim KindSplit() As String = ItemSplit(0).Split(SanSeparator)
                Dim SanKindSplit() As String = ItemSplit(1).Split(KindSeparator)

                Dim TmpKindPath As String = ParentSep

                ' 검사항목(마지막에서 하나 전) - 단순 카운트
                Dim KindQty(KindSplit.Length - 1) As Double
                Dim SanKindQty(SanKindSplit.Length - 1) As Double


                For i As Integer = 1 To KindSplit.Length - 1

                    ' A trailing numeric "(n)" sets the row quantity and is cut from the name;
                    ' anything else gives quantity 1. For "철근(3)", InStrRev gives 3 (1-based),
                    ' Substring(3, 1) is "3" and Substring(0, 2) is "철근". "철근(a)" keeps its full
                    ' name with quantity 1. An empty segment also gets quantity 1.
                    If KindSplit(i).Length > 0 AndAlso KindSplit(i).Chars(KindSplit(i).Length - 1) = ")" Then
                        Dim P As Integer = InStrRev(KindSplit(i), "(")
                        If P > 0 Then
                            Dim Tmpchar As String = KindSplit(i).Substring(P, KindSplit(i).Length - P - 1)
                            If IsNumeric(Tmpchar) Then
                                KindQty(i) = Convert.ToDouble(Tmpchar)
                                KindSplit(i) = KindSplit(i).Substring(0, P - 1)
                                Continue For
                            End If
                        End If
                    End If
                    KindQty(i) = 1
                Next i

                ' San-kind segments follow the same trailing "(n)" rule as kind segments, starting
                ' at index 0 since no leading text is discarded here.
                For i As Integer = 0 To SanKindSplit.Length - 1

                    If SanKindSplit(i).Length > 0 AndAlso SanKindSplit(i).Chars(SanKindSplit(i).Length - 1) = ")" Then
                        Dim P As Integer = InStrRev(SanKindSplit(i), "(")
                        If P > 0 Then
                            Dim Tmpchar As String = SanKindSplit(i).Substring(P, SanKindSplit(i).Length - P - 1)
                            If IsNumeric(Tmpchar) Then
                                SanKindQty(i) = Convert.ToDouble(Tmpchar)
                                SanKindSplit(i) = SanKindSplit(i).Substring(0, P - 1)
                                Continue For
                            End If
                        End If
                    End If
                    SanKindQty(i) = 1
                Next i

                ' 공종
                For i As Integer = 1 To KindSplit.Length - 1

                    ' A path that cannot take a kind is reported once and the whole row is
                    ' abandoned, so no san-kind or pick-up path is built for it.
                    If gfIsCreateKind(TmpKindPath, 1) = False Then
                        If _LostList.ContainsKey(TmpKindPath) Then
                        Else
                            _LostList.Add(TmpKindPath, "경로명: " & TmpKindPath & ", 공종 명칭: " & KindSplit(i) & vbCrLf)
                        End If
                        GoTo lb_NEXT
                    End If

                    ' An empty result means no item with this name exists under the path;
                    ' otherwise the returned code extends the path.
                    ItemName = gfCheckKindName(TmpKindPath, KindSplit(i))

                    If ItemName.Length = 0 Then

                        Dim NewKindCode As String = gfGetNewKindCode(TmpKindPath, "")

                        ' No code available means the row is dropped without a report.
                        If NewKindCode.Length = 0 Then
                            GoTo lb_NEXT
                        End If

                        ' 목록에서 공종이 없는 경우에는 공종을 추가
                        ItemSeq = gfGetNextScreenSeq(TmpKindPath)

                        ' sIndex1 is selected before AddNew so the recordset keeps that ordering
                        ' for the Seek further down.
                        gMainSanRS.Index = "sIndex1"
                        gMainSanRS.AddNew()
                        gMainSanRS.Fields("자재코드").Value = NewKindCode
                        gMainSanRS.Fields("공종코드").Value = NewKindCode
                        gMainSanRS.Fields("명칭").Value = KindSplit(i)
                        gMainSanRS.Fields("규격").Value = ""
                        gMainSanRS.Fields("단위").Value = "식"
                        gMainSanRS.Fields("수량").Value = KindQty(i)
                        gMainSanRS.Fields("화면순서").Value = ItemSeq
                        gMainSanRS.Fields("경로명").Value = TmpKindPath
                        ' The third character "1" marks a kind row; san-kind rows get "2".
                        ' _CodeNameSet reads exactly this character.
                        gMainSanRS.Fields("속성").Value = "+\1\1\1\1\1"
                        gMainSanRS.Update(1, False)

                        ' The path grows by the code, e.g. "\" becomes "\X\" and then "\X\Y\";
                        ' later levels and the pick-up path depend on this exact form.
                        TmpKindPath = TmpKindPath & NewKindCode & ParentSep

                    Else ' 사전에서 공종점검
                        TmpKindPath = TmpKindPath & ItemName & ParentSep
                    End If
                Next


                ' 산출공종
                For i As Integer = 0 To SanKindSplit.Length - 1

                    ' San-kind levels are checked with type 2 instead of 1.
                    If gfIsCreateKind(TmpKindPath, 2) = False Then
                        If _LostList.ContainsKey(TmpKindPath) Then
                        Else
                            _LostList.Add(TmpKindPath, "경로명: " & TmpKindPath & ", 산출공종 명칭: " & SanKindSplit(i) & vbCrLf)
                        End If
                        GoTo lb_NEXT
                    End If

                    ItemName = gfCheckKindName(TmpKindPath, SanKindSplit(i))

                    If ItemName.Length = 0 Then

                        ' The first san-kind segment asks for a code with argument 1, deeper
                        ' segments with 2.
                        Dim NewSanCode As String = gfGetNewKindSanCode(TmpKindPath, If(i = 0, 1, 2))
                        If NewSanCode.Length = 0 Then
                            GoTo lb_NEXT
                        End If
                        ' 목록에서 공종이 없는 경우에는 공종을 추가
                        ItemSeq = gfGetNextScreenSeq(TmpKindPath)

                        gMainSanRS.AddNew()
                        gMainSanRS.Fields("자재코드").Value = NewSanCode
                        gMainSanRS.Fields("공종코드").Value = NewSanCode
                        gMainSanRS.Fields("명칭").Value = SanKindSplit(i)
                        gMainSanRS.Fields("규격").Value = ""
                        gMainSanRS.Fields("단위").Value = "식"
                        gMainSanRS.Fields("수량").Value = SanKindQty(i)
                        gMainSanRS.Fields("화면순서").Value = ItemSeq
                        gMainSanRS.Fields("경로명").Value = TmpKindPath
                        gMainSanRS.Fields("속성").Value = "+\2\1\1\1\1"
                        gMainSanRS.Update(1, False)

                        TmpKindPath = TmpKindPath & NewSanCode & ParentSep
                    Else ' 사전에서 공종점검
                        TmpKindPath = TmpKindPath & ItemName & ParentSep
                    End If

                    ' Pick-up
                    If i = SanKindSplit.Length - 1 Then
                        ' A path that cannot take items drops the row here without a report.
                        If gfIsCreateItem(TmpKindPath) = False Then
                            GoTo lb_NEXT
                        End If
                        ' The Integer 키 becomes a String key; a repeated 키 would make Add throw.
                        TmpDictionary.Add(Key, TmpKindPath)

                        gMainSanRS.Index = "sIndex1"
                        ' Seek ">=" with an empty second key lands on the first row at or after
                        ' this path; an exact 경로명 match means the path already holds rows.
                        gMainSanRS.Seek(">=", "" & TmpKindPath, "")
                        Dim g_SanSeqFind As Boolean = False
                        If gMainSanRS.NoMatch = False AndAlso "" & gMainSanRS.Fields("경로명").Value = TmpKindPath Then g_SanSeqFind = True

                        If g_SanSeqFind Then
                            ' Existing 산출 rows with this exact 경로명 are deleted, so re-running the
                            ' takeoff replaces a path's contents instead of adding to them. The
                            ' parameter avoids quoting the path text.
                            SelCommand = "Delete * From 산출 Where 경로명=[pPath]"
                            Dim DelQuery As Microsoft.Office.Interop.Access.Dao.QueryDef = gMainDB.CreateQueryDef("", SelCommand)
                            DelQuery.Parameters("pPath").Value = TmpKindPath
                            DelQuery.Execute()
                            DelQuery.Close()
                        End If

                    End If

                Next

' Target of every row-level skip; the loop condition then reads the next row.
lb_NEXT:
            Loop
            .Close()
            TmpRS = Nothing
        End With

        ' Second pass re-checks each pick-up path; only paths that still accept items reach psReg,
        ' and the rest are reported without a name suffix.
        For Each Key As String In TmpDictionary.Keys
            Dim TmpPath As String = TmpDictionary(Key)
            If gfIsCreateItem(TmpPath) Then
                sPathDictionary.Add(Key, TmpPath)
            Else
                If Me._LostList.ContainsKey(TmpPath) Then
                Else
                    _LostList.Add(TmpPath, "경로명: " & TmpPath)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Registers every temporary 사전 row whose 키 has a pick-up path. The code is resolved through
    ''' GetCodeNameSet and its type character picks the routine: "4" psCreateSan, "5" psCreateList,
    ''' "3" psCreateMater, anything else nothing.
    ''' </summary>
    Private Sub psReg(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByRef sPathDictionary As Dictionary(Of String, String))
        Dim TmpRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim ProgressValue As Integer
        Dim OldProgressValue As Integer
        Dim SanSeq As Integer
        Dim MaxRecCount As Integer
        Dim i As Integer
        Dim Key As Integer
        Dim TmpPath As String
        Dim Code As String
        Dim Sansik As String

        TmpRS = sDB.OpenRecordset("Select 키, 코드, 산식 From 사전")
        If Common.Database.MDB.NoRecord(TmpRS) Then
            TmpRS.Close()
            TmpRS = Nothing
            Exit Sub
        End If

        ' Moving to the last record makes the DAO RecordCount cover the whole set before it sizes
        ' GetRows.
        TmpRS.MoveLast()
        TmpRS.MoveFirst()

        MaxRecCount = TmpRS.RecordCount

        ' SanSeq continues after the current row count of gMainSanRS and is incremented for every
        ' temporary row, including rows skipped below.
        SanSeq = gMainSanRS.RecordCount

        ' 동종의 개체는 설정된 코드와 명칭을 사용
        _MasterDictionary = New Dictionary(Of String, _CodeNameSet)

        ' All rows are read at once as a [field, row] array, so the recordset can be closed before
        ' any registration begins.
        Dim DataSet As Object(,) = TmpRS.GetRows(MaxRecCount)
        TmpRS.Close()
        TmpRS = Nothing

        gsStatus(Me, "산출을지 등록(" & MaxRecCount.ToString & " 개)...")

        For i = 0 To MaxRecCount - 1

            SanSeq = SanSeq + 1
            ' Percent of rows processed, e.g. row 3 of 8 is 37.5, which Convert.ToInt32 rounds to
            ' 38. The progress bar is updated only when the whole percent changes.
            ProgressValue = Convert.ToInt32(((i + 1) / MaxRecCount) * 100)

            If ProgressValue <> OldProgressValue Then
                OldProgressValue = ProgressValue

                gsProgress(Me, ProgressValue)
            End If
            Key = DataSet(0, i)

            ' PICK-UP 일때
            TmpPath = If(sPathDictionary.ContainsKey(Key), sPathDictionary(Key), Nothing)

            If TmpPath IsNot Nothing Then
                Code = DataSet(1, i)
                Sansik = DataSet(2, i)

                Dim SanCodeSet As _CodeNameSet = GetCodeNameSet(Code)

                If SanCodeSet IsNot Nothing Then
                    Dim Name As String = SanCodeSet.Name
                    Dim Size As String = SanCodeSet.Size
                    Dim Unit As String = SanCodeSet.Unit
                    ' Codes found in no dictionary carry "3" and so go to psCreateMater.
                    Select Case SanCodeSet.Prop
                        Case "4"
                            psCreateSan(Sansik, Code, Name, Size, Unit, SanSeq, TmpPath)
                        Case "5"
                            psCreateList(Sansik, Code, Name, Size, Unit, SanSeq, TmpPath)
                        Case "3"
                            psCreateMater(Sansik, Code, Name, Size, Unit, SanSeq, TmpPath)
                    End Select
                End If
            End If
        Next

        gsProgress(Me, 100)

    End Sub

    ''' <summary>
    ''' Resolves a code by cache first, then by an sIndex3 seek in gDicRS, gSubRS, gSanRS and
    ''' gSubSanRS in that order; the first match wins. Every result is cached, including the blank
    ''' set for a miss, so each code is looked up at most once per psReg call.
    ''' </summary>
    Private Function GetCodeNameSet(ByVal Code As String) As _CodeNameSet
        If _MasterDictionary.ContainsKey(Code) Then
            Return _MasterDictionary(Code)
        End If

        gDicRS.Index = "sIndex3"
        gDicRS.Seek("=", Code)
        If gDicRS.NoMatch Then
            gSubRS.Index = "sIndex3"
            gSubRS.Seek("=", Code)
            If gSubRS.NoMatch Then
                gSanRS.Index = "sIndex3"
                gSanRS.Seek("=", Code)
                If gSanRS.NoMatch Then
                    gSubSanRS.Index = "sIndex3"
                    gSubSanRS.Seek("=", Code)
                    If gSubSanRS.NoMatch Then
                        Dim NewSet1 As New _CodeNameSet(Nothing)
                        _MasterDictionary.Add(Code, NewSet1)
                        Return NewSet1
                    Else
                        Dim NewSet1 As New _CodeNameSet(gSubSanRS)
                        _MasterDictionary.Add(Code, NewSet1)
                        Return NewSet1
                    End If
                Else
                    Dim NewSet1 As New _CodeNameSet(gSanRS)
                    _MasterDictionary.Add(Code, NewSet1)
                    Return NewSet1
                End If
            Else
                Dim NewSet1 As New _CodeNameSet(gSubRS)
                _MasterDictionary.Add(Code, NewSet1)
                Return NewSet1
            End If
        Else

            Dim NewSet1 As New _CodeNameSet(gDicRS)
            _MasterDictionary.Add(Code, NewSet1)
            Return NewSet1
        End If


    End Function

    ''' <summary>
    ''' Multi-select DWG picker. Cancel returns a one-element array holding an empty string, which
    ''' pfRun checks in place of an empty array.
    ''' </summary>
    Private Function pfFileOpen() As String()
        Dim dlg As OpenFileDialog

        dlg = New OpenFileDialog()
        dlg.Multiselect = True
        dlg.Title = "캐드파일 열기"
        dlg.Filter = "AutoCAD 도면(*.dwg)|*.dwg"

        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
            pfFileOpen = New String() {""}
        Else
            pfFileOpen = dlg.FileNames
        End If

    End Function

    ''' <summary>
    ''' Copies the gSubSanRS row for sCode into gSanRS at root path "\" with the next 화면순서, then
    ''' passes "\code\" as both bookmark and formula to gsPutBufferLoop on sIndex1. The Seek result
    ''' is not checked; the only caller reaches here after gSubSanRS matched the code.
    ''' </summary>
    Private Sub psPickUpSan(ByVal sCode As String)
        gSubSanRS.Index = "sIndex3"
        gSubSanRS.Seek("=", sCode)

        gSanRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gSubSanRS, gSanRS)
        gSanRS.Fields("화면순서").Value = gSanRS.RecordCount + 1
        gSanRS.Fields("경로명").Value = "\"
        gSanRS.Update(1, False)

        Dim LoopBookmark As String = "\" & sCode & "\"
        Dim Formula1 As String = "\" & sCode & "\"
        gSubSanRS.Index = "sIndex1"
        gsPutBufferLoop(gSubSanRS, gSanRS, LoopBookmark, Formula1)

    End Sub

    ''' <summary>
    ''' Same as psPickUpSan for list items, but the gSubListRS row is copied into both gListRS and
    ''' gDicRS at root path "\".
    ''' </summary>
    Private Sub psPickUpList(ByVal ItemCode As String)
        gSubListRS.Index = "sIndex3"
        gSubListRS.Seek("=", ItemCode)

        gListRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gSubListRS, gListRS)
        gListRS.Fields("화면순서").Value = gListRS.RecordCount + 1
        gListRS.Fields("경로명").Value = "\"
        gListRS.Update(1, False)

        gDicRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gSubListRS, gDicRS)
        gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
        gDicRS.Fields("경로명").Value = "\"
        gDicRS.Update(1, False)

        Dim Formula1 As String = "\" & ItemCode & "\"
        Dim LoopBookmark As String = "\" & ItemCode & "\"

        gSubListRS.Index = "sIndex1"
        gsPutBufferLoop(gSubListRS, gListRS, LoopBookmark, Formula1)

    End Sub

    ''' <summary>
    ''' Copies the gSubRS row for ItemCode into gDicRS at root path "\"; psCreateMater calls it only
    ''' after gSubRS matched.
    ''' </summary>
    Private Sub psPickUpMater(ByVal ItemCode As String)
        gSubRS.Index = "sIndex3"
        gSubRS.Seek("=", ItemCode)

        gDicRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gSubRS, gDicRS)
        gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
        gDicRS.Fields("경로명").Value = "\"
        gDicRS.Update(1, False)

    End Sub

    ''' <summary>
    ''' Registers a type-4 row under Path. Seek order: gSanRS, then gSubSanRS, otherwise a new row.
    ''' A row at Path with the same code is extended by appending the formula. Any match whose 속성
    ''' does not start with "+\4" falls through to NEXT_CODE. 수량 is always gfTextCalc of the formula
    ''' rounded to _SanFormat digits.
    ''' </summary>
    Private Sub psCreateSan(ByVal Formula As String, ByVal ItemCode As String, ByVal Name As String, ByVal Size As String, ByVal Unit As String, ByVal Sort As Integer, ByVal Path As String)
        Dim tNewCode As String = ""
        Dim Sansik As String
        Dim SanDef As Double

        gSanRS.Index = "sIndex3"
        gSanRS.Seek("=", ItemCode)

        ' 산출사전에 있는 경우
        If gSanRS.NoMatch = False Then GoTo 품셈검사

        gSubSanRS.Index = "sIndex3"
        gSubSanRS.Seek("=", ItemCode)

        ' 메인사전에 있는 경우
        If gSubSanRS.NoMatch = False Then GoTo 하위품셈검사

        ' 여기서주의: Pick-up코드가 아닐때
NEXT_CODE:
        ' 사전에 선 등록/ 사전처리
        '======================================
        If _CodeCreateOption Then
            ' The drawing's code is reused as is; otherwise rule key 4 supplies a new code,
            ' matching the type character.
            tNewCode = ItemCode
        Else

            tNewCode = gfGetNewItemCode(gAddRuleKeys(4).Head, gAddRuleKeys(4).FullLength, tNewCode)
        End If


        gMainSanRS.AddNew()

        gMainSanRS.Fields("자재코드").Value = tNewCode
        gMainSanRS.Fields("공종코드").Value = ""
        gMainSanRS.Fields("명칭").Value = Name
        gMainSanRS.Fields("규격").Value = Size
        gMainSanRS.Fields("단위").Value = Unit
        Sansik = Formula
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("비고").Value = ""
        gMainSanRS.Fields("재료할증").Value = 0
        gMainSanRS.Fields("노임할증").Value = 0
        gMainSanRS.Fields("화면순서").Value = Sort
        gMainSanRS.Fields("경로명").Value = Path
        gMainSanRS.Fields("속성").Value = "+\4\1\1\1\1"

        ' 산출사전
        gSanRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gMainSanRS, gSanRS)
        gSanRS.Fields("산식").Value = ""
        gSanRS.Fields("수량").Value = 0
        gSanRS.Fields("경로명").Value = "\"
        gSanRS.Fields("화면순서").Value = gSanRS.RecordCount + 1

        ' 메인사전
        gSanRS.Update(1, False)
        gMainSanRS.Update(1, False)
        Exit Sub

하위품셈검사:
        If Not gSubSanRS.Fields("속성").Value.ToString.StartsWith("+\4") Then
            GoTo NEXT_CODE
        End If

        ' After the copy into gSanRS, re-seeking positions gSanRS on the new row so it can be the
        ' template for the project row.
        psPickUpSan(ItemCode)
        gSanRS.Index = "sIndex3"
        gSanRS.Seek("=", ItemCode)

        gMainSanRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gSanRS, gMainSanRS)
        Sansik = Formula
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("화면순서").Value = Sort
        gMainSanRS.Fields("경로명").Value = Path
        gMainSanRS.Update(1, False)
        Exit Sub

품셈검사:
        If Not gSanRS.Fields("속성").Value.ToString.StartsWith("+\4") Then GoTo NEXT_CODE
        gMainSanRS.Index = "sIndex1"
        ' sIndex1 is keyed by path then code, so a match means this code is already registered
        ' under this exact path.
        gMainSanRS.Seek("=", Path, ItemCode)

        If gMainSanRS.NoMatch = True Then ' 사전에 없으면
            gMainSanRS.AddNew()
            Common.Database.DaoProcClr.CopyRecordDefault(gSanRS, gMainSanRS)
            Sansik = Formula
            gMainSanRS.Fields("산식").Value = Sansik
            SanDef = gfTextCalc(Sansik, False)
            gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
            gMainSanRS.Fields("화면순서").Value = Sort
            gMainSanRS.Fields("경로명").Value = Path
            gMainSanRS.Update(1, False)
            Exit Sub
        End If

        ' An existing row of another type at this path is not merged; a new row is made under
        ' NEXT_CODE instead.
        If Not gMainSanRS.Fields("속성").Value.ToString.StartsWith("+\4") Then GoTo NEXT_CODE
        gMainSanRS.Edit()
        ' Formulas for the same code and path are merged as old + newline + new, e.g. "A" and "B"
        ' become "A+" vbLf "B", and the quantity is recalculated from the whole text.
        Sansik = gMainSanRS.Fields("산식").Value & "+" & vbLf & Formula

        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Update(1, False)
    End Sub

    ''' <summary>
    ''' Same three-way flow as psCreateSan for type-5 rows: gListRS, then gSubListRS, otherwise new.
    ''' New rows are also added to gDicRS, and a row must start with "+\5" to be reused.
    ''' </summary>
    Private Sub psCreateList(ByVal sSansik As String, ByVal tCode As String, ByVal tName As String, ByVal tSize As String, ByVal tUnit As String, ByVal tSort As Integer, ByVal tPath As String)
        Dim NewCode As String = ""
        Dim Sansik As String
        Dim SanDef As Double

        gListRS.Index = "sIndex3"
        gListRS.Seek("=", tCode)

        ' 일목에 있는 경우
        If gListRS.NoMatch = False Then GoTo 일목검사

        gSubListRS.Index = "sIndex3"
        gSubListRS.Seek("=", tCode)

        ' 메인사전에 있는 경우
        If gSubListRS.NoMatch = False Then GoTo 하위일목검사

        '여기서주의: Pick-up코드가 아닐때
NEXT_CODE:
        ' 사전에 선 등록/ 사전처리
        '======================================
        If _CodeCreateOption Then
            NewCode = tCode
        Else

            ' Rule key 5 supplies the new code when the drawing code is not reused.
            NewCode = gfGetNewItemCode(gAddRuleKeys(5).Head, gAddRuleKeys(5).FullLength, NewCode)
        End If


        gMainSanRS.AddNew()

        gMainSanRS.Fields("자재코드").Value = NewCode
        gMainSanRS.Fields("공종코드").Value = ""
        gMainSanRS.Fields("명칭").Value = tName
        gMainSanRS.Fields("규격").Value = tSize
        gMainSanRS.Fields("단위").Value = tUnit
        Sansik = sSansik
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("비고").Value = ""
        gMainSanRS.Fields("재료할증").Value = 0
        gMainSanRS.Fields("노임할증").Value = 0
        gMainSanRS.Fields("화면순서").Value = tSort
        gMainSanRS.Fields("경로명").Value = tPath
        gMainSanRS.Fields("속성").Value = "+\5\1\1\1\1"

        ' 일목
        gListRS.AddNew()
        gDicRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gMainSanRS, gListRS)
        Common.Database.DaoProcClr.CopyRecordDefault(gMainSanRS, gDicRS)
        gListRS.Fields("수량").Value = 0
        gListRS.Fields("경로명").Value = "\"
        gListRS.Fields("화면순서").Value = gListRS.RecordCount + 1
        gDicRS.Fields("수량").Value = 0
        gDicRS.Fields("경로명").Value = "\"
        gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1

        gListRS.Update(1, False)
        gDicRS.Update(1, False)
        gMainSanRS.Update(1, False)
        Exit Sub

하위일목검사:
        If Not gSubListRS.Fields("속성").Value.ToString.StartsWith("+\5") Then
            GoTo NEXT_CODE
        End If

        ' psPickUpList adds the item to both gListRS and gDicRS; gListRS is then re-positioned on
        ' it as the template.
        psPickUpList(tCode)
        gListRS.Index = "sIndex3"
        gListRS.Seek("=", tCode)

        gMainSanRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gListRS, gMainSanRS)
        Sansik = sSansik
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("화면순서").Value = tSort
        gMainSanRS.Fields("경로명").Value = tPath
        gMainSanRS.Update(1, False)
        Exit Sub

일목검사:
        If Not gListRS.Fields("속성").Value.ToString.StartsWith("+\5") Then GoTo NEXT_CODE
        gMainSanRS.Index = "sIndex1"
        ' A match means the code already sits under this path; its formula is extended below when
        ' its type agrees.
        gMainSanRS.Seek("=", tPath, tCode)

        If gMainSanRS.NoMatch = True Then ' 사전에 없으면
            gMainSanRS.AddNew()
            Common.Database.DaoProcClr.CopyRecordDefault(gListRS, gMainSanRS)
            Sansik = sSansik
            gMainSanRS.Fields("산식").Value = Sansik
            SanDef = gfTextCalc(Sansik, False)
            gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
            gMainSanRS.Fields("화면순서").Value = tSort
            gMainSanRS.Fields("경로명").Value = tPath
            gMainSanRS.Update(1, False)
            Exit Sub
        End If

        If Not gMainSanRS.Fields("속성").Value.ToString.StartsWith("+\5") Then GoTo NEXT_CODE
        gMainSanRS.Edit()
        ' Appends the new formula as in psCreateSan and recalculates the total quantity from the
        ' joined text.
        Sansik = gMainSanRS.Fields("산식").Value & "+" & vbLf & sSansik

        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Update(1, False)
    End Sub

    ''' <summary>
    ''' Same three-way flow for type-3 rows, using gDicRS then gSubRS; rows here carry 속성 starting
    ''' with "-\3" instead of "+".
    ''' </summary>
    Private Sub psCreateMater(ByVal sSansik As String, ByVal tCode As String, ByVal tName As String, ByVal tSize As String, ByVal tUnit As String, ByVal tSort As Integer, ByVal tPath As String)
        Dim NewCode As String = ""
        Dim SanDef As Double

        Dim Sansik As String

        gDicRS.Index = "sIndex3"
        gDicRS.Seek("=", tCode)

        ' 사전에 있는 경우
        If gDicRS.NoMatch = False Then GoTo 사전검사

        gSubRS.Index = "sIndex3"
        gSubRS.Seek("=", tCode)

        ' 메인사전에 있는 경우
        If gSubRS.NoMatch = False Then GoTo 하위사전검사

        '여기서주의: Pick-up코드가 아닐때
NEXT_CODE:
        ' 사전에 선 등록/ 사전처리
        '======================================
        If _CodeCreateOption Then
            NewCode = tCode
        Else

            ' Rule key 3 supplies the new code, matching the type character.
            NewCode = gfGetNewItemCode(gAddRuleKeys(3).Head, gAddRuleKeys(3).FullLength, NewCode)
        End If

        gMainSanRS.AddNew()

        gMainSanRS.Fields("자재코드").Value = NewCode
        gMainSanRS.Fields("공종코드").Value = ""
        gMainSanRS.Fields("명칭").Value = tName
        gMainSanRS.Fields("규격").Value = tSize
        gMainSanRS.Fields("단위").Value = tUnit
        Sansik = sSansik
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("비고").Value = ""
        gMainSanRS.Fields("재료할증").Value = 0
        gMainSanRS.Fields("노임할증").Value = 0
        gMainSanRS.Fields("화면순서").Value = tSort
        gMainSanRS.Fields("경로명").Value = tPath
        gMainSanRS.Fields("속성").Value = "-\3\1\1\1\1"

        ' The dictionary copy keeps the formula and quantity of the project row but moves to root
        ' path with the next 화면순서.
        gDicRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gMainSanRS, gDicRS)
        gDicRS.Fields("경로명").Value = "\"
        gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
        gDicRS.Update(1, False)
        gMainSanRS.Update(1, False)
        Exit Sub

하위사전검사:
        If Not gSubRS.Fields("속성").Value.ToString.StartsWith("-\3") Then
            GoTo NEXT_CODE
        End If

        ' Copies the main-dictionary row into gDicRS, then re-seeks gDicRS so it serves as the
        ' template for the project row.
        psPickUpMater(tCode)
        gDicRS.Index = "sIndex3"
        gDicRS.Seek("=", tCode)

        gMainSanRS.AddNew()
        Common.Database.DaoProcClr.CopyRecordDefault(gDicRS, gMainSanRS)
        Sansik = sSansik
        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Fields("화면순서").Value = tSort
        gMainSanRS.Fields("경로명").Value = tPath
        gMainSanRS.Update(1, False)
        Exit Sub

사전검사:
        If Not gDicRS.Fields("속성").Value.ToString.StartsWith("-\3") Then GoTo NEXT_CODE
        gMainSanRS.Index = "sIndex1"
        ' Path plus code on sIndex1 detects an existing row for this code at this path.
        gMainSanRS.Seek("=", tPath, tCode)

        If gMainSanRS.NoMatch = True Then ' 사전에 없으면
            gMainSanRS.AddNew()
            Common.Database.DaoProcClr.CopyRecordDefault(gDicRS, gMainSanRS)
            Sansik = sSansik
            gMainSanRS.Fields("산식").Value = Sansik
            SanDef = gfTextCalc(Sansik, False)
            gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
            gMainSanRS.Fields("화면순서").Value = tSort
            gMainSanRS.Fields("경로명").Value = tPath
            gMainSanRS.Update(1, False)
            Exit Sub
        End If

        If Not gMainSanRS.Fields("속성").Value.ToString.StartsWith("-\3") Then GoTo NEXT_CODE
        gMainSanRS.Edit()
        ' Appends the formula and recomputes the quantity, as in the other psCreate* routines.
        Sansik = gMainSanRS.Fields("산식").Value & "+" & vbLf & sSansik

        gMainSanRS.Fields("산식").Value = Sansik
        SanDef = gfTextCalc(Sansik, False)
        gMainSanRS.Fields("수량").Value = Common.MathF.Round(CDec(SanDef), _SanFormat, Common.MathF.RoundMode.Normal)
        gMainSanRS.Update(1, False)
    End Sub

    ''' <summary>
    ''' For each "|"-separated code found in gSubRS: ensures a dictionary row at root, adds a gSanRS
    ''' row at fPath with the given quantity and formula if none exists, and for "+\5" items ensures
    ''' a root list row plus its buffered children. Codes missing from gSubRS are skipped.
    ''' </summary>
    Private Sub psPickupData(ByVal CodeList As String, ByVal fPath As String, ByVal cDouble As Double, ByVal cString As String)
        Dim ItemArray() As String = CodeList.Split("|")
        Dim i As Integer
        Dim ItemCode As String

        For i = 0 To UBound(ItemArray)

            ItemCode = ItemArray(i)
            gSubRS.Index = "sIndex3"
            gSubRS.Seek("=", ItemCode)
            If gSubRS.NoMatch Then GoTo NEXT_ITEM

            ' The first three characters of 속성, e.g. "+\5", decide whether list rows are also
            ' created.
            Dim tProperty As String = gSubRS.Fields("속성").Value.ToString.Substring(0, 3)
            Dim NameArray(0) As String
            NameArray = gfCheckNameSet(ItemCode)

            ' 항목 점검
            gDicRS.Index = "sIndex3"
            gDicRS.Seek("=", ItemCode)
            ' A Visual Basic local declared in a loop without an initializer keeps its value
            ' between iterations, so Pick_Seq numbers added rows 1, 2, 3 across one call.
            Dim Pick_Seq As Integer

            If gDicRS.NoMatch = True Then
                gDicRS.AddNew()
                Common.Database.DaoProcClr.CopyRecordDefault(gSubRS, gDicRS)
                gDicRS.Fields("경로명").Value = "\"
                gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
                gsPrice4Insert(gDicRS)
                gsSetNames(gDicRS, NameArray)

                gDicRS.Update(1, False)
            End If

            ' Re-seeks so gDicRS is positioned on the code whether it already existed or was just
            ' added.
            gDicRS.Seek("=", ItemCode)

            gSanRS.Index = "sIndex1"
            ' sIndex1 takes path and code, so a row is added only if this code is not yet under
            ' fPath.
            gSanRS.Seek("=", fPath, ItemCode)
            If gSanRS.NoMatch Then
                Pick_Seq = Pick_Seq + 1

                gSanRS.AddNew()
                Common.Database.DaoProcClr.CopyRecordDefault(gSubRS, gSanRS)
                gSanRS.Fields("수량").Value = cDouble
                gSanRS.Fields("산식").Value = cString
                gSanRS.Fields("경로명").Value = fPath
                gSanRS.Fields("화면순서").Value = Pick_Seq
                gsSetNames(gSanRS, NameArray)

                gSanRS.Update(1, False)
            End If

            If tProperty = "+\5" Then
                gListRS.Index = "sIndex1"
                ' The list row is looked up at root path "\" only; children are copied by
                ' gsPutBufferLoop only when that row is first created.
                gListRS.Seek("=", "\", ItemCode)
                If gListRS.NoMatch Then

                    gListRS.AddNew()
                    Common.Database.DaoProcClr.CopyRecordDefault(gSubRS, gListRS)
                    gListRS.Fields("화면순서").Value = gListRS.RecordCount + 1
                    gListRS.Fields("경로명").Value = "\"
                    gsSetNames(gListRS, NameArray)

                    gListRS.Update(1, False)

                    Dim Formula1 As String = "\" & ItemCode & "\"
                    Dim LoopBookmark As String = "\" & ItemCode & "\"
                    gSubListRS.Index = "sIndex1"
                    gsPutBufferLoop(gSubListRS, gListRS, LoopBookmark, Formula1)

                End If
            End If
NEXT_ITEM:
        Next
    End Sub

    ''' <summary>
    ''' Restores the default separators, the same values psLoadOption writes when the properties are
    ''' missing.
    ''' </summary>
    Private Sub psDefault()
        txtFileNameNePaser.Text = "@"
        txtFileNameSanPaser.Text = "^"

    End Sub

    ''' <summary>
    ''' One handler serves both browse buttons and picks the target box by the sender's Name; an
    ''' empty result leaves the box unchanged.
    ''' </summary>
    Private Sub btnMainFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMainSubFile.Click, btnMainFile.Click
        Dim FileFullName As String

        Select Case sender.Name
            Case Me.btnMainFile.Name
                FileFullName = gfGetOpenFile(gOpenFileKind.Main)
                ' A nonzero length counts as True, so only a chosen path replaces the text.
                If FileFullName.Length Then
                    txtMainFile.Text = FileFullName
                End If

            Case Me.btnMainSubFile.Name
                FileFullName = gfGetOpenFile(gOpenFileKind.MainSub)
                If FileFullName.Length Then
                    txtMainSubFile.Text = FileFullName
                End If
        End Select
    End Sub

End Class
End Namespace
