' Generates unused codes for new records and tests whether codes already exist, by probing shared
' DAO recordsets with Seek until a candidate finds no match. There are two kinds of generated
' code. Sequential codes are a configured head plus a zero-padded number, checked against the
' sIndex3 index of up to six recordsets. Kind codes are a parent prefix plus a slot text from
' KindCounts, checked against sIndex1 under a given path. KindCountListInit must run before
' anything that reads KindCounts or KindCountDict, and ReadConfig must run before the heads and
' tail lengths are used; only the ByCheckCount and tag methods load it on demand.
Imports Microsoft.Office.Interop.Access
Imports cytalia.Admin.Code
Imports cytalia.Sol
Imports cytalia.Sol.SolGlobal
Imports cytalia.Sol.SolGrid
Imports cytalia.Common
Imports cytalia.Common.Excel


Namespace Admin
''' <summary>
''' All members are Shared, so the slot table, configuration heads and counters are process-wide
''' state seen by every caller.
''' </summary>
Friend Class Code
    ''' <summary>
    ''' 종류코드 번호 최소 값
    ''' </summary>
    Public Const KindCountMin As Integer = 1

    ''' <summary>
    ''' 종류코드 번호 최대 값
    ''' </summary>
    Public Const KindCountMax As Integer = 775
    ''' <summary>
    ''' 종류코드의 시퀀스 관리를 위한 
    ''' </summary>
    Public Shared KindCounts(KindCountMax) As String

    ''' <summary>
    ''' 종류코드의 Dictionary
    ''' </summary>
    Private Shared KindCountDict As Dictionary(Of String, Integer)


    ''' <summary>
    ''' Indexed by KindEnum value; ReadConfig fills only slots 3 to 6 (Item, San, List, Tag), so the
    ''' Kind and KindSan slots stay Nothing and zero.
    ''' </summary>
    Private Shared _AddRuleHead(6) As String
    Private Shared _AddRuleTailLen(6) As Integer

    ''' <summary>
    ''' Head text and tail digit count for each sequential code family, read by ReadConfig; a code
    ''' is the head followed by the tail number padded to TailLen digits.
    ''' </summary>
    Private Shared ItemHead As String
    Private Shared ItemTailLen As Integer
    Private Shared SanHead As String
    Private Shared SanTailLen As Integer
    Private Shared ListHead As String
    Private Shared ListTailLen As Integer
    Private Shared TagHead As String
    Private Shared TagTailLen As Integer

    ''' <summary>
    ''' Last tail number handed out by each ByCheckCount method. They are passed ByRef and keep
    ''' advancing across calls until ResetBeforeCount zeroes them, which keeps consecutive calls
    ''' from returning the same code before it is stored.
    ''' </summary>
    Private Shared _BeforeItemCodeCount As Integer
    Private Shared _BeforeSanCodeCount As Integer
    Private Shared _BeforeListCodeCount As Integer
    Private Shared _BeforeTagCodeCount As Integer

    ''' <summary>
    ''' The numeric values double as indexes into _AddRuleHead and _AddRuleTailLen: Kind=1,
    ''' KindSan=2, Item=3, San=4, List=5, Tag=6.
    ''' </summary>
    Enum KindEnum As Integer
        Kind = 1
        KindSan
        Item
        San
        List
        Tag
    End Enum

    ''' <summary>
    ''' Set by ReadConfig; ReadConfigCheck uses it so the configuration is loaded once unless
    ''' ReadConfig is called again directly.
    ''' </summary>
    Private Shared _ReadedConfig As Boolean


    ''' <summary>
    ''' Code와 동일한 변수에 담기 전에 논리적으로 Code 인지 확인할 수 있습니다.
    ''' </summary>
    ''' <param name="Code"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsCode(ByVal Code As String) As Boolean
        ' Null, empty or blank input is rejected before Length is read.
        If String.IsNullOrWhiteSpace(Code) Then Return False

        ' A code must be exactly 11 characters, and that length must also equal what gfLenH
        ' returns for it; GetCode extracts path segments of this same length.
        Return Code.Length = 11 AndAlso Code.Length = Prinevik.PrinevikGeneral.gfLenH(Code)
    End Function

    ''' <summary>
    ''' 종류코드의 인덱스를 가져옵니다. 벗어나면 1000
    ''' </summary>
    ''' <param name="KindCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSeqOfKindCode(ByVal KindCode As String) As Integer

        ' KindCountDict is Nothing until KindCountListInit has run, so calling this earlier
        ' throws; 1000 lies above every slot number (1 to 775) and marks text that is not a slot.
        If KindCountDict.ContainsKey(KindCode) Then
            Return KindCountDict(KindCode)
        Else
            Return 1000
        End If
    End Function

    ''' <summary>
    ''' 종류코드 시퀀스 생성 및 딕셔너리 생성
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub KindCountListInit()
        ' A fresh dictionary is built, so calling this again rebuilds the table instead of failing
        ' on duplicate keys.
        KindCountDict = New Dictionary(Of String, Integer)

        Dim Idx As Integer
        ' Slots 1 to 99 hold the two-digit texts "01" to "99"; for example KindNum 7 becomes "07"
        ' in slot 7.
        For KindNum As Integer = 1 To 99
            Idx += 1
            Dim KindText As String = Format(KindNum, "00")
            KindCounts(Idx) = KindText
            KindCountDict.Add(KindText, Idx)
        Next KindNum

        ' Slots 100 to 775 hold ColumntoAlpha of 27 to 702, so value v sits in slot v + 73: 27
        ' lands in slot 100 and 702 in slot 775, which is KindCountMax. Slot 0 is never filled.
        For KindChar As Integer = 27 To 702
            Idx += 1
            Dim KindText As String = ColumntoAlpha(KindChar)
            KindCounts(Idx) = KindText
            KindCountDict.Add(KindText, Idx)
        Next KindChar
    End Sub

    Private Shared Sub ReadConfigCheck()
        If _ReadedConfig = False Then ReadConfig()
    End Sub

    ''' <summary>
    ''' Opens the configuration database named by gConfigName and reads four properties, each split
    ''' on "|" into a total code length and a head; the tail length is the total minus the head
    ''' length.
    ''' </summary>
    Public Shared Sub ReadConfig()
        Dim DB As Dao.Database = Database.MDB.OpenDatabase(gConfigName, Nothing, Nothing, Nothing)
        Dim Strs() As String

        ' Strs(0) is converted to a number implicitly; for example "8|AB" gives ItemHead "AB" and
        ' ItemTailLen 6. A value without "|" leaves a single element, and Strs(1) then throws.
        Strs = CStr(DB.Properties("MCreate_General").Value).Split({"|"}, StringSplitOptions.None)
        ItemHead = Strs(1)
        ItemTailLen = Strs(0) - Strs(1).Length

        Strs = CStr(DB.Properties("MCreate_SanPack").Value).Split({"|"}, StringSplitOptions.None)
        SanHead = Strs(1)
        SanTailLen = Strs(0) - Strs(1).Length

        Strs = CStr(DB.Properties("MCreate_Pack").Value).Split({"|"}, StringSplitOptions.None)
        ListHead = Strs(1)
        ListTailLen = Strs(0) - Strs(1).Length

        Strs = CStr(DB.Properties("MCreate_Tag").Value).Split({"|"}, StringSplitOptions.None)
        TagHead = Strs(1)
        TagTailLen = Strs(0) - Strs(1).Length


        ' These mirror the values into the KindEnum-indexed arrays read by GetNewCode(KindIndex,
        ' ...) and GetNewCodeSub(KindIndex).
        _AddRuleHead(3) = ItemHead
        _AddRuleHead(4) = SanHead
        _AddRuleHead(5) = ListHead
        _AddRuleHead(6) = TagHead
        _AddRuleTailLen(3) = ItemTailLen
        _AddRuleTailLen(4) = SanTailLen
        _AddRuleTailLen(5) = ListTailLen
        _AddRuleTailLen(6) = TagTailLen

        Database.MDB.CloseDB(DB)

        ' The flag is set only after every property was read, so a failure part way leaves it
        ' False and the next ReadConfigCheck tries again.
        _ReadedConfig = True
    End Sub

    ''' <summary>
    ''' Returns Nothing for Kind and KindSan, and for every kind before ReadConfig has run, since
    ''' only slots 3 to 6 are ever filled.
    ''' </summary>
    Public Shared Function AddRuleHead(ByVal KindIndex As KindEnum) As String
        Return _AddRuleHead(KindIndex)
    End Function

    Public Shared Function AddRuleTailLen(KindIndex As KindEnum) As Integer
        Return _AddRuleTailLen(KindIndex)
    End Function

    ''' <summary>
    ''' 설계 후 자재의 코드를 따로 생성했다면 새로 자재 코드를 생성할 필요가 없다. 하지만 생성된 코드를 기억하지 않는다. 
    ''' 또한 설계중이므로 검색방법을 제한을 두어 속도를 향상시켰다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ResetBeforeCount()
        ' Restarts all four ByCheckCount sequences, so the next call probes tail number 1 again.
        _BeforeItemCodeCount = 0
        _BeforeSanCodeCount = 0
        _BeforeListCodeCount = 0
        _BeforeTagCodeCount = 0
    End Sub

    ''' <summary>
    ''' Loads the configuration if needed, then continues the item sequence after the last number
    ''' this class handed out.
    ''' </summary>
    Public Shared Function GetNewItemCodeByCheckCount() As String
        ReadConfigCheck()
        Return GetNewCodeByCheckCount(ItemHead, _BeforeItemCodeCount, ItemTailLen)
    End Function


    Public Shared Function GetNewSanCodeByCheckCount() As String
        ReadConfigCheck()
        Return GetNewCodeByCheckCount(SanHead, _BeforeSanCodeCount, SanTailLen)
    End Function


    Public Shared Function GetNewListCodeByCheckCount() As String
        ReadConfigCheck()
        Return GetNewCodeByCheckCount(ListHead, _BeforeListCodeCount, ListTailLen)
    End Function

    ''' <summary>
    ''' Same probe as GetNewCode(Head, TailLength, BeforeTailIndex), except that TailIndex is ByRef.
    ''' The caller's counter is left on the number returned, or one past the last valid number when
    ''' the tail overflows.
    ''' </summary>
    Private Shared Function GetNewCodeByCheckCount(Head As String, ByRef TailIndex As Integer, TailLen As Integer) As String
        ' Seek uses the current Index, and other methods leave these recordsets on sIndex1, so
        ' each is switched to the single-key sIndex3 before probing.
        gMainSanRS.Index = "sIndex3"
        gMainNeRS.Index = "sIndex3"
        gDicRS.Index = "sIndex3"
        gSanRS.Index = "sIndex3"
        gSubRS.Index = "sIndex3"
        gSubSanRS.Index = "sIndex3"

        Dim Str As String
        Dim Result As String
        Dim TailStr As String

        Do

            TailIndex += 1
            ' StrDup builds a mask of TailLen zeros. With TailLen 4, TailIndex 10 formats as
            ' "0010", while 10000 formats as "10000"; its fifth digit means the family is
            ' exhausted, and an empty string is returned.
            TailStr = Format(TailIndex, StrDup(TailLen, "0"))
            If TailStr.Length > TailLen Then Return String.Empty
            Str = Head & TailStr


            ' A candidate is accepted only when all six recordsets report NoMatch; the first hit
            ' moves on to the next number.
            gMainSanRS.Seek("=", Str)
            If gMainSanRS.NoMatch Then
                gMainNeRS.Seek("=", Str)
                If gMainNeRS.NoMatch Then
                    gDicRS.Seek("=", Str)
                    If gDicRS.NoMatch Then
                        gSanRS.Seek("=", Str)
                        If gSanRS.NoMatch Then
                            gSubRS.Seek("=", Str)
                            If gSubRS.NoMatch Then
                                gSubSanRS.Seek("=", Str)
                                If gSubSanRS.NoMatch Then
                                    Result = Str
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Loop
        Return Result
    End Function


    ''' <summary>
    ''' 기존 코드를 입력하지않는다면 시컨스 끝 번호를 알 수 없기 때문에 속도가 매우 떨어진다.
    ''' </summary>
    ''' <param name="KindIndex"></param>
    ''' <param name="BeforeCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNewCode(KindIndex As KindEnum, BeforeCode As String) As String
        ' Reads the arrays filled by ReadConfig without calling ReadConfigCheck, so ReadConfig
        ' must already have run; Kind and KindSan have no head here.
        Dim Head As String = _AddRuleHead(KindIndex)
        Dim TailLen As Integer = _AddRuleTailLen(KindIndex)
        Return GetNewCode(Head, TailLen, BeforeCode)
    End Function

    Public Shared Function GetNewCode(Head As String, TailLength As Integer, BeforeCode As String) As String
        ' Without a previous code the search starts at tail number 1.
        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewCode(Head, TailLength, 0)

        ' The last TailLength characters are converted to Integer implicitly and the search starts
        ' after them. For example, BeforeCode "AB0042" with TailLength 4 yields 42, so "0043" is
        ' tried first. A non-numeric tail throws.
        Dim BeforeTailIndex As Integer = BeforeCode.Substring(BeforeCode.Length - TailLength, TailLength)
        Return GetNewCode(Head, TailLength, BeforeTailIndex)
    End Function


    Public Shared Function GetNewCode(Head As String, TailLength As Integer) As String
        Return GetNewCode(Head, TailLength, 0)
    End Function

    Public Shared Function GetNewCode(CodeLength As Integer, Head As String, BeforeCode As String) As String
        ' The tail length is whatever remains after the head; CodeLength 8 with a two-character
        ' head gives 6 digits.
        Dim CountTailLen As Integer = CodeLength - Head.Length

        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewCode(Head, CountTailLen, 0)

        Dim BeforeTailIndex As Integer = BeforeCode.Substring(BeforeCode.Length - CountTailLen, CountTailLen)
        Return GetNewCode(Head, CountTailLen, BeforeTailIndex)
    End Function


    Public Shared Function GetNewCode(CodeLength As Integer, Head As String) As String
        Dim TailLen As Integer = CodeLength - Head.Length
        Return GetNewCode(Head, TailLen, 0)
    End Function

    Public Shared Function GetNewCode(CodeLength As Integer, Head As String, BeforeTailIndex As Integer) As String
        Dim TailLen As Integer = CodeLength - Head.Length
        Return GetNewCode(Head, TailLen, BeforeTailIndex)
    End Function


    ''' <summary>
    ''' Core search behind every GetNewCode overload. It counts up from BeforeTailIndex + 1 and
    ''' returns the first head-plus-tail code absent from all six recordsets, or an empty string
    ''' once the number no longer fits in TailLength digits.
    ''' </summary>
    Public Shared Function GetNewCode(Head As String, TailLength As Integer, BeforeTailIndex As Integer) As String

        gMainSanRS.Index = "sIndex3"
        gMainNeRS.Index = "sIndex3"
        gDicRS.Index = "sIndex3"
        gSanRS.Index = "sIndex3"
        gSubRS.Index = "sIndex3"
        gSubSanRS.Index = "sIndex3"

        Dim Result As String
        Dim StrCode As String
        Dim TailStr As String
        Dim TailNum As Integer = BeforeTailIndex
        Do
            TailNum += 1
            TailStr = Format(TailNum, StrDup(TailLength, "0"))
            If TailStr.Length > TailLength Then Return String.Empty
            StrCode = Head & TailStr

            gMainSanRS.Seek("=", StrCode)
            If gMainSanRS.NoMatch Then
                gMainNeRS.Seek("=", StrCode)
                If gMainNeRS.NoMatch Then
                    gDicRS.Seek("=", StrCode)
                    If gDicRS.NoMatch Then
                        gSanRS.Seek("=", StrCode)
                        If gSanRS.NoMatch Then
                            gSubRS.Seek("=", StrCode)
                            If gSubRS.NoMatch Then
                                gSubSanRS.Seek("=", StrCode)
                                If gSubSanRS.NoMatch Then
                                    Result = StrCode
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Loop
        Return Result
    End Function

    Public Shared Function GetNewKindItemCodeMainNe(ByVal Path As String, ByVal Head As String, ByVal BeforeCode As String) As String

        ' Without a previous code the scan starts at slot 1.
        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewKindItemCodeMainNe(Path, Head, 0)

        ' Only the last two characters are taken as the previous slot text. A text missing from
        ' KindCountDict makes the indexer throw, rather than return 1000 as GetSeqOfKindCode does.
        Dim KindText As String = BeforeCode.Substring(BeforeCode.Length - 2, 2)
        Dim KindCount As Integer = KindCountDict(KindText)
        Return GetNewKindItemCodeMainNe(Path, Head, KindCount)
    End Function

    ''' <summary>
    ''' Walks KindCounts from the slot after BeforeTailIndex, seeking Path and Head plus slot text,
    ''' and returns the first pair not found; past slot 775 it returns an empty string.
    ''' </summary>
    Public Shared Function GetNewKindItemCodeMainNe(ByVal Path As String, ByVal Head As String, ByVal BeforeTailIndex As Integer) As String

        ' sIndex1 is keyed on path and code, matching the two-value Seek below.
        gMainNeRS.Index = "sIndex1"
        Dim Code As String
        Dim TailText As String
        Dim KindNum As Integer = BeforeTailIndex
        Do
            KindNum += 1
            If KindNum > KindCountMax Then Return String.Empty

            TailText = KindCounts(KindNum)
            Code = Head & TailText
            gMainNeRS.Seek("=", Path, Code)
        Loop While gMainNeRS.NoMatch = False

        Return Code
    End Function

    ''' <summary>
    ''' Same as the gMainNeRS overload, but probes gMainSanRS.
    ''' </summary>
    Public Shared Function GetNewKindItemCodeMainSan(ByVal Path As String, Head As String, ByVal BeforeCode As String) As String
        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewKindItemCodeMainSan(Path, Head, 0)

        Dim KindText As String = BeforeCode.Substring(BeforeCode.Length - 2, 2)
        Dim KindCount As Integer = KindCountDict(KindText)
        Return GetNewKindItemCodeMainSan(Path, Head, KindCount)
    End Function

    Public Shared Function GetNewKindItemCodeMainSan(ByVal Path As String, ByVal Head As String, ByVal BeforeTailIndex As Integer) As String

        gMainSanRS.Index = "sIndex1"
        Dim Code As String
        Dim TailText As String
        Dim TailNum As Integer = BeforeTailIndex
        Do
            TailNum += 1
            If TailNum > KindCountMax Then Return String.Empty

            TailText = KindCounts(TailNum)
            Code = Head & TailText
            gMainSanRS.Seek("=", Path, Code)
        Loop While gMainSanRS.NoMatch = False

        Return Code
    End Function


    ''' <summary>
    ''' Finds the first free kind code under Path whose prefix is the parent segment of Path,
    ''' starting at the slot named by BeforeKindCode; BeforeKindCode must not be Nothing because its
    ''' Length is read.
    ''' </summary>
    Public Shared Function GetNewKindCodeMainNe(ByVal Path As String, ByVal BeforeKindCode As String) As String
        Dim ParentPath As String
        If Path = "\" Then
            ParentPath = String.Empty
        Else
            ' Path is expected to end with "\". For "\A\B\" the split gives "", "A", "B", "", and
            ' Strs(Length - 2) is "B", the last named segment. The root "\" has no prefix.
            Dim Strs() As String = Path.Split({"\"}, StringSplitOptions.None)
            ParentPath = Strs(Strs.Length - 2)
        End If

        ' Prefixes longer than 14 characters produce no code.
        If ParentPath.Length > 14 Then Return String.Empty

        gMainNeRS.Index = "sIndex1"

        Dim Code As String

        ' With no previous kind code, slots are tried from 1 upward.
        If BeforeKindCode.Length = 0 Then
            Dim TailNum As Integer = 1
            Dim KindText As String

            Do
                KindText = KindCounts(TailNum)
                Code = ParentPath & KindText
                gMainNeRS.Seek("=", Path, Code)
                If gMainNeRS.NoMatch Then Return Code
                TailNum += 1
            Loop While TailNum <= KindCountMax
        Else
            Dim TailStartIndex As Integer

            ' Numeric texts map straight to their slot, so "05" starts at slot 5. Unlike the item
            ' searches, the scan begins at the slot of BeforeKindCode itself, not the one after
            ' it. A number above 775 leaves the loop empty, and an empty string is returned.
            If IsNumeric(BeforeKindCode) Then
                TailStartIndex = Val(BeforeKindCode)
            Else
                TailStartIndex = AlphatoColumn(BeforeKindCode)
                ' Only the values 27 to 702 have alphabetic slots. After adding 73 the start lies
                ' in 100 to 775, inside KindCounts.
                If TailStartIndex < 27 OrElse TailStartIndex > 702 Then Return String.Empty

                TailStartIndex += 100 - 27
            End If
            ' Val("00") is 0, which has no slot, so the scan is moved to slot 1.
            If TailStartIndex = 0 Then TailStartIndex = 1
            For TailNum As Integer = TailStartIndex To KindCountMax

                Dim KindText As String = KindCounts(TailNum)
                Code = ParentPath & KindText
                gMainNeRS.Seek("=", Path, Code)
                If gMainNeRS.NoMatch Then Return Code
            Next
        End If

        Return String.Empty
    End Function


    ''' <summary>
    ''' Same search as the two-argument GetNewKindCodeMainNe, probing gMainSanRS instead.
    ''' </summary>
    Public Shared Function GetNewKindCodeMainSan(ByVal Path As String, ByVal BeforeKindCode As String) As String
        Dim ParentPath As String
        If Path = "\" Then
            ParentPath = String.Empty
        Else
            Dim Strs() As String = Path.Split({"\"}, StringSplitOptions.None)
            ParentPath = Strs(Strs.Length - 2)
        End If

        If ParentPath.Length > 14 Then Return String.Empty

        gMainSanRS.Index = "sIndex1"

        Dim StrCode As String
        If BeforeKindCode.Length = 0 Then
            Dim TailNum As Integer = 1
            Dim KindText As String
            Do
                KindText = KindCounts(TailNum)
                StrCode = ParentPath & KindText
                gMainSanRS.Seek("=", Path, StrCode)
                If gMainSanRS.NoMatch Then
                    Return StrCode
                End If
                TailNum += 1
            Loop While TailNum <= KindCountMax
        Else
            Dim TailStartIndex As Integer

            If IsNumeric(BeforeKindCode) Then
                TailStartIndex = Val(BeforeKindCode)
            Else
                TailStartIndex = AlphatoColumn(BeforeKindCode)
                If TailStartIndex < 27 OrElse TailStartIndex > 702 Then Return String.Empty

                TailStartIndex += 100 - 27
            End If
            If TailStartIndex = 0 Then TailStartIndex = 1
            For TailNum As Integer = TailStartIndex To KindCountMax
                Dim KindText As String = KindCounts(TailNum)
                StrCode = ParentPath & KindText
                gMainSanRS.Seek("=", Path, StrCode)
                If gMainSanRS.NoMatch Then
                    Return StrCode
                End If
            Next
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Variant of GetNewKindCodeMainNe that takes the prefix as ParentCode instead of deriving it
    ''' from Path, and applies no length limit to it.
    ''' </summary>
    Public Shared Function GetNewKindCodeMainNe(ByVal Path As String, ByVal ParentCode As String, ByVal BeforeKindCode As String) As String
        gMainNeRS.Index = "sIndex1"

        Dim StrCode As String
        If BeforeKindCode.Length = 0 Then
            Dim TailNum As Integer = 1
            Dim KindText As String
            Do

                KindText = KindCounts(TailNum)
                StrCode = ParentCode & KindText
                gMainNeRS.Seek("=", Path, StrCode)
                If gMainNeRS.NoMatch Then
                    Return StrCode
                End If
                TailNum += 1
            Loop While TailNum <= KindCountMax
        Else
            Dim TailStartIndex As Integer

            If IsNumeric(BeforeKindCode) Then
                TailStartIndex = Val(BeforeKindCode)
            Else
                TailStartIndex = AlphatoColumn(BeforeKindCode)
                If TailStartIndex < 27 OrElse TailStartIndex > 702 Then Return String.Empty

                TailStartIndex += 100 - 27
            End If
            If TailStartIndex = 0 Then TailStartIndex = 1
            For TailNum As Integer = TailStartIndex To KindCountMax

                Dim KindText As String = KindCounts(TailNum)
                StrCode = ParentCode & KindText
                gMainNeRS.Seek("=", Path, StrCode)
                If gMainNeRS.NoMatch Then Return StrCode
            Next
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Same as the ParentCode overload above, but probes gMainSanRS.
    ''' </summary>
    Public Shared Function GetNewKindCodeMainSan(ByVal Path As String, ByVal ParentCode As String, ByVal BeforeKindCode As String) As String
        gMainSanRS.Index = "sIndex1"

        Dim StrCode As String
        If BeforeKindCode.Length = 0 Then
            Dim TailNum As Integer = 1
            Dim KindText As String
            Do

                KindText = KindCounts(TailNum)
                StrCode = ParentCode & KindText
                gMainSanRS.Seek("=", Path, StrCode)
                If gMainSanRS.NoMatch Then
                    Return StrCode
                End If
                TailNum += 1
            Loop While TailNum <= KindCountMax
        Else
            Dim TailStartIndex As Integer

            If IsNumeric(BeforeKindCode) Then
                TailStartIndex = Val(BeforeKindCode)
            Else
                TailStartIndex = AlphatoColumn(BeforeKindCode)
                If TailStartIndex < 27 OrElse TailStartIndex > 702 Then Return String.Empty

                TailStartIndex += 100 - 27
            End If
            If TailStartIndex = 0 Then TailStartIndex = 1
            For TailNum As Integer = TailStartIndex To KindCountMax

                Dim KindText As String = KindCounts(TailNum)
                StrCode = ParentCode & KindText
                gMainSanRS.Seek("=", Path, StrCode)
                If gMainSanRS.NoMatch Then Return StrCode
            Next
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Looks up the record named by Path in gMainSanRS and returns KindSan when the third character
    ''' of its 속성 field is "2". A missing record or any other character gives Kind. A 속성 value
    ''' shorter than three characters throws.
    ''' </summary>
    Public Shared Function GetParentKind(Path As String) As KindEnum
        Dim PathCode As [Structure].PathCode = Admin.Path.GetSplitPathCode(Path)

        gMainSanRS.Index = "sIndex1"
        gMainSanRS.Seek("=", PathCode.Path, PathCode.Code)
        If gMainSanRS.NoMatch = True Then Return KindEnum.Kind

        Dim Vals As String = CStr(gMainSanRS.Fields("속성").Value)
        If Vals(2) = "2"c Then Return KindEnum.KindSan
        Return KindEnum.Kind
    End Function


    ''' <summary>
    ''' For KindSan parents the new code is prefixed with the last named segment of Path; for Kind
    ''' parents it has no prefix. The root path never gets a code here, and the scan always starts
    ''' at slot 1.
    ''' </summary>
    Public Shared Function GetNewKindSanCodeMainSan(Path As String, ParentKind As KindEnum) As String
        Dim ParentPath As String
        If Path = "\" Then
            Return String.Empty
        ElseIf ParentKind = KindEnum.Kind Then
            ParentPath = String.Empty
        Else
            Dim Strs() As String = Path.Split({"\"}, StringSplitOptions.None)
            ParentPath = Strs(Strs.Length - 2)
        End If

        If ParentPath.Length > 14 Then Return String.Empty

        gMainSanRS.Index = "sIndex1"

        Dim TailNum As Integer = 1
        Dim KindText As String
        Dim Code As String
        Do
            KindText = KindCounts(TailNum)
            Code = ParentPath & KindText
            gMainSanRS.Seek("=", Path, Code)
            If gMainSanRS.NoMatch Then Return Code
            TailNum += 1
        Loop While TailNum <= KindCountMax

        Return String.Empty
    End Function

    ''' <summary>
    ''' Same scan with an explicit prefix; the root path and prefixes over 14 characters give an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetNewKindSanCodeMainSan(Path As String, ParentCode As String) As String
        If Path = "\" Then Return String.Empty
        If ParentCode.Length > 14 Then Return String.Empty

        gMainSanRS.Index = "sIndex1"

        Dim Code As String
        For TailNum As Integer = 1 To KindCountMax
            Dim KindText As String = KindCounts(TailNum)
            Code = ParentCode & KindText
            gMainSanRS.Seek("=", Path, Code)
            If gMainSanRS.NoMatch Then Return Code
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Runs the same scan on a recordset passed by the caller, and leaves that recordset on sIndex1
    ''' afterwards.
    ''' </summary>
    Public Shared Function GetNewKindSanCodeMainSan(MainSanRS As Dao.Recordset, Path As String, ParentCode As String) As String
        If Path = "\" Then Return String.Empty
        If ParentCode.Length > 14 Then Return String.Empty

        MainSanRS.Index = "sIndex1"

        Dim Code As String
        For TailNum As Integer = 1 To KindCountMax
            Dim KindText As String = KindCounts(TailNum)
            Code = ParentCode & KindText
            MainSanRS.Seek("=", Path, Code)
            If MainSanRS.NoMatch Then Return Code
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' 기존 코드를 입력하지않는다면 시컨스 끝 번호를 알 수 없기 때문에 속도가 매우 떨어진다.
    ''' </summary>
    ''' <param name="KindIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNewCodeSub(KindIndex As KindEnum) As String
        ' Like GetNewCode(KindIndex, BeforeCode), this relies on ReadConfig having run; with no
        ' previous code the search always begins at tail number 1.
        Dim Head As String = _AddRuleHead(KindIndex)
        Dim TailLen As Integer = _AddRuleTailLen(KindIndex)
        Return GetNewCodeSub(Head, TailLen)
    End Function

    Public Shared Function GetNewCodeSub(Head As String, TailLength As Integer, BeforeCode As String) As String
        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewCodeSub(Head, TailLength, 0)

        Dim BeforeTailIndex As Integer = BeforeCode.Substring(BeforeCode.Length - TailLength, TailLength)
        Return GetNewCodeSub(Head, TailLength, BeforeTailIndex)
    End Function


    Public Shared Function GetNewCodeSub(Head As String, TailLength As Integer) As String
        Return GetNewCodeSub(Head, TailLength, 0)
    End Function

    Public Shared Function GetNewCodeSub(CodeLength As Integer, Head As String) As String
        Dim TailLength As Integer = CodeLength - Head.Length
        Return GetNewCodeSub(Head, TailLength, 0)
    End Function

    Public Shared Function GetNewCodeSub(CodeLength As Integer, Head As String, BeforeCode As String) As String
        Dim TailLength As Integer = CodeLength - Head.Length

        If String.IsNullOrEmpty(BeforeCode) Then Return GetNewCodeSub(Head, TailLength, 0)

        Dim BeforeTailIndex As Integer = BeforeCode.Substring(BeforeCode.Length - TailLength, TailLength)
        Return GetNewCodeSub(Head, TailLength, BeforeTailIndex)
    End Function


    Public Shared Function GetNewCodeSub(CodeLength As Integer, Head As String, BeforeTailIndex As Integer) As String
        Dim TailLen As Integer = CodeLength - Head.Length
        Return GetNewCodeSub(Head, TailLen, BeforeTailIndex)
    End Function

    ''' <summary>
    ''' Same counting and overflow rule as GetNewCode, but a candidate only has to be absent from
    ''' gSubRS and gSubSanRS, so a code used only in the other four recordsets can still be
    ''' returned.
    ''' </summary>
    Public Shared Function GetNewCodeSub(Head As String, TailLength As Integer, BeforeTailIndex As Integer) As String

        gSubRS.Index = "sIndex3"
        gSubSanRS.Index = "sIndex3"

        Dim StrCode As String
        Dim Result As String
        Dim TailStr As String
        Dim TailNum As Integer = BeforeTailIndex
        Do
            TailNum += 1
            TailStr = Format(TailNum, StrDup(TailLength, "0"))
            If TailStr.Length > TailLength Then Return String.Empty

            StrCode = Head & TailStr

            gSubRS.Seek("=", StrCode)
            If gSubRS.NoMatch Then
                gSubSanRS.Seek("=", StrCode)
                If gSubSanRS.NoMatch Then
                    Result = StrCode
                    Exit Do
                End If
            End If
        Loop
        Return Result
    End Function


    ''' <summary>
    ''' Loads the configuration if needed and finds a tag code under Path in gMainSanRS.
    ''' </summary>
    Public Shared Function GetNewSanTagCode(Path As String, TagCode As String) As String
        ReadConfigCheck()
        Return GetNewSanTag(Path, TagTailLen, TagCode)
    End Function

    Public Shared Function GetNewNeTagCode(Path As String, TagCode As String) As String
        ReadConfigCheck()
        Return GetNewNeTag(Path, TagTailLen, TagCode)
    End Function

    ''' <summary>
    ''' A caller-supplied TagCode is returned unchanged when it is free under Path. Otherwise
    ''' numbers are counted from 1 and the first free one is returned, with the head always taken
    ''' from TagHead and the digit count from TailLen. Running out of digits returns an empty
    ''' string.
    ''' </summary>
    Private Shared Function GetNewSanTag(Path As String, TailLen As Integer, TagCode As String) As String
        gMainSanRS.Index = "sIndex1"

        Dim StrCode As String
        If TagCode.Length > 0 Then
            gMainSanRS.Seek("=", Path, TagCode)
            If gMainSanRS.NoMatch Then
                Return TagCode
            End If
        End If

        Dim TailNum As Integer
        Dim TailStr As String

        Do
            TailNum += 1
            TailStr = Format(TailNum, StrDup(TailLen, "0"))
            If TailStr.Length > TailLen Then Return String.Empty
            StrCode = TagHead & TailStr
            gMainSanRS.Seek("=", Path, StrCode)
        Loop While gMainSanRS.NoMatch = False
        Return StrCode
    End Function

    ''' <summary>
    ''' Same as GetNewSanTag, probing gMainNeRS.
    ''' </summary>
    Private Shared Function GetNewNeTag(Path As String, TailLen As Integer, TagCode As String) As String
        gMainNeRS.Index = "sIndex1"

        Dim StrCode As String
        If TagCode.Length > 0 Then
            gMainNeRS.Seek("=", Path, TagCode)
            If gMainNeRS.NoMatch Then
                Return TagCode
            End If
        End If

        Dim TailNum As Integer
        Dim TailStr As String

        Do
            TailNum += 1
            TailStr = Format(TailNum, StrDup(TailLen, "0"))
            If TailStr.Length > TailLen Then Return String.Empty
            StrCode = TagHead & TailStr
            gMainNeRS.Seek("=", Path, StrCode)
        Loop While gMainNeRS.NoMatch = False
        Return StrCode
    End Function


    ''' <summary>
    ''' Returns True as soon as gDicRS, gSanRS, gSubRS or gSubSanRS holds the code on sIndex3.
    ''' Unlike the GetNewCode searches, gMainSanRS and gMainNeRS are not consulted. Each probed
    ''' recordset is left on sIndex3.
    ''' </summary>
    Public Shared Function IsThereItemCode(ItemCode As String) As Boolean
        gDicRS.Index = "sIndex3"
        gDicRS.Seek("=", ItemCode)
        If gDicRS.NoMatch = False Then Return True

        gSanRS.Index = "sIndex3"
        gSanRS.Seek("=", ItemCode)
        If gSanRS.NoMatch = False Then Return True

        gSubRS.Index = "sIndex3"
        gSubRS.Seek("=", ItemCode)
        If gSubRS.NoMatch = False Then Return True

        gSubSanRS.Index = "sIndex3"
        gSubSanRS.Seek("=", ItemCode)
        Return gSubSanRS.NoMatch = False
    End Function

    ''' <summary>
    ''' Checks only gMainSanRS on sIndex3, matching by code regardless of path.
    ''' </summary>
    Public Shared Function IsThereTagCode(ItemCode As String) As Boolean

        gMainSanRS.Index = "sIndex3"
        gMainSanRS.Seek("=", ItemCode)
        Return gMainSanRS.NoMatch = False
    End Function

    ''' <summary>
    ''' Checks only the two recordsets that GetNewCodeSub probes.
    ''' </summary>
    Public Shared Function IsThereItemCodeSub(ItemCode As String) As Boolean
        gSubRS.Index = "sIndex3"
        gSubRS.Seek("=", ItemCode)
        If gSubRS.NoMatch = False Then Return True

        gSubSanRS.Index = "sIndex3"
        gSubSanRS.Seek("=", ItemCode)
        Return gSubSanRS.NoMatch = False
    End Function

    ''' <summary>
    ''' Collects the 자재코드 column text of each selected row in selection order; gfGridCol locates the
    ''' column by that header name.
    ''' </summary>
    Public Shared Function GetSelectedCodeList(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As List(Of String)
        Dim CodeList As New List(Of String)
        Dim CodeCol As Integer = gfGridCol(Grid, "자재코드")

        With Grid
            Dim Code As String
            For Row2 As Integer = 0 To .SelectedRows - 1
                Code = .TextMatrix(.SelectedRow(Row2), CodeCol)
                CodeList.Add(Code)
            Next
        End With
        Return CodeList
    End Function

    ''' <summary>
    ''' Adds up the rows that reference the code in 산출, 산목 and 일목; in the last two, rows whose 경로명
    ''' is the root "\" are not counted.
    ''' </summary>
    Public Shared Function GetUsedCountItemCode(Code As String) As Integer
        Dim RS As Dao.Recordset
        ' Single quotes are doubled so the code can sit inside a quoted SQL literal; for example
        ' A'B becomes A''B.
        Dim SafeCode As String = Replace(Code, "'", "''")

        RS = gMainDB.OpenRecordset("Select Count(*) From 산출 Where 자재코드='" & SafeCode & "'")
        Dim Cnt1 As Integer = RS.Fields(0).Value
        RS.Close()

        RS = gMainDB.OpenRecordset("Select Count(*) From 산목 Where 자재코드='" & SafeCode & "' And 경로명<>'\'")
        Dim Cnt2 As Integer = RS.Fields(0).Value
        RS.Close()

        RS = gMainDB.OpenRecordset("Select Count(*) From 일목 Where 자재코드='" & SafeCode & "' And 경로명<>'\'")
        Dim Cnt3 As Integer = RS.Fields(0).Value
        RS.Close()

        Return Cnt1 + Cnt2 + Cnt3
    End Function

    ''' <summary>
    ''' Accepts only a path of exactly one 11-character segment between backslashes, the length
    ''' IsCode requires. For "\" plus 11 characters plus "\" it returns the middle 11 characters;
    ''' anything else returns an empty string.
    ''' </summary>
    Public Shared Function GetCode(ByVal SanAndListPath As String) As String
        If SanAndListPath.StartsWith("\") AndAlso
                SanAndListPath.EndsWith("\") AndAlso
                SanAndListPath.Length = 13 Then
            Return SanAndListPath.Substring(1, 11)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Seeks Code in gDicRS and returns the field named by gOtherCodeName. Code itself is returned
    ''' when that field is empty, and an empty string when Code is not found.
    ''' </summary>
    Public Shared Function GetOtherCodeOfCurrentIndexSeekAtDicRS(ByVal Code As String) As String
        gDicRS.Index = "sIndex3"
        gDicRS.Seek("=", Code)
        If gDicRS.NoMatch Then Return String.Empty

        ' Concatenating with String.Empty turns a null field value into an empty string.
        Dim OtherCode As String = String.Empty & gDicRS.Fields(gOtherCodeName).Value
        If OtherCode.Length = 0 Then Return Code

        Return OtherCode
    End Function

    Public Class CodeRemarkNumber
        Public ItemCode As String
        Public RemarkNumber As Integer
        Public Sub New(ItemCode As String, RemarkNumber As Integer)
            Me.ItemCode = ItemCode
            Me.RemarkNumber = RemarkNumber
        End Sub
    End Class

    ''' <summary>
    ''' Returns the integer before the first comma, for example 3 for "3,x"; text with no comma is
    ''' parsed whole. A blank first field returns -1, and non-numeric text makes Integer.Parse
    ''' throw.
    ''' </summary>
    Public Shared Function GetRemarkLayerNumber(RemarkText As String) As Integer
        Dim Strs() As String = RemarkText.Split({","}, StringSplitOptions.None)

        If Strs Is Nothing OrElse String.IsNullOrWhiteSpace(Strs(0)) Then Return -1

        Return Integer.Parse(Strs(0))
    End Function


End Class
End Namespace
