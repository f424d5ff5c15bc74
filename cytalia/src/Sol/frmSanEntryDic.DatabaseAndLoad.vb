' Creates, opens, closes and loads an Access database through DAO that holds a three-level
' dictionary: 분류 rows, 목록 rows tied to a 분류 through 분류키, and 사전 rows tied to a 목록 through 목록키.
' pfCreateNewDB builds that schema in a new .mdb under the app folder and stores its path in
' _DBName. pfOpenDB upgrades and opens a file, then keeps one recordset per table in shared
' fields, with _Opened marking that state. psCloseDB clears those fields again. psLoad runs open,
' field properties and grid loading in order, and pfLoadList depends on pfLoadClass having filled
' grdClass.
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access
Imports cytalia.Sol.SolDatabase
Imports cytalia.Common.Database.MDB
Imports cytalia.Sol.SolGrid
Imports cytalia.Sol.SolEvent
Imports cytalia.Sol.SolGlobal
Imports cytalia.Sol.SolDraw
Imports cytalia.Sol.SolSolution
Imports cytalia.Sol.SolControl

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------
    '형태 변수 선언
    '-----------------------------------------------------

    '-----------------------------------------------------
    '산출사전 MDB(mdb) 파일 생성
    '-----------------------------------------------------
    Private Function pfCreateNewDB(ByVal sDicName As String) As Boolean
        ' Any exception, from creating the folder through building indexes, is shown in a message
        ' box and becomes a False result instead of propagating.
        Try
            'App 경로 하위에 산출사전 폴더 만들기 
            Dim sPath = Me._AppPath + "\산출사전"
            If Not System.IO.Directory.Exists(sPath) Then
                System.IO.Directory.CreateDirectory(sPath)
            End If

            'New MDB 파일 생성
            Dim sNewDBFile As String = sPath + "\" + sDicName & ".mdb"
            ' DAO's CreateDatabase raises an error when the file already exists, so reusing a
            ' dictionary name ends in the Catch. The connect string fixes the locale used for
            ' text, and dbVersion40 selects the Jet 4.0 file format.
            Dim aDB = DaoDBEngine.CreateDatabase(sNewDBFile, ";LANGID=0x0412;CP=949;COUNTRY=0", Dao.DatabaseTypeEnum.dbVersion40)

            Dim aDef As Microsoft.Office.Interop.Access.Dao.TableDef

            '-------------------------------------------------------
            With aDB
                '분류
                aDef = .CreateTableDef("분류")
                aDef.Fields.Append(aDef.CreateField("키", Dao.DataTypeEnum.dbLong))
                ' Adding dbAutoIncrField turns 키 into an AutoNumber. DAO only accepts this
                ' attribute while the field is not yet part of an appended table, so it has to
                ' come before TableDefs.Append.
                aDef.Fields("키").Attributes = aDef.Fields("키").Attributes + Dao.FieldAttributeEnum.dbAutoIncrField
                aDef.Fields.Append(aDef.CreateField("명칭", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("화면순서", Dao.DataTypeEnum.dbLong))

                .TableDefs.Append(aDef)
                gsDefaultValueSet(aDef)

                aDef = Nothing

                ' aDef has been released, so the indexes are built on the appended table fetched
                ' again by name.
                Dim aIndex = .TableDefs("분류").CreateIndex("키")
                aIndex.Fields = "키"
                aIndex.Primary = True
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("분류").Indexes.Append(aIndex)

                ' With Unique plus IgnoreNulls, two classes cannot share a non-null name, but
                ' several rows may leave 명칭 empty, since null values are kept out of the index.
                aIndex = .TableDefs("분류").CreateIndex("명칭")
                aIndex.Fields = "명칭"
                aIndex.Primary = False
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("분류").Indexes.Append(aIndex)

                aIndex = .TableDefs("분류").CreateIndex("화면순서")
                aIndex.Fields = "화면순서"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("분류").Indexes.Append(aIndex)

                '목록
                aDef = .CreateTableDef("목록")
                ' 분류키 holds a 분류.키 value, but no relation is defined. Keeping the link consistent
                ' is left to the code that writes rows.
                aDef.Fields.Append(aDef.CreateField("분류키", Dao.DataTypeEnum.dbLong))
                aDef.Fields.Append(aDef.CreateField("키", Dao.DataTypeEnum.dbLong))
                aDef.Fields("키").Attributes = aDef.Fields("키").Attributes + Dao.FieldAttributeEnum.dbAutoIncrField
                aDef.Fields.Append(aDef.CreateField("명칭", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("화면순서", Dao.DataTypeEnum.dbLong))

                .TableDefs.Append(aDef)
                gsDefaultValueSet(aDef)

                aDef = Nothing

                aIndex = .TableDefs("목록").CreateIndex("키")
                aIndex.Fields = "키"
                aIndex.Primary = True
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("목록").Indexes.Append(aIndex)

                aIndex = .TableDefs("목록").CreateIndex("분류키")
                aIndex.Fields = "분류키"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("목록").Indexes.Append(aIndex)

                aIndex = .TableDefs("목록").CreateIndex("명칭")
                aIndex.Fields = "명칭"
                aIndex.Primary = False
                ' Uniqueness covers the whole 목록 table, not one 분류. The same 명칭 under two
                ' different classes is rejected.
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("목록").Indexes.Append(aIndex)

                ' Matches the Where 분류키 / Order By 화면순서 query in pfLoadList.
                aIndex = .TableDefs("목록").CreateIndex("분류키화면순서")
                aIndex.Fields = "분류키;화면순서"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("목록").Indexes.Append(aIndex)

                '사전
                aDef = .CreateTableDef("사전")
                aDef.Fields.Append(aDef.CreateField("목록키", Dao.DataTypeEnum.dbLong))
                aDef.Fields.Append(aDef.CreateField("자재코드", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("명칭", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("규격", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("단위", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("요소", Dao.DataTypeEnum.dbText))
                aDef.Fields.Append(aDef.CreateField("색상", Dao.DataTypeEnum.dbLong))
                aDef.Fields.Append(aDef.CreateField("산식", Dao.DataTypeEnum.dbText))
                ' The size argument limits 속성 to a single character.
                aDef.Fields.Append(aDef.CreateField("속성", Dao.DataTypeEnum.dbText, 1))
                aDef.Fields.Append(aDef.CreateField("화면순서", Dao.DataTypeEnum.dbLong))

                .TableDefs.Append(aDef)
                gsDefaultValueSet(aDef)

                aDef = Nothing

                ' The pair must be unique, not each part. For example, 자재코드 "A" with 색상 1 and with
                ' 색상 2 can both exist, but a second ("A", 1) row fails on insert.
                aIndex = .TableDefs("사전").CreateIndex("자재코드색상")
                aIndex.Fields = "자재코드;색상"
                aIndex.Primary = False
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("사전").Indexes.Append(aIndex)

                aIndex = .TableDefs("사전").CreateIndex("자재코드")
                aIndex.Fields = "자재코드"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("사전").Indexes.Append(aIndex)

                aIndex = .TableDefs("사전").CreateIndex("목록키")
                aIndex.Fields = "목록키"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("사전").Indexes.Append(aIndex)

                ' Same pair rule as 자재코드색상, applied to 요소 and 색상.
                aIndex = .TableDefs("사전").CreateIndex("요소색상")
                aIndex.Fields = "요소;색상"
                aIndex.Primary = False
                aIndex.Unique = True
                aIndex.IgnoreNulls = True
                .TableDefs("사전").Indexes.Append(aIndex)

                aIndex = .TableDefs("사전").CreateIndex("목록키화면순서")
                aIndex.Fields = "목록키;화면순서"
                aIndex.Primary = False
                aIndex.Unique = False
                aIndex.IgnoreNulls = True
                .TableDefs("사전").Indexes.Append(aIndex)

                aIndex = Nothing
            End With
            '-------------------------------------------------------

            aDB.Close()

            ' The path is recorded only after the new file is built and closed. The file is not
            ' opened here, and _Opened is left unchanged.
            _DBName = sNewDBFile

            pfCreateNewDB = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "오류!")
            pfCreateNewDB = False
        End Try
    End Function
    '-----------------------------------------------------
    '산출사전 MDB(mdb) 파일 Open
    '-----------------------------------------------------
    Private Function pfOpenDB(ByVal sFile As String) As Boolean
        '사용중인지 확인
        Dim sLdbFile As String
        ' Jet keeps its lock file next to the database with the same base name. For example,
        ' D:\a\b.mdb gives D:\a\b.ldb.
        sLdbFile = IO.Path.GetDirectoryName(sFile) + _
                   "\" + IO.Path.GetFileNameWithoutExtension(sFile) + ".ldb"
        ' This form's own open connection keeps the lock file alive. Without closing it first,
        ' reopening the same file would always look busy.
        If _Opened AndAlso String.Equals(_DBName, sFile, StringComparison.OrdinalIgnoreCase) Then
            psCloseDB()
        End If
        If IO.File.Exists(sLdbFile) Then
            'ldb 파일 삭제 - App 종료 후 실행되므로
            Try
                ' The delete fails while another process still holds the lock, and that failure is
                ' the only test for "in use". A successful delete means the lock was left behind,
                ' so the file is passed to gfAchiveNormalMDB before opening.
                IO.File.Delete(sLdbFile)
            Catch ex As Exception
                MsgBox("'" + sFile + "' 파일이 사용중입니다.", MsgBoxStyle.Information, "산출사전 열기")
                pfOpenDB = False
                Exit Function
            End Try

            psCloseDB()
            gfAchiveNormalMDB(sFile, "")
        End If

        '------------------------------------------------------
        Try
            ' Releases whatever dictionary is currently open, so only one database and one set of
            ' recordsets exist at a time.
            psCloseDB()

            '파일 Upgrade
            If gfUpgradeSanEntryDicDB(sFile) = False Then
                pfOpenDB = False
                Exit Function
            End If
            '------------------------------------------------------

            _DB = DaoDBEngine.OpenDatabase(sFile)

            ' These three table recordsets stay open on _DB until psCloseDB runs.
            _ClassRS = _DB.OpenRecordset("분류")
            _ListRS = _DB.OpenRecordset("목록")
            _DicRS = _DB.OpenRecordset("사전")

            _DBName = sFile
            ' _Opened is set last, so it becomes True only after the upgrade, the open and all
            ' three recordsets succeed.
            _Opened = True

            pfOpenDB = True
        Catch ex As Exception
            ' Clears any recordsets or database handle left from a partial open before reporting
            ' the error.
            psCloseDB()
            MessageBox.Show(ex.Message, "산출사전 열기 오류!")
            pfOpenDB = False
        End Try
    End Function
    '-----------------------------------------------------
    '산출사전 MDB(mdb) 파일 Close
    '-----------------------------------------------------
    Private Sub psCloseDB()
        ' Recordsets are closed before the database that owns them. If any Close throws, the Catch
        ' still drops every reference. _Opened ends False on both paths, so a later call with
        ' nothing open only resets the flag.
        Try
            If Not _DicRS Is Nothing Then
                _DicRS.Close()
            End If
            _DicRS = Nothing

            If Not _ListRS Is Nothing Then
                _ListRS.Close()
            End If
            _ListRS = Nothing

            If Not _ClassRS Is Nothing Then
                _ClassRS.Close()
            End If
            _ClassRS = Nothing

            If Not _DB Is Nothing Then
                _DB.Close()
            End If
            _DB = Nothing
        Catch ex As Exception
            _DicRS = Nothing
            _ListRS = Nothing
            _ClassRS = Nothing

            _DB = Nothing
        End Try

        _Opened = False
    End Sub
    '-------------------------------------------------------
    '산출사전 Load
    '-------------------------------------------------------
    Private Sub psLoad()
        ' With no file chosen, the three grids are only initialized and nothing is read.
        If _DBName Is Nothing OrElse _DBName.Length = 0 Then
            psInitGrid(grdClass)
            psInitGrid(grdList)
            psInitGrid(grdDic)
        Else
            ' A missing file only produces the message. The grids keep whatever they showed
            ' before.
            If Not System.IO.File.Exists(_DBName) Then
                MsgBox("'" + _DBName + "' 파일이 없습니다.", MsgBoxStyle.Information, "산출사전 열기 오류!")
            ElseIf pfOpenDB(_DBName) Then
                psFormCaption()

                pfLoadFieldProp_Class()
                pfLoadFieldProp_List()
                pfLoadFieldProp_Dic()

                ' pfLoadList reads the current row of grdClass, so classes must be listed before
                ' lists.
                pfLoadClass()
                pfLoadList()
                pfLoadDic()
            End If
        End If
    End Sub
    '-----------------------------------------------------
    '산출사전 분류 Load
    '-----------------------------------------------------
    Private Sub pfLoadClass()
        Dim aSQL As String
        Dim aRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim aGrid As C1FlexGridClassic
        Dim I, aRows As Integer
        Dim aVal(,) As Object

        If Me._Opened = False Then Exit Sub

        '----------------------------------------------
        'Grid 초기화
        '----------------------------------------------
        gGridListing = True
        ' Setting Rows to FixedRows removes every data row and keeps the header rows.
        Me.grdClass.Rows = Me.grdClass.FixedRows
        gGridListing = False
        '-----------------------------------------------------
        aSQL = "Select 키,명칭,화면순서 From 분류 Order By 화면순서"
        aRS = _DB.OpenRecordset(aSQL)
        ' A freshly opened DAO recordset counts only the records visited so far. This value is
        ' therefore 0 when the query returns nothing and at least 1 otherwise, which is enough for
        ' the empty check.
        aRows = aRS.RecordCount
        If aRows < 1 Then
            aRS.Close()
            aRS = Nothing : Exit Sub
        End If

        ' Moving to the last record makes RecordCount the full total. For example, with 5 classes
        ' the count reads 1 before MoveLast and 5 after it.
        aRS.MoveLast() : aRS.MoveFirst()
        aRows = aRS.RecordCount
        ' GetRows returns an array indexed as (field, row). Column 0 is 키, 1 is 명칭 and 2 is 화면순서,
        ' in the order of the Select list.
        aVal = aRS.GetRows(aRows)
        aRS.Close()
        aRS = Nothing

        gGridListing = True

        aGrid = Me.grdClass
        ' Turning redraw off avoids repainting the grid for every added row.
        aGrid.Redraw = RedrawSettings.flexRDNone

        For I = 0 To aRows - 1
            ' AddItem splits the tab-separated text into cells from the first column on, so the
            ' grid's column order must match the Select list. A Null field concatenated with &
            ' becomes empty text.
            aGrid.AddItem(aVal(0, I) & vbTab & aVal(1, I) & vbTab & aVal(2, I))
        Next I

        aGrid.Redraw = RedrawSettings.flexRDDirect
        aGrid = Nothing

        gGridListing = False
    End Sub
    '-----------------------------------------------------
    '산출사전 목록 Load
    '-----------------------------------------------------
    Private Sub pfLoadList()
        Dim aSQL As String
        Dim aRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim aGrid As C1FlexGridClassic
        Dim I, aRows, aRow, aKey As Integer
        Dim aVal(,) As Object

        If Me._Opened = False Then Exit Sub

        '----------------------------------------------
        'Grid 초기화
        '----------------------------------------------
        gGridListing = True
        ' The list grid is emptied before the class row is checked, so it stays empty when no
        ' class row is selected.
        Me.grdList.Rows = Me.grdList.FixedRows
        gGridListing = False

        '-----------------------------------------------------

        aRow = Me.grdClass.Row
        ' A current row inside the header area means no class is selected.
        If aRow < Me.grdClass.FixedRows Then Exit Sub

        ' The 키 cell must hold a number, or CInt throws.
        aKey = CInt(Me.grdClass.TextMatrix(aRow, gfGridCol(Me.grdClass, "키")))

        ' aKey is an Integer, so the key is placed into the SQL as a plain number.
        aSQL = "Select 분류키,키,명칭,화면순서 From 목록" + _
               " Where 분류키=" + CStr(aKey) + _
               " Order By 화면순서"
        aRS = _DB.OpenRecordset(aSQL)
        aRows = aRS.RecordCount
        If aRows < 1 Then
            aRS.Close()
            aRS = Nothing : Exit Sub
        End If

        ' Same count handling as in pfLoadClass: the first RecordCount only tells whether any row
        ' exists.
        aRS.MoveLast() : aRS.MoveFirst()
        aRows = aRS.RecordCount
        aVal = aRS.GetRows(aRows)
        aRS.Close()
        aRS = Nothing

        gGridListing = True
        aGrid = Me.grdList
        aGrid.Redraw = RedrawSettings.flexRDNone

        For I = 0 To aRows - 1
            ' Four columns are written here, including 분류키, so grdList must have its columns laid
            ' out as 분류키, 키, 명칭 and 화면순서.
            aGrid.AddItem(aVal(0, I) & vbTab & aVal(1, I) & vbTab & aVal(2, I) & vbTab & aVal(3, I))
        Next I

        aGrid.Redraw = RedrawSettings.flexRDDirect
        aGrid = Nothing
        gGridListing = False
    End Sub
End Class
End Namespace
