' Copies the name, spec and unit (명칭/규격/단위) from selected rows onto every row with the same
' material code in the project's dictionary, 산목 and 일목 tables, and also in 내역/산출 when those exist.
' The caller passes an open recordset of the selected rows, the project database and the form that
' shows status and progress. Run walks the selection in code order and Seeks each target table by
' code. Attribute '3' or '5' updates every target table, while '4' updates only the 산출/산목 pair and
' may also update one 산목 entry found by path.
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common
Imports cytalia.Common.Database

Namespace Sol.Database

    Friend Class NameSetMatchAtFile

        Private Const _WORKNAME As String = "선택파일의 명칭/규격/단위 일치"

        Private _RS As Recordset
        Private _Form As frmSanEntryDic
        Private _WDB As Dao.Database


        Public Sub New(ByRef sRS As Recordset, ByRef sProjectDB As Dao.Database, ByRef sForm As frmSanEntryDic)
            _RS = sRS
            _WDB = sProjectDB
            _Form = sForm
        End Sub

        Public Sub Run(IsSanByItem As Boolean)
            '선택한 파일을 대상
            If MDB.NoRecord(_RS) Then Exit Sub

            Prinevik.PrinevikGeneral.gsStatus(_Form, "선택파일의 명칭/규격/단위 일치...")
            Prinevik.PrinevikGeneral.gsProgress(_Form, 0)

            Dim isOldFormat As Boolean

            Dim RSSanDB As Recordset = Nothing
            Dim RSIlDB As Recordset = Nothing
            ' A 내역 table decides the layout: with it, 내역 and 산출 are also opened and updated;
            ' without it, isOldFormat is set and only dictionary, 산목 and 일목 are touched.
            If Prinevik.PrinevikGeneral.gfIsThere(_WDB.TableDefs, "내역") = True Then
                RSSanDB = _WDB.OpenRecordset("내역")
                RSSanDB.Index = "sIndex3"
                RSIlDB = _WDB.OpenRecordset("산출")
                RSIlDB.Index = "sIndex3"

                isOldFormat = False

            Else
                '사전검토 중에 산출 테이블을 바로 사용하는 경우
                isOldFormat = True
            End If
            '
            Dim RSSanMok As Recordset = _WDB.OpenRecordset("산목")
            Dim RSIlMok As Recordset = _WDB.OpenRecordset("일목")
            Dim RSDic As Recordset = _WDB.OpenRecordset("사전")

            RSSanMok.Index = "sIndex3"
            RSIlMok.Index = "sIndex3"
            RSDic.Index = "sIndex3"

            _RS.Index = "자재코드색상"
            ' MoveLast lets RecordCount report every row; the NoRecord check above keeps MaxCount
            ' from being zero in the progress division.
            _RS.MoveLast()
            Dim MaxCount As Integer = _RS.RecordCount
            Dim curCount as Integer = 0
            '

            Dim tempRateI As Integer
            Dim temp_RateI As Integer


            Dim tempCode = ""

            Dim vDBs() As Recordset
            Dim vSanIlDBs() As Recordset

            If isOldFormat Then
                vDBs = {RSDic, RSSanMok, RSIlMok}
                vSanIlDBs = {RSSanMok}
            Else
                vDBs = {RSDic, RSSanDB, RSIlDB, RSSanMok, RSIlMok}
                vSanIlDBs = {RSIlDB, RSSanMok}
            End If

            _RS.MoveFirst()

            Do While Not _RS.EOF
                curCount += 1
                ' Progress is a rounded percentage sent only when it changes; with 200 rows, row 2
                ' gives 1 and row 3 gives 2 (1.5 rounds to even).
                temp_RateI = Convert.ToInt32(curCount / MaxCount * 100)
                If temp_RateI <> tempRateI Then
                    tempRateI = temp_RateI
                    Prinevik.PrinevikGeneral.gsProgress(_Form, temp_RateI)
                End If

                Dim vSanCode As string = _RS.Fields("자재코드").Value
                ' The 자재코드색상 index keeps rows of one code adjacent, so only the first row of each
                ' run supplies the values and later rows with that code are skipped.
                If vSanCode <> tempCode Then
                    tempCode = vSanCode
                    Dim tempName As String = "" & _RS.Fields("명칭").Value
                    Dim tempSpec As String = "" & _RS.Fields("규격").Value
                    Dim tempUnit As String = "" & _RS.Fields("단위").Value
                    '
                    Select Case CStr(_RS.Fields("속성").Value & "4"c)(0)
                        Case "3"c, "5"c
                            '산목, 일목
                            For Each DB As Recordset In vDBs
                                ' Seek on sIndex3 lands on the first row with the code; the inner
                                ' loop then edits forward until the code changes, so every row
                                ' sharing the code is updated, not only the first.
                                DB.Seek("=", vSanCode)
                                If Not DB.NoMatch Then
                                    Do While Not DB.EOF
                                        If DB.Fields("자재코드").Value <> vSanCode Then Exit Do
                                        DB.Edit()
                                        DB.Fields("명칭").Value = tempName
                                        DB.Fields("규격").Value = tempSpec
                                        DB.Fields("단위").Value = tempUnit
                                        DB.Update(1, False)
                                        DB.MoveNext()
                                    Loop
                                End If
                                DB = Nothing
                            Next
                        Case "4"c
                            '부위명
                            '보통 이런 경우가 드물어서 아래 실행
                            '해당 규곡의 직접재료비만
                            For Each DB As Recordset In vSanIlDBs
                                ' For attribute '4' only 산목 and, in the new layout, 산출 are
                                ' renamed; dictionary, 일목 and 내역 keep their values.
                                DB.Seek("=", vSanCode)
                                If Not DB.NoMatch Then
                                    Do While Not DB.EOF
                                        If DB.Fields("자재코드").Value <> vSanCode Then Exit Do
                                        DB.Edit()
                                        DB.Fields("명칭").Value = tempName
                                        DB.Fields("규격").Value = tempSpec
                                        DB.Fields("단위").Value = tempUnit
                                        DB.Update(1, False)
                                        DB.MoveNext()
                                    Loop
                                End If
                                DB = Nothing
                            Next
                            '
                            If IsSanByItem Then
                                '기존 산목에 있는지 확인 후 바꿔준다.
                                Dim vDirName As String = "\" & vSanCode & "\"
                                ' Code A01 gives 경로명 '\A01\'; rows whose 속성 has '4' as the third
                                ' character are excluded, and single quotes are doubled for the
                                ' SQL literal.
                                Dim vSQL As String = "Select 자재코드 From 산목 Where 경로명='" & vDirName.Replace("'", "''") & "' And MID(속성,3,1)<>'4'"
                                Dim RSSanMok2 As Recordset = _WDB.OpenRecordset(vSQL)
                                If Not RSSanMok2.EOF Then RSSanMok2.MoveLast()
                                Dim vSanMokCode As String = ""
                                ' Only an exact single match is used; zero or several matches
                                ' leave vSanMokCode empty and nothing more changes.
                                If RSSanMok2.RecordCount = 1 Then
                                    vSanMokCode = RSSanMok2.Fields(0).Value
                                End If
                                RSSanMok2.Close()
                                RSSanMok2 = Nothing
                                If vSanMokCode.Length > 0 Then
                                    ' The found 산목 code is renamed across every table in vDBs with
                                    ' the current selected row's values.
                                    For Each DB As Recordset In vDBs
                                        DB.Seek("=", vSanMokCode)
                                        If Not DB.NoMatch Then
                                            Do While Not DB.EOF
                                                If DB.Fields("자재코드").Value <> vSanMokCode Then Exit Do
                                                DB.Edit()
                                                DB.Fields("명칭").Value = tempName
                                                DB.Fields("규격").Value = tempSpec
                                                DB.Fields("단위").Value = tempUnit
                                                DB.Update(1, False)
                                                DB.MoveNext()
                                            Loop
                                        End If
                                        DB = Nothing
                                    Next
                                End If
                            End If

                    End Select
                End If


                _RS.MoveNext()
            Loop


            Prinevik.PrinevikGeneral.gsProgress(_Form, 100)
            Prinevik.PrinevikGeneral.gsStatus(_Form, "완료!")

            'Array에 담긴 객체를 Nothing으로 초기화하여 Dispose 대신 사용 
            vDBs = Nothing
            vSanIlDBs = Nothing

            ' Only recordsets opened here are closed; _RS belongs to the caller and is left open
            ' at EOF with its index changed.
            If Not isOldFormat Then
                RSSanDB.Close()
                RSIlDB.Close()
                RSSanDB = Nothing
                RSIlDB = Nothing
            End If
            RSSanMok.Close()
            RSIlMok.Close()
            RSDic.Close()
            RSSanMok = Nothing
            RSIlMok = Nothing
            RSDic = Nothing
        End Sub

        ''' <summary>
        ''' Clears the recordset and form references; it closes nothing.
        ''' </summary>
        Public Sub Dispose()
            _RS = Nothing
            _Form = Nothing

        End Sub

    End Class
End Namespace
