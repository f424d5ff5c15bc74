' Upgrades an Access database file in place through DAO. When the 산식 table lacks a 요소 index, that
' index is added first. The 변수 table then gets a 함수 text field, its columns are reordered, and 함수
' is filled from 명칭 wherever 명칭 starts with '='. An existing 함수 field counts as a finished upgrade
' and returns True. A missing 변수 table returns False, even if the 요소 index was just added.
Imports Microsoft.Office.Interop.Access.Dao
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Database

Namespace Sol.Database
    Friend Class UpgradeVarDB
        Private _DBFile As String

        Public Sub New(ByVal sFile As String)
            _DBFile = sFile
        End Sub
        '2013년 5월 16일 목요일
        Public Function Upgrade() As Boolean
            Dim dbase As DAO.Database
            Dim tbl As TableDef

            Try
                dbase = DaoDBEngine.OpenDatabase(_DBFile)
            Catch ex As Exception
                MessageBox.Show(_DBFile & vbCrLf & "업그레이드할 데이타베이스 파일을 열 수 없습니다.")
                Return False
            End Try

            If gfIsThere(dbase.TableDefs, "산식") = True Then
                If gfIsThere(dbase.TableDefs("산식").Indexes, "요소") = False Then
                    Dim ind As Index

                    ind = dbase.TableDefs("산식").CreateIndex("요소")
                    ind.Fields = "요소"
                    ind.Primary = False
                    ind.Unique = False
                    ind.IgnoreNulls = True
                    dbase.TableDefs("산식").Indexes.Append(ind)

                    ' The database is closed and reopened after the index is appended, so the
                    ' checks that follow run on a fresh connection.
                    dbase.Close()

                    dbase = DaoDBEngine.OpenDatabase(_DBFile)

                End If
            End If

            If gfIsThere(dbase.TableDefs, "변수") = False Then
                dbase.Close()
                Return False
            End If

            If gfIsThere(dbase.TableDefs("변수").Fields, "함수") = True Then
                dbase.Close()
                Return True
            End If

            tbl = dbase.TableDefs("변수")
            tbl.Fields.Append(tbl.CreateField("함수", DataTypeEnum.dbText))

            Dim il As Integer
            Dim fd As String
            Dim af() As String
            Dim pr As String

            ' Positions follow the array order, 목록키 at 0 through 화면순서 at 6, which places the new
            ' 함수 field between 명칭 and 산식.
            af = New String() {"목록키", "키", "변수", "명칭", "함수", "산식", "화면순서"}
            pr = "OrdinalPosition"
            il = 0
            For Each fd In af
                tbl.Fields(fd).Properties(pr).Value = il
                il = il + 1
            Next
            gsDefaultValueSet(tbl)
            tbl = Nothing

            ' MID(명칭,1,1) is the first character, so a row whose 명칭 is "=A+B" gets 함수 "=A+B",
            ' while other rows' 함수 is left unchanged.
            Dim ssql As String = "Update 변수 Set 함수=명칭 Where MID(명칭,1,1)='='"

            dbase.Execute(ssql)

            dbase.Close()
            dbase = Nothing

            Return True
        End Function
    End Class
End Namespace
