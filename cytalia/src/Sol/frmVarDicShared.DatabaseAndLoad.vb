' Keeps a shared dictionary in an Access .mdb file under the application folder, with the tables
' 분류, 목록 and 변수, and shows them in three linked grids. psLoad creates the file if it is missing,
' opens it with pfOpenDB, and then fills grdClass, grdList and grdVar in that order. Each grid is
' filtered by the key in the selected row of the grid before it. _DB, the three table recordsets
' and _Opened are set together by pfOpenDB and cleared together by psCloseDB. Every loader exits
' at once while _Opened is False.
Imports Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Public Class frmVarDicShared
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Open database and whole-table recordsets; only pfOpenDB sets them, and psCloseDB closes them
	''' and sets them back to Nothing.
	''' </summary>
	Private _DB As Microsoft.Office.Interop.Access.Dao.Database
	Private _ClassRS As Recordset
	Private _ListRS As Recordset
	Private _VarRS As Recordset
	Private _DBName As String
	Private _AppPath As String = SolGlobal.gAppPath    'Application경로
	''' <summary>
	''' True only between a successful pfOpenDB and the next psCloseDB; the grid loaders do nothing
	''' while it is False.
	''' </summary>
	Private _Opened As Boolean

	Public WithEvents grdVar As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents grdClass As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

#Region " 데이터베이스 관련 "
	Private Function pfCreateNewDB() As Boolean
		Try
			Dim sAppPath As String = _AppPath & "\공용변수사전"
			If System.IO.Directory.Exists(sAppPath) = False Then System.IO.Directory.CreateDirectory(sAppPath)
			Dim sDBFileName As String = sAppPath & "\공용변수사전.mdb"
			' An existing file is returned as success without checking its tables; pfOpenDB later
			' passes it through gfUpgradeVarDicDB before opening it. _DBName is set only when a
			' new file is built.
			If System.IO.File.Exists(sDBFileName) = True Then
				pfCreateNewDB = True
				Exit Function
			End If

			' Creates a Jet 4.0 format file with the given locale string; the tables are defined
			' and appended one at a time on this handle, which is closed before returning.
			Dim newdb As Microsoft.Office.Interop.Access.Dao.Database = cytalia.Common.Database.MDB.DaoDBEngine.CreateDatabase(sDBFileName, ";LANGID=0x0412;CP=949;COUNTRY=0", DatabaseTypeEnum.dbVersion40)
			Dim newtbl As TableDef
			Dim newfld As Field
			Dim newidx As Index

			'분류
			newtbl = newdb.CreateTableDef("분류")
            newfld = newtbl.CreateField("키", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newtbl.Fields("키").Attributes = newtbl.Fields("키").Attributes + 16
            newfld = newtbl.CreateField("명칭", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("화면순서", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newdb.TableDefs.Append(newtbl)
			' gsDefaultValueSet runs on each table only after the table has been appended to the
			' database.
			gsDefaultValueSet(newtbl)
            newtbl = Nothing

            ' Indexes are added after the table is appended, and are looked up through TableDefs
            ' by name. 키 is the primary key. 명칭 is unique, so a second row with the same 명칭 is
            ' rejected on insert. IgnoreNulls keeps Null values out of each index.
            newidx = newdb.TableDefs("분류").CreateIndex("키")
            newidx.Fields = "키"
            newidx.Primary = True
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("분류").Indexes.Append(newidx)

            newidx = newdb.TableDefs("분류").CreateIndex("명칭")
            newidx.Fields = "명칭"
            newidx.Primary = False
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("분류").Indexes.Append(newidx)

            newidx = newdb.TableDefs("분류").CreateIndex("화면순서")
            newidx.Fields = "화면순서"
            newidx.Primary = False
            newidx.Unique = False
            newidx.IgnoreNulls = True
            newdb.TableDefs("분류").Indexes.Append(newidx)

            '목록
            newtbl = newdb.CreateTableDef("목록")
            newfld = newtbl.CreateField("분류키", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("키", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newtbl.Fields("키").Attributes = newtbl.Fields("키").Attributes + 16
            newfld = newtbl.CreateField("명칭", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("화면순서", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newdb.TableDefs.Append(newtbl)
			gsDefaultValueSet(newtbl)
            newtbl = Nothing

            newidx = newdb.TableDefs("목록").CreateIndex("키")
            newidx.Fields = "키"
            newidx.Primary = True
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("목록").Indexes.Append(newidx)

            newidx = newdb.TableDefs("목록").CreateIndex("분류키")
            newidx.Fields = "분류키"
            newidx.Primary = False
            newidx.Unique = False
            newidx.IgnoreNulls = True
            newdb.TableDefs("목록").Indexes.Append(newidx)

            newidx = newdb.TableDefs("목록").CreateIndex("명칭")
            newidx.Fields = "명칭"
            newidx.Primary = False
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("목록").Indexes.Append(newidx)

            ' The compound index matches pfLoadList's query, which filters on 분류키 and orders by
            ' 화면순서.
            newidx = newdb.TableDefs("목록").CreateIndex("분류키화면순서")
            newidx.Fields = "분류키;화면순서"
            newidx.Primary = False
            newidx.Unique = False
            newidx.IgnoreNulls = True
            newdb.TableDefs("목록").Indexes.Append(newidx)

            '변수
            newtbl = newdb.CreateTableDef("변수")
            newfld = newtbl.CreateField("목록키", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("키", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newtbl.Fields("키").Attributes = newtbl.Fields("키").Attributes + 16
            newfld = newtbl.CreateField("변수", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("명칭", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("함수", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("산식", DataTypeEnum.dbText)
            newtbl.Fields.Append(newfld)
            newfld = newtbl.CreateField("화면순서", DataTypeEnum.dbLong)
            newtbl.Fields.Append(newfld)
            newdb.TableDefs.Append(newtbl)
			gsDefaultValueSet(newtbl)
            newtbl = Nothing

            newidx = newdb.TableDefs("변수").CreateIndex("키")
            newidx.Fields = "키"
            newidx.Primary = True
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("변수").Indexes.Append(newidx)

            ' In 변수 it is the 변수 column, not 명칭, that must be unique.
            newidx = newdb.TableDefs("변수").CreateIndex("변수")
            newidx.Fields = "변수"
            newidx.Primary = False
            newidx.Unique = True
            newidx.IgnoreNulls = True
            newdb.TableDefs("변수").Indexes.Append(newidx)

            newidx = newdb.TableDefs("변수").CreateIndex("목록키")
            newidx.Fields = "목록키"
            newidx.Primary = False
            newidx.Unique = False
            newidx.IgnoreNulls = True
            newdb.TableDefs("변수").Indexes.Append(newidx)

            newidx = newdb.TableDefs("변수").CreateIndex("목록키화면순서")
            newidx.Fields = "목록키;화면순서"
            newidx.Primary = False
            newidx.Unique = False
            newidx.IgnoreNulls = True
            newdb.TableDefs("변수").Indexes.Append(newidx)

            newidx = Nothing
            ' The handle is closed here so that pfOpenDB can open the file afresh on its own
            ' connection.
            newdb.Close()
            _DBName = sDBFileName

            pfCreateNewDB = True
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Critical, "오류!")
            pfCreateNewDB = False
        End Try
    End Function
    Private Function pfOpenDB() As Boolean
        Dim sDBFileName As String = gAppPath & "\공용변수사전\공용변수사전.mdb"
        Dim sDBFileNameLdb As String = gAppPath & "\공용변수사전\공용변수사전.ldb"

        ' A leftover .ldb lock file is deleted first. If the delete fails, the file is taken as in
        ' use by another process and opening is refused.
        If System.IO.File.Exists(sDBFileNameLdb) = True Then
            Try
                System.IO.File.Delete(sDBFileNameLdb)
            Catch ex As Exception
                MsgBox("'" & sDBFileName & "' 파일이 사용중입니다.", MsgBoxStyle.Information, "공용변수사전 열기")
                pfOpenDB = False
                Exit Function
            End Try

			' After the lock file is removed, this form's own handles are released before
			' gfAchiveNormalMDB is called on the .mdb.
			psCloseDB()
			gfAchiveNormalMDB(sDBFileName, "")
		End If

		Try
			' Any earlier connection is closed first, so calling pfOpenDB again does not leave old
			' recordsets open.
			psCloseDB()

			' If the upgrade step fails, nothing is opened and _Opened stays False.
			If gfUpgradeVarDicDB(sDBFileName) = False Then
				pfOpenDB = False
				Exit Function
			End If

			_DB = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(sDBFileName)
			' Table-type recordsets over whole tables, kept for the form's lifetime; the grid
			' loaders instead run their own SQL on _DB.
			_ClassRS = _DB.OpenRecordset("분류")
			_ListRS = _DB.OpenRecordset("목록")
			_VarRS = _DB.OpenRecordset("변수")
			_DBName = sDBFileName
            _Opened = True

            pfOpenDB = True
        Catch e As Exception
            ' Releases whatever part of the connection was opened before the failure, so _Opened
            ' stays False.
            psCloseDB()
            MessageBox.Show(e.Message, "공용변수사전 열기 오류!")
            pfOpenDB = False
        End Try
    End Function
    ''' <summary>
    ''' Closes the objects in reverse order of opening, recordsets before the database. Each field
    ''' is reset to Nothing, so a second call does nothing.
    ''' </summary>
    Private Sub psCloseDB()
		Try
			If _VarRS Is Nothing = False Then _VarRS.Close()
			_VarRS = Nothing
			If _ListRS Is Nothing = False Then _ListRS.Close()
			_ListRS = Nothing
			If _ClassRS Is Nothing = False Then _ClassRS.Close()
			_ClassRS = Nothing
			If _DB Is Nothing = False Then _DB.Close()
			_DB = Nothing
		Catch e As Exception
            _VarRS = Nothing
            _ListRS = Nothing
            _ClassRS = Nothing
            _DB = Nothing
        End Try
        _Opened = False
    End Sub
#End Region

#Region " 데이터 로드 "
    ''' <summary>
    ''' The order matters: the file must exist before it is opened, field properties are set before
    ''' rows are added, and class is loaded before list before var, because each loader reads the
    ''' selected row of the grid loaded before it.
    ''' </summary>
    Private Sub psLoad()
		If pfCreateNewDB() = False Then Exit Sub
		If pfOpenDB() = False Then Exit Sub
		pfLoadFieldProp_Class()
		pfLoadFieldProp_List()
		pfLoadFieldProp_Var()
		pfLoadClass()
		pfLoadList()
		pfLoadVar()
	End Sub
    Private Sub pfLoadClass()
        If _Opened = False Then Exit Sub
        gGridListing = True
        ' Cutting Rows back to FixedRows clears the old data while keeping the header rows.
        ' gGridListing is raised around every such change.
        grdClass.Rows = grdClass.FixedRows
        gGridListing = False

        Dim sql As String = "Select 키,명칭,화면순서 From 분류 Order By 화면순서"
        Dim rs As Recordset = _DB.OpenRecordset(sql)
        ' A DAO recordset from SQL reports only the rows reached so far. Zero means the query
        ' returned nothing; otherwise MoveLast gives the full count. For example, with 25 rows the
        ' count is 1 at first and 25 after MoveLast, and GetRows(25) returns a 3×25 array indexed
        ' as val(field, row).
        Dim cnt As Integer = rs.RecordCount
        If cnt < 1 Then
            rs.Close()
            rs = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        rs.MoveFirst()
        cnt = rs.RecordCount

        Dim val As Object(,) = rs.GetRows(cnt)
        rs.Close()
        rs = Nothing

        gGridListing = True
        With grdClass
            .Redraw = False
            For i As Integer = 0 To cnt - 1
                ' Tab-separated text fills the columns from the left in SELECT order: 키, 명칭, 화면순서.
                .AddItem(val(0, i) & vbTab & val(1, i) & vbTab & val(2, i))
            Next
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.Direct
        End With
        gGridListing = False
    End Sub
    Private Sub pfLoadList()
        If _Opened = False Then Exit Sub
        gGridListing = True
        grdList.Rows = grdList.FixedRows
        gGridListing = False

        ' With no data row selected, for example on a header row or when grdClass is empty,
        ' grdList stays empty.
        If grdClass.Row < grdClass.FixedRows Then Exit Sub

        Dim idx As Integer = gfGridCol(grdClass, "키")
		' The selected class key is read as cell text from the column that gfGridCol finds for
		' "키", then converted to Integer. Because it is an Integer, only digits can reach the SQL
		' text.
		Dim dbClass As Integer = grdClass.TextMatrix(grdClass.Row, idx)
		Dim sql As String = "Select 분류키,키,명칭,화면순서 From 목록" _
						  & " Where 분류키=" & dbClass _
						  & " Order By 화면순서"
        Dim rs As Recordset = _DB.OpenRecordset(sql)
        Dim cnt As Integer = rs.RecordCount
        If cnt < 1 Then
            rs.Close()
            rs = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        rs.MoveFirst()
        cnt = rs.RecordCount

        Dim val As Object(,) = rs.GetRows(cnt)
        rs.Close()
        rs = Nothing

        gGridListing = True
        With grdList
            .Redraw = False
            For i As Integer = 0 To cnt - 1
                ' Four columns, in SELECT order: 분류키, 키, 명칭, 화면순서.
                .AddItem(val(0, i) & vbTab & val(1, i) & vbTab & val(2, i) & vbTab & val(3, i))
            Next
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.Direct
        End With
        gGridListing = False
    End Sub
    Private Sub pfLoadVar()
        If _Opened = False Then Exit Sub
        gGridListing = True
        grdVar.Rows = grdVar.FixedRows
        gGridListing = False

        If grdList.Row < grdList.FixedRows Then Exit Sub

        Dim idx As Integer = gfGridCol(grdList, "키")
		' Despite its name, dbClass holds the 목록 key of the selected grdList row.
		Dim dbClass As Integer = grdList.TextMatrix(grdList.Row, idx)
		Dim sql As String = "Select 목록키,키,변수,명칭,함수,산식,화면순서" _
						  & " From 변수" _
						  & " Where 목록키=" & dbClass _
						  & " Order By 화면순서"
        Dim rs As Recordset = _DB.OpenRecordset(sql)
        Dim cnt As Integer = rs.RecordCount
        If cnt < 1 Then
            rs.Close()
            rs = Nothing
            Exit Sub
        End If
        rs.MoveLast()
        rs.MoveFirst()
        cnt = rs.RecordCount

        Dim val As Object(,) = rs.GetRows(cnt)
        rs.Close()
        rs = Nothing

        gGridListing = True
        With grdVar
            .Redraw = False
            For i As Integer = 0 To cnt - 1
                ' The leading tab leaves column 0 empty, so the seven fields go into columns 1 to
                ' 7.
                .AddItem(vbTab & val(0, i) & vbTab & val(1, i) & vbTab & val(2, i) & vbTab & val(3, i) & vbTab & val(4, i) & vbTab & val(5, i) & vbTab & val(6, i))
            Next
            ' psInvestigationVar runs twice, once while redraw is off and gGridListing is True,
            ' and once after gGridListing is lowered. It is skipped when the list has no
            ' variables, because of the early exit above.
            psInvestigationVar()
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.Direct
        End With
        gGridListing = False
        psInvestigationVar()
    End Sub
    ''' <summary>
    ''' Strips the grid down to zero rows and columns, fixed ones included, and sets its font.
    ''' Column and header setup is left to later code.
    ''' </summary>
    Private Sub psInitGrid(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        gGridListing = True
        With sGrid
            .SuspendLayout()
            .FontName = "굴림체"
            .FixedCols = 0
            .Cols = 0
            .FixedRows = 0
            .Rows = 0
            .ResumeLayout()
        End With
        gGridListing = False
    End Sub
#End Region

End Class
End Namespace
