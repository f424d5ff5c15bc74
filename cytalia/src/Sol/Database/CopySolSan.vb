' Builds a self-contained block file by copying chosen codes, with their formulas and computed
' quantities, from a source Access database into a fresh work copy made from a template. The
' constructor opens the source tables. Run then prepares the work copy and opens its tables,
' stamps a block ID and copy description, copies all loss rows, and reads rounding and line-length
' settings. It then copies the codes either as one flat list or grouped under per-color header
' rows. Run closes every recordset and both databases on exit, so an instance serves a single Run.
Imports Microsoft
Imports Microsoft.Office.Interop
Imports cytalia.Common.Database
Imports cytalia.Common.Util
Imports cytalia.RalriLia
Namespace Sol.Database
Partial Class CopySolSan
    ''' <summary>
    ''' Source database opened by the constructor; the _g recordsets are its tables and are only
    ''' read during copying.
    ''' </summary>
    Private _gMainDB As Access.Dao.Database 'DB
    Private _gListRS As Access.Dao.Recordset '일목
    Private _gSanRS As Access.Dao.Recordset '산목
    Private _gDicRS As Access.Dao.Recordset '사전
    Private _gLossRS As Access.Dao.Recordset '손료

    ''' <summary>
    ''' Work copy opened by psOpenBuffer; these recordsets receive every copied row.
    ''' </summary>
    Private _MainDB As Access.Dao.Database 'DB
    Private _MainRS As Access.Dao.Recordset '산출
    Private _ListRS As Access.Dao.Recordset '일목
    Private _SanRS As Access.Dao.Recordset '산목
    Private _DicRS As Access.Dao.Recordset '사전
    Private _LossRS As Access.Dao.Recordset '손료

    ''' <summary>
    ''' Field counts of the work copy's tables, cached once and passed to DaoProcClr.CopyRecord as
    ''' the number of fields to copy.
    ''' </summary>
    Private _MainFieldsCount As Integer
    Private _ListFieldsCount As Integer
    Private _SanFieldsCount As Integer
    Private _DicFieldsCount As Integer
    Private _LossFieldsCount As Integer

    ''' <summary>
    ''' Template, work copy and the copy's Access lock file, all in the 임시 folder under the
    ''' application path.
    ''' </summary>
    Private _SampleFile, _CopyFile, _CopyFileLDB As String

    Private _BlockID As String, _BlockInform As String
    Private _LossChar As String

    Private _SanDecimal As Integer

    ''' <summary>
    ''' Run stores the incoming list in whichever of these matches its type.
    ''' </summary>
    Private _CodeFormulaList As List(Of cNordatoText.CodeFormula)
    Private _ColorPerCodeFormulaList As List(Of cNordatoText.ColorPerCodeFormula)
    ''' <summary>
    ''' 4 means a flat code list and 2 means per-color groups; it picks the copy routine and becomes
    ''' part of the copy description.
    ''' </summary>
    Private _CopyKind As Integer
    Private _CopyTable As String
    Private _CopyPath As String
    Private Const _STR_COPY As String = "복사", _STR_COPYFAIL As String = _STR_COPY + " 실패"
    Private Const _STR_COPYERR As String = _STR_COPY + " 오류"
    Private Const _NAME_LOGTABLE As String = "로그"
    Private Const _NAME_CODEBEFORE As String = "이전코드"
    Private Const _PROP_BLOCKID As String = "MBlock_ID"
    Private Const _PROP_SANDEC As String = "MSanDec"
    Private Const _PROP_BLOCKINFORM As String = "MBlockInform"
    Private Const _PROP_ITEM As String = "-\3\1\1\1\1"
    ''' <summary>
    ''' Registry section and keys used with SaveSetting for the block ID and description.
    ''' </summary>
    Private Const _REG_SECTION As String = "Config"
    Private Const _REG_KEY_BLOCKID As String = "BlockID"
    Private Const _REG_KEY_BLOCKINFORM As String = "BlockInform"
    ''' <summary>
    ''' Source tables open right away, so the file must already contain 일목, 산목, 사전 and 손료; the work
    ''' files are only named here and are created by psStandByFile.
    ''' </summary>
    Sub New(OriginalFile As String)
        ''---원본
        _gMainDB = MDB.DaoDBEngine.OpenDatabase(OriginalFile)
        _gListRS = _gMainDB.OpenRecordset("일목")
        _gSanRS = _gMainDB.OpenRecordset("산목")
        _gDicRS = _gMainDB.OpenRecordset("사전")
        _gLossRS = _gMainDB.OpenRecordset("손료")

        Dim WorkPath As String = SolGlobal.gAppPath + "\임시"

        _CopyFile = WorkPath + "\copysan.mdb"
        _CopyFileLDB = WorkPath + "\copysan.ldb"
        _SampleFile = WorkPath + "\블록표준.mdb"

    End Sub

    ''' <summary>
    ''' Returns the number of code rows written to 산출, 0 for a null list or failed file preparation,
    ''' and -1 after an exception, which is shown in a message box.
    ''' </summary>
    Function Run(ByRef FormulaList As Object) As Integer
        Dim ret As Integer
        Try
            If FormulaList Is Nothing Then
                Return 0
            End If

            ' A list of any other type sets no kind, so neither copy branch runs and the result is
            ' 0.
            If FormulaList.GetType Is GetType(List(Of cNordatoText.CodeFormula)) Then
                _CodeFormulaList = FormulaList
                _CopyKind = 4
                _CopyTable = "산목"
                _CopyPath = "\"
            ElseIf FormulaList.GetType Is GetType(List(Of cNordatoText.ColorPerCodeFormula)) Then
                _ColorPerCodeFormulaList = FormulaList
                _CopyKind = 2
                _CopyTable = "산출"
                _CopyPath = "\01\"
            End If

            ' Must come first: every later step writes into the freshly copied template.
            If psStandByFile() = False Then
                Return 0
            End If

            psOpenBuffer()

            psSetCopyId()

            ' psCopyLoss and the copy steps depend on the tables opened by psOpenBuffer, and
            ' psSetCopyId writes to _MainDB, so this order is required.
            _LossChar = pfGetLossChar()

            psCopyLoss()

            ' Produces "산목|\|4" for a flat list or "산출|\01\|2" for color groups.
            psSetCopyInfo(_CopyTable + "|" + _CopyPath + "|" + CStr(_CopyKind))
            ' Must precede the copy, since pfCopy_CodeList uses _SanDecimal and gMainSanLineMax.
            psReadConfig()

            If _CopyKind = 4 Then '일련
                ret = pfCopyBasic()
            ElseIf _CopyKind = 2 Then 'extend
                ret = pfCopyPerColor()
            End If
            Run = ret
            Exit Function

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, _STR_COPY + "!")
            Run = -1
            Exit Function
        Finally
            ' Runs on every exit, including the early Return 0. Work-copy objects close first,
            ' then the source objects the constructor opened, which leaves the instance unusable
            ' for a second Run.
            If Not _LossRS Is Nothing Then
                _LossRS.Close()
                _LossRS = Nothing
            End If
            If Not _DicRS Is Nothing Then
                _DicRS.Close()
                _DicRS = Nothing
            End If
            If Not _SanRS Is Nothing Then
                _SanRS.Close()
                _SanRS = Nothing
            End If
            If Not _ListRS Is Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If Not _MainRS Is Nothing Then
                _MainRS.Close()
                _MainRS = Nothing
            End If
            If Not _MainDB Is Nothing Then
                _MainDB.Close()
                _MainDB = Nothing
            End If
            If Not _gLossRS Is Nothing Then
                _gLossRS.Close()
                _gLossRS = Nothing
            End If
            If Not _gDicRS Is Nothing Then
                _gDicRS.Close()
                _gDicRS = Nothing
            End If
            If Not _gSanRS Is Nothing Then
                _gSanRS.Close()
                _gSanRS = Nothing
            End If
            If Not _gListRS Is Nothing Then
                _gListRS.Close()
                _gListRS = Nothing
            End If
            If Not _gMainDB Is Nothing Then
                _gMainDB.Close()
                _gMainDB = Nothing
            End If
        End Try
    End Function

    Private Sub psReadConfig()
        ' Missing settings are created on the source with defaults, so the source file is modified
        ' here.
        If Not Prinevik.PrinevikGeneral.gfIsThere(_gMainDB.Properties, _PROP_SANDEC) Then
            _gMainDB.Properties.Append(_gMainDB.CreateProperty(_PROP_SANDEC, Access.Dao.DataTypeEnum.dbText, "0.000"))
        End If
        _SanDecimal = MathUtil.RoundPoint(CStr(_gMainDB.Properties.Item(_PROP_SANDEC).Value))

        If Not Prinevik.PrinevikGeneral.gfIsThere(_gMainDB.Properties, "MSanLineMax") Then
            _gMainDB.Properties.Append(_gMainDB.CreateProperty("MSanLineMax", Access.Dao.DataTypeEnum.dbText, "10000|10000"))
        End If
        ' Expects "a|b"; Val turns each part into a number and yields 0 for text that is not
        ' numeric.
        Dim overSan As String() = CStr(_gMainDB.Properties.Item("MSanLineMax").Value).Split("|")
        SolGlobal.gMainSanLineMax(0) = Val(overSan(0))
        SolGlobal.gMainSanLineMax(1) = Val(overSan(1))
    End Sub

    Private Function psStandByFile() As Boolean
        Try
            ' The lock file goes before the database it belongs to.
            If IO.File.Exists(_CopyFileLDB) Then IO.File.Delete(_CopyFileLDB)
            If IO.File.Exists(_CopyFile) Then IO.File.Delete(_CopyFile)

            ' File.Copy without overwrite throws if the target exists, which the two deletes above
            ' prevent.
            IO.File.Copy(_SampleFile, _CopyFile)

            ' Any error here is reported and turns into False, making Run return 0.
            psStandByLogTable()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, _STR_COPYERR + "!")
            Return False
        End Try
    End Function

    Private Sub psOpenBuffer()
        ' Reopens the copy after psStandByLogTable has closed its own connection to it.
        _MainDB = MDB.DaoDBEngine.OpenDatabase(_CopyFile)
        _MainRS = _MainDB.OpenRecordset("산출")
        _ListRS = _MainDB.OpenRecordset("일목")
        _SanRS = _MainDB.OpenRecordset("산목")
        _DicRS = _MainDB.OpenRecordset("사전")
        _LossRS = _MainDB.OpenRecordset("손료")


        _MainFieldsCount = _MainRS.Fields.Count
        _ListFieldsCount = _ListRS.Fields.Count
        _SanFieldsCount = _SanRS.Fields.Count
        _DicFieldsCount = _DicRS.Fields.Count
        _LossFieldsCount = _LossRS.Fields.Count
    End Sub

    Private Function pfGetLossChar() As String
        ' Read without an existence check; a missing property ends in Run's catch and a result of
        ' -1.
        Return CStr(_gMainDB.Properties.Item("MRemark_Char").Value)
    End Function

    Private Sub psCopyLoss()
        ' An empty source loss table leaves the copy's table as the template had it.
        If MDB.HasRecord(_gLossRS) = False Then Exit Sub
        _gLossRS.MoveFirst()
        Do While _gLossRS.EOF = False
            _LossRS.AddNew()
            DaoProcClr.CopyRecord(_gLossRS, _LossRS, _LossFieldsCount)
            _LossRS.Update()
            _gLossRS.MoveNext()
        Loop
    End Sub

    Private Function pfCopyBasic() As Integer
        Return pfCopy_CodeList("\", _CodeFormulaList)
    End Function

    Private Function pfCopyPerColor() As Integer
        ' ret starts at 0; hangNo numbers the groups from 1.
        Dim ret As Integer, hangNo As Integer = 1
        For Each in_ColorPerCodeFormula As cNordatoText.ColorPerCodeFormula In _ColorPerCodeFormulaList
            ' Group 1 gives "01" and group 12 gives "12"; the same text serves as both codes of
            ' the header row.
            Dim _BunNo As String = Format(hangNo, "00")
            ' Header row: fields are nulled first, then set to quantity 1 of unit 식 at the root
            ' path, with the color index as its name.
            _MainRS.AddNew()
            DaoProcClr.CopyRecordNull(_MainRS, _MainFieldsCount)
            _MainRS.Fields("자재코드").Value = _BunNo
            _MainRS.Fields("공종코드").Value = _BunNo
            _MainRS.Fields("명칭").Value = in_ColorPerCodeFormula.ColorIndex.ToString
            _MainRS.Fields("단위").Value = "식"
            _MainRS.Fields("산식").Value = ""
            _MainRS.Fields("수량").Value = 1
            _MainRS.Fields("속성").Value = "+\2\1\1\1\1"
            _MainRS.Fields("화면순서").Value = hangNo
            _MainRS.Fields("경로명").Value = "\"
            _MainRS.Update()

            ' The group's codes go beneath the header, e.g. the third group under "\03\".
            Dim newpath As String = "\" + _BunNo + "\"
            Dim ret2 As Integer = pfCopy_CodeList(newpath, in_ColorPerCodeFormula.CodeFormulaList)
            hangNo += 1
            ' Only code rows are summed; header rows are not counted.
            ret += ret2
        Next
        pfCopyPerColor = ret
    End Function

    Private Function pfCopy_CodeList(Path As String,
                                    ByRef CodeList As List(Of cNordatoText.CodeFormula)) As Integer
        Dim ret As Integer = 0
        Dim _chVal As Char
        For Each in_CodeFormula As cNordatoText.CodeFormula In CodeList
            Dim Code As String = in_CodeFormula.Code
            ' The formula is normalised and limited by the first line-length setting before it is
            ' stored.
            Dim newSan As String = Prinevik.PrinevikGeneral.gfSanMaxCon(Prinevik.PrinevikGeneral.gfSanReSet(in_CodeFormula.Formula), SolGlobal.gMainSanLineMax(0), False)
            ' Evaluation happens before the code lookup, so an invalid formula aborts the whole
            ' Run, even for a code that would later be skipped.
            Dim SanVal As Double = cytalia.Common.MathF.Round(CDec(SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(newSan))), _SanDecimal, cytalia.Common.MathF.RoundMode.Normal)

            _gDicRS.Index = "sIndex3"
            ' The dictionary is searched first; 산목 is consulted only when the code is absent
            ' there.
            _gDicRS.Seek("=", Code)

            If _gDicRS.NoMatch = True Then
                _gSanRS.Index = "sIndex3"
                _gSanRS.Seek("=", Code)

                If _gSanRS.NoMatch = True Then
                    ' A code found in neither table is skipped: no row is written and the count
                    ' does not grow.
                    GoTo NEXT_CODE
                End If
                ' Counting before the insert makes 화면순서 run 1, 2, 3 within this list.
                ret += 1

                ' The third character of 속성 decides which related rows follow; "+\2\1\1\1\1"
                ' yields '2'.
                _chVal = CStr(_gSanRS.Fields("속성").Value).Chars(2)

                _MainRS.AddNew()
                DaoProcClr.CopyRecord(_gSanRS, _MainRS, _MainFieldsCount)
                _MainRS.Fields("산식").Value = newSan
                _MainRS.Fields("수량").Value = SanVal
                _MainRS.Fields("화면순서").Value = ret
                _MainRS.Fields("경로명").Value = Path
                _MainRS.Update()

            Else
                ret += 1
                _chVal = CStr(_gDicRS.Fields("속성").Value).Chars(2)
                _MainRS.AddNew()
                DaoProcClr.CopyRecord(_gDicRS, _MainRS, _MainFieldsCount)
                _MainRS.Fields("산식").Value = newSan
                _MainRS.Fields("수량").Value = SanVal
                _MainRS.Fields("화면순서").Value = ret
                _MainRS.Fields("경로명").Value = Path
                _MainRS.Update()
            End If

            ' Any character other than 3, 4 or 5 adds nothing beyond the 산출 row.
            Select Case _chVal
                Case "3"c
                    ''분류코드페스드 '사전
                    _DicRS.Index = "sIndex3"
                    _DicRS.Seek("=", Code)
                    If _DicRS.NoMatch = True Then
                        _DicRS.AddNew()
                        DaoProcClr.CopyRecord(_gDicRS, _DicRS, _DicFieldsCount)
                        ' Places the new entry after the rows already counted, at the root path.
                        _DicRS.Fields("화면순서").Value = _DicRS.RecordCount + 1
                        _DicRS.Fields("경로명").Value = "\"
                        _DicRS.Update()
                    End If

                Case "4"c
                    ''실행
                    _gSanRS.Index = "sIndex1"
                    _gSanRS.Seek("=", "\", Code)
                    _SanRS.Index = "sIndex1"
                    _SanRS.Seek("=", "\", Code)
                    ' Copies only when the row is missing from the copy and present in the source.
                    If _SanRS.NoMatch = True AndAlso _gSanRS.NoMatch = False Then
                        _SanRS.AddNew()
                        DaoProcClr.CopyRecord(_gSanRS, _SanRS, _SanFieldsCount)
                        _SanRS.Fields("화면순서").Value = _SanRS.RecordCount + 1
                        _SanRS.Fields("경로명").Value = "\"
                        _SanRS.Update()
                        ' The helper receives _gSanRS on sIndex1 and the child path built from the
                        ' code, e.g. code K10 gives "\K10\".
                        _gSanRS.Index = "sIndex1"
                        psCopyCheckSanAdd("\" + Code + "\")
                    End If

                Case "5"c
                    ''실행
                    _DicRS.Index = "sIndex3"
                    _DicRS.Seek("=", Code)
                    If _DicRS.NoMatch = True Then
                        _DicRS.AddNew()
                        DaoProcClr.CopyRecord(_gDicRS, _DicRS, _DicFieldsCount)
                        _DicRS.Fields("화면순서").Value = _DicRS.RecordCount + 1
                        _DicRS.Fields("경로명").Value = "\"
                        _DicRS.Update()
                    End If

                    ''수량산출서
                    _ListRS.Index = "sIndex1"
                    _ListRS.Seek("=", "\", Code)
                    If _ListRS.NoMatch = True Then
                        _ListRS.AddNew()
                        ' The list row is filled from the current source dictionary record.
                        DaoProcClr.CopyRecord(_gDicRS, _ListRS, _ListFieldsCount)
                        _ListRS.Fields("화면순서").Value = _ListRS.RecordCount + 1
                        _ListRS.Fields("경로명").Value = "\"
                        _ListRS.Update()
                        ' Sets the source 산목 index before psCopyCheckListAdd receives the child
                        ' path.
                        _gSanRS.Index = "sIndex1"
                        psCopyCheckListAdd("\" + Code + "\")
                    End If

            End Select
' Skipped codes jump here to continue with the next entry.
NEXT_CODE:
        Next
        pfCopy_CodeList = ret
    End Function

    Private Sub psSetCopyId()
        Dim gInformation As String() = CStr(_gMainDB.Properties.Item("MInformation").Value).Split("|")
        ' Joins the first two MInformation parts with "|" and appends the date as yyyyMMdd
        ' directly after the second part with no separator, then "|" and the time as HHmmss.
        Dim asID As String = gInformation(0) + "|" + gInformation(1) +
                             Format(Today, "yyyyMMdd") + "|" +
                             Format(TimeOfDay, "HHmmss")

        ' Written to both the source and the copy, updating the property if present and appending
        ' it otherwise.
        If Prinevik.PrinevikGeneral.gfIsThere(_gMainDB.Properties, _PROP_BLOCKID) = True Then
            _gMainDB.Properties.Item(_PROP_BLOCKID).Value = asID
        Else
            _gMainDB.Properties.Append(_gMainDB.CreateProperty(_PROP_BLOCKID, Access.Dao.DataTypeEnum.dbText, asID))
        End If

        If Prinevik.PrinevikGeneral.gfIsThere(_MainDB.Properties, _PROP_BLOCKID) = True Then
            _MainDB.Properties.Item(_PROP_BLOCKID).Value = asID
        Else
            _MainDB.Properties.Append(_MainDB.CreateProperty(_PROP_BLOCKID, Access.Dao.DataTypeEnum.dbText, asID))
        End If
        _BlockID = asID
        ' SaveSetting stores the value in the per-user VB settings area of the registry.
        SaveSetting("솔산출2012", _REG_SECTION, _REG_KEY_BLOCKID, asID)
    End Sub

    Private Sub psSetCopyInfo(ByVal sInformText As String)

        ' Recorded only in the copy, not in the source.
        If Prinevik.PrinevikGeneral.gfIsThere(_MainDB.Properties, _PROP_BLOCKINFORM) = True Then
            _MainDB.Properties.Item(_PROP_BLOCKINFORM).Value = sInformText
        Else
            _MainDB.Properties.Append(_MainDB.CreateProperty(_PROP_BLOCKINFORM, Access.Dao.DataTypeEnum.dbText, sInformText))
        End If
        _BlockInform = sInformText
        SaveSetting("솔산출2012", _REG_SECTION, _REG_KEY_BLOCKINFORM, sInformText)
    End Sub

    Private Sub psStandByLogTable()
        ' A separate connection is used here and closed at the end, before psOpenBuffer opens the
        ' copy.
        Dim LocalDB As Access.Dao.Database = MDB.DaoDBEngine.OpenDatabase(_CopyFile)

        ' Any 로그 table from the template is dropped so it can be rebuilt with a known layout.
        If Prinevik.PrinevikGeneral.gfIsThere(LocalDB.TableDefs, _NAME_LOGTABLE) = True Then
            LocalDB.TableDefs.Delete(_NAME_LOGTABLE)
        End If

        Dim oTableDef As Access.Dao.TableDef = LocalDB.CreateTableDef(_NAME_LOGTABLE)
        ' Two 16-character text fields map a previous code to a 자재코드.
        oTableDef.Fields.Append(oTableDef.CreateField(_NAME_CODEBEFORE, Access.Dao.DataTypeEnum.dbText, 16))
        oTableDef.Fields.Append(oTableDef.CreateField("자재코드", Access.Dao.DataTypeEnum.dbText, 16))
        ' The table is appended before its indexes are built, which is why they are created
        ' through TableDefs.Item.
        LocalDB.TableDefs.Append(oTableDef)

        '인덱스 작성 ( Primary)
        SolDatabase.gsDefaultValueSet(oTableDef)
        ' The primary key on 이전코드 allows each previous code only once.
        Dim oIndex As Access.Dao.Index = LocalDB.TableDefs.Item(_NAME_LOGTABLE).CreateIndex("sIndex1")
        oIndex.Fields = _NAME_CODEBEFORE
        oIndex.Primary = True
        oIndex.Unique = True
        oIndex.IgnoreNulls = True
        LocalDB.TableDefs.Item(_NAME_LOGTABLE).Indexes.Append(oIndex)

        ' 자재코드 is unique too, so no two previous codes can map to one code; nulls are ignored by
        ' both indexes.
        oIndex = LocalDB.TableDefs.Item(_NAME_LOGTABLE).CreateIndex("sIndex2")
        oIndex.Fields = "자재코드"
        oIndex.Primary = False
        oIndex.Unique = True
        oIndex.IgnoreNulls = True
        LocalDB.TableDefs.Item(_NAME_LOGTABLE).Indexes.Append(oIndex)

        oIndex = Nothing
        oTableDef = Nothing
        LocalDB.Close()
        LocalDB = Nothing

    End Sub

End Class
End Namespace
