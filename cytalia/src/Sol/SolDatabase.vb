' Sets up and opens the Jet (DAO) databases the program works on, and holds the shared helpers
' that read and write them. gsSolPathStandBy builds the working folders and a Config.mdb whose
' database-level properties are copied into globals. OpenSolDB checks a project MDB and opens it
' into global recordsets, then gfOpenSolSubDB opens the dictionary MDB into a second set;
' gsCloseMainDB and gsCloseSubDB release them. The code-generation, colouring and lookup helpers
' all work on those global recordsets, so they need both databases open first. Most of them set a
' recordset's Index and move it with Seek, so they leave its index and current record changed for
' other callers. Other helpers compact MDB files and copy the per-field caption, width, hidden,
' alignment and format properties onto grid columns.
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
	Module SolDatabase
#Region "초기화 Routine"
		''' <summary>
		''' Startup step. gsPathReady must run first because it sets gConfigName, which both the
		''' compaction and gsCreateConfig use. If Deleting the Config.ldb lock file or compacting
		''' fails, the error is swallowed and the config is still created or opened.
		''' </summary>
		Public Sub gsSolPathStandBy()
			Dim NewConfigName As String

			gsPathReady()										'가이드 경로설정

			' The lock file name sits next to Config.mdb in gAppPath.
			NewConfigName = gAppPath & "\Config.ldb"			'가이드파일 지우기
			If IO.File.Exists(NewConfigName) Then
				Try
					IO.File.Delete(NewConfigName)
					' Compaction runs only after the lock file was deleted; if Delete throws,
					' compaction is skipped.
					gfAchiveNormalMDB(gConfigName)
				Catch
				End Try
			End If
			' Runs whatever happened above, so the config file and its default properties always
			' exist after startup.
			gsCreateConfig(gConfigName)							'환경파일 만들기(기본사항)
		End Sub
		''' <summary>
		''' Sets the global paths and creates any missing subfolder; Dir returns "" when no
		''' directory of that name exists. gAddPath and the 공사 folder are the same path.
		''' </summary>
		Public Sub gsPathReady()
			gTreeLabel = 3
			gConfigName = gAppPath & "\Config.mdb"				'솔 환경파일 경로
			gAddPath = gAppPath & "\공사"						'솔 기본경로와 동일
			If Dir(gAppPath & "\공사", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\공사")				'공사폴드
			If Dir(gAppPath & "\사전", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\사전")				'사전폴드
			If Dir(gAppPath & "\임시", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\임시")				'임시폴드
			If Dir(gAppPath & "\백업", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\백업")				'백업폴드
			If Dir(gAppPath & "\샘플", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\샘플")				'샘플폴드
			If Dir(gAppPath & "\엑셀", FileAttribute.Directory) = "" Then MkDir(gAppPath & "\엑셀")				'엑셀폴드
			gDicPath = gAppPath & "\사전"										'사전경로
			gTmpPath = gAppPath & "\임시"										'임시폴드
			gBakPath = gAppPath & "\백업"										'백업폴드
		End Sub
		''' <summary>
		''' Fills gKindCountList with the candidate suffixes that gfGetNewKindCode and
		''' gfGetNewKindSanCode try in order. Indexes 0..98 hold "01".."99", so number n sits at
		''' index n-1. Indexes 99..774 hold the strings ColumntoAlpha returns for 27..702, so column
		''' number c sits at index c+72 (27 → 99, 702 → 774). The array must therefore hold at least
		''' 775 entries.
		''' </summary>
		Public Sub gsKindCountListInit()
			Dim iCount As Integer = -1, i As Integer
			For i = 1 To 99
				iCount = iCount + 1
				gKindCountList(iCount) = Format(i, "00")
			Next
			For i = 27 To 702
				iCount = iCount + 1
				Dim ColumnName As String = Common.Excel.ColumntoAlpha(i)
				gKindCountList(iCount) = ColumnName
			Next
		End Sub
		''' <summary>
		''' True only when the file opens and has an MInformation database property; any open or
		''' read error gives False.
		''' </summary>
		Public Function gfIsOldSolDB(fname As String) As Boolean
			Dim tDB As DAO.Database
			Try
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(fname)
				Dim HasInfo As Boolean = gfIsThere(tDB.Properties, "MInformation")
				tDB.Close() : tDB = Nothing
				Return HasInfo
			Catch
				Return False
			End Try
		End Function
		''' <summary>
		''' Loads the nine item-code rules into gAddRuleKeys(0..8) from Config.mdb, opened
		''' read-only. Each value has the form "length|head". When a property is missing, the
		''' matching default in PropValues is used in memory but is not written back. Any parse
		''' error shows a message and returns False, and Finally closes the database in every case.
		''' </summary>
		Public Function gfItemAddRuleRead() As Boolean
			' Falls back to the default config path when gsPathReady has not set one yet.
			If gConfigName Is Nothing OrElse gConfigName.Length = 0 Then gConfigName = gAppPath & "\Config.mdb"						'솔 환경파일 경로(기본경로로)
			If Not IO.File.Exists(gConfigName) Then												'파일확인!
				MessageBox.Show("솔2012 환경파일(Config.mdb)이 없습니다.", "환경읽기")
				Return False
			End If
			Dim tDB As DAO.Database
			Try
				' Arguments are exclusive = False and read-only = True.
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(gConfigName, False, True)
			Catch ex As Exception											'에러 - 속성 입력/파일오픈 에러
				MessageBox.Show(ex.Message, "환경읽기")
				Return False
			End Try
			Try
				' PropNames, PropValues and gAddRuleKeys are parallel: index i of each describes
				' the same rule.
				Dim PropNames() As String = {"MCreate_Kind", "MCreate_SanKind", "MCreate_General", "MCreate_SanPack", "MCreate_Pack", "MCreate_Tag", "MCreate_Duct", "MCreate_Duct1", "MCreate_Drain"}		'2015.12.15 덕트 속성추가, Drain속성추가
				Dim PropValues() As String = {"2", "2", 11 & "|900100", 11 & "|009100", 11 & "|569500", "4|", 11 & "|009200", 11 & "|009300", 11 & "|009400"}

				Dim i As Integer
				For i = 0 To PropNames.Length - 1
					Dim tStrs() As String
					If gfIsThere(tDB.Properties, PropNames(i)) Then
						' Example: "11|900100" splits into {"11","900100"}, and "4|" into
						' {"4",""}.
						tStrs = CStr(tDB.Properties(PropNames(i)).Value).Split("|")
					Else
						tStrs = PropValues(i).Split("|")
					End If
					' Val reads the leading number, so "11" gives 11 and an empty string gives 0.
					gAddRuleKeys(i).FullLength = Val(tStrs(0))									'키값설정 |=전체길이, ㎥=헤드명(2012 Config 예: 12|010001)
					' Rules 0 and 1 are plain counts such as "2" with no head part. Every later
					' rule needs a "|", or tStrs(1) throws and the method returns False.
					If i > 1 Then
						gAddRuleKeys(i).Head = tStrs(1)
					Else
						gAddRuleKeys(i).Head = ""
					End If
				Next
				Return True
			Catch ex As Exception
				MessageBox.Show(ex.Message, "환경읽기")
				Return False
			Finally
				tDB.Close() : tDB = Nothing
			End Try
		End Function
		''' <summary>
		''' Creates Config.mdb when it is absent, otherwise opens it, then appends every missing
		''' property with its default and copies several values into globals. The existence test
		''' uses cName, but creating and opening use gConfigName. These agree only when the caller
		''' passes gConfigName, as gsSolPathStandBy does.
		''' </summary>
		Public Sub gsCreateConfig(ByVal cName As String)									'LDB->MDB변환후 읽기
			'기존환경(SCM, INI)에서 MDB로...
			Dim LateProp() As String = {""}										'기본속성 함수내에서 항목추가시 꼭 추가!!
			Dim tDB As DAO.Database													'환경 속성
			' The ReadOnly, Hidden and System attributes let Dir also find the file when it
			' carries those flags.
			If Dir(cName, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System) = "" Then
				' The connect string sets Korean language id 0x0412 and code page 949; dbVersion40
				' makes a Jet 4.0 file.
				tDB = Common.Database.MDB.DaoDBEngine.CreateDatabase(gConfigName, ";LANGID=0x0412;CP=949;COUNTRY=0", DAO.DatabaseTypeEnum.dbVersion40)		'환경DB없음->생성
			Else
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(gConfigName)				'환경DB있음->열기
			End If

			Dim PropName As String = "MApp_Kind"										'0.업체
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "전기"))
			End If
			' Text other than these six names leaves gAppKind unchanged, while gKind below always
			' receives the raw text.
			Select Case tDB.Properties(PropName).Value									'업체의 종류를 전역변수로 정의
				Case "건축" : gAppKind = 1
				Case "설비" : gAppKind = 2
				Case "전기" : gAppKind = 3
				Case "토목" : gAppKind = 4
				Case "통신" : gAppKind = 5
				Case "조경" : gAppKind = 6
			End Select
			gKind = tDB.Properties(PropName).Value

			PropName = "MCreate_Kind"													'1..자재부여 기준
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "2"))
			End If
			PropName = "MCreate_SanKind"												'2..부산출물 기준
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "2"))
			End If
			PropName = "MCreate_General"												'3..자재코드설정(일반)
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, 11 & "|900100"))
			End If
			PropName = "MCreate_Pack"													'4.. 패키지형
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, 11 & "|569500"))
			End If
			' MCode_Call is checked again further down just before it is read, so the second check
			' finds it already present.
			PropName = "MCode_Call"
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "56900000001|56909999999"))
			End If
			PropName = "MCreate_SanPack"												'7..부산출물 코드설정
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, 11 & "|009100"))
			End If
			PropName = "MCreate_Tag"														'12..부산출물 속성태그(4|)
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "4|"))
			End If
			'---------------------------------------------------------
			PropName = "MUserColorKey"													'12.사용자색상 지정키 1~9,A~z
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "01"))
			End If
			gUserColorKey = tDB.Properties(PropName).Value

			PropName = "MUserColor"														'12.사용자색상
			If Not gfIsThere(tDB.Properties, PropName) Then
				' Stored as a Long holding the ARGB integer; Color.FromArgb below turns it back
				' into a Color.
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbLong, Color.Red.ToArgb))
			End If
			gUserColor = System.Drawing.Color.FromArgb(tDB.Properties(PropName).Value)	'12.글자색_산출(키+1~9)
			'---------------------------------------------------------
			PropName = "MScreenBottom"													'13.$.화면최하단
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "5690"))
			End If
			PropName = "MCode_Call"
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "56900000001|56909999999"))
			End If
			' With the default value, gPumCodeRange(0) is "56900000001" and gPumCodeRange(1) is
			' "56909999999".
			gPumCodeRange = CStr(tDB.Properties(PropName).Value).Split("|")
			'--------------------------------------------------------
			PropName = "MAutoCad_SanChar"											'산출물 구분
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "-"))
			End If
			gGubun_San = tDB.Properties(PropName).Value

			PropName = "MAutoCad_ListChar"											'일람표 구분
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "+"))
			End If
			gGubun_List = tDB.Properties(PropName).Value

			PropName = "MAutoCad_MaterChar"										'자재표 구분문자
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "^"))
			End If
			gGubun_Meta = tDB.Properties(PropName).Value

			PropName = "MAutoCad_KindSanSep"											'종구분자(부산출물 연결자리 총합)
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "^"))
			End If
			gSanKindNameDelimiter = tDB.Properties(PropName).Value

			PropName = "MAutoCad_KindSep"											'각 종구분자 - 종자리수합총 '@'
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "@"))
			End If
			gKindNameDelimiter = tDB.Properties(PropName).Value
			'---------------------------------------
			PropName = "MOtherCode"
			If Not gfIsThere(tDB.Properties, PropName) Then
				tDB.Properties.Append(tDB.CreateProperty(PropName, DAO.DataTypeEnum.dbText, "자재코드1"))
			End If
			gOtherCodeName = tDB.Properties(PropName).Value

			tDB.Close() : tDB = Nothing
		End Sub
#End Region

#Region "종구분 읽어서 배열로 구분자정렬"
		''' <summary>
		''' Reads the two kind rules from Config.mdb and passes them with root path "\" and level 1
		''' to psKindSortForLoop. The properties are read without an existence check, so
		''' gsCreateConfig must have run first. Assigning to Integer converts the stored text, for
		''' example "2" to 2.
		''' </summary>
		Public Sub gsKindSanSort(ByVal MainSanRS As DAO.Recordset)							'기준을 환경에서 읽어와 부산출물 종자리수 산출
			Dim tKey(1) As Integer																'종자리수 산출 문자변환용
			Dim tDB As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(gConfigName)
			tKey(0) = tDB.Properties("MCreate_Kind").Value										'자재부여기준
			tKey(1) = tDB.Properties("MCreate_SanKind").Value									'부산출물기준

			' The config database is closed before the recursive pass, so it is not held open
			' during the walk over MainSanRS.
			tDB.Close()																		'Config.mdb 닫기
			Dim tPath As String = "\"
			Dim tLevel As Integer = 1
			Dim tKind As String = ""

			psKindSortForLoop(MainSanRS, tPath, tKey, tLevel, tKind)
		End Sub
#End Region

		''' <summary>
		''' Adds the non-unique index sIndex6 on 경로명;명칭 to table 내역. Rows with null keys are skipped
		''' by the index. CheckSolDB calls this only for files stamped "2018.03.19" and restamps
		''' them right after, so each file gets the index once.
		''' </summary>
		Private Sub psUpgradeAddIndex6NeTable(ByVal DB As DAO.Database)
			Dim new_idx As DAO.Index = DB.TableDefs("내역").CreateIndex("sIndex6")
			new_idx.Fields = "경로명;명칭"
			new_idx.Primary = False
			new_idx.Unique = False
			new_idx.IgnoreNulls = True
			DB.TableDefs("내역").Indexes.Append(new_idx)
		End Sub

		''' <summary>
		''' Returns the MInformation text of a valid project file, or "" for any rejection. The file
		''' is rejected when it cannot be opened, is not Jet 4.0, has an MFileVersion other than the
		''' two accepted stamps, or lacks MInformation. A file stamped "2018.03.19" is upgraded in
		''' place, so calling this changes the file.
		''' </summary>
		Public Function CheckSolDB(ByVal FileName As String) As String
			Dim tDB As DAO.Database
			Try
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(FileName)				'테이블 열기
			Catch ex As Exception
				Return ""				'솔 매직 데이터 베이스
			End Try
			Dim SolDBVersion As String = ""
			If tDB.Version <> "4.0" Then
				SolDBVersion = ""
			ElseIf Not gfIsThere(tDB.Properties, "MFileVersion") Then
				SolDBVersion = ""
			Else
				Dim DBVersion As String = tDB.Properties("MFileVersion").Value.ToString()
				' The current stamp needs no work; the empty branch falls through to the
				' MInformation check.
				If DBVersion = "2024.03.28" Then
				ElseIf DBVersion = "2018.03.19" Then
					psUpgradeAddIndex6NeTable(tDB)
					tDB.Properties("MFileVersion").Value = "2024.03.28"
				Else
					SolDBVersion = ""
					' Unknown stamps skip the MInformation check but still reach the Close at
					' ExitCode.
					GoTo ExitCode
				End If
				If Not gfIsThere(tDB.Properties, "MInformation") Then
					SolDBVersion = ""
				Else
					Try
						' Splitting and rejoining on "|" gives back the same text. The Try turns a
						' value that CStr cannot convert into "".
						SolDBVersion = Join(CStr(tDB.Properties("MInformation").Value).Split("|"), "|")
					Catch
						SolDBVersion = ""
					End Try
				End If
			End If
ExitCode:
			tDB.Close() : tDB = Nothing
			Return SolDBVersion
		End Function

		''' <summary>
		''' Closes the main recordsets before their database and sets each global to Nothing. The
		''' Nothing checks let it run repeatedly, or before anything was opened.
		''' </summary>
		Public Sub gsCloseMainDB()
			If gRentRS IsNot Nothing Then
				gRentRS.Close() : gRentRS = Nothing
			End If
			If gDicRS IsNot Nothing Then
				gDicRS.Close() : gDicRS = Nothing
			End If
			If gSanRS IsNot Nothing Then
				gSanRS.Close() : gSanRS = Nothing
			End If
			If gListRS IsNot Nothing Then
				gListRS.Close() : gListRS = Nothing
			End If
			If gMainNeRS IsNot Nothing Then
				gMainNeRS.Close() : gMainNeRS = Nothing
			End If
			If gMainSanRS IsNot Nothing Then
				gMainSanRS.Close() : gMainSanRS = Nothing
			End If
			If gMetaFileRS IsNot Nothing Then
				gMetaFileRS.Close() : gMetaFileRS = Nothing
			End If
			If gMetaLayerRS IsNot Nothing Then
				gMetaLayerRS.Close() : gMetaLayerRS = Nothing
			End If
			If gMainDB IsNot Nothing Then
				gMainDB.Close() : gMainDB = Nothing
			End If
		End Sub
		''' <summary>
		''' Same pattern for the dictionary database opened by gfOpenSolSubDB.
		''' </summary>
		Public Sub gsCloseSubDB()
			If gSubRentRS IsNot Nothing Then
				gSubRentRS.Close() : gSubRentRS = Nothing
			End If
			If gSubSanRS IsNot Nothing Then
				gSubSanRS.Close() : gSubSanRS = Nothing
			End If
			If gSubListRS IsNot Nothing Then
				gSubListRS.Close() : gSubListRS = Nothing
			End If
			If gSubRS IsNot Nothing Then
				gSubRS.Close() : gSubRS = Nothing
			End If
			If gSubDB IsNot Nothing Then
				gSubDB.Close() : gSubDB = Nothing
			End If
		End Sub

#Region "공사파일열기"
		''' <summary>
		''' Opens a project file as the main database and then the dictionary file given by
		''' sSubFileName. It closes the current main set first, so a failed open leaves nothing
		''' open. The file is checked with CheckSolDB, which may upgrade it. Missing MSanLineMax,
		''' MKindDic and MRemark_Char properties are added with defaults. gMainDBName is set only
		''' when both databases opened, and any later failure closes the main set again.
		''' </summary>
		Public Function OpenSolDB(ByVal sFileName As String, ByVal sSubFileName As String, ByVal PumsemMakeReserve As Boolean) As Boolean
			gsCloseMainDB()
			Dim ProjectArr() As String
			If CheckSolDB(sFileName) = "" Then															'%.공사DB 체크
				MessageBox.Show("솔문 공사 파일이 아닙니다.", "공사 열기", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Return False																	'솔DB형식에 맞지않으면...
			End If
			If PumsemMakeReserve Then
				Admin.Pumsem.ReserveMake()															'품셈 예약 만들기
			End If
			gMainDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sFileName)					'공사 DB
			gMainNeRS = gMainDB.OpenRecordset("내역")
			gMainSanRS = gMainDB.OpenRecordset("산출")
			gListRS = gMainDB.OpenRecordset("일목")
			gSanRS = gMainDB.OpenRecordset("산목")
			gDicRS = gMainDB.OpenRecordset("사전")
			gRentRS = gMainDB.OpenRecordset("손료")
			gMetaFileRS = gMainDB.OpenRecordset("메타파일")
			gMetaLayerRS = gMainDB.OpenRecordset("메타도면층")
			' MInformation must have at least two "|" parts, because part 1 is the project name.
			' CheckSolDB only confirmed that the property exists.
			ProjectArr = CType(gMainDB.Properties("MInformation").Value, String).Split("|")
			'----------------------------------------------------------------
			gProjectCode = Path.GetFileNameWithoutExtension(sFileName)
			gProjectName = ProjectArr(1)
			If Not gfIsThere(gMainDB.Properties, "MSanLineMax") Then
				gMainDB.Properties.Append(gMainDB.CreateProperty("MSanLineMax", DAO.DataTypeEnum.dbText, "10000|10000"))
			End If
			' Example: the default "10000|10000" sets both gMainSanLineMax entries to 10000.
			ProjectArr = CType(gMainDB.Properties("MSanLineMax").Value, String).Split("|")
			gMainSanLineMax(0) = Val(ProjectArr(0))
			gMainSanLineMax(1) = Val(ProjectArr(1))
			'----------------------------------------------------------------
			ProjectArr = CType(gMainDB.Properties("MInformation").Value, String).Split("|")
			' Both branches store the first field, so gWorkKind is ProjectArr(0) for every value.
			Select Case ProjectArr(0)
				Case "솔실행", "솔변경", "솔기성"
					gWorkKind = ProjectArr(0)
				Case Else
					gWorkKind = ProjectArr(0)
			End Select
			'----------------------------------------------------------------
			If Not gfIsThere(gMainDB.Properties, "MKindDic") Then
				gMainDB.Properties.Append(gMainDB.CreateProperty("MKindDic", DAO.DataTypeEnum.dbText, "전기공사|전기.MDB"))
			End If
			ProjectArr = CType(gMainDB.Properties("MKindDic").Value, String).Split("|")
			' An empty kind name is replaced by the default and written back to the file before
			' use.
			If ProjectArr(0).ToString = "" Then
				ProjectArr(0) = "전기공사"
				gMainDB.Properties("MKindDic").Value = Join(ProjectArr, "|")
			End If
			gProjectKind = ProjectArr(0)
			gsProjectKindText()
			'----------------------------------------------------------------
			gMainLossChar = "A"												'기본손율문자
			If Not gfIsThere(gMainDB.Properties, "MRemark_Char") Then					'품셈DB 제목
				gMainDB.Properties.Append(gMainDB.CreateProperty("MRemark_Char", DAO.DataTypeEnum.dbText, gMainLossChar))
			End If
			' "A" stays in effect only while the property is missing; once appended, the stored
			' value is read.
			gMainLossChar = gMainDB.Properties("MRemark_Char").Value

			Dim SubFileName = ProjectArr(1)
			gSubDBName = sSubFileName
			' The dictionary path comes from the caller, not from the MKindDic property.
			If Not IO.File.Exists(gSubDBName) Then
				gsCloseMainDB()
				MsgBox("[" & gSubDBName & "]" & "파일이 없습니다." & vbCrLf & vbCrLf _
					   & "위 파일을 사전경로에 준비하세요!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "사전파일열기 실패")
				Return False
			Else
				If Not gfOpenSolSubDB() Then
					gsCloseMainDB()
					Return False
				Else
					gMainDBName = sFileName												'공사DB파일명
				End If
			End If
			Return True
		End Function
		''' <summary>
		''' Requires gSubDBName to be set first. It closes any open dictionary set, checks the file
		''' with gfCheckSolSubDB, opens four recordsets, reads MRemark_Char and rebuilds the
		''' reservation through Admin.Pumsem.ReserveMake. MRemark_Char is read without an existence
		''' check, so a dictionary without it throws here.
		''' </summary>
		Public Function gfOpenSolSubDB() As Boolean
			gsCloseSubDB()													'서브 DB 및변수 초기화
			If Not gfCheckSolSubDB(gSubDBName, True) Then							'솔문사전DB확인
				MessageBox.Show("솔문 사전 파일이 아닙니다.", "사전 열기", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Return False													'솔DB형식에 맞지않으면...
			End If
			gSubDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(gSubDBName)
			gSubRS = gSubDB.OpenRecordset("사전")
			gSubListRS = gSubDB.OpenRecordset("일목")
			gSubSanRS = gSubDB.OpenRecordset("산목")
			gSubRentRS = gSubDB.OpenRecordset("손료")
			gSubLossChar = gSubDB.Properties("MRemark_Char").Value
			Admin.Pumsem.ReserveMake()															'품셈 예약 만들기

			Return True
		End Function
		''' <summary>
		''' Accepts only a Jet 4.0 file whose MFileVersion is exactly "2018.3" and whose first
		''' MInformation field is "솔매직". Every Return inside the second Try still runs Finally, so
		''' the file is closed. An open failure returns before that Try, so there is nothing to
		''' close.
		''' </summary>
		Public Function gfCheckSolSubDB(ByVal sFileName As String, Optional ByVal IsUpgrade As Boolean = False) As Boolean
			Dim tDB As DAO.Database																	'DB변수
			Try
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sFileName)							'테이블 열기
			Catch ex As Exception
				'솔사전 데이터 베이스
				Return False
			End Try
			Try
				If tDB.Version <> "4.0" Then														'버전확인
					Return False
				End If
				If Not gfIsThere(tDB.Properties, "MFileVersion") Then								'올드버젼확인1
					Return False
				End If
				Dim DBVersion As String = tDB.Properties("MFileVersion").Value.ToString()			'올드버젼확인2
				If DBVersion <> "2018.3" Then
					Return False
				End If
				If Not gfIsThere(tDB.Properties, "MInformation") Then								'정보확인
					Return False
				End If
				Try
					Dim strBuff As String = CType(tDB.Properties("MInformation").Value, String).Split("|")(0)
					If strBuff = "솔매직" Then
						Return True
					Else
						Return False
					End If
				Catch
					Return False
				End Try
			Catch ex As Exception
				Return False
			Finally
				tDB.Close() : tDB = Nothing															'테이블 닫기
			End Try
		End Function
#End Region

#Region "사전수정LIB_2"
		''' <summary>
		''' Adds the current grid row of FM.SolGrid1 as a new record in gDicRS. It acts only when
		''' the row's 속성 text starts with "-\3" or "+\5". Both prefixes end in 3 or 5, so the inner
		''' test on the last character passes for every row that reaches it. Substring(0, 3) throws
		''' when 속성 is shorter than three characters.
		''' </summary>
		Public Sub gsDicAdd(ByRef FM As Object, ByRef Key As String)			'UpdateMode
			Dim bCols As Integer											'사전RS자재코드기준update
			Dim bStrKey As String
			Dim ColumnHead As String
			gDicRS.Index = "sIndex1"
			With FM.SolGrid1
				bStrKey = .TextMatrix(.Row, SolGrid.gfGridCol(FM.SolGrid1, "자재코드"))
				ColumnHead = .TextMatrix(.Row, SolGrid.gfGridCol(FM.SolGrid1, "속성")).ToString.Substring(0, 3)
				If ColumnHead = "-\3" Or ColumnHead = "+\5" Then							'사전의 규격/단위/금액/소요량 Update
					Dim KindPath As String = "\"
					If Right(ColumnHead, 1) <> "1" Then										'공종가 이면 사전에 Add하지 않을 조건 추가
						gDicRS.AddNew()
						For bCols = .FixedCols To .Cols - 1
							' Row 0's cell data holds the table field name that gsFieldProp stored
							' there. Columns whose name is not a field of gDicRS are skipped.
							If gfIsThere(gDicRS.Fields, .Cell(CellPropertySettings.flexcpData, 0, bCols)) Then
								gDicRS.Fields(.Cell(CellPropertySettings.flexcpData, 0, bCols)).Value = .TextMatrix(.Row, bCols)
							End If
						Next
						' RecordCount is read before Update, so the new row gets the current count
						' plus one; for example, 40 rows give 41.
						gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
						gDicRS.Fields("자재코드").Value = bStrKey
						gDicRS.Fields("경로명").Value = KindPath
						gDicRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
					End If
				End If
			End With
		End Sub

#End Region
#Region "테이블 Property 설정"
		''' <summary>
		''' Returns the display order of a table's field names, kept in property
		''' MFields&lt;KindOption&gt;, or in MFields when sPropDefault is True. On first use the
		''' physical field order is saved, so later calls return the stored order. For 사전 the list
		''' is split over sPropName and sPropName_1. For example, 9 fields store 4 names in the
		''' first property and 5 in the second, and the two are rejoined on read. When only the
		''' first of the pair exists, reading "_1" throws.
		''' </summary>
		Public Function gfGetFieldNames(ByRef tTB As DAO.TableDef, ByVal KindOption As Integer, Optional ByVal sPropDefault As Boolean = False) As String()
			Dim sPropName As String = If(sPropDefault, "MFields", "MFields" & KindOption)				'속성 이름 설정 후...
			Dim tFields() As String
			Dim fCount As Integer
			Dim sHead() As String
			Dim sTail() As String						'값읽기
			If tTB.Name = "사전" Then														'사전은 기준별 추가
				If gfIsThere(tTB.Properties, sPropName) Then
					tFields = CStr(tTB.Properties(sPropName).Value & "|" & tTB.Properties(sPropName & "_1").Value).Split("|")
				Else
					ReDim tFields(tTB.Fields.Count - 1)
					For i As Integer = 0 To tTB.Fields.Count - 1
						tFields(i) = tTB.Fields(i).Name
					Next
					fCount = tFields.Length \ 2
					ReDim sHead(fCount - 1)
					ReDim sTail(tFields.Length - fCount - 1)
					Array.Copy(tFields, 0, sHead, 0, fCount)
					Array.Copy(tFields, fCount, sTail, 0, tFields.Length - fCount)
					Dim tHead As String = Join(sHead, "|")
					Dim tTail As String = Join(sTail, "|")
					tTB.Properties.Append(tTB.CreateProperty(sPropName, DAO.DataTypeEnum.dbText, tHead))
					tTB.Properties.Append(tTB.CreateProperty(sPropName & "_1", DAO.DataTypeEnum.dbText, tTail))
					tFields = CStr(tTB.Properties(sPropName).Value & "|" & tTB.Properties(sPropName & "_1").Value).Split("|")
				End If
			Else
				If gfIsThere(tTB.Properties, sPropName) Then
					tFields = CStr(tTB.Properties(sPropName).Value).Split("|")
				Else
					ReDim tFields(tTB.Fields.Count - 1)
					For i As Integer = 0 To tTB.Fields.Count - 1
						tFields(i) = tTB.Fields(i).Name
					Next
					tTB.Properties.Append(tTB.CreateProperty(sPropName, DAO.DataTypeEnum.dbText, Join(tFields, "|")))
				End If
			End If
			Return tFields
		End Function
		''' <summary>
		''' Maps each wanted name to its physical field position among the first sUbound+1 fields,
		''' or -1 when it is absent. Example: physical A,B,C and wanted C,A,B give {2,0,1}.
		''' </summary>
		Public Function gfGetFieldSeq(ByRef tTB As DAO.TableDef, ByRef sFieldNames As String(), ByVal sUbound As Integer) As Integer()						'첫줄 초기화 --- 컬럼명 읽기
			Dim ArrFieldsKey(sUbound) As Integer
			Dim FieldNames(sUbound) As String
			For i As Integer = 0 To sUbound
				FieldNames(i) = tTB.Fields(i).Name
			Next
			For i As Integer = 0 To sUbound
				ArrFieldsKey(i) = Array.IndexOf(FieldNames, sFieldNames(i))
			Next
			Return ArrFieldsKey					'순서에 해당하는 필드명을 이용해 실제 필드순서를 구해 tFields 번호에 적용
		End Function
		''' <summary>
		''' Builds grid FA's header row from table TB in the order given by gfGetFieldNames. Data
		''' column i+fc shows field i. Each field's caption, width, hidden flag, alignment and
		''' format are taken from slot kOption of a "x|x|x" property, so kOption must be 0, 1 or 2.
		''' Missing properties are appended to the field with a default triple and the default is
		''' applied.
		''' </summary>
		Public Sub gsFieldProp(ByVal sFormName As String, ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef TB As DAO.TableDef, ByVal kOption As gKINDCONST, Optional ByVal sIconList As String = "")				'자재부|노임부|공사부
			Dim FD As DAO.Field
			Dim tStr() As String = {""}										'속성값분리
			Dim FNs() As String = {""}										'필드명모음
			ReDim FNs(0)													'필드명모음 배열
			With FA																		'원본그리드
				Dim fc As Integer = .FixedCols
				.BackColor = SystemColors.Window
				.BackColorFixed = SystemColors.Control
				' The loop runs to fc inclusive, so column fc also gets gCOLWIDTH before the field
				' loop sets its real width.
				For i As Integer = 0 To fc
					.ColWidth(i) = gCOLWIDTH
				Next
				FNs = gfGetFieldNames(TB, CInt(kOption), False)

				Dim Icon() As String = sIconList.Split("|")
				For i As Integer = LBound(FNs) To UBound(FNs)												'첫줄 내용채우기
					FD = TB.Fields(FNs(i))																	'첫줄(0)

					.Cell(CellPropertySettings.flexcpBackColor, 0, i + fc) = .BackColorFixed				'첫줄(0) 고정색상
					.Cell(CellPropertySettings.flexcpForeColor, 0, i + fc) = System.Drawing.Color.Black	'미리 보조 헤더의 문자색 변경
					gsGridColType(FD, FA, i + fc)

					'명칭
					If gfIsThere(FD.Properties, "MColCaption") Then
						tStr = CType(FD.Properties("MColCaption").Value, String).Split("|")
						.TextMatrix(0, i + fc) = tStr(kOption)
					Else
						TB.Fields(FD.Name).Properties.Append(FD.CreateProperty("MColCaption", DAO.DataTypeEnum.dbText, FD.Name & "|" & FD.Name & "|" & FD.Name))
						.TextMatrix(0, i + fc) = FD.Name
					End If

					' The field name kept in the header cell's data is what gsDicAdd and
					' gsSetColWidth read back.
					.Cell(CellPropertySettings.flexcpData, 0, i + fc) = FD.Name
					'너비
					If gfIsThere(FD.Properties, "MColWidth") Then															'필드 속성 정보가 있으면 해당속성으로 경우 입력, 없으면 추가
						tStr = CType(FD.Properties("MColWidth").Value, String).Split("|")
						' Stored widths go through ConvertDpi; gsSetColWidth saves them with
						' InvertDpi, so the two stay in the same unit. The default of 66 is
						' applied without conversion.
						.ColWidth(i + fc) = Common.Windows.Dpi.ConvertDpi(tStr(kOption))
					Else
						Dim ColWidth As Integer = 66
						TB.Fields(FD.Name).Properties.Append(FD.CreateProperty("MColWidth", DAO.DataTypeEnum.dbText, ColWidth & "|" & ColWidth & "|" & ColWidth))
						.ColWidth(i + fc) = ColWidth
					End If

					'숨길지여부
					If gfIsThere(FD.Properties, "MColHidden") Then
						tStr = CType(FD.Properties("MColHidden").Value, String).Split("|")
						' Only the text "예" hides the column; any other text shows it.
						.ColHidden(i + fc) = If(tStr(kOption) = "예", True, False)
					Else
						TB.Fields(FD.Name).Properties.Append(TB.CreateProperty("MColHidden", DAO.DataTypeEnum.dbText, "아니오|아니오|아니오"))
						.ColHidden(i + fc) = False
					End If

					.FixedAlignment(i + fc) = AlignmentSettings.flexAlignCenterCenter					'첫줄 정렬과 너비

					'자재속성-정렬 있으면 해당속성
					If gfIsThere(FD.Properties, "MColAlign") Then
						tStr = CType(FD.Properties("MColAlign").Value, String).Split("|")
						.ColAlignment(i + fc) = Val(tStr(kOption))
					Else
						Select Case FD.Type
							' DAO type codes 1 (Boolean) through 9 (Binary) get alignment 7, and
							' text, memo and long binary get 1.
							Case DAO.DataTypeEnum.dbBoolean To DAO.DataTypeEnum.dbBinary
								Dim strAlign As String = "7|7|7"
								Dim ColAlign As AlignmentSettings = 7
								TB.Fields(FD.Name).Properties.Append(FD.CreateProperty("MColAlign", DAO.DataTypeEnum.dbText, strAlign))
								.ColAlignment(i + fc) = ColAlign
							Case Else
								Dim strAlign As String = "1|1|1"
								Dim ColAlign As AlignmentSettings = 1
								TB.Fields(FD.Name).Properties.Append(FD.CreateProperty("MColAlign", DAO.DataTypeEnum.dbText, strAlign))
								.ColAlignment(i + fc) = ColAlign
						End Select
					End If

					'포맺형식
					If gfIsThere(FD.Properties, "MColFormat") Then
						tStr = CType(FD.Properties("MColFormat").Value, String).Split("|")
						.ColFormat(i + fc) = tStr(kOption)
					Else
						' "||" stores three empty formats, one per kOption.
						TB.Fields(FD.Name).Properties.Append(FD.CreateProperty("MColFormat", DAO.DataTypeEnum.dbText, "||"))
						.ColFormat(i + fc) = ""
					End If
				Next
			End With
		End Sub
#End Region

		''' <summary>
		''' Key filter for editing a field. It returns KeyAscii unchanged, or 0 to drop the key when
		''' gfLenH(eText) has already reached the limit. Backspace (8) and Enter (13) always pass.
		''' The limit is the field Size for text and a fixed width per numeric or date type. A limit
		''' of 0, used for binary, long binary and memo, means no limit. Example: for dbInteger the
		''' limit is 6, so once gfLenH gives 6 or more, further keys return 0.
		''' </summary>
		Public Function gfFieldEditRule(ByRef tFD As DAO.Field, ByRef KeyAscii As Integer, ByRef eText As String) As Integer
			Dim Max As Integer = tFD.Size
			Dim tt As DAO.DataTypeEnum = tFD.Type
			If KeyAscii <> 8 And KeyAscii <> 13 Then
				Select Case tt
					Case DAO.DataTypeEnum.dbBoolean
						Max = 2
					Case DAO.DataTypeEnum.dbByte
						Max = 4
					Case DAO.DataTypeEnum.dbInteger
						Max = 6
					Case DAO.DataTypeEnum.dbLong
						Max = 11
					Case DAO.DataTypeEnum.dbCurrency
						Max = 16
					Case DAO.DataTypeEnum.dbSingle
						Max = 39
					Case DAO.DataTypeEnum.dbDouble
						Max = 325
					Case DAO.DataTypeEnum.dbDate
						Max = 8
					Case DAO.DataTypeEnum.dbBinary
						Max = 0
					Case DAO.DataTypeEnum.dbLongBinary
						Max = 0
					Case DAO.DataTypeEnum.dbMemo
						Max = 0
				End Select
				If Max <> 0 And (Max <= gfLenH(eText)) Then KeyAscii = 0
			Else
				KeyAscii = KeyAscii
			End If
			Return KeyAscii
		End Function

#Region "DB 압축 및 복구"
		''' <summary>
		''' Deletes the database's lock file, then clears, null-fills and compacts it through
		''' gfAchiveMDB, with the wait cursor shown meanwhile. The cursor is restored on both the
		''' failure and the success path.
		''' </summary>
		Public Sub gsRecovery(ByVal rDatabaseName As String)											'데이터베이스 리커버후 압축
			Cursor.Current = Cursors.WaitCursor
			gsRecoveryLDBKill(rDatabaseName)
			If Not gfAchiveMDB(rDatabaseName) Then
				Cursor.Current = Cursors.Default
				MsgBox("데이터베이스 복구/압축에 실패했습니다.", MsgBoxStyle.Information)
				Return
			End If
			Cursor.Current = Cursors.Default
			gsStatus(gActiveForm, "완료!")
		End Sub
		Public Sub gsRecoveryLDBKill(ByVal rDatabaseName As String)									'복구시 ldb 지우기
			' Example: "C:\w\a.mdb" gives "C:\w\a.ldb". Dir with Hidden also finds a hidden lock
			' file, and errors from Kill are ignored.
			Dim LdbName As String = Path.GetDirectoryName(rDatabaseName) & "\" & Path.GetFileNameWithoutExtension(rDatabaseName) & ".ldb"
			If Dir(LdbName, FileAttribute.Hidden).Length > 0 Then
				Try
					Kill(LdbName)
				Catch
				End Try
			End If
		End Sub
		''' <summary>
		''' Compacts a .mdb file in place; the extension check ignores case. Before compacting it
		''' empties four tables and replaces nulls. The compacted copy is written to the first free
		''' Achive_Imsi&lt;n&gt;.mdb in gAppPath, the original is deleted, and the copy is renamed
		''' to the original name. If compaction fails, the original is left as it was. If Delete
		''' succeeds but Move fails, the data remains in the Achive_Imsi file and False is returned.
		''' </summary>
		Public Function gfAchiveMDB(ByVal dFileName As String, Optional ByVal dPasswd As String = "") As Boolean	'DB압축하기
			If UCase(Path.GetExtension(dFileName)) <> ".MDB" Then
				Return False
			End If
			gsAchiveTableDelete(dFileName)																				'테이블 정리
			gsNullProc(dFileName)																						'Null값 제거
			Dim i As Integer
			Dim newFileName As String

			' The counter starts at 1, so the first candidate is Achive_Imsi1.mdb; each name that
			' Dir finds moves on to the next number.
			Do																											'빈 파일명 찾기..
				i += 1
				newFileName = gAppPath & "\Achive_Imsi" & i & ".mdb"
			Loop While Dir(newFileName, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Archive) <> ""	'사용중인 파일명있으면 다음번호
			Try
				Common.Database.MDB.DaoDBEngine.CompactDatabase(dFileName, newFileName, ";LANGID=0x0412;CP=949;COUNTRY=0" & dPasswd, , dPasswd)				'압축하기
			Catch
				Return False
			End Try
			Try
				IO.File.Delete(dFileName)																				'압축후 원파일 삭제
				IO.File.Move(newFileName, dFileName)																	'압축후 이전 파일명으로...
				Return True
			Catch ex1 As Exception
				Return False
			End Try
		End Function
		''' <summary>
		''' Same compact-and-replace steps as gfAchiveMDB but without clearing tables or filling
		''' nulls; gsSolPathStandBy uses it on Config.mdb.
		''' </summary>
		Public Function gfAchiveNormalMDB(ByVal dFileName As String, Optional ByVal dPasswd As String = "") As Boolean		'비밀번호 설정후 등록가능
			If UCase(Path.GetExtension(dFileName)) <> ".MDB" Then												'확장자확인
				Return False
			End If

			Dim i As Integer
			Dim newFileName As String

			Do																											'빈 파일명 찾기..
				i += 1
				newFileName = gAppPath & "\Achive_Imsi" & i & ".mdb"
			Loop While Dir(newFileName, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Archive) <> ""	'사용중인 파일명있으면 다음번호
			Try
				Common.Database.MDB.DaoDBEngine.CompactDatabase(dFileName, newFileName, ";LANGID=0x0412;CP=949;COUNTRY=0" & dPasswd, , dPasswd)				'압축하기
			Catch ex As Exception
				Return False
			End Try
			Try
				IO.File.Delete(dFileName)																				'압축후 원파일 삭제
				IO.File.Move(newFileName, dFileName)																	'압축후 이전 파일명으로...
				Return True
			Catch ex1 As Exception
				Return False
			End Try
		End Function
		''' <summary>
		''' Choose(i, ...) picks the i-th of the four names. Every row is deleted from each of those
		''' tables that exists, and any error ends the routine silently.
		''' </summary>
		Public Sub gsAchiveTableDelete(ByVal dFileName As String)
			Try
				Dim tDB As DAO.Database
				tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(dFileName)
				For i As Integer = 1 To 4
					Dim fTableName As String = CType(Choose(i, "솔내역", "솔실행", "솔기성", "솔변경"), String)
					If gfIsThere(tDB.TableDefs, fTableName) Then
						tDB.Execute("Delete * From [" & fTableName & "]")
					End If
				Next
				tDB.Close() : tDB = Nothing
			Catch
			End Try
		End Sub
		''' <summary>
		''' For every table whose Attributes is 0, it finds fields that contain nulls and sets those
		''' nulls to 0 or an empty string. Fields with Attributes 17 (fixed plus auto-increment) and
		''' type 11 (long binary) are skipped. Errors are not caught here, so they reach the caller.
		''' </summary>
		Public Sub gsNullProc(ByVal dFileName As String)													'Null값 제거
			Dim tDB As DAO.Database
			Dim tRS As DAO.Recordset
			Dim tTD As DAO.TableDef
			Dim tFD As DAO.Field
			tDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(dFileName)										'테이블 열기
			For Each tTD In tDB.TableDefs
				If tTD.Attributes = 0 Then
					For Each tFD In tTD.Fields
						If tFD.Attributes <> 17 AndAlso tFD.Type <> 11 Then
							Dim strSQL As String
							' A TOP 1 probe checks for any null first, so the UPDATE runs only on
							' columns that need it.
							strSQL = "Select TOP 1 * From [" & tTD.Name & "] Where isNull([" & tFD.Name & "])"
							tRS = tDB.OpenRecordset(strSQL)
							If Common.Database.MDB.HasRecord(tRS) Then
								strSQL = "Update [" & tTD.Name & "] Set "
								strSQL = strSQL & "[" & tFD.Name & "] = "
								Select Case tFD.Type
									' DAO types 1..9 (Boolean through Binary) get 0, and 10 (Text)
									' and 12 (Memo) get ''.
									Case 1 To 9
										strSQL = strSQL & "0"
									Case 10, 12
										strSQL = strSQL & "''"
								End Select
								strSQL = strSQL & " Where IsNull([" & tFD.Name & "])"
								tDB.Execute(strSQL)
							End If
							tRS.Close() : tRS = Nothing
						End If
					Next
				End If
			Next
			tDB.Close()
			tFD = Nothing
			tDB = Nothing
		End Sub

#End Region

		''' <summary>
		''' Passes the main database and the recordsets opened by OpenSolDB to DaoProc.
		''' NeMakeDicReal is chosen when sIsCalcQty is True and NeMakeDicOnly otherwise.
		''' </summary>
		Public Sub gsMakeDicOnly(Optional ByVal sIsCalcQty As Boolean = False)
			If sIsCalcQty Then
				Common.Database.DaoProc.NeMakeDicReal(gMainDB, gDicRS, gMainNeRS, gMainSanRS, gListRS, gSanRS, gRentRS)
			Else
				Common.Database.DaoProc.NeMakeDicOnly(gMainDB, gDicRS, gMainNeRS, gMainSanRS, gListRS, gSanRS, gRentRS)
			End If
		End Sub
		Public Sub gsListCreate()
			' Uses the same global set as gsMakeDicOnly minus gRentRS, with False as the last
			' argument.
			Common.Database.DaoProc.NeListCreate(gMainDB, gDicRS, gMainNeRS, gMainSanRS, gListRS, gSanRS, False)
		End Sub

		''' <summary>
		''' Copies 재료비 into 조사가격 only when 재료비 is non-zero, the row is not "+\5", and no price-kind
		''' field is above zero. Example: 재료비 1200 with all price kinds 0 sets 조사가격 to 1200.
		''' </summary>
		Public Sub gsPrice4Insert(ByRef sRS As DAO.Recordset)
			Dim tMoney As Double = sRS.Fields("재료비").Value
			If tMoney = 0 Then Return
			If CStr(sRS.Fields("속성").Value).Substring(0, 3) = "+\5" Then Return
			Dim VP(SolNameConst.gPriceKindBound) As Double
			Dim Flag As Boolean = False
			For j As Integer = 0 To SolNameConst.gPriceKindBound
				VP(j) = sRS.Fields(SolNameConst.gNAME_PRICEKIND(j)).Value
				If VP(j) > 0 Then
					Flag = True : Exit For
				End If
			Next
			If Flag Then Return
			' When no edit is pending, the routine opens and saves the edit itself. During an edit
			' or add, it only sets the value and leaves Update to the caller.
			Select Case sRS.EditMode
				Case DAO.EditModeEnum.dbEditNone
					sRS.Edit()
					sRS.Fields("조사가격").Value = tMoney
					sRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
				Case DAO.EditModeEnum.dbEditInProgress, DAO.EditModeEnum.dbEditAdd
					sRS.Fields("조사가격").Value = tMoney
			End Select
		End Sub

#Region "나누기 레코드 입력"
		''' <summary>
		''' Writes the three costs and the fixed flag: a non-zero fourth value gives "01", and zero
		''' gives "". A Nothing array throws on Length and is caught, so it returns like a wrong
		''' length. The record must already be in Edit or AddNew mode, because this routine does not
		''' call Update.
		''' </summary>
		Public Sub gsSetPriceAndFix(ByRef sRS As DAO.Recordset, ByVal sValues() As Double)
			Try
				If sValues.Length <> 4 Then Return
			Catch ex As Exception
				Return
			End Try
			' 입력 체크 => 수식이 없으면 0 입력으로 선택
			sRS.Fields("재료비").Value = sValues(0)																		' 금액
			sRS.Fields("노무비").Value = sValues(1)																		' 금액
			sRS.Fields("경비").Value = sValues(2)																		' 금액
			sRS.Fields("고정").Value = If(sValues(3) = 0, "", "01")														' 고정여부 = "01" | ""
		End Sub

		''' <summary>
		''' Same pattern for name, size and unit; the array must have exactly three entries, and the
		''' caller saves the record.
		''' </summary>
		Public Sub gsSetNames(ByRef sRS As DAO.Recordset, ByVal sNames() As String)
			Try
				If sNames.Length <> 3 Then Return
			Catch ex As Exception
				Return
			End Try
			sRS.Fields("명칭").Value = sNames(0)																		' 명칭
			sRS.Fields("규격").Value = sNames(1)																		' 규격
			sRS.Fields("단위").Value = sNames(2)																		' 단위
		End Sub
#End Region

		''' <summary>
		''' Copies the record with code fCode from sSourceLossRS into sLossRS when sLossRS lacks it.
		''' NoMatch on the source seek is not tested, so fCode is expected to exist there. 화면순서
		''' takes the source's count plus one.
		''' </summary>
		Public Sub gsRemarkCopyReg(ByRef sSourceLossRS As DAO.Recordset, ByRef sLossRS As DAO.Recordset, ByVal fCode As String)
			sLossRS.Index = "sIndex1"
			sLossRS.Seek("=", fCode)
			If sLossRS.NoMatch Then
				sSourceLossRS.Index = "sIndex1"
				sSourceLossRS.Seek("=", fCode)
				sLossRS.AddNew()
				Common.Database.DaoProcClr.CopyRecordDefault(sSourceLossRS, sLossRS)
				sLossRS.Fields("화면순서").Value = sSourceLossRS.RecordCount + 1
				sLossRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
			End If
		End Sub

		''' <summary>
		''' Writes sChangeText into sFieldName for each record whose 자재코드 equals sCode. tRS is the
		''' same object as sRS, so the caller's recordset ends up on sIndex3 and is moved. The first
		''' pass seeks the first match; later passes walk forward with MoveNext while the code still
		''' matches, which relies on equal codes sitting together in sIndex3. Field names outside
		''' the six listed are edited and saved without a change.
		''' </summary>
		Public Sub gsTableValidate(ByRef sRS As DAO.Recordset, ByRef sLossRS As DAO.Recordset, ByRef sCode As String, ByRef sFieldName As String, ByRef sChangeText As String)
			Dim tRS As DAO.Recordset = sRS
			tRS.Index = "sIndex3"
			If Common.Database.MDB.NoRecord(sRS) Then Return
			If Not gfIsThere(sRS, sFieldName) Then Return

			Dim fInit As Boolean = True													'코드기준 필드번경
			Dim fMatch As Boolean = False
			tRS.MoveFirst() 															'Seek로 찾으면 첫번째것 찾고 멈춤, 다음것찾으려면 사용
			Do While Not tRS.EOF
				If fInit Then
					fInit = False
					tRS.Seek("=", sCode)
					fMatch = tRS.NoMatch
				Else
					fMatch = IIf(tRS.Fields("자재코드").Value = sCode, False, True)
				End If
				If fMatch Then Exit Do
				tRS.Edit()
				Select Case sFieldName
					Case "명칭", "규격", "단위", "재료비", "노무비", "경비"
						tRS.Fields(sFieldName).Value = sChangeText
					Case Else
				End Select
				tRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
				tRS.MoveNext()
			Loop
		End Sub

		''' <summary>
		''' Numeric types 1..9 get default 0. Types 10..12 (text, long binary, memo) allow zero
		''' length and get default "". Errors on a field are ignored and the loop continues.
		''' </summary>
		Public Sub gsDefaultValueSet(ByRef tTB As DAO.TableDef)						'테이블 필드들 기본값 설정
			Dim tFD As DAO.Field
			For Each tFD In tTB.Fields										'필드순환
				Try
					Select Case tFD.Type
						Case DAO.DataTypeEnum.dbBoolean To DAO.DataTypeEnum.dbBinary
							tFD.DefaultValue = 0
						Case DAO.DataTypeEnum.dbText To DAO.DataTypeEnum.dbMemo
							tFD.AllowZeroLength = True
							tFD.DefaultValue = ""
					End Select
				Catch
					'숨김 필드
				End Try
			Next
		End Sub

		''' <summary>
		''' Returns the separators as {material, san, list}, which is not the order they are read
		''' in. Missing properties are appended with the same defaults gsCreateConfig uses. It
		''' always reads the config at the default path, not gConfigName, and returns Nothing when
		''' that file is missing or will not open.
		''' </summary>
		Public Function gfConfigSeps() As String()
			Dim cfgName As String = gAppPath & "\Config.mdb"
			If Not IO.File.Exists(cfgName) Then
				MessageBox.Show("솔2012 환경파일(Config.mdb)이 없습니다.", "환경읽기")
				Return Nothing
			End If
			Dim cfgDB As DAO.Database
			Try
				cfgDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(cfgName)
			Catch ex As Exception											'에러 - 속성 입력/파일오픈 에러
				MessageBox.Show(ex.Message, "환경읽기")
				Return Nothing
			End Try
			'	(1) 공종구분1in - 공종
			If Not gfIsThere(cfgDB.Properties, "MAutoCad_SanChar") Then	'산구분문자
				cfgDB.Properties.Append(cfgDB.CreateProperty("MAutoCad_SanChar", DAO.DataTypeEnum.dbText, "-"))
			End If
			Dim gSanChar As String = cfgDB.Properties("MAutoCad_SanChar").Value

			'	(2) 일람구분2in - 품목
			If Not gfIsThere(cfgDB.Properties, "MAutoCad_ListChar") Then	'일람문자
				cfgDB.Properties.Append(cfgDB.CreateProperty("MAutoCad_ListChar", DAO.DataTypeEnum.dbText, "+"))
			End If
			Dim gListChar As String = cfgDB.Properties("MAutoCad_ListChar").Value

			'	(3) 메타구분3in - 품목	자재
			If Not gfIsThere(cfgDB.Properties, "MAutoCad_MaterChar") Then	'자재문자
				cfgDB.Properties.Append(cfgDB.CreateProperty("MAutoCad_MaterChar", DAO.DataTypeEnum.dbText, "^"))
			End If
			Dim gMaterChar As String = cfgDB.Properties("MAutoCad_MaterChar").Value
			cfgDB.Close()
			cfgDB = Nothing
			Return {gMaterChar, gSanChar, gListChar}
		End Function
#Region "사전DB변환솔매직 -> 솔2024 (V3 -> V5)"
		''' <summary>
		''' 사전DB변환
		''' </summary>
		Public Function gfUpgradeVarDicDB(sFile As String) As Boolean
			' The result is whatever UpgradeVarDB.Upgrade returns for the file; no checks happen
			' here.
			Dim udb As New Database.UpgradeVarDB(sFile)
			Return udb.Upgrade()
		End Function
		''' <summary>
		''' 산출사전DB변환
		''' </summary>
		Public Function gfUpgradeSanEntryDicDB(sFile As String) As Boolean
			' The result is whatever UpgradeSanEntryDicDB.Upgrade returns for the file.
			Dim udb As New Database.UpgradeSanEntryDicDB(sFile)
			Return udb.Upgrade()
		End Function
#End Region

#Region "나눗셈, 포맷 변경시 레코드 Update 등"
		''' <summary>
		''' Prepares text for a single-quoted Jet LIKE. Single quotes are doubled and "[" becomes "[[]" so it
		''' matches literally: "a[b's" becomes "a[[]b''s".
		''' </summary>
		Public Function gfSQLFindTextConvert(ByVal sSQLStatement As String) As String
			Dim Statement As String = sSQLStatement.Replace("'", "''")
			' "*", "?" and "#" are left as they are, so they still act as LIKE patterns.
			Statement = Statement.Replace("[", "[[]")
			Return Statement
		End Function
		''' <summary>
		''' Builds display text for a dictionary entry according to the edit option, cutting it with
		''' gfLeftH at 255. Option 1 gives "size / unit" and option 2 gives "name / size / unit";
		''' both set the part to Nothing. Option 3 puts the name, or "" when it is Nothing, in
		''' GetPart and "size / unit" in GetName. Example: option 2 with 관, 50A, m gives "관 / 50A /
		''' m". Any other option leaves both ByRef outputs unchanged.
		''' </summary>
		Public Sub gsGetSanDicEntryPartName(ByVal FomulaEntry_EditOption As Integer, ByVal Entry As String,
				 ByVal SanDic_Name As String, ByVal SanDic_Size As String, ByVal SanDic_Unit As String, ByRef GetPart As String, ByRef GetName As String)
			Select Case FomulaEntry_EditOption				'사전수식편집
				Case 1
					Dim tStrContent As String = SanDic_Size & " / " & SanDic_Unit
					tStrContent = gfLeftH(tStrContent, 255)	 'Max
					GetPart = Nothing
					GetName = tStrContent
				Case 2
					Dim tStrContent As String = SanDic_Name & " / " & SanDic_Size & " / " & SanDic_Unit
					tStrContent = gfLeftH(tStrContent, 255)	 'Max
					GetPart = Nothing
					GetName = tStrContent
				Case 3
					Dim tStrPart As String = If(SanDic_Name, "")
					Dim tStrContent As String = SanDic_Size & " / " & SanDic_Unit
					tStrContent = gfLeftH(tStrContent, 255)	 'Max
					GetPart = tStrPart
					GetName = tStrContent
			End Select
		End Sub
#End Region

		''' <summary>
		''' Saves a resized column's width into slot Level of the field's MColWidth triple. Example:
		''' "66|80|90" with Level 1 becomes "66|&lt;width&gt;|90", where the width goes through
		''' InvertDpi. Levels other than 0..2 are ignored. A missing property, or a value with too
		''' few parts, shows the error message.
		''' </summary>
		Public Sub gsSetColWidth(ByRef TB As DAO.TableDef, ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Col As Integer, ByVal Level As Integer)
			Dim FieldName As String
			Try
				' The field name comes from the header cell data set by gsFieldProp; an empty or
				' unreadable value means the column is not bound, and nothing is saved.
				FieldName = Grid.Cell(CellPropertySettings.flexcpData, 0, Col)
				If FieldName Is Nothing Then Return
				If FieldName.Length = 0 Then Return
			Catch
				Return
			End Try
			Try
				Select Case Level
					Case 0, 1, 2
						Dim GetWidths() As String = CStr(TB.Fields(FieldName).Properties("MColWidth").Value).Split("|")
						GetWidths(Level) = Common.Windows.Dpi.InvertDpi(Grid.ColWidth(Col))
						TB.Fields(FieldName).Properties("MColWidth").Value = Join(GetWidths, "|")
				End Select
			Catch ex As Exception
				MessageBox.Show(ex.Message, "필드넓이 저장")
			End Try
		End Sub

		''' <summary>
		''' Same lookup as the Level overload, but it replaces the whole MColWidth value.
		''' </summary>
		Public Sub gsSetColWidth(ByRef Table As DAO.TableDef, ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Col As Integer)
			Dim FieldName As String
			Try
				FieldName = Grid.Cell(CellPropertySettings.flexcpData, 0, Col)
				If FieldName Is Nothing Then Return
				If FieldName.Length = 0 Then Return
			Catch ex As Exception
				Return
			End Try
			Try
				' This overload serves the 사전, 변수 and 산식 grids, whose MColWidth holds a single width.
				Table.Fields(FieldName).Properties("MColWidth").Value = Common.Windows.Dpi.InvertDpi(Grid.ColWidth(Col))
			Catch ex As Exception
				MessageBox.Show(ex.Message, "열의 넓이 저장")
			End Try
		End Sub

		''' <summary>
		''' Returns the 자재코드 of the first 산출 row with this path and name, or "" when there is none.
		''' </summary>
		Public Function gfCheckKindName(ByVal sPath As String, ByVal sKindName As String) As String
			gMainSanRS.Index = "sIndex4"																			'중복체크용(경로명;명칭)
			gMainSanRS.Seek("=", sPath, sKindName)
			If gMainSanRS.NoMatch Then
				Return ""
			Else
				Return gMainSanRS.Fields("자재코드").Value
			End If
		End Function
		''' <summary>
		''' Seeks the first 산출 row at or after (sPath, ""). Returns True when the path has no rows.
		''' Otherwise it compares the digit at index 2 of 속성 with sCheckKindLevel, for example the 3
		''' in "-\3". Convert.ToInt32 throws when that character is not a digit.
		''' </summary>
		Public Function gfIsCreateKind(ByVal sPath As String, ByVal sCheckKindLevel As Integer) As Boolean
			gMainSanRS.Index = "sIndex1"																		'경로존재여부
			gMainSanRS.Seek(">=", sPath, "")
			If gMainSanRS.NoMatch Then
				Return True
			Else
				If gMainSanRS.Fields("경로명").Value <> sPath Then
					Return True
				Else
					If Convert.ToInt32(CStr(gMainSanRS.Fields("속성").Value)(2).ToString) = sCheckKindLevel Then			'종이 이래 수준이면...
						Return True
					Else
						Return False
					End If
				End If
			End If
		End Function

		''' <summary>
		''' The root path never accepts an item. The parent record named by the path must exist.
		''' Then the first row under the path decides: no rows, or a first row whose level digit is
		''' 3 or more, gives True.
		''' </summary>
		Public Function gfIsCreateItem(ByVal Path As String) As Boolean
			If Path = "\" Then										'최상단의 경우 첫품목만...
				Return False
			End If
			gMainSanRS.Index = "sIndex1"
			Dim PathCode As Admin.[Structure].PathCode = Admin.Path.GetSplitPathCode(Path)
			gMainSanRS.Seek("=", PathCode.Path, PathCode.Code)
			If gMainSanRS.NoMatch Then
				Return False
			End If
			gMainSanRS.Seek(">=", Path, "")
			If gMainSanRS.NoMatch Then
				Return True
			Else
				If gMainSanRS.Fields("경로명").Value <> Path Then
					Return True
				Else
					If Convert.ToInt32(CStr(gMainSanRS.Fields("속성").Value)(2).ToString) >= 3 Then			'2.속성에서 수준이 3보다 크거나 같으면...
						Return True
					Else
						Return False
					End If
				End If
			End If
		End Function

		''' <summary>
		''' Counts 산출 rows with exactly this path and returns the count plus one; for example, 4
		''' rows give 5. Quotes are doubled so the path stays inside the SQL literal.
		''' </summary>
		Public Function gfGetNextScreenSeq(ByVal sPath As String) As Integer						'다음 화면순서 계산
			Dim SQL As String = "Select count(*) From 산출 Where 경로명 = '" & Replace(sPath, "'", "''") & "'"
			Dim tRS As DAO.Recordset = gMainDB.OpenRecordset(SQL)
			Dim Count As Integer = tRS.Fields(0).Value
			tRS.Close()
			Return Count + 1																		'??수껀은 1000이넘으면...안된단...
		End Function

#Region "자재코드/경로코드만들기"
		''' <summary>
		''' The parent code is the last non-empty segment of the path, because the path ends with
		''' "\". Example: "\01\0102\" splits into {"", "01", "0102", ""}, giving "0102", so the
		''' candidates are "010201", "010202" and so on. The first candidate not found under (sPath,
		''' code) on sIndex1 is returned. The result is "" when the parent has more than 14
		''' characters or no candidate is free.
		''' </summary>
		Public Function gfGetNewKindCode(ByVal sPath As String, Optional ByVal BeforeKindCode As String = "") As String	'Kind만들때 사용
			Dim ParentCode As String																'키 만들기위해 상위경로 확인
			If sPath = "\" Then
				ParentCode = ""																		'길이없음
			Else
				Dim ArrPath() As String = sPath.Split("\")
				ParentCode = ArrPath(ArrPath.Length - 2)
			End If
			If ParentCode.Length > 14 Then															'상위 14자리는 사용못하게...
				Return ""
			End If
			gMainSanRS.Index = "sIndex1"
			Dim NewKindCode As String
			If BeforeKindCode.Length = 0 Then
				For i As Integer = 0 To gKindCountListBound									'000~999 -> 001~99, A-1 ~ Z-27 ... 3자리, 774종까지...
					NewKindCode = ParentCode & gKindCountList(i)
					gMainSanRS.Seek("=", sPath, NewKindCode)
					If gMainSanRS.NoMatch Then
						Return NewKindCode
					End If
				Next
			Else
				Dim iKindNumber As Integer
				' For a number n, the search starts at index n, which is the code after it: "05"
				' starts at "06". For a letter code, AlphatoColumn must give 27..702, and the
				' search starts at index c+72, where gsKindCountListInit put the value built from
				' that same column number.
				If IsNumeric(BeforeKindCode) Then
					iKindNumber = Val(BeforeKindCode)
				Else
					iKindNumber = Common.Excel.AlphatoColumn(BeforeKindCode)
					If iKindNumber < 27 OrElse iKindNumber > 702 Then Return ""
					iKindNumber += 72
				End If
				For i As Integer = iKindNumber To gKindCountListBound									'000~999 -> 001~99, A-1 ~ Z-27 ... 3자리, 774종까지...
					NewKindCode = ParentCode & gKindCountList(i)
					gMainSanRS.Seek("=", sPath, NewKindCode)
					If gMainSanRS.NoMatch Then
						Return NewKindCode
					End If
				Next
			End If

			Return ""
		End Function
		''' <summary>
		''' A parent property index of 1 means the codes get no parent prefix. Otherwise the prefix
		''' comes from the path as in gfGetNewKindCode. The search always starts at the first
		''' suffix.
		''' </summary>
		Public Function gfGetNewKindSanCode(ByVal sPath As String, ByVal sParentPropIndex As Integer) As String					'SanKind만들때 사용
			If sPath = "\" Then																'경로가 최상이면 부산출물 지정할 수 없음.
				Return ""
			End If
			Dim ParentCode As String														'키 만들기위해 상위경로 확인
			If sParentPropIndex = 1 Then
				ParentCode = ""																'길이없음
			Else
				Dim ArrPath() As String = sPath.Split("\")
				ParentCode = ArrPath(ArrPath.Length - 2)
			End If
			If ParentCode.Length > 14 Then																		'상위 14자리는 사용못하게...
				Return ""
			End If
			gMainSanRS.Index = "sIndex1"
			Dim NewKindCode As String
			For i As Integer = 0 To gKindCountListBound										'000~999 -> 001~99, A-1 ~ Z-27 ... 3자리, 774종까지...
				NewKindCode = ParentCode & gKindCountList(i)
				gMainSanRS.Seek("=", sPath, NewKindCode)
				If gMainSanRS.NoMatch Then
					Return NewKindCode
				End If
			Next
			Return ""
		End Function
		''' <summary>
		''' Returns the next free item code: the head followed by a zero-padded number. The width of
		''' the number is sCodeLen minus the head length. Each candidate must be absent from the
		''' main 사전 and 산목 and from the dictionary's 사전 and 산목, so both databases must be open.
		''' Example: head "900100", length 11, before "90010000007" gives width 5, number 7 and
		''' candidate "90010000008". Going past 99999 gives six digits, so "초과" is returned.
		''' </summary>
		Public Function gfGetNewItemCode(ByVal sCodeHead As String, ByVal sCodeLen As Integer, ByVal sBeforeCode As String) As String		'Item만들때 사용
			Dim iKindNumber As Integer
			Dim tCodeLen As Integer = sCodeLen - sCodeHead.Length
			Dim BeforeCode As String = If(sBeforeCode, "")
			If BeforeCode.Length < tCodeLen Then
				iKindNumber = Val(BeforeCode)
			Else
				iKindNumber = Val(Right(sBeforeCode, tCodeLen))
			End If
			gDicRS.Index = "sIndex3"
			gSanRS.Index = "sIndex3"
			gSubRS.Index = "sIndex3"
			gSubSanRS.Index = "sIndex3"
			Dim NewItemCode As String = ""
			Do
				iKindNumber += 1
				Dim Number As String = Format(iKindNumber, New String("0"c, tCodeLen))
				If Number.Length > tCodeLen Then
					Return "초과"
				End If
				NewItemCode = sCodeHead & Number
				gDicRS.Seek("=", NewItemCode)							'사전검색부터...
				If gDicRS.NoMatch Then
					gSanRS.Seek("=", NewItemCode)
					If gSanRS.NoMatch Then
						gSubRS.Seek("=", NewItemCode)
						If gSubRS.NoMatch Then
							gSubSanRS.Seek("=", NewItemCode)
							If gSubSanRS.NoMatch Then
								Exit Do
							End If
						End If
					End If
				End If
			Loop
			Return NewItemCode
		End Function

		''' <summary>
		''' Builds the folder path from the code's 2-, 4- and 7-character prefixes. Example:
		''' "56900000001" gives "\56\5690\5690000\"; any length other than 11 gives "".
		''' </summary>
		Public Function gfMakeSubPath(ByVal ItemCode As String) As String
			If ItemCode.Length <> 11 Then
				Return ""
			End If
			Return "\" & ItemCode.Substring(0, 2) & "\" & ItemCode.Substring(0, 4) & "\" & ItemCode.Substring(0, 7) & "\"
		End Function
#End Region

#Region "사전업체 색깔처리"
		''' <summary>
		''' Colours the 자재코드 cell of each row by whether the code exists in the dictionary database:
		''' "-\3" rows are checked in gSubRS, "+\5" rows in gSubListRS and "+\4" rows in gSubSanRS.
		''' A found code gets gGridGoodColor and a missing one gGridTempColor. Other rows, and rows
		''' Admin.Rent.IsRentCodeMain accepts, keep their colour. Without isPart every data row is
		''' scanned.
		''' </summary>
		Public Sub gsTempColorSet(ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal isPart As Boolean = False, Optional ByVal sRow As Integer = 0, Optional ByVal eRow As Integer = 0)
			Dim tRow As Integer				'반복문 카운트
			Dim ItemCode As String			'그리드 자재코드 취득
			Dim ItemCodeCol As Integer		'그리드 자재코드
			Dim ItemPropCol As Integer		'그리드 속성
			Dim tStr As String
			ItemCodeCol = SolGrid.gfGridCol(FA, "자재코드")							'칼러 체크 - 자재코드 설정
			ItemPropCol = SolGrid.gfGridCol(FA, "속성")
			gSubRS.Index = "sIndex3"
			gSubListRS.Index = "sIndex3"
			gSubSanRS.Index = "sIndex3"
			With FA
				If Not isPart Then
					sRow = .FixedRows
					eRow = .Rows - 1
				End If
				For tRow = sRow To eRow		'인덱스3(자재코드/속성)
					' Left tolerates text shorter than three characters, unlike Substring.
					tStr = Left(.TextMatrix(tRow, ItemPropCol), 3)
					If tStr = "-\3" Then
						ItemCode = .TextMatrix(tRow, ItemCodeCol)
						If Admin.Rent.IsRentCodeMain(ItemCode) Then						'손료분 제외
							Continue For
						End If
						gSubRS.Seek("=", ItemCode)
						If gSubRS.NoMatch Then											'사전업체에 없으면...
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridTempColor
						Else
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridGoodColor
						End If
					ElseIf tStr = "+\5" Then
						gSubListRS.Seek("=", .TextMatrix(tRow, ItemCodeCol))
						If gSubListRS.NoMatch Then
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridTempColor
						Else
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridGoodColor
						End If
					ElseIf tStr = "+\4" Then																		'수식 -
						gSubSanRS.Seek("=", .TextMatrix(tRow, ItemCodeCol))
						If gSubSanRS.NoMatch Then
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridTempColor
						Else
							.Cell(CellPropertySettings.flexcpForeColor, tRow, ItemCodeCol) = gGridGoodColor
						End If
					End If
				Next
			End With
		End Sub
#End Region

#Region "속성값 설정"
		''' <summary>
		''' Finds the property character for a code, caching it in CodePropDict. Codes that
		''' Admin.Code.IsCode rejects, or that are found nowhere, get "0"c. The search order is main
		''' 산출, 내역, 사전 and 산목, which set IsMain True, then the dictionary's 사전 and 산목, which set
		''' IsMain False. The cache stores only the character, so on a cache hit, or when nothing is
		''' found, IsMain keeps whatever the caller passed in.
		''' </summary>
		Public Function GetProp(ByVal Code As String, ByRef IsMain As Boolean, ByVal CodePropDict As Dictionary(Of String, Char)) As Char
			Dim PropChar As Char = Nothing
			If CodePropDict.TryGetValue(Code, PropChar) Then Return PropChar
			If Not Admin.Code.IsCode(Code) Then
				PropChar = "0"c
			Else
				gMainSanRS.Index = "sIndex3"			'산출검색
				gMainSanRS.Seek("=", Code)
				If Not gMainSanRS.NoMatch Then
					PropChar = Admin.RecordSet.PropChar(gMainSanRS)
					IsMain = True
				Else
					gMainNeRS.Index = "sIndex3"	'네트웍
					gMainNeRS.Seek("=", Code)
					If Not gMainNeRS.NoMatch Then
						PropChar = Admin.RecordSet.PropChar(gMainNeRS)
						IsMain = True
					Else
						gDicRS.Index = "sIndex3"	'사전
						gDicRS.Seek("=", Code)
						If Not gDicRS.NoMatch Then
							PropChar = Admin.RecordSet.PropChar(gDicRS)
							IsMain = True
						Else
							gSanRS.Index = "sIndex3"	'산목
							gSanRS.Seek("=", Code)
							If Not gSanRS.NoMatch Then
								PropChar = Admin.RecordSet.PropChar(gSanRS)
								IsMain = True
							Else
								gSubRS.Index = "sIndex3"	'보조사전
								gSubRS.Seek("=", Code)
								If Not gSubRS.NoMatch Then
									PropChar = Admin.RecordSet.PropChar(gSubRS)
									IsMain = False
								Else
									gSubSanRS.Index = "sIndex3"
									gSubSanRS.Seek("=", Code)
									If Not gSubSanRS.NoMatch Then
										PropChar = Admin.RecordSet.PropChar(gSubSanRS)
										IsMain = False
									Else
										PropChar = "0"c
									End If

								End If
							End If
						End If
					End If
				End If
			End If
			' Add cannot meet a duplicate key, because TryGetValue at the top already returned for
			' cached codes.
			CodePropDict.Add(Code, PropChar)
			Return PropChar
		End Function
#End Region
	End Module
End Namespace
