' Creates, opens, closes and loads the DAO Access database behind the variable dictionary form.
' pfCreateNewDB writes a new .mdb with four tables (분류, 목록, 변수, 산식) and their indexes, then stores
' its path in _DBName without opening it. psLoad opens whatever _DBName names through pfOpenDB and
' then fills the grids. pfOpenDB and psCloseDB share the _DB handle, the four recordset fields and
' _Opened. psCloseDB skips fields that are already Nothing, so it can be called repeatedly.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Imports cytalia.Common.Configuration
Imports cytalia.Common.Database
Imports cytalia.Common.Environment
Imports cytalia.Common.Math
Imports cytalia.Common.Utility.Array
Imports cytalia.Common.Utility.File

Namespace Sol
Partial Public Class frmVarDic
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' One DAO database handle plus one recordset per table; pfOpenDB fills all five and psCloseDB
	''' releases them in the reverse order.
	''' </summary>
	Private _DB As Microsoft.Office.Interop.Access.Dao.Database 'DB 연결(지역)
	Private _ClassRS As Microsoft.Office.Interop.Access.Dao.Recordset 'DB 연결(지역)
	Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset 'DB 연결(지역)
	Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset 'DB 연결(지역)
	Private _FormulaRS As Microsoft.Office.Interop.Access.Dao.Recordset 'DB 연결(지역)

	''' <summary>
	''' Full path of the current dictionary file; psLoad reads it to decide what to open, and an
	''' empty or Nothing value makes psLoad only reset the grids.
	''' </summary>
	Private _DBName As String

	Private _AppPath As String = SolGlobal.gAppPath    'Application경로

	''' <summary>
	''' Set True only after all four recordsets have opened in pfOpenDB, and cleared by psCloseDB.
	''' </summary>
	Private _Opened As Boolean

	Public WithEvents grdVar As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents grdFormula As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents grdClass As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic


	''' <summary>
	''' Returns True after the file is written and closed; on any exception it shows the message and
	''' returns False, leaving _DBName unchanged. Example: sDicName "A" with _AppPath "C:\App" gives
	''' "C:\App\변수사전\A.mdb".
	''' </summary>
	Private Function pfCreateNewDB(ByVal sDicName As String) As Boolean

		'변수사전 파일 생성 함수

		Try
			'/////DB 파일
			Dim sDBPath$ = _AppPath & "\" & "변수사전"

			If Not IO.Directory.Exists(sDBPath$) Then
				IO.Directory.CreateDirectory(sDBPath$)
			End If

			sDBPath$ = sDBPath$ & "\" & sDicName & ".mdb"

			Dim oNewDB As Microsoft.Office.Interop.Access.Dao.Database 'DB 연결(지역)
			Dim oTDf As Microsoft.Office.Interop.Access.Dao.TableDef
			Dim oINX As Microsoft.Office.Interop.Access.Dao.Index

			' The second argument is DAO's locale string, which fixes the collation used by text
			' indexes; an existing file at sDBPath makes CreateDatabase raise, which ends in the
			' Catch.
			oNewDB = MDB.DaoDBEngine.CreateDatabase(sDBPath$, ";LANGID=0x0412;CP=949;COUNTRY=0", Microsoft.Office.Interop.Access.Dao.DatabaseTypeEnum.dbVersion40)

			'변수사전 테이블 생성
			oTDf = oNewDB.CreateTableDef("분류") 'UDT
			'키,명칭,화면순서
			oTDf.Fields.Append(oTDf.CreateField("키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))
			' Field attributes can only be set before the TableDef is appended, so auto-increment
			' is added here; a new field starts with this bit clear, so + acts like a bitwise Or.
			oTDf.Fields("키").Attributes = oTDf.Fields("키").Attributes + Microsoft.Office.Interop.Access.Dao.FieldAttributeEnum.dbAutoIncrField

			oTDf.Fields.Append(oTDf.CreateField("명칭", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("화면순서", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			' Indexes are added only after the table is appended, by looking the table up through
			' TableDefs by name.
			oNewDB.TableDefs.Append(oTDf)

			Sol.SolDatabase.gsDefaultValueSet(oTDf)
			oTDf = Nothing

			'*****UDT 인덱스 생성
			'키 인덱스
			oINX = oNewDB.TableDefs("분류").CreateIndex("키")
			oINX.Fields = "키"
			oINX.Primary = True
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("분류").Indexes.Append(oINX)
			'명칭 인덱스
			oINX = oNewDB.TableDefs("분류").CreateIndex("명칭")
			oINX.Fields = "명칭"
			oINX.Primary = False
			' Unique with IgnoreNulls: two categories can't share a name, but rows with a null
			' name are left out of the index, so several of them may exist.
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("분류").Indexes.Append(oINX)
			'화면순서
			oINX = oNewDB.TableDefs("분류").CreateIndex("화면순서")
			oINX.Fields = "화면순서"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("분류").Indexes.Append(oINX)

			'///목록 테이블 생성
			oTDf = oNewDB.CreateTableDef("목록") 'UDT
			'분류키,키,명칭,화면순서
			oTDf.Fields.Append(oTDf.CreateField("분류키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oTDf.Fields.Append(oTDf.CreateField("키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))
			oTDf.Fields("키").Attributes = oTDf.Fields("키").Attributes + Microsoft.Office.Interop.Access.Dao.FieldAttributeEnum.dbAutoIncrField

			oTDf.Fields.Append(oTDf.CreateField("명칭", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("화면순서", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oNewDB.TableDefs.Append(oTDf)

			Sol.SolDatabase.gsDefaultValueSet(oTDf)
			oTDf = Nothing

			'*****UDT 인덱스 생성
			'키 인덱스
			oINX = oNewDB.TableDefs("목록").CreateIndex("키")
			oINX.Fields = "키"
			oINX.Primary = True
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("목록").Indexes.Append(oINX)
			'분류키 인덱스
			oINX = oNewDB.TableDefs("목록").CreateIndex("분류키")
			' 분류키 holds the 키 of a 분류 row; no relation object is created, so the database itself
			' doesn't enforce that link.
			oINX.Fields = "분류키"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("목록").Indexes.Append(oINX)
			'명칭 인덱스
			oINX = oNewDB.TableDefs("목록").CreateIndex("명칭")
			oINX.Fields = "명칭"
			oINX.Primary = False
			' Uniqueness spans the whole table, so a list name can't repeat even under different
			' categories.
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("목록").Indexes.Append(oINX)
			'분류키+화면순서
			oINX = oNewDB.TableDefs("목록").CreateIndex("분류키" & "화면순서")
			oINX.Fields = "분류키" & ";" & "화면순서"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("목록").Indexes.Append(oINX)

			'///변수 테이블 생성
			oTDf = oNewDB.CreateTableDef("변수") 'UDT
			'목록키,키,변수 ,명칭,함수,산식,화면순서
			oTDf.Fields.Append(oTDf.CreateField("목록키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oTDf.Fields.Append(oTDf.CreateField("키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))
			oTDf.Fields("키").Attributes = oTDf.Fields("키").Attributes + Microsoft.Office.Interop.Access.Dao.FieldAttributeEnum.dbAutoIncrField

			oTDf.Fields.Append(oTDf.CreateField("변수", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("명칭", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("함수", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("산식", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("화면순서", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oNewDB.TableDefs.Append(oTDf)

			Sol.SolDatabase.gsDefaultValueSet(oTDf)
			oTDf = Nothing

			'*****UDT 인덱스 생성
			'키 인덱스
			oINX = oNewDB.TableDefs("변수").CreateIndex("키")
			oINX.Fields = "키"
			oINX.Primary = True
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("변수").Indexes.Append(oINX)

			'목록키 인덱스
			oINX = oNewDB.TableDefs("변수").CreateIndex("목록키")
			oINX.Fields = "목록키"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("변수").Indexes.Append(oINX)
			'변수 인덱스
			oINX = oNewDB.TableDefs("변수").CreateIndex("변수")
			oINX.Fields = "변수"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("변수").Indexes.Append(oINX)
			'목록키+변수
			oINX = oNewDB.TableDefs("변수").CreateIndex("목록키" & "변수")
			oINX.Fields = "목록키" & ";" & "변수"
			oINX.Primary = False
			' The single 변수 index allows duplicates, but this pair is unique: a variable name may
			' appear in different lists but only once per list, so a second "X" under 목록키 3 fails
			' on insert.
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("변수").Indexes.Append(oINX)
			'목록키+화면순서
			oINX = oNewDB.TableDefs("변수").CreateIndex("목록키" & "화면순서")
			oINX.Fields = "목록키" & ";" & "화면순서"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("변수").Indexes.Append(oINX)

			'///산식 테이블 생성
			oTDf = oNewDB.CreateTableDef("산식") 'UDT
			'목록키,키,요소,부위,명칭,산식,화면순서
			oTDf.Fields.Append(oTDf.CreateField("목록키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oTDf.Fields.Append(oTDf.CreateField("키", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))
			oTDf.Fields("키").Attributes = oTDf.Fields("키").Attributes + Microsoft.Office.Interop.Access.Dao.FieldAttributeEnum.dbAutoIncrField

			oTDf.Fields.Append(oTDf.CreateField("요소", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("부위", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("명칭", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("산식", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText))

			oTDf.Fields.Append(oTDf.CreateField("화면순서", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong))

			oNewDB.TableDefs.Append(oTDf)

			Sol.SolDatabase.gsDefaultValueSet(oTDf)
			oTDf = Nothing

			'*****UDT 인덱스 생성
			'키 인덱스
			oINX = oNewDB.TableDefs("산식").CreateIndex("키")
			oINX.Fields = "키"
			oINX.Primary = True
			oINX.Unique = True
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("산식").Indexes.Append(oINX)

			'목록키 인덱스
			oINX = oNewDB.TableDefs("산식").CreateIndex("목록키")
			oINX.Fields = "목록키"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("산식").Indexes.Append(oINX)
			'목록키+화면순서
			oINX = oNewDB.TableDefs("산식").CreateIndex("목록키" & "화면순서")
			oINX.Fields = "목록키" & ";" & "화면순서"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("산식").Indexes.Append(oINX)
			'요소 인덱스
			oINX = oNewDB.TableDefs("산식").CreateIndex("요소")
			oINX.Fields = "요소"
			oINX.Primary = False
			oINX.Unique = False
			oINX.IgnoreNulls = True
			oNewDB.TableDefs("산식").Indexes.Append(oINX)

			oINX = Nothing
			' The new file is closed here; pfOpenDB opens it later from _DBName.
			oNewDB.Close()

			_DBName = sDBPath

			pfCreateNewDB = True
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical, "오류!")
			pfCreateNewDB = False
		End Try
	End Function


	Private Function pfOpenDB(ByVal sFile As String) As Boolean

		Dim sLdbName$

		' Example: "C:\D\A.mdb" gives "C:\D\A.ldb", the lock file Jet keeps beside an open
		' database.
		sLdbName$ = IO.Path.GetDirectoryName(sFile) & "\" & IO.Path.GetFileNameWithoutExtension(sFile) & ".ldb"

		' If the lock file can be deleted, no process holds it, so it is treated as stale; if
		' deletion fails the file counts as in use and the open stops before the current
		' dictionary is closed, unless that dictionary is the one being reopened.
		If _Opened AndAlso String.Equals(IO.Path.GetFullPath(sFile), IO.Path.GetFullPath(_DBName), StringComparison.OrdinalIgnoreCase) Then
			psCloseDB()
		End If
		If IO.File.Exists(sLdbName$) Then
			Try
				IO.File.Delete(sLdbName$)
			Catch ex As Exception
				MsgBox("'" & sFile & "' 파일이 사용중입니다.", MsgBoxStyle.Information, "변수사전 열기")
				pfOpenDB = False
				Exit Function
			End Try
			' After a stale lock is removed, the current dictionary is closed before
			' gfAchiveNormalMDB receives the file path and an empty second argument.
			psCloseDB()
			gfAchiveNormalMDB(sFile, "")
		End If

		Try
			' Passes this form's Name to gsUnloadFormAll before the handles are released.
			gsUnloadFormAll(Name)

			' Closes whatever is still open; repeating the call is harmless because psCloseDB
			' skips Nothing fields.
			psCloseDB()

			' The upgrade runs on the file before DAO opens it; a False result returns False with
			' the previous dictionary already closed.
			If Not gfUpgradeVarDicDB(sFile) Then
				pfOpenDB = False
				Exit Function
			End If

			_DB = MDB.DaoDBEngine.OpenDatabase(sFile)

			' Opening by table name on a local Access table gives table-type recordsets; if any
			' open fails, the Catch closes those already opened.
			_ClassRS = _DB.OpenRecordset("분류")
			_ListRS = _DB.OpenRecordset("목록")
			_VarRS = _DB.OpenRecordset("변수")
			_FormulaRS = _DB.OpenRecordset("산식")

			' _DBName and _Opened change only after every recordset has opened, so a failed open
			' leaves _Opened False.
			_DBName = sFile

			_Opened = True

			pfOpenDB = True
		Catch ex As Exception
			psCloseDB()

			MessageBox.Show(ex.Message, "변수사전 열기 오류!")
			pfOpenDB = False
		End Try
	End Function


	Private Sub psCloseDB()
		Try
			' Recordsets are closed before the database that owns them.
			If _FormulaRS IsNot Nothing Then _FormulaRS.Close()
			_FormulaRS = Nothing
			If _VarRS IsNot Nothing Then _VarRS.Close()
			_VarRS = Nothing
			If _ListRS IsNot Nothing Then _ListRS.Close()
			_ListRS = Nothing
			If _ClassRS IsNot Nothing Then _ClassRS.Close()
			_ClassRS = Nothing
			If _DB IsNot Nothing Then _DB.Close()
			_DB = Nothing
		Catch ex As Exception
			_FormulaRS = Nothing
			_VarRS = Nothing
			_ListRS = Nothing
			_ClassRS = Nothing
			_DB = Nothing
		End Try

		' Runs on both paths, so the form always counts as closed afterwards.
		_Opened = False
	End Sub


	Private Sub psLoad()
		Dim bRet As Boolean
		Dim sFindListName As String

		' No file chosen: the four grids are reset and nothing is opened.
		If _DBName Is Nothing OrElse _DBName.Length = 0 Then
			psInitGrid(grdClass)
			psInitGrid(grdList)
			psInitGrid(grdVar)
			psInitGrid(grdFormula)
			Exit Sub
		End If

		' A missing file leaves the grids and any open database as they were.
		If Not IO.File.Exists(_DBName) Then
			MsgBox("'" & _DBName & "' 파일이 없습니다.", MsgBoxStyle.Information, "변수사전 열기 오류!")
			Exit Sub
		End If

		If Not pfOpenDB(_DBName) Then Exit Sub

		' Options, caption and the per-grid field properties are loaded before any rows are read.
		psLoadOption()
		psFormCaption()

		psLoadFieldProp_Class()
		psLoadFieldProp_List()
		psLoadFieldProp_Var()
		pfLoadFieldProp_Formula()

		psLoadClass()

		' The pending list name is taken once and cleared, so a later reload doesn't search for it
		' again.
		sFindListName = FindListName
		FindListName = ""

		bRet = pfFindLocateListName(sFindListName)

		' When pfFindLocateListName returns False, the list, variable and formula grids are loaded
		' in that order.
		If Not bRet Then
			psLoadList()
			pfLoadVar()
			pfLoadFormula()
		End If
	End Sub

End Class
End Namespace
