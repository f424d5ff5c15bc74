' Builds new rows in an Access dictionary database from text objects the user selects in the
' active AutoCAD drawing. Run picks one of six routines. Each routine asks the user to select
' text, naming a fixed layer, and opens the dictionary file through DAO. It then adds a uniquely
' named category row to 분류 and a list row under it in 목록, and appends 사전 rows: one per text in
' Type1, one per name-and-colour group with its occurrence count in the others. Material codes
' come from pfGetNewItemCode, which numbers upward from 1 past codes already stored; for Types 2
' to 6 the code head and length come from registry settings loaded into the class fields.
' Recordsets, database and drawing transaction are released in each routine's Finally block, so
' early Returns inside the Try still clean up.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Sol

Namespace RalriLia
    ''' <summary>
    ''' The only state kept in fields is the code rule, which Types 2 to 6 reload before use; Type1
    ''' takes its rule from gAddRuleKeys instead. A fresh category and list are created on every
    ''' run, so new items never land in an earlier list.
    ''' </summary>
    Friend Class cCmd_SanDic_Add
        ''' <summary>
        ''' Colour value stored for texts whose colour is ByLayer. It is forced for every group in
        ''' Type3 and Type6, and pfGetNewEntry pairs it with each candidate name when probing
        ''' existing 요소/색상 rows.
        ''' </summary>
        Private Const _ENTRY_COLOR As Integer = 255

        ''' <summary>
        ''' Code head and total code length for Types 2 to 5. psLoadCodeAddRuleSan (Types 2 and 3)
        ''' or psLoadCodeAddRuleSan2 (Types 4 and 5) fills them just before pfGetNewItemCode reads
        ''' them, so the last loader called decides the prefix.
        ''' </summary>
        Private _AddRuleSan_Head As String
        Private _AddRuleSan_Length As Integer

        ''' <summary>
        ''' Code head and total length for Type6, filled by psLoadCodeAddRuleMeta; with the default
        ''' setting the head is "PANEL" and the length 11, which leaves 6 digits.
        ''' </summary>
        Private _AddRuleMeta_Head As String
        Private _AddRuleMeta_Length As Integer

        ''' <summary>
        ''' Each RunType from 1 to 6 starts one routine; 2 and 3 share psRun_Type2_Type3 with shift
        ''' removal off and on, and any other value does nothing. The routines' Boolean results are
        ''' dropped, so failures surface only through the editor messages and message boxes the
        ''' routines show.
        ''' </summary>
        Public Sub Run(ByVal RunType As Integer)
            Select Case RunType
                Case 1
                    Call psRun_Type1()
                Case 2
                    Call psRun_Type2_Type3(False)
                Case 3
                    Call psRun_Type2_Type3(True)
                Case 4
                    Call psRun_Type4()
                Case 5
                    Call psRun_Type5()
                Case 6
                    Call psRun_Type6()
            End Select
        End Sub

#Region " 입면도( '-Sol-E1' 문자기준 ) "
        ''' <summary>
        ''' Adds one 사전 row for every selected text on "-Sol-E1", without grouping. The trimmed,
        ''' upper-cased text becomes 규격, and the code and 요소 come from arrays reserved before the
        ''' loop; 명칭, 단위 and 산식 stay empty. Returns True after the loop even when some inserts
        ''' failed, and the count in the completion message shows how many succeeded.
        ''' </summary>
        Private Function psRun_Type1() As Boolean
            Dim iResult As Integer
            Dim iCommandName As String = "산출사전에 추가하기('-Sol-E1'레이어 문자로 부터)"

            'Code Begin
            Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Call Admin.AutoCad.Editor.WriteMessage(acEditor, iCommandName)

            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
            Dim dicClsRS As Recordset = Nothing '사전 기초RS
            Dim dicListRS As Recordset = Nothing '사전 목록RS
            Dim dicItemRS As Recordset = Nothing '사전 사전RS


            ' The transaction exists only so the selected texts can be opened for reading. Nothing
            ' is written to the drawing, and Finally disposes the transaction without a Commit.
            Dim tr As Transaction = acEditor.Document.Database.TransactionManager.StartTransaction
            Try
                '명령 실행
                Dim objSS As SelectionSet = pfGetText(acEditor, "-Sol-E1")
                If objSS Is Nothing Then Return False

                '산출사전 생성
                Dim sDicFile = gfGetSanDicFile()
                ' A failure while preparing or opening the dictionary file is shown in a message
                ' box and ends the command; the outer Finally closes whichever recordsets were
                ' already open.
                Try
                    ' A False result aborts before the database is opened, so db and the
                    ' recordsets stay Nothing and Finally skips them.
                    If gfUpgradeSanEntryDicDB(sDicFile) = False Then Return False

                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    dicClsRS = db.OpenRecordset("분류")     '사전 분류DB
                    dicListRS = db.OpenRecordset("목록")    '사전 목록DB
                    dicItemRS = db.OpenRecordset("사전")    '사전 사전DB
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                Call gsSolPathStandBy()
                Call gfItemAddRuleRead()

                '*** 산출 사전 ***
                '분류 입력
                dicClsRS.Index = "명칭"
                ' Tries the names "새 분류", "새 분류 1", "새 분류 2" and so on through the 명칭 index until
                ' Seek finds no match, so the new category never reuses an existing name. For
                ' example, with the first two names taken, iSeq reaches 2 and the name becomes "새
                ' 분류 2".
                Dim sPreName As String = ""
                Dim iSeq As Integer = 0
                Dim sNewClsName As String
                Dim iNewClsFld As Integer
                Do
                    sNewClsName = "새 분류" & sPreName
                    dicClsRS.Seek("=", sNewClsName)
                    If dicClsRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop

                ' Puts the new category last in display order: with 7 rows already in 분류 it gets
                ' 화면순서 8.
                Dim dicClsCntRS As Recordset = db.OpenRecordset("Select Count(*) From 분류")
                Dim iSeqCls As Integer = dicClsCntRS.Fields(0).Value + 1
                dicClsCntRS.Close()

                Try
                    '사전에 분류 추가하기
                    dicClsRS.AddNew()
                    ' The key is read from the pending record right after AddNew, before Update.
                    ' It is later written into the list row as its 분류키, which links the list to
                    ' this category.
                    iNewClsFld = dicClsRS.Fields("키").Value
                    dicClsRS.Fields("명칭").Value = sNewClsName
                    dicClsRS.Fields("화면순서").Value = iSeqCls
                    dicClsRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '목록 입력
                dicListRS.Index = "명칭"
                ' Repeats the free-name search for lists, restarting from "새 목록" with the counter
                ' reset.
                sPreName = ""
                iSeq = 0
                Dim sNewListName As String
                Dim iNewListFld As Integer
                Do
                    sNewListName = "새 목록" & sPreName
                    dicListRS.Seek("=", sNewListName)
                    If dicListRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop
                ' Counts only the lists that already point to the new category key, so the new
                ' list's order is one past that count.
                Dim dicListCntRS As Recordset = db.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & iNewClsFld)
                Dim iSeqList As Integer = dicListCntRS.Fields(0).Value + 1
                dicListCntRS.Close()
                Try
                    '사전에 목록 추가
                    dicListRS.AddNew()
                    dicListRS.Fields("분류키").Value = iNewClsFld
                    ' Read from the pending row in the same way as the category key; it becomes
                    ' 목록키 for every 사전 row added below.
                    iNewListFld = dicListRS.Fields("키").Value
                    dicListRS.Fields("명칭").Value = sNewListName
                    dicListRS.Fields("화면순서").Value = iSeqList
                    dicListRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '산출항목입력
                Dim sItemType As String = "4" '배관

                'Code 및 산출항목 추가
                Dim iSeq_Item As Integer = 1
                Dim iSeq_Code As Integer = 0
                ' Reserves objSS.Count unused codes up front. The head and full length come from
                ' gAddRuleKeys(3), not from the registry-loaded fields the other routines use.
                Dim sItemCodeAry() As String = pfGetNewItemCode(dicItemRS,
                                                                objSS.Count,
                                                                gAddRuleKeys(3).Head,
                                                                gAddRuleKeys(3).FullLength)

                ' Reserves one 요소 name per text: "L" plus four digits, starting at L1001 and
                ' skipping any name already stored with colour _ENTRY_COLOR. A total length of 5
                ' leaves four digits, so numbering ends at L9999.
                Dim sEntryNameAry() As String = pfGetNewEntry(dicItemRS,
                                                                objSS.Count,
                                                                "L", 5)

                ' Either reservation returns Nothing when its numbering runs past the available
                ' digits. The command then stops without adding items, but the category and list
                ' rows already updated above stay in the database.
                If sItemCodeAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 코드가 없습니다.)")
                    Return False
                End If

                If sEntryNameAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 요소가 없습니다.)")
                    Return False
                End If

                ' Walks the selection from last to first, and codes and 요소 names are handed out in
                ' that order.
                For iFor = objSS.Count - 1 To 0 Step -1
                    Dim ent As DBText = tr.GetObject(objSS(iFor).ObjectId, OpenMode.ForRead)

                    ' iSeq_Code advances only after a successful Update. A text whose insert fails
                    ' passes its code and 요소 name on to the next text, so no gap is left.
                    Dim sCode As String = sItemCodeAry(iSeq_Code)
                    Dim sName As String = ""
                    ' Only the text content is kept, trimmed and upper-cased, as the 규격 of the new
                    ' item.
                    Dim sStock As String = ent.TextString.Trim.ToUpper
                    Dim sUnit As String = ""
                    Dim sEntry As String = sEntryNameAry(iSeq_Code)

                    ' The empty Catch swallows insert failures: the text is skipped, and neither
                    ' the display order nor the result count advances.
                    Try
                        '사전에 추가하기
                        dicItemRS.AddNew()
                        dicItemRS.Fields("목록키").Value = iNewListFld
                        dicItemRS.Fields("자재코드").Value = sCode
                        dicItemRS.Fields("명칭").Value = sName
                        dicItemRS.Fields("규격").Value = sStock
                        dicItemRS.Fields("단위").Value = sUnit
                        dicItemRS.Fields("요소").Value = sEntry
                        ' ByLayer texts are stored with _ENTRY_COLOR; any explicit colour index is
                        ' kept as it is.
                        If ent.Color.IsByLayer = True Then
                            dicItemRS.Fields("색상").Value = _ENTRY_COLOR
                        Else
                            dicItemRS.Fields("색상").Value = ent.Color.ColorIndex
                        End If
                        dicItemRS.Fields("산식").Value = ""
                        dicItemRS.Fields("속성").Value = sItemType
                        ' 화면순서 counts up from 1 in insertion order within the new list.
                        dicItemRS.Fields("화면순서").Value = iSeq_Item
                        dicItemRS.Update(1, False)

                        '다음것을 위한 순서증가.
                        iSeq_Item += 1
                        ' iResult starts at 0 by VB default and counts only successful inserts for
                        ' the completion message.
                        iResult += 1

                        '다음 코드
                        iSeq_Code += 1
                    Catch
                    End Try
                Next

                '작업완료
                Call acEditor.WriteMessage(vbLf & iCommandName & " 완료! (" & iResult & " 개)")
                Return True
            Catch ex As Exception
                ' Errors outside the inner Try blocks, including those from the rule-loading calls
                ' and the count queries, are reported in the editor instead of a message box.
                Call Admin.AutoCad.Editor.WriteMessageError(acEditor, iCommandName, ex)
                Return False
            Finally
                ' Runs on every exit path, including the early Returns above. The recordsets are
                ' closed before the database that owns them.
                tr.Dispose()
                If dicItemRS IsNot Nothing Then
                    dicItemRS.Close()
                    dicItemRS = Nothing
                End If
                If dicListRS IsNot Nothing Then
                    dicListRS.Close()
                    dicListRS = Nothing
                End If
                If dicClsRS IsNot Nothing Then
                    dicClsRS.Close()
                    dicClsRS = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
            End Try
        End Function
#End Region

#Region " 평면도, 계장도 산출 Function(지하,   1층,   2층,   3층)...  요소색상으로 구분함. "
        ''' <summary>
        ''' Groups "-Sol-BIM" texts by the name pfGetName extracts plus their colour. It then adds
        ''' one 사전 row per group whose 요소/색상 pair is not yet in the dictionary, storing the group's
        ''' occurrence count as 산식. Texts from which no name can be extracted are ignored.
        ''' </summary>
        Private Function psRun_Type4() As Boolean
            Dim iResult As Integer
            Dim iCommandName As String = "산출텍스트(-SOL-BIM) 산출명으로 산출사전 만들기"

            'Code Begin
            Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Call Admin.AutoCad.Editor.WriteMessage(acEditor, iCommandName)

            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
            Dim dicClsRS As Recordset = Nothing '사전 기초RS
            Dim dicListRS As Recordset = Nothing '사전 목록RS
            Dim dicItemRS As Recordset = Nothing '사전 사전RS

            '산출규칙 코드를 배열로 만든다
            Dim tr As Transaction = acEditor.Document.Database.TransactionManager.StartTransaction
            Try
                '명령 실행
                Dim objSS As SelectionSet = gfGetTextUserSelection(acEditor, "-Sol-BIM")
                If objSS Is Nothing Then Return False

                '산출사전 생성
                Dim sDicFile = gfGetSanDicFile()
                Try
                    If gfUpgradeSanEntryDicDB(sDicFile) = False Then Return False

                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    dicClsRS = db.OpenRecordset("분류")     '사전 분류DB
                    dicListRS = db.OpenRecordset("목록")    '사전 목록DB
                    dicItemRS = db.OpenRecordset("사전")    '사전 사전DB
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                Call gsSolPathStandBy()

                ' Loads the San2 rule into the shared code fields. With no stored setting, codes
                ' become "MA" followed by 9 digits.
                Call psLoadCodeAddRuleSan2()

                '*** 산출 사전 ***
                '분류 입력
                dicClsRS.Index = "명칭"
                Dim sPreName As String = ""
                Dim iSeq As Integer = 0
                Dim sNewClsName As String
                Dim iNewClsFld As Integer
                Do
                    sNewClsName = "새 분류" & sPreName
                    dicClsRS.Seek("=", sNewClsName)
                    If dicClsRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop

                Dim dicClsCntRS As Recordset = db.OpenRecordset("Select Count(*) From 분류")
                Dim iSeqCls As Integer = dicClsCntRS.Fields(0).Value + 1
                dicClsCntRS.Close()

                Try
                    '사전에 분류 추가하기
                    dicClsRS.AddNew()
                    iNewClsFld = dicClsRS.Fields("키").Value
                    dicClsRS.Fields("명칭").Value = sNewClsName
                    dicClsRS.Fields("화면순서").Value = iSeqCls
                    dicClsRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '목록 입력
                dicListRS.Index = "명칭"
                sPreName = ""
                iSeq = 0
                Dim sNewListName As String
                Dim iNewListFld As Integer
                Do
                    sNewListName = "새 목록" & sPreName
                    dicListRS.Seek("=", sNewListName)
                    If dicListRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop
                Dim dicListCntRS As Recordset = db.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & iNewClsFld)
                Dim iSeqList As Integer = dicListCntRS.Fields(0).Value + 1
                dicListCntRS.Close()
                Try
                    '사전에 목록 추가
                    dicListRS.AddNew()
                    dicListRS.Fields("분류키").Value = iNewClsFld
                    iNewListFld = dicListRS.Fields("키").Value
                    dicListRS.Fields("명칭").Value = sNewListName
                    dicListRS.Fields("화면순서").Value = iSeqList
                    dicListRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '문자 종류별 배열 및 갯수 Dictionary 만들기
                Dim EntryDic As New Dictionary(Of String, Integer)
                ' EntryDic maps each "name|colour" key to its index in EntryList. iSeq_Entry
                ' tracks the last index handed out, which keeps the two aligned.
                Dim iSeq_Entry As Integer = -1
                Dim EntryList As New List(Of _ENTRY_STRU)
                For iFor = objSS.Count - 1 To 0 Step -1
                    Dim ent As DBText = tr.GetObject(objSS(iFor).ObjectId, OpenMode.ForRead)
                    ' pfGetName returns an empty string when the text lacks the expected
                    ' <…>name[…] shape, and the Length test below excludes such texts.
                    Dim sItemName As String = pfGetName(ent.TextString.ToUpper) '산출 Name

                    ' Under VB's implicit conversion a zero length reads as False, so only
                    ' non-empty names are counted.
                    If sItemName.Length Then
                        Dim iItemColor As Integer
                        If ent.Color.IsByLayer = True Then
                            iItemColor = _ENTRY_COLOR
                        Else
                            iItemColor = ent.Color.ColorIndex
                        End If

                        ' Name and colour together form the key. "50A" in colour 1 and "50A"
                        ' ByLayer therefore become two groups, "50A|1" and "50A|255".
                        Dim sKey As String = sItemName & "|" & iItemColor.ToString
                        If EntryDic.ContainsKey(sKey) Then
                            ' _ENTRY_STRU is a Structure, so reading it from the list yields a
                            ' copy. The incremented copy must be stored back, or the count
                            ' increase would be lost.
                            Dim iSeq_Old As Integer = EntryDic(sKey)
                            Dim ENTRY_O = EntryList(EntryDic(sKey))
                            ENTRY_O.Count += 1
                            EntryList(iSeq_Old) = ENTRY_O
                        Else
                            iSeq_Entry += 1
                            EntryDic.Add(sKey, iSeq_Entry)
                            Dim ENTRY_N As New _ENTRY_STRU
                            ENTRY_N.Name = sItemName
                            ENTRY_N.Color = iItemColor
                            ENTRY_N.Count = 1
                            EntryList.Add(ENTRY_N)
                        End If
                    End If
                Next

                ' Sorting by name, then colour, makes codes and display order follow alphabetical
                ' order rather than selection order.
                Call EntryList.Sort(New _EntrySorter)

                ' Written to 속성; Types 1 to 5 store "4" and Type6 stores "3".
                Dim sItemType As String = "4" '배관

                'Code 및 산출항목 추가
                Dim iSeq_Item As Integer = 1
                Dim iSeq_Code As Integer = 0
                ' One code is reserved per group, even though groups already in the dictionary are
                ' skipped below; reserved codes that are not needed are simply never written.
                Dim sItemCodeAry() As String = pfGetNewItemCode(dicItemRS,
                                                                EntryList.Count,
                                                                _AddRuleSan_Head,
                                                                _AddRuleSan_Length)

                If sItemCodeAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 코드가 없습니다.)")
                    Return False
                End If

                ' The 요소색상 index lets Seek test the name and colour pair in one lookup. Groups
                ' that already have a row are left untouched and use no code or order number.
                dicItemRS.Index = "요소색상"
                For Each ENTRY_O In EntryList
                    Dim sItemName As String = ENTRY_O.Name
                    Dim iItemColor As Integer = ENTRY_O.Color
                    dicItemRS.Seek("=", sItemName, iItemColor)
                    If dicItemRS.NoMatch = True Then
                        Dim sCode As String = sItemCodeAry(iSeq_Code)
                        Dim sName As String
                        Dim sUnit As String
                        ' A hyphen anywhere in the name selects 관부속 with unit 개소, otherwise 배관
                        ' with unit M. For example, "50A-90L" becomes 관부속 and "50A" becomes 배관.
                        If ENTRY_O.Name.Contains("-") Then
                            sName = "관부속"
                            sUnit = "개소"
                        Else
                            sName = "배관"
                            sUnit = "M"
                        End If
                        Dim sStock As String = ENTRY_O.Name
                        ' The group's occurrence count is stored as text in 산식: three texts with
                        ' the same name and colour give "3".
                        Dim sEntry As String = ENTRY_O.Count.ToString

                        Try
                            '사전에 추가하기
                            dicItemRS.AddNew()
                            dicItemRS.Fields("목록키").Value = iNewListFld
                            dicItemRS.Fields("자재코드").Value = sCode
                            dicItemRS.Fields("명칭").Value = sName
                            dicItemRS.Fields("규격").Value = sStock
                            dicItemRS.Fields("단위").Value = sUnit
                            dicItemRS.Fields("요소").Value = sItemName
                            dicItemRS.Fields("색상").Value = iItemColor
                            dicItemRS.Fields("산식").Value = sEntry
                            dicItemRS.Fields("속성").Value = sItemType
                            dicItemRS.Fields("화면순서").Value = iSeq_Item
                            dicItemRS.Update(1, False)

                            '다음것을 위한 순서증가.
                            iSeq_Item += 1
                            iResult += 1

                            '다음 코드
                            iSeq_Code += 1
                        Catch
                        End Try
                    End If
                Next

                '작업완료
                Call acEditor.WriteMessage(vbLf & iCommandName & " 완료! (" & iResult & " 개)")
                Return True
            Catch ex As Exception
                Call Admin.AutoCad.Editor.WriteMessageError(acEditor, iCommandName, ex)
                Return False
            Finally
                tr.Dispose()
                If dicItemRS IsNot Nothing Then
                    dicItemRS.Close()
                    dicItemRS = Nothing
                End If
                If dicListRS IsNot Nothing Then
                    dicListRS.Close()
                    dicListRS = Nothing
                End If
                If dicClsRS IsNot Nothing Then
                    dicClsRS.Close()
                    dicClsRS = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
            End Try
        End Function
#End Region

#Region " 평면도, 계장도 산출 Function(지하,   1층,   2층,   3층)...  요소색상으로 구분함. "
        ''' <summary>
        ''' Groups texts the same way as psRun_Type4. Each new row, however, is either typed 덕트기구 or
        ''' split at its first hyphen into 명칭 and 규격, and its unit is always "EA". Hyphen-free
        ''' groups that are not L plus four digits are skipped.
        ''' </summary>
        Private Function psRun_Type5() As Boolean
            Dim iResult As Integer
            Dim iCommandName As String = "산출텍스트(-SOL-BIM) 산출명으로 산출사전(덕트기구) 만들기"

            'Code Begin
            Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Call Admin.AutoCad.Editor.WriteMessage(acEditor, iCommandName)

            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
            Dim dicClsRS As Recordset = Nothing '사전 기초RS
            Dim dicListRS As Recordset = Nothing '사전 목록RS
            Dim dicItemRS As Recordset = Nothing '사전 사전RS

            '산출규칙 코드를 배열로 만든다
            Dim tr As Transaction = acEditor.Document.Database.TransactionManager.StartTransaction
            Try
                '명령 실행
                Dim objSS As SelectionSet = gfGetTextUserSelection(acEditor, "-Sol-BIM")
                If objSS Is Nothing Then Return False

                '산출사전 생성
                Dim sDicFile = gfGetSanDicFile()
                Try
                    If gfUpgradeSanEntryDicDB(sDicFile) = False Then Return False

                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    dicClsRS = db.OpenRecordset("분류")     '사전 분류DB
                    dicListRS = db.OpenRecordset("목록")    '사전 목록DB
                    dicItemRS = db.OpenRecordset("사전")    '사전 사전DB
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                Call gsSolPathStandBy()
                ' Shares the San2 rule with psRun_Type4, so both routines draw codes from the same
                ' prefix.
                Call psLoadCodeAddRuleSan2()

                '*** 산출 사전 ***
                '분류 입력
                dicClsRS.Index = "명칭"
                Dim sPreName As String = ""
                Dim iSeq As Integer = 0
                Dim sNewClsName As String
                Dim iNewClsFld As Integer
                Do
                    sNewClsName = "새 분류" & sPreName
                    dicClsRS.Seek("=", sNewClsName)
                    If dicClsRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop

                Dim dicClsCntRS As Recordset = db.OpenRecordset("Select Count(*) From 분류")
                Dim iSeqCls As Integer = dicClsCntRS.Fields(0).Value + 1
                dicClsCntRS.Close()

                Try
                    '사전에 분류 추가하기
                    dicClsRS.AddNew()
                    iNewClsFld = dicClsRS.Fields("키").Value
                    dicClsRS.Fields("명칭").Value = sNewClsName
                    dicClsRS.Fields("화면순서").Value = iSeqCls
                    dicClsRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '목록 입력
                dicListRS.Index = "명칭"
                sPreName = ""
                iSeq = 0
                Dim sNewListName As String
                Dim iNewListFld As Integer
                Do
                    sNewListName = "새 목록" & sPreName
                    dicListRS.Seek("=", sNewListName)
                    If dicListRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop
                Dim dicListCntRS As Recordset = db.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & iNewClsFld)
                Dim iSeqList As Integer = dicListCntRS.Fields(0).Value + 1
                dicListCntRS.Close()
                Try
                    '사전에 목록 추가
                    dicListRS.AddNew()
                    dicListRS.Fields("분류키").Value = iNewClsFld
                    iNewListFld = dicListRS.Fields("키").Value
                    dicListRS.Fields("명칭").Value = sNewListName
                    dicListRS.Fields("화면순서").Value = iSeqList
                    dicListRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '문자 종류별 배열 및 갯수 Dictionary 만들기
                Dim EntryDic As New Dictionary(Of String, Integer)
                Dim iSeq_Entry As Integer = -1
                Dim EntryList As New List(Of _ENTRY_STRU)
                For iFor = objSS.Count - 1 To 0 Step -1
                    Dim ent As DBText = tr.GetObject(objSS(iFor).ObjectId, OpenMode.ForRead)
                    Dim sItemName As String = pfGetName(ent.TextString.ToUpper) '산출 Name

                    If sItemName.Length Then
                        Dim iItemColor As Integer
                        If ent.Color.IsByLayer = True Then
                            iItemColor = _ENTRY_COLOR
                        Else
                            iItemColor = ent.Color.ColorIndex
                        End If

                        Dim sKey As String = sItemName & "|" & iItemColor.ToString
                        If EntryDic.ContainsKey(sKey) Then
                            Dim iSeq_Old As Integer = EntryDic(sKey)
                            Dim ENTRY_O = EntryList(EntryDic(sKey))
                            ENTRY_O.Count += 1
                            EntryList(iSeq_Old) = ENTRY_O
                        Else
                            iSeq_Entry += 1
                            EntryDic.Add(sKey, iSeq_Entry)
                            Dim ENTRY_N As New _ENTRY_STRU
                            ENTRY_N.Name = sItemName
                            ENTRY_N.Color = iItemColor
                            ENTRY_N.Count = 1
                            EntryList.Add(ENTRY_N)
                        End If
                    End If
                Next

                Call EntryList.Sort(New _EntrySorter)

                Dim sItemType As String = "4" '배관

                'Code 및 산출항목 추가
                Dim iSeq_Item As Integer = 1
                Dim iSeq_Code As Integer = 0
                Dim sItemCodeAry() As String = pfGetNewItemCode(dicItemRS,
                                                                EntryList.Count,
                                                                _AddRuleSan_Head,
                                                                _AddRuleSan_Length)

                If sItemCodeAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 코드가 없습니다.)")
                    Return False
                End If

                dicItemRS.Index = "요소색상"
                For Each ENTRY_O In EntryList
                    Dim sItemName As String = ENTRY_O.Name
                    Dim iItemColor As Integer = ENTRY_O.Color
                    dicItemRS.Seek("=", sItemName, iItemColor)
                    If dicItemRS.NoMatch = True Then
                        Dim sCode As String = sItemCodeAry(iSeq_Code)
                        Dim sName As String
                        Dim sStock As String
                        ' The first hyphen decides the split. "DAMPER-300X200" gives 명칭 "DAMPER"
                        ' and 규격 "300X200", and any later hyphens stay in 규격.
                        Dim iIndex As Integer = ENTRY_O.Name.IndexOf("-")
                        If iIndex = -1 Then
                            '덕트기구
                            If ENTRY_O.Name.Length <> 5 Then Continue For
                            If ENTRY_O.Name.ToUpper.StartsWith("L") = False Then Continue For
                            ' Substring(1, 4) takes the four characters after the L, and IsNumeric
                            ' on them rejects, for example, "L10A1". The length check above keeps
                            ' the substring in range.
                            If IsNumeric(ENTRY_O.Name.Substring(1, 4)) = False Then Continue For
                            sName = "덕트기구"
                            sStock = ENTRY_O.Name
                        Else
                            sName = ENTRY_O.Name.Substring(0, iIndex)
                            sStock = ENTRY_O.Name.Substring(sName.Length + 1)
                        End If
                        ' Every row this routine writes gets unit "EA", with the group count in
                        ' 산식.
                        Dim sUnit As String = "EA"
                        Dim sEntry As String = ENTRY_O.Count.ToString

                        Try
                            '사전에 추가하기
                            dicItemRS.AddNew()
                            dicItemRS.Fields("목록키").Value = iNewListFld
                            dicItemRS.Fields("자재코드").Value = sCode
                            dicItemRS.Fields("명칭").Value = sName
                            dicItemRS.Fields("규격").Value = sStock
                            dicItemRS.Fields("단위").Value = sUnit
                            dicItemRS.Fields("요소").Value = sItemName
                            dicItemRS.Fields("색상").Value = iItemColor
                            dicItemRS.Fields("산식").Value = sEntry
                            dicItemRS.Fields("속성").Value = sItemType
                            dicItemRS.Fields("화면순서").Value = iSeq_Item
                            dicItemRS.Update(1, False)

                            '다음것을 위한 순서증가.
                            iSeq_Item += 1
                            iResult += 1

                            '다음 코드
                            iSeq_Code += 1
                        Catch
                        End Try
                    End If
                Next

                '작업완료
                Call acEditor.WriteMessage(vbLf & iCommandName & " 완료! (" & iResult & " 개)")
                Return True
            Catch ex As Exception
                Call Admin.AutoCad.Editor.WriteMessageError(acEditor, iCommandName, ex)
                Return False
            Finally
                tr.Dispose()
                If dicItemRS IsNot Nothing Then
                    dicItemRS.Close()
                    dicItemRS = Nothing
                End If
                If dicListRS IsNot Nothing Then
                    dicListRS.Close()
                    dicListRS = Nothing
                End If
                If dicClsRS IsNot Nothing Then
                    dicClsRS.Close()
                    dicClsRS = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
            End Try
        End Function
#End Region

#Region " 2, 3 계통도 산출 Function... "
        ''' <summary>
        ''' Groups "-Sol-E1" texts by the last segment left after splitting on
        ''' gSanKindNameDelimiter, plus their colour. It adds one 분전반 row per group, with unit 면 and
        ''' the count as 산식. With IsRemoveShift (RunType 3), everything from the first "~" is
        ''' dropped and colour is forced to _ENTRY_COLOR, so all texts sharing a base name form one
        ''' group. Unlike Types 4 and 5, this routine does not look for existing 요소/색상 rows.
        ''' </summary>
        Private Function psRun_Type2_Type3(IsRemoveShift As Boolean) As Boolean
            Dim iResult As Integer
            Dim iCommandName As String = "000(-SOL-E1) 문자로 분전반 산출사전 만들기"

            'Code Begin
            Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Call Admin.AutoCad.Editor.WriteMessage(acEditor, iCommandName)

            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
            Dim dicClsRS As Recordset = Nothing '사전 기초RS
            Dim dicListRS As Recordset = Nothing '사전 목록RS
            Dim dicItemRS As Recordset = Nothing '사전 사전RS

            '입면도에서 분전반 시트별로 산출을 의뢰후 분전함번호별로 출력하기...
            '산출규칙 코드를 배열로 만든다
            Dim tr As Transaction = acEditor.Document.Database.TransactionManager.StartTransaction
            Try
                '명령 실행
                Dim objSS As SelectionSet = pfGetText(acEditor, "-Sol-E1")
                If objSS Is Nothing Then Return False

                '산출사전 생성
                Dim sDicFile = gfGetSanDicFile()
                Try
                    If gfUpgradeSanEntryDicDB(sDicFile) = False Then Return False

                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    dicClsRS = db.OpenRecordset("분류")     '사전 분류DB
                    dicListRS = db.OpenRecordset("목록")    '사전 목록DB
                    dicItemRS = db.OpenRecordset("사전")    '사전 사전DB
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                ' The San rule loaded next defaults to "11|EA", which gives codes of "EA" plus 9
                ' digits, such as "EA000000001".
                Call gsSolPathStandBy()

                '자재코드 규칙...
                Call psLoadCodeAddRuleSan()

                '*** 산출 사전 ***
                '분류 입력
                dicClsRS.Index = "명칭"
                Dim sPreName As String = ""
                Dim iSeq As Integer = 0
                Dim sNewClsName As String
                Dim iNewClsFld As Integer
                Do
                    sNewClsName = "새 분류" & sPreName
                    dicClsRS.Seek("=", sNewClsName)
                    If dicClsRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop

                Dim dicClsCntRS As Recordset = db.OpenRecordset("Select Count(*) From 분류")
                Dim iSeqCls As Integer = dicClsCntRS.Fields(0).Value + 1
                dicClsCntRS.Close()

                Try
                    '사전에 분류 추가하기
                    dicClsRS.AddNew()
                    iNewClsFld = dicClsRS.Fields("키").Value
                    dicClsRS.Fields("명칭").Value = sNewClsName
                    dicClsRS.Fields("화면순서").Value = iSeqCls
                    dicClsRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '목록 입력
                dicListRS.Index = "명칭"
                sPreName = ""
                iSeq = 0
                Dim sNewListName As String
                Dim iNewListFld As Integer
                Do
                    sNewListName = "새 목록" & sPreName
                    dicListRS.Seek("=", sNewListName)
                    If dicListRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop
                Dim dicListCntRS As Recordset = db.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & iNewClsFld)
                Dim iSeqList As Integer = dicListCntRS.Fields(0).Value + 1
                dicListCntRS.Close()
                Try
                    '사전에 목록 추가
                    dicListRS.AddNew()
                    dicListRS.Fields("분류키").Value = iNewClsFld
                    iNewListFld = dicListRS.Fields("키").Value
                    dicListRS.Fields("명칭").Value = sNewListName
                    dicListRS.Fields("화면순서").Value = iSeqList
                    dicListRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '문자 종류별 배열 및 갯수 Dictionary 만들기
                Dim EntryDic As New Dictionary(Of String, Integer)
                Dim iSeq_Entry As Integer = -1
                Dim EntryList As New List(Of _ENTRY_STRU)
                For iFor = objSS.Count - 1 To 0 Step -1
                    Dim ent As DBText = tr.GetObject(objSS(iFor).ObjectId, OpenMode.ForRead)
                    ' Split keeps empty segments, so a text ending in the delimiter yields an
                    ' empty last segment, and that still forms its own group.
                    Dim sTextAry() As String = ent.TextString.Trim.ToUpper.Split({gSanKindNameDelimiter}, StringSplitOptions.None)

                    ' Only the last segment is used; a text without the delimiter is taken whole.
                    Dim sItemName As String = sTextAry(sTextAry.Length - 1)

                    Dim iItemColor As Integer
                    Dim sKey As String

                    ' With shift removal, "P1~P3" becomes "P1", and a name that starts with "~"
                    ' becomes empty.
                    If IsRemoveShift Then
                        Dim iIndex As Integer = sItemName.IndexOf("~")
                        If iIndex > -1 Then
                            sItemName = sItemName.Remove(iIndex)
                        End If
                    End If

                    ' Forcing a single colour in shift-removal mode takes colour out of the
                    ' grouping, so only the trimmed name separates groups.
                    If IsRemoveShift Then
                        iItemColor = _ENTRY_COLOR
                    Else
                        If ent.Color.IsByLayer = True Then
                            iItemColor = _ENTRY_COLOR
                        Else
                            iItemColor = ent.Color.ColorIndex
                        End If
                    End If
                    sKey = sItemName & "|" & iItemColor.ToString

                    If EntryDic.ContainsKey(sKey) Then
                        Dim iSeq_Old As Integer = EntryDic(sKey)
                        Dim ENTRY_O = EntryList(EntryDic(sKey))
                        ENTRY_O.Count += 1
                        EntryList(iSeq_Old) = ENTRY_O
                    Else
                        iSeq_Entry += 1
                        EntryDic.Add(sKey, iSeq_Entry)
                        Dim ENTRY_N As New _ENTRY_STRU
                        ENTRY_N.Name = sItemName
                        ENTRY_N.Color = iItemColor
                        ENTRY_N.Count = 1
                        EntryList.Add(ENTRY_N)
                    End If
                Next

                Call EntryList.Sort(New _EntrySorter)

                Dim sItemType As String = "4" '배관

                'Code 및 산출항목 추가
                Dim iSeq_Item As Integer = 1
                Dim iSeq_Code As Integer = 0
                Dim sItemCodeAry() As String = pfGetNewItemCode(dicItemRS,
                                                                EntryList.Count,
                                                                _AddRuleSan_Head,
                                                                _AddRuleSan_Length)

                If sItemCodeAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 코드가 없습니다.)")
                    Return False
                End If

                ' A row is added for every group, whether or not the dictionary already holds the
                ' same 요소 and 색상.
                For Each ENTRY_O In EntryList
                    Dim sCode As String = sItemCodeAry(iSeq_Code)
                    Dim sName As String = "분전반"
                    Dim sStock As String = ENTRY_O.Name
                    Dim sUnit As String = "면"
                    ' 요소 holds the group name itself, the same value as 규격.
                    Dim sEntry As String = ENTRY_O.Name
                    Dim iColor As Integer = ENTRY_O.Color
                    Dim sExpr As String = ENTRY_O.Count.ToString

                    Try
                        '사전에 추가하기
                        dicItemRS.AddNew()
                        dicItemRS.Fields("목록키").Value = iNewListFld
                        dicItemRS.Fields("자재코드").Value = sCode
                        dicItemRS.Fields("명칭").Value = sName
                        dicItemRS.Fields("규격").Value = sStock
                        dicItemRS.Fields("단위").Value = sUnit
                        dicItemRS.Fields("요소").Value = sEntry
                        dicItemRS.Fields("색상").Value = iColor
                        dicItemRS.Fields("산식").Value = sExpr
                        dicItemRS.Fields("속성").Value = sItemType
                        dicItemRS.Fields("화면순서").Value = iSeq_Item
                        dicItemRS.Update(1, False)

                        '다음것을 위한 순서증가.
                        iSeq_Item += 1
                        iResult += 1

                        '다음 코드
                        iSeq_Code += 1
                    Catch
                    End Try
                Next

                '작업완료
                Call acEditor.WriteMessage(vbLf & iCommandName & " 완료! (" & iResult & " 개)")
                Return True
            Catch ex As Exception
                Call Admin.AutoCad.Editor.WriteMessageError(acEditor, iCommandName, ex)
                Return False
            Finally
                tr.Dispose()
                If dicItemRS IsNot Nothing Then
                    dicItemRS.Close()
                    dicItemRS = Nothing
                End If
                If dicListRS IsNot Nothing Then
                    dicListRS.Close()
                    dicListRS = Nothing
                End If
                If dicClsRS IsNot Nothing Then
                    dicClsRS.Close()
                    dicClsRS = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
            End Try
        End Function
#End Region

#Region " 산출사전 분전반 문자 산출... "
        ''' <summary>
        ''' Follows the shift-removal path of psRun_Type2_Type3, with four differences. It reads
        ''' texts on "-Sol-WD", always strips from "~", and uses the Meta code rule. It also writes
        ''' 속성 "3" and sets each row's 요소 to that row's own material code.
        ''' </summary>
        Private Function psRun_Type6() As Boolean
            Dim iResult As Integer
            Dim iCommandName As String = "산출사전에 분전반 명칭 만들기(자재)"

            'Code Begin
            Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Call Admin.AutoCad.Editor.WriteMessage(acEditor, iCommandName)

            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
            Dim dicClsRS As Recordset = Nothing '사전 기초RS
            Dim dicListRS As Recordset = Nothing '사전 목록RS
            Dim dicItemRS As Recordset = Nothing '사전 사전RS

            '입면도에서 분전반 시트별로 산출을 의뢰후 분전함번호별로 출력하기...
            '산출규칙 코드를 배열로 만든다
            Dim tr As Transaction = acEditor.Document.Database.TransactionManager.StartTransaction
            Try
                '명령 실행
                Dim objSS As SelectionSet = pfGetText(acEditor, "-Sol-WD")
                If objSS Is Nothing Then Return False

                '산출사전 생성
                Dim sDicFile = gfGetSanDicFile()
                Try
                    If gfUpgradeSanEntryDicDB(sDicFile) = False Then Return False

                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    dicClsRS = db.OpenRecordset("분류")     '사전 분류DB
                    dicListRS = db.OpenRecordset("목록")    '사전 목록DB
                    dicItemRS = db.OpenRecordset("사전")    '사전 사전DB
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                ' The Meta rule loaded below defaults to "PANEL" plus 6 digits, for example
                ' "PANEL000001".
                Call gsSolPathStandBy()

                '자재코드 규칙...
                Call psLoadCodeAddRuleMeta()

                '*** 산출 사전 ***
                '분류 입력
                dicClsRS.Index = "명칭"
                Dim sPreName As String = ""
                Dim iSeq As Integer = 0
                Dim sNewClsName As String
                Dim iNewClsFld As Integer
                Do
                    sNewClsName = "새 분류" & sPreName
                    dicClsRS.Seek("=", sNewClsName)
                    If dicClsRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop

                Dim dicClsCntRS As Recordset = db.OpenRecordset("Select Count(*) From 분류")
                Dim iSeqCls As Integer = dicClsCntRS.Fields(0).Value + 1
                dicClsCntRS.Close()

                Try
                    '사전에 분류 추가하기
                    dicClsRS.AddNew()
                    iNewClsFld = dicClsRS.Fields("키").Value
                    dicClsRS.Fields("명칭").Value = sNewClsName
                    dicClsRS.Fields("화면순서").Value = iSeqCls
                    dicClsRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '목록 입력
                dicListRS.Index = "명칭"
                sPreName = ""
                iSeq = 0
                Dim sNewListName As String
                Dim iNewListFld As Integer
                Do
                    sNewListName = "새 목록" & sPreName
                    dicListRS.Seek("=", sNewListName)
                    If dicListRS.NoMatch = True Then Exit Do
                    iSeq += 1
                    sPreName = " " & iSeq.ToString
                Loop
                Dim dicListCntRS As Recordset = db.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & iNewClsFld)
                Dim iSeqList As Integer = dicListCntRS.Fields(0).Value + 1
                dicListCntRS.Close()
                Try
                    '사전에 목록 추가
                    dicListRS.AddNew()
                    dicListRS.Fields("분류키").Value = iNewClsFld
                    iNewListFld = dicListRS.Fields("키").Value
                    dicListRS.Fields("명칭").Value = sNewListName
                    dicListRS.Fields("화면순서").Value = iSeqList
                    dicListRS.Update(1, False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, iCommandName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                '문자 종류별 배열 및 갯수 Dictionary 만들기
                Dim EntryDic As New Dictionary(Of String, Integer)
                Dim iSeq_Entry As Integer = -1
                Dim EntryList As New List(Of _ENTRY_STRU)
                For iFor = objSS.Count - 1 To 0 Step -1
                    Dim ent As DBText = tr.GetObject(objSS(iFor).ObjectId, OpenMode.ForRead)

                    ' Splits and takes the last segment in the same way as psRun_Type2_Type3, so a
                    ' text without the delimiter is used whole.
                    Dim sTextAry() As String = ent.TextString.Trim.ToUpper.Split({gSanKindNameDelimiter}, StringSplitOptions.None)
                    Dim sItemName As String = sTextAry(sTextAry.Length - 1)
                    ' The "~" suffix is always removed here; "LP-1~2" becomes "LP-1".
                    Dim iIndex As Integer = sItemName.IndexOf("~")
                    If iIndex > -1 Then
                        sItemName = sItemName.Remove(iIndex)
                    End If
                    ' Because colour is fixed, the key depends on the name alone.
                    Dim iItemColor As Integer = _ENTRY_COLOR
                    Dim sKey As String = sItemName & "|" & iItemColor.ToString

                    If EntryDic.ContainsKey(sKey) Then
                        Dim iSeq_Old As Integer = EntryDic(sKey)
                        Dim ENTRY_O = EntryList(EntryDic(sKey))
                        ENTRY_O.Count += 1
                        EntryList(iSeq_Old) = ENTRY_O
                    Else
                        iSeq_Entry += 1
                        EntryDic.Add(sKey, iSeq_Entry)
                        Dim ENTRY_N As New _ENTRY_STRU
                        ENTRY_N.Name = sItemName
                        ENTRY_N.Color = iItemColor
                        ENTRY_N.Count = 1
                        EntryList.Add(ENTRY_N)
                    End If
                Next

                Call EntryList.Sort(New _EntrySorter)


                Dim sItemType As String = "3" '입면도용

                'Code 및 산출항목 추가
                Dim iSeq_Item As Integer = 1
                Dim iSeq_Code As Integer = 0
                ' Codes use the Meta fields, separate from the San fields the other grouping
                ' routines share.
                Dim sItemCodeAry() As String = pfGetNewItemCode(dicItemRS,
                                                                EntryList.Count,
                                                                _AddRuleMeta_Head,
                                                                _AddRuleMeta_Length)

                If sItemCodeAry Is Nothing Then
                    Call acEditor.WriteMessage(vbLf & iCommandName & " 오류 - 추가할수 있는 코드가 없습니다.)")
                    Return False
                End If

                For Each ENTRY_O In EntryList
                    Dim sCode As String = sItemCodeAry(iSeq_Code)
                    Dim sName As String = "분전반"
                    Dim sStock As String = ENTRY_O.Name
                    Dim sUnit As String = "면"
                    ' 요소 is set to the row's own material code instead of the group name, which is
                    ' kept in 규격.
                    Dim sEntry As String = sCode
                    Dim iColor As Integer = ENTRY_O.Color
                    Dim sExpr As String = ENTRY_O.Count.ToString

                    Try
                        '사전에 추가하기
                        dicItemRS.AddNew()
                        dicItemRS.Fields("목록키").Value = iNewListFld
                        dicItemRS.Fields("자재코드").Value = sCode
                        dicItemRS.Fields("명칭").Value = sName
                        dicItemRS.Fields("규격").Value = sStock
                        dicItemRS.Fields("단위").Value = sUnit
                        dicItemRS.Fields("요소").Value = sEntry
                        dicItemRS.Fields("색상").Value = iColor
                        dicItemRS.Fields("산식").Value = sExpr
                        dicItemRS.Fields("속성").Value = sItemType
                        dicItemRS.Fields("화면순서").Value = iSeq_Item
                        dicItemRS.Update(1, False)

                        '다음것을 위한 순서증가.
                        iSeq_Item += 1
                        iResult += 1

                        '다음 코드
                        iSeq_Code += 1
                    Catch
                    End Try
                Next

                '작업완료
                Call acEditor.WriteMessage(vbLf & iCommandName & " 완료! (" & iResult & " 개)")
                Return True
            Catch ex As Exception
                Call Admin.AutoCad.Editor.WriteMessageError(acEditor, iCommandName, ex)
                Return False
            Finally
                tr.Dispose()
                If dicItemRS IsNot Nothing Then
                    dicItemRS.Close()
                    dicItemRS = Nothing
                End If
                If dicListRS IsNot Nothing Then
                    dicListRS.Close()
                    dicListRS = Nothing
                End If
                If dicClsRS IsNot Nothing Then
                    dicClsRS.Close()
                    dicClsRS = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
            End Try
        End Function
#End Region

#Region " 평면도 ,계장도 산출코드 규칙 Function... "

        ''' <summary>
        ''' Prompts for a selection filtered to TEXT entities on the given layer, with the &lt;and …
        ''' and&gt; pair joining both conditions. Returns Nothing for a cancelled or failed prompt
        ''' and for an empty selection, so callers need only the Nothing test.
        ''' </summary>
        Private Function pfGetText(ByRef Editor As Editor, sLayerName As String) As SelectionSet
            ' Four slots, indices 0 to 3, because VB array bounds are inclusive.
            Dim TYPV(3) As TypedValue
            TYPV.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
            TYPV.SetValue(New TypedValue(DxfCode.LayerName, sLayerName), 1)
            TYPV.SetValue(New TypedValue(DxfCode.Start, "Text"), 2)
            TYPV.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)

            Dim objSelFilter As New SelectionFilter(TYPV)
            Dim prSSetResult As PromptSelectionResult = Editor.GetSelection(objSelFilter)
            '//취소시
            If prSSetResult.Status <> PromptStatus.OK Then Return Nothing
            '//선택안했을경우
            If prSSetResult.Value.Count = 0 Then Return Nothing

            Return prSSetResult.Value
        End Function

        ''' <summary>
        ''' Reserves sGetCodeCount codes of the form head plus zero-padded number, sCodeLen
        ''' characters in all. It scans numbers upward from 1 and keeps those not found in the 자재코드
        ''' index. Example: head "EA", length 11, two codes wanted, with EA000000001 and EA000000003
        ''' taken, returns {"EA000000002", "EA000000004"}. Returns Nothing if the number outgrows
        ''' the digit count before enough codes are found.
        ''' </summary>
        Private Function pfGetNewItemCode(ByRef sDicRS As Recordset, sGetCodeCount As Integer, sCodeHead As String, sCodeLen As Integer) As String()
            '입면도에서 사용되는 자재에 대해서 이미 등록된 자재코드 번호에 이어서 순번을 준다...
            Dim iDigit As Integer = sCodeLen - sCodeHead.Length
            Dim iStartCode As Integer = 0
            Dim iGetEndIndex As Integer = sGetCodeCount - 1
            Dim sReturnCodeArray(iGetEndIndex) As String
            Dim iReturnCodeArrayIndex As Integer = -1

            ' Leaves the recordset on the 자재코드 index; psRun_Type4 and psRun_Type5 switch it to
            ' 요소색상 themselves before seeking.
            sDicRS.Index = "자재코드"
            ' A count of 0 gives an empty array (upper bound -1) and skips every Seek.
            If iGetEndIndex < 0 Then Return sReturnCodeArray

            Dim sAddrCode As String = ""
            Do
                iStartCode = iStartCode + 1
                ' Format pads the number to iDigit places with a "000…" pattern, so with iDigit 9
                ' the number 42 becomes "000000042".
                Dim sCode As String = Format(iStartCode, New String("0"c, iDigit))
                ' Once the number needs more digits than the pattern has, as 1000000000 does for 9
                ' digits, the whole reservation returns Nothing, even if some codes were already
                ' collected.
                If sCode.Length > iDigit Then Return Nothing
                sAddrCode = sCodeHead & sCode

                sDicRS.Seek("=", sAddrCode)

                If sDicRS.NoMatch = True Then
                    '배열에 넣어주기.
                    iReturnCodeArrayIndex = iReturnCodeArrayIndex + 1
                    sReturnCodeArray(iReturnCodeArrayIndex) = sAddrCode
                End If

                ' Stops as soon as the last slot is filled, so each taken number in between costs
                ' only one Seek.
                If iReturnCodeArrayIndex = iGetEndIndex Then Exit Do
            Loop

            Return sReturnCodeArray
        End Function
        ''' <summary>
        ''' Uses the same reservation scheme as pfGetNewItemCode, but numbers from 1001 and checks
        ''' the 요소색상 index for the candidate name paired with _ENTRY_COLOR. Only psRun_Type1 calls
        ''' it, with head "L" and length 5.
        ''' </summary>
        Private Function pfGetNewEntry(ByRef sDicRS As Recordset, sGetCodeCount As Integer, sCodeHead As String, sCodeLen As Integer) As String()
            '입면도에서 사용되는 자재에 대해서 이미 등록된 자재코드 번호에 이어서 순번을 준다...
            Dim iDigit As Integer = sCodeLen - sCodeHead.Length
            ' Incremented before first use, so the first candidate number is 1001.
            Dim iStartCode As Integer = 1000
            Dim iGetEndIndex As Integer = sGetCodeCount - 1
            Dim sReturnCodeArray(iGetEndIndex) As String
            Dim iReturnCodeArrayIndex As Integer = -1

            sDicRS.Index = "요소색상"

            Dim sAddrCode As String = ""
            Do
                iStartCode = iStartCode + 1
                Dim sCode As String = Format(iStartCode, New String("0"c, iDigit))
                If sCode.Length > iDigit Then Return Nothing
                sAddrCode = sCodeHead & sCode

                ' A name counts as taken only if it is stored with colour _ENTRY_COLOR; the same
                ' name under another colour does not block it.
                sDicRS.Seek("=", sAddrCode, _ENTRY_COLOR)

                If sDicRS.NoMatch = True Then
                    '배열에 넣어주기.
                    iReturnCodeArrayIndex = iReturnCodeArrayIndex + 1
                    sReturnCodeArray(iReturnCodeArrayIndex) = sAddrCode
                End If

                If iReturnCodeArrayIndex = iGetEndIndex Then Exit Do
            Loop

            Return sReturnCodeArray
        End Function
        ''' <summary>
        ''' Reads "length|head" from the VB registry settings, and the default "11|PANEL" gives
        ''' length 11 and head "PANEL". A stored value without "|" or with a non-numeric length
        ''' throws, and the calling routine's outer Catch reports it.
        ''' </summary>
        Private Sub psLoadCodeAddRuleMeta()
            Dim iPreFix As String() = GetSetting("SOLNETAPI", "CAD_GLOBAL", "CAD_ADDRULE_META", "11|PANEL").Split({"|"}, StringSplitOptions.None)
            _AddRuleMeta_Length = CInt(iPreFix(0))
            _AddRuleMeta_Head = iPreFix(1)
        End Sub
        ''' <summary>
        ''' Defaults to "11|EA". It writes the same San fields as psLoadCodeAddRuleSan2, so
        ''' whichever loader ran last sets the head.
        ''' </summary>
        Private Sub psLoadCodeAddRuleSan()
            Dim iPreFix As String() = GetSetting("SOLNETAPI", "CAD_GLOBAL", "CAD_ADDRULE_SAN", "11|EA").Split({"|"}, StringSplitOptions.None)
            _AddRuleSan_Length = CInt(iPreFix(0))
            _AddRuleSan_Head = iPreFix(1)
        End Sub
        ''' <summary>
        ''' Defaults to "11|MA". It fills the same two fields as psLoadCodeAddRuleSan, but reads
        ''' them from the separate setting CAD_ADDRULE_SAN2.
        ''' </summary>
        Private Sub psLoadCodeAddRuleSan2()
            Dim iPreFix As String() = GetSetting("SOLNETAPI", "CAD_GLOBAL", "CAD_ADDRULE_SAN2", "11|MA").Split({"|"}, StringSplitOptions.None)
            _AddRuleSan_Length = CInt(iPreFix(0))
            _AddRuleSan_Head = iPreFix(1)
        End Sub

        ''' <summary>
        ''' Returns the text between the first "&gt;" and the next "[" after it, trimmed and
        ''' upper-cased, so "&lt;P1&gt;50A [2]" gives "50A". Returns "" if "&lt;" is absent, if
        ''' "&gt;" is absent, or if no "[" or "]" follows the "&gt;".
        ''' </summary>
        Private Function pfGetName(sText As String) As String
            ' Only the presence of "<" is tested, not its position relative to ">".
            If sText.IndexOf("<") = -1 Then Return ""

            Dim iRemStr As Integer = sText.IndexOf(">")
            If iRemStr = -1 Then Return ""
            ' Both "[" and "]" are searched from the ">" onward, so brackets before it do not
            ' count.
            Dim iNameStr As Integer = sText.IndexOf("[", iRemStr)
            If iNameStr = -1 Then Return ""
            If sText.IndexOf("]", iRemStr) = -1 Then Return ""

            ' iNameStr - iRemStr - 1 is the length of the span strictly between the two marks. For
            ' "<P1>50A [2]", ">" at 3 and "[" at 8 give Substring(4, 4), which is "50A " before
            ' trimming.
            Return sText.Substring(iRemStr + 1, iNameStr - iRemStr - 1).Trim.ToUpper
        End Function

#End Region

#Region " 분류, 요소 정렬용 "
        ''' <summary>
        ''' Orders _ENTRY_STRU values by Name, case-insensitively, then by Color. Count is ignored,
        ''' and List.Sort gives no fixed order for values that tie on both keys.
        ''' </summary>
        Private Class _EntrySorter
            Implements IComparer(Of _ENTRY_STRU)

            Private ObjectCompare As CaseInsensitiveComparer = New CaseInsensitiveComparer()

            Public Sub New()
                ObjectCompare = New CaseInsensitiveComparer()
            End Sub

            Friend Function Compare(ByVal x As _ENTRY_STRU, ByVal y As _ENTRY_STRU) As Integer Implements IComparer(Of _ENTRY_STRU).Compare
                Dim iResult As Integer = ObjectCompare.Compare(x.Name, y.Name)
                If iResult = 0 Then
                    ' Colours arrive as boxed Integers, which CaseInsensitiveComparer compares
                    ' numerically, so colour 7 sorts before 255.
                    iResult = ObjectCompare.Compare(x.Color, y.Color)
                End If
                Return iResult
            End Function
        End Class
        ''' <summary>
        ''' As a value type it is copied on every read from the List, which is why the counting code
        ''' writes the updated copy back.
        ''' </summary>
        Private Structure _ENTRY_STRU
            Public Name As String
            Public Color As Integer
            Public Count As Integer
        End Structure
#End Region

    End Class
End Namespace
