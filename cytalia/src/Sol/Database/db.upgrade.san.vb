' Upgrades an Access database file in place through DAO by adding a 분류 table above 목록 and renaming
' 사전's key field to 목록키. Upgrade treats an existing 분류 table as a finished upgrade. Otherwise it
' first runs UpgradeCodeIndex on its own connection, then creates 분류 with one row and links every
' 목록 row to that row's key. Both changed tables get new indexes and a fixed column order. False is
' returned when the file cannot be opened or when UpgradeCodeIndex reports that it could not open
' the file.
Imports Microsoft.Office.Interop.Access.Dao
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Database

Namespace Sol.Database
    Friend Class UpgradeSanEntryDicDB
        Private _DBFile As String
        Private _DB As Recordset

        Public Sub New(ByVal sFile As String)
            _DBFile = sFile
        End Sub

        Public Function Upgrade() As Boolean
            Dim dbase As DAO.Database
            Dim td As TableDef
            Dim ind As Index
            Dim ID As Integer

            ' An open failure is reported to the user and ends the upgrade with False; DAO errors
            ' in later steps are not caught here.
            Try
                dbase = DaoDBEngine.OpenDatabase(_DBFile)
            Catch er As Exception
                MessageBox.Show(_DBFile & vbCrLf & "업그레이드할 데이타베이스 파일을 열 수 없습니다.")
                Return False
            End Try


            ' If 분류 already exists the method returns True without changing anything, and
            ' UpgradeCodeIndex is not run again.
            If gfIsThere(dbase.TableDefs, "분류") = True Then
                dbase.Close()
                Return True
            End If

            ' The connection is closed before UpgradeCodeIndex, which opens the file itself, and
            ' is reopened afterward.
            dbase.Close()


            If UpgradeCodeIndex() = False Then
                Return False
            End If


            dbase = DaoDBEngine.OpenDatabase(_DBFile)
            td = dbase.CreateTableDef("분류")

            td.Fields.Append(td.CreateField("키", DataTypeEnum.dbLong))
            ' The AutoIncrement flag is added to the field's existing attributes after the field
            ' is appended to the table but before the table is appended to the database.
            td.Fields("키").Attributes = td.Fields("키").Attributes + DAO.FieldAttributeEnum.dbAutoIncrField
            td.Fields.Append(td.CreateField("명칭", DataTypeEnum.dbText))
            td.Fields.Append(td.CreateField("화면순서", DataTypeEnum.dbLong))

            dbase.TableDefs.Append(td)

            gsDefaultValueSet(td)

            ' 키 becomes the unique primary key, 명칭 must be unique among non-null values, and 화면순서
            ' gets a non-unique index.
            ind = td.CreateIndex("키")
            ind.Fields = "키"
            ind.Primary = True
            ind.Unique = True
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            ind = td.CreateIndex("명칭")
            ind.Fields = "명칭"
            ind.Primary = False
            ind.Unique = True
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            ind = td.CreateIndex("화면순서")
            ind.Fields = "화면순서"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            td = Nothing

            Dim rs As Recordset = dbase.OpenRecordset("분류")
            ' The new row's AutoNumber 키 is read between AddNew and Update, where DAO already
            ' exposes it, and that ID is later written into every 목록 row.
            rs.AddNew()

            ID = CInt(rs.Fields("키").Value)
            rs.Fields("명칭").Value = "분류"
            rs.Fields("화면순서").Value = 1

            rs.Update()
            rs.Close()

            td = dbase.TableDefs("목록")

            td.Fields.Append(td.CreateField("분류키", DataTypeEnum.dbLong))
            ' 목록's single-field 화면순서 index is replaced by a 분류키 index and a compound 분류키;화면순서
            ' index, so ordering is indexed within each 분류키 value.
            td.Indexes.Delete("화면순서")

            ind = td.CreateIndex("분류키")
            ind.Fields = "분류키"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            ind = td.CreateIndex("분류키화면순서")
            ind.Fields = "분류키;화면순서"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            Dim il As Integer
            Dim fd As String
            Dim af() As String
            Dim pr As String
            il = 0

            ' Each listed field gets an OrdinalPosition equal to its place in the array: 분류키 0, 키
            ' 1, 명칭 2 and 화면순서 3. Every name must exist in 목록, or the Fields lookup fails.
            af = New String() {"분류키", "키", "명칭", "화면순서"}
            pr = "OrdinalPosition"
            For Each fd In af
                td.Fields(fd).Properties(pr).Value = il
                il = il + 1
            Next


            td = Nothing

            ' With no Where clause, every existing 목록 row is assigned to the single 분류 row created
            ' above.
            Dim sSql As String = "Update 목록 Set 분류키=" & ID

            dbase.Execute(sSql)

            td = dbase.TableDefs("사전")
            ' The indexes on 키 are deleted before the field is renamed to 목록키, and replacement
            ' indexes are built on the new name.
            td.Indexes.Delete("키")
            td.Indexes.Delete("키화면순서")

            td.Fields("키").Name = "목록키"

            ind = td.CreateIndex("목록키")
            ind.Fields = "목록키"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            ind = td.CreateIndex("목록키화면순서")
            ind.Fields = "목록키;화면순서"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            td.Indexes.Append(ind)

            il = 0

            ' The ten 사전 fields take positions 0 through 9 in array order, with 목록키 first and 화면순서
            ' last.
            af = New String() {"목록키", "자재코드", "명칭", "규격", "단위", "요소", "색상", "산식", "속성", "화면순서"}
            pr = "OrdinalPosition"
            For Each fd In af
                td.Fields(fd).Properties(pr).Value = il
                il = il + 1
            Next

            td = Nothing

            td = Nothing
            dbase.Close()
            dbase = Nothing

            Return True
        End Function

        ''' <summary>
        ''' Returns True without changes when 사전's 자재코드 index is already non-unique. Otherwise it
        ''' rebuilds that index as non-unique and adds the unique compound 자재코드색상 index unless one
        ''' already exists. False is returned only when the file cannot be opened.
        ''' </summary>
        Private Function UpgradeCodeIndex() As Boolean
            Dim dbase As DAO.Database
            Dim ind As Index

            Try
                dbase = DaoDBEngine.OpenDatabase(_DBFile)
            Catch er As Exception
                MessageBox.Show(_DBFile & vbCrLf & "업그레이드할 데이타베이스 파일을 열 수 없습니다.")
                Return False
            End Try

            If dbase.TableDefs("사전").Indexes("자재코드").Unique = False Then
                dbase.Close()
                Return True
            End If

            '인덱스 구조 변경 : 코드+색상의 유일성 제약
            dbase.TableDefs("사전").Indexes.Delete("자재코드")

            ind = dbase.TableDefs("사전").CreateIndex("자재코드")
            ind.Fields = "자재코드"
            ind.Primary = False
            ind.Unique = False
            ind.IgnoreNulls = True
            dbase.TableDefs("사전").Indexes.Append(ind)
            ind = Nothing

            ' When 자재코드색상 already exists, the non-unique 자재코드 rebuild above is kept and the method
            ' returns True.
            If gfIsThere(dbase.TableDefs("사전").Indexes, "자재코드색상") = True Then
                dbase.Close()
                Return True
            End If

            'CodeColor index
            ind = dbase.TableDefs("사전").CreateIndex("자재코드색상")
            ind.Fields = "자재코드;색상"
            ind.Primary = False
            ind.Unique = True
            ind.IgnoreNulls = True
            dbase.TableDefs("사전").Indexes.Append(ind)
            ind = Nothing

            dbase.Close()
            dbase = Nothing

            Return True
        End Function

    End Class
End Namespace
