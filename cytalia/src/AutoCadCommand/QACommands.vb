Namespace AutoCadCommand

    ''' <summary>
    ''' Catalogue of the add-in's commands. Each upper-case code, such as "QA12", "QAZ" or "SFH",
    ''' maps to a title and a description. The table is filled once in the constructor, and nothing
    ''' in this class adds or removes entries afterwards.
    ''' </summary>
    Friend Class QACommands

        ''' <summary>
        ''' The dictionary uses the default ordinal, case-sensitive comparer. Lookups are
        ''' case-insensitive only because every lookup upper-cases its input and every key in Add is
        ''' written in upper case. A key added in lower or mixed case would never match.
        ''' </summary>
        Private _Dict As New Dictionary(Of String, QACommand)
        ''' <summary>
        ''' Every key is upper case because Add writes them that way.
        ''' </summary>
        Public ReadOnly Property Keys As IEnumerable(Of String)
            Get
                ' Exposes the dictionary's key collection through IEnumerable, so callers see
                ' every registered code in its stored upper-case form, including the letter codes
                ' such as "QAV10" and "SFH" and the "R" entries, and never a "C" prefix, since no
                ' key begins with "C".
                Return _Dict.Keys
            End Get
        End Property
        ''' <summary>
        ''' Each value is a QACommand built in Add. GetCommandText and GetCommandDescription read
        ''' the Text and Description of these same entries, so enumerating Values yields the titles
        ''' and descriptions without going through the name lookups.
        ''' </summary>
        Public ReadOnly Property Values As IEnumerable(Of QACommand)
            Get
                ' A value does not hold its own key, so a caller that needs the code for a title
                ' must enumerate Keys. Titles repeat, for example QA271 and QA279 or QA50 and
                ' QA382, so a title cannot be mapped back to one code.
                Return _Dict.Values
            End Get
        End Property

        ''' <summary>
        ''' Builds the whole table at construction. A duplicate key in Add makes Dictionary.Add
        ''' throw ArgumentException, so a repeated code stops construction instead of overwriting an
        ''' entry.
        ''' </summary>
        Public Sub New()
            ' Add is private and is called only here, so the table is complete once the
            ' constructor returns and each instance holds the same set of codes.
            Add()
        End Sub

        ''' <summary>
        ''' Checks the exact code after upper-casing, without stripping a "C" prefix.
        ''' Contains("cqa1") is False even though GetCommandText("cqa1") finds QA1. A Nothing name
        ''' throws NullReferenceException from ToUpper instead of returning False.
        ''' </summary>
        Public Function Contains(CommandName As String) As Boolean
            ' For "qa12" the key tested is "QA12", so the result is True. "QA420" was never added
            ' and gives False. An empty name gives False because no key is empty.
            Return _Dict.ContainsKey(CommandName.ToUpper)
        End Function

        ''' <summary>
        ''' Returns Nothing for an unknown code, while GetCommandText and GetCommandDescription
        ''' return an empty string. Like Contains, this does not strip a leading "C", so "CQA1" is
        ''' not found here.
        ''' </summary>
        Public Function GetCommand(CommandName As String) As QACommand
            ' The key is built once and used for both the check and the read, so both use the same
            ' upper-cased form.
            Dim key As String = CommandName.ToUpper
            ' Testing first keeps an unknown code away from the indexer, which would throw
            ' KeyNotFoundException. "qaz" becomes "QAZ" and is found. "qa420" becomes "QA420" and
            ' takes the Else branch.
            If _Dict.ContainsKey(key) Then
                ' Returns the entry stored under the upper-cased key, so GetCommand("qa53").Text
                ' and GetCommandText("QA53") give the same title.
                GetCommand = _Dict(key)
            Else
                ' Callers of GetCommand must test for Nothing. The two text lookups signal an
                ' unknown code with "" instead, so the three methods cannot be swapped without
                ' changing how a miss is handled.
                GetCommand = Nothing
            End If
        End Function

        ''' <summary>
        ''' Drops exactly one leading "C" in either case and upper-cases the rest. "cqa12" gives
        ''' "QA12", "CCQA1" gives "CQA1", and "C" alone gives "". A name without the prefix is only
        ''' upper-cased, so "qa5" gives "QA5" and "" stays "". The "C" is removed whatever follows
        ''' it, so a key beginning with "C" could never be reached through this method or the
        ''' lookups that use it.
        ''' </summary>
        Public Function ConvertCommandNameStartWithC(CommandName As String) As String

            ' The test runs on the upper-cased name, so both "c" and "C" count as the prefix.
            If CommandName.ToUpper.StartsWith("C") Then
                ' Removes the first character from the original string and then upper-cases. This
                ' gives the same result as stripping after upper-casing.
                ConvertCommandNameStartWithC = CommandName.Remove(0, 1).ToUpper
            Else
                ' A Nothing name never reaches either branch, because the ToUpper call in the If
                ' test throws NullReferenceException first. For "qa5" the test is False and this
                ' branch gives "QA5".
                ConvertCommandNameStartWithC = CommandName.ToUpper
            End If

        End Function

        ''' <summary>
        ''' Returns only the number part of a registered, numbered QA code, and the argument
        ''' unchanged in every other case. "cqa12" and "QA12" both give "12". "QA32R" gives "QA32R"
        ''' because "32R" is not numeric. "qaz" gives "qaz", keeping its case and any leading "C".
        ''' "QA420" is returned as passed because that code is not in the table. The bare key "QA"
        ''' leaves an empty remainder, which IsNumeric rejects, so "QA" comes back.
        ''' </summary>
        Public Function ConvertCommandNameStartWithQA(CommandName As String) As String

            ' The stripped, upper-cased form is used only by the tests below. For "cqa12" it is
            ' "QA12", which starts with "QA" and is a key, so the numeric branch is reached. For
            ' "sfh" it is "SFH", which fails the first test.
            Dim convertName As String = ConvertCommandNameStartWithC(CommandName)
            ' The key must exist, so only registered codes are reduced to a number. An
            ' unregistered "QA999" passes through as given.
            If convertName.StartsWith("QA") AndAlso _Dict.ContainsKey(convertName) Then
                ' Cuts the two-letter "QA" prefix, so "QA133" leaves "133".
                Dim commandNumber As String = convertName.Remove(0, 2)
                ' Letter codes such as "QAV1", "QAMENU" and "QAERRIP", and the "R"-suffixed
                ' entries, fail this test and keep their full name. A bare number comes back only
                ' when everything after "QA" is numeric.
                If IsNumeric(commandNumber) Then
                    ' Only this path changes the result. Every other path returns the caller's
                    ' original string, not the upper-cased or C-stripped form made on the line
                    ' above.
                    CommandName = commandNumber
                End If
            End If
            ' For "cQa32r" the stripped form "QA32R" is a key, but "32R" is not numeric, so
            ' "cQa32r" comes back exactly as given. For "Cqa100" the numeric branch runs and "100"
            ' is returned.
            ConvertCommandNameStartWithQA = CommandName

        End Function

        ''' <summary>
        ''' Gets a command's title, accepting any case and an optional leading "C". An unknown code
        ''' gives "", never Nothing.
        ''' </summary>
        Public Function GetCommandText(CommandName As String) As String
            ' The prefix must be stripped before the lookup because keys are stored without it.
            ' "CQA5" is looked up as "QA5".
            CommandName = ConvertCommandNameStartWithC(CommandName)
            ' After conversion, "cqa133" is "QA133", a key, so its title is returned. "CSFH"
            ' becomes "SFH" and is found, and plain "SFH" is found unchanged because it has no
            ' leading "C".
            If _Dict.ContainsKey(CommandName) Then
                ' The ContainsKey test above guarantees this indexer read does not throw.
                GetCommandText = _Dict(CommandName).Text
            Else
                ' Unknown codes end here, such as "QA420" and a name that is only "C", which
                ' converts to "" and matches no key.
                GetCommandText = ""
            End If
        End Function

        ''' <summary>
        ''' Gets a description with the same "C" and case handling as GetCommandText. Most entries
        ''' have an empty description, so "" cannot tell an unknown code from a known one with no
        ''' text. Use Contains or GetCommand for that after stripping the prefix.
        ''' </summary>
        Public Function GetCommandDescription(CommandName As String) As String
            ' Same conversion as GetCommandText. "cqa53" becomes "QA53", one of the entries whose
            ' description is not empty.
            CommandName = ConvertCommandNameStartWithC(CommandName)
            ' The existence check runs on the converted name, so "CQAZ" finds QAZ here, while
            ' Contains("CQAZ") returns False because Contains does not strip the prefix.
            If _Dict.ContainsKey(CommandName) Then
                ' Every code from QA0 through QA52, the "R" entries among them, stores "" as its
                ' description, so a found code can still return an empty string.
                GetCommandDescription = _Dict(CommandName).Description
            Else
                ' An unknown code also gives "", the same result as a registered code whose
                ' description is empty.
                GetCommandDescription = ""
            End If
        End Function


        ''' <summary>
        ''' Registers every command. Each key must be unique and upper case and must not begin with
        ''' "C" (see ConvertCommandNameStartWithC). Titles do not have to be unique: QA219 and
        ''' QA220, for example, share one.
        ''' </summary>
        Private Sub Add()

            ' Numbered codes start at QA0. For ConvertCommandNameStartWithQA to return a number,
            ' everything after "QA" must be numeric.
            _Dict.Add("QA0", New QACommand("캐드 객체를 엑셀로 내보내기", ""))
            ' Each call inserts one entry. Because a repeated key makes Dictionary.Add throw, the
            ' first duplicate stops this method and the constructor with it, so no instance is
            ' ever returned with a partial table.
            _Dict.Add("QA1", New QACommand("기둥부호로 기둥 그리기", ""))
            _Dict.Add("QA2", New QACommand("슬래브 그리기(자동)", ""))
            _Dict.Add("QA3", New QACommand("부호표 만들기", ""))
            _Dict.Add("QA4", New QACommand("기둥부호 뿌리기", ""))
            _Dict.Add("QA5", New QACommand("보부호 뿌리기", ""))
            _Dict.Add("QA6", New QACommand("슬래브부호 뿌리기", ""))
            _Dict.Add("QA7", New QACommand("옹벽부호 뿌리기", ""))
            _Dict.Add("QA8", New QACommand("기둥/보/슬래브부호 뿌리기", ""))
            _Dict.Add("QA9", New QACommand("기계설비 관부속 산출부호 쓰기", ""))
            ' QA10 is the first two-digit code. ConvertCommandNameStartWithQA("cqa10") strips to
            ' "QA10", finds the key, cuts "QA" and returns "10".
            _Dict.Add("QA10", New QACommand("구조통합부재(기둥/보/슬래브) 산출텍스트 뿌리기", ""))
            _Dict.Add("QA11", New QACommand("구조수평부재(보/슬래브) 산출텍스트 뿌리기", ""))
            _Dict.Add("QA12", New QACommand("구조수직부재(기둥/옹벽) 산출텍스트 뿌리기", ""))
            ' QA13 is named by code in the descriptions of QA150 and QA211, so renumbering it
            ' leaves both of those texts pointing at the old code.
            _Dict.Add("QA13", New QACommand("기계설비 산출부호 산출박스 쓰기", ""))
            _Dict.Add("QA14", New QACommand("전기 캐드마스터 엑셀산출근거 만들기", ""))
            _Dict.Add("QA15", New QACommand("기계설비 캐드마스터 엑셀산출근거 만들기", ""))
            _Dict.Add("QA16", New QACommand("설비/전기 자재집계형 엑셀산출근거 만들기", ""))
            _Dict.Add("QA17", New QACommand("건축 자재집계형 엑셀산출근거 만들기", ""))
            _Dict.Add("QA18", New QACommand("산출텍스트 범례 만들기", ""))
            _Dict.Add("QA19", New QACommand("산출텍스트 범례 추적선 만들기", ""))
            _Dict.Add("QA20", New QACommand("건축 부위별 엑셀산출근거 만들기", ""))
            _Dict.Add("QA21", New QACommand("선으로 슬래브 그리기", ""))
            _Dict.Add("QA22", New QACommand("길이표시 삭제", ""))
            _Dict.Add("QA23", New QACommand("부호 자동 바꾸기", ""))
            _Dict.Add("QA24", New QACommand("데크 보폭(LX+LX증감) 그리기", ""))
            _Dict.Add("QA25", New QACommand("기둥 돌리기", ""))
            _Dict.Add("QA26", New QACommand("객체 엔트리(요소) 값 바꾸기", ""))
            _Dict.Add("QA27", New QACommand("부호 색상 맞추기", ""))
            _Dict.Add("QA28", New QACommand("솔빔텍스트 속성", ""))
            ' This title mentions the letter code QAL, which has its own entry among the letter
            ' codes near the end of this method.
            _Dict.Add("QA29", New QACommand("QAL에 등록된 레이어 삭제", ""))
            _Dict.Add("QA30", New QACommand("부호의 변수 값으로 3D 도면 만들기", ""))
            _Dict.Add("QA31", New QACommand("아파트슬래브 철근 만들기", ""))
            _Dict.Add("QA32", New QACommand("산출 박스 삭제", ""))
            ' The "R" suffix keeps a second entry next to QA32. Its suffix is not numeric, so
            ' ConvertCommandNameStartWithQA returns "QA32R" unchanged and never "32", which
            ' belongs to QA32.
            _Dict.Add("QA32R", New QACommand("산출 박스 삭제 (이전 버전. 삭제 예정)", ""))
            _Dict.Add("QA33", New QACommand("라인을 옹벽으로 만들기", ""))
            ' This title mentions the letter code QAD, which is registered among the letter codes,
            ' separately from the longer key "QADD".
            _Dict.Add("QA34", New QACommand("QAD 창호부호(L,Y,H)로 벽체 창호 그리기", ""))
            _Dict.Add("QA35", New QACommand("주심도로 기둥 그리기", ""))
            _Dict.Add("QA36", New QACommand("부호 변수사전 확인", ""))
            _Dict.Add("QA37", New QACommand("문자 연속 복사", ""))
            _Dict.Add("QA38", New QACommand("보 선으로 슬래브 그리기", ""))
            _Dict.Add("QA39", New QACommand("옹벽 엔트리 설정", ""))
            _Dict.Add("QA40", New QACommand("밑줄문자를 정상문자로 만들기", ""))
            _Dict.Add("QA41", New QACommand("캐드마스터 요소로 산출사전 만들기", ""))
            _Dict.Add("QA42", New QACommand("000(-SOL-E1) 문자로 분전반 산출사전 만들기", ""))
            _Dict.Add("QA43", New QACommand("엔트리 추적선 만들기(기둥, 보, 슬래브, 옹벽)", ""))
            _Dict.Add("QA44", New QACommand("산출텍스트(-SOL-BIM) 산출명으로 산출사전(덕트기구) 만들기", ""))
            _Dict.Add("QA45", New QACommand("마감라인 정보 만들기", ""))
            _Dict.Add("QA46", New QACommand("마감정보표 만들기", ""))
            _Dict.Add("QA47", New QACommand("마감라인정보 삭제", ""))
            _Dict.Add("QA48", New QACommand("산출 부호 삭제", ""))
            ' Like QA32R, "QA48R" is a key separate from "QA48", so the two Add calls do not
            ' collide. ConvertCommandNameStartWithQA("qa48r") returns "qa48r" because "48R" is not
            ' numeric.
            _Dict.Add("QA48R", New QACommand("산출 부호 삭제 (이전 버전. 삭제 예정)", ""))
            _Dict.Add("QA49", New QACommand("'-Sol-E1' 문자 쓰기(확장)(색상)", ""))
            ' QA50 shares its title with QA382, so GetCommandText returns the same string for both
            ' codes.
            _Dict.Add("QA50", New QACommand("관부속 번호 만들기", ""))
            ' QA51 and QA52 are the two codes named by the QA133 description.
            _Dict.Add("QA51", New QACommand("산출부호 쓰기", ""))
            _Dict.Add("QA52", New QACommand("산출부호 산출박스 쓰기", ""))
            ' QA53 is the first entry with a non-empty description, so
            ' GetCommandDescription("QA53") returns text while every lower numbered code returns
            ' "".
            _Dict.Add("QA53", New QACommand("클립보드 문자 쓰기", "복사한 문자 내용을 캐드 화면에 쓰기"))
            _Dict.Add("QA54", New QACommand("산출부호 산출박스 쓰기(부호+색상)", ""))
            _Dict.Add("QA55", New QACommand("보 그리기", ""))
            _Dict.Add("QA56", New QACommand("슬래브 그리기", ""))
            ' QA57 is named by code in the description of QA390, which depends on this key keeping
            ' its number.
            _Dict.Add("QA57", New QACommand("보 그리기(3번 폴리선)", ""))
            _Dict.Add("QA58", New QACommand("옹벽 그리기(5번 폴리선)", ""))
            _Dict.Add("QA59", New QACommand("엑셀 기초산출서 만들기(A4)", ""))
            _Dict.Add("QA60", New QACommand("엑셀 단계별집계/산출서 만들기", ""))
            _Dict.Add("QA61", New QACommand("부호 기둥 그리기", ""))
            _Dict.Add("QA62", New QACommand("부호 보 그리기", ""))
            _Dict.Add("QA63", New QACommand("부호 슬래브 그리기", ""))
            _Dict.Add("QA64", New QACommand("부호 옹벽 그리기", ""))
            _Dict.Add("QA65", New QACommand("변수표 만들기", ""))
            _Dict.Add("QA66", New QACommand("엑셀 좌표로 도면위치 찾기", ""))
            _Dict.Add("QA67", New QACommand("엑셀 단계별집계/산출서 만들기(부호색상별)", ""))
            _Dict.Add("QA68", New QACommand("엑셀 단계별집계/산출서 만들기(부호엔트리별)", ""))
            _Dict.Add("QA69", New QACommand("건축 목록별 엑셀산출근거 만들기", ""))
            _Dict.Add("QA70", New QACommand("부호 색상 변경", ""))
            _Dict.Add("QA71", New QACommand("부호 색상 변경(라인 선택)(전체)", ""))
            _Dict.Add("QA72", New QACommand("부호 색상 변경(라인 선택)(현재화면)", ""))
            _Dict.Add("QA73", New QACommand("블록/라인 문자 쓰기", ""))
            _Dict.Add("QA74", New QACommand("문자 산출부호 쓰기", ""))
            _Dict.Add("QA75", New QACommand("블록엔트리 문자 쓰기", ""))
            _Dict.Add("QA76", New QACommand("분전반 문자 쓰기(매입)", ""))
            _Dict.Add("QA77", New QACommand("분전반 문자 쓰기(노출)", ""))
            _Dict.Add("QA78", New QACommand("산출부호 산출박스 쓰기(부호+색상, 자재별)", ""))
            _Dict.Add("QA79", New QACommand("솔산출 자료로 복사", ""))
            _Dict.Add("QA80", New QACommand("엑셀 수량 집계표(자재)", ""))
            _Dict.Add("QA81", New QACommand("엑셀 수량 집계표(부호색상별)(자재)", ""))
            _Dict.Add("QA82", New QACommand("캐드 수량 집계표(자재)", ""))
            _Dict.Add("QA83", New QACommand("캐드 수량 집계표(부호색상별 세로)(자재)", ""))
            _Dict.Add("QA84", New QACommand("캐드 수량 집계표(부호색상별 가로)(자재)", ""))
            _Dict.Add("QA85", New QACommand("구조일람표 엔트리값 쓰기", ""))
            _Dict.Add("QA86", New QACommand("구조일람표 엔트리값 변수사전에 저장하기", ""))
            _Dict.Add("QA87", New QACommand("산출박스 없는 부호 추적선 만들기", ""))
            _Dict.Add("QA88", New QACommand("추적선 삭제", ""))
            ' QA89 has the same title as QA284. The two entries differ in their descriptions only,
            ' since this one stores "".
            _Dict.Add("QA89", New QACommand("덕트문자 만들기", ""))
            _Dict.Add("QA90", New QACommand("솔산출 자료로 복사(부호색상별)", ""))
            _Dict.Add("QA91", New QACommand("산출부호로 수량집계표 박스 추적선 만들기", ""))
            _Dict.Add("QA92", New QACommand("수량집계표 박스로 산출부호 추적선 만들기", ""))
            _Dict.Add("QA93", New QACommand("블록/라인 문자 쓰기(같은 레이어로 생성)", ""))
            _Dict.Add("QA94", New QACommand("문자 더해서 쓰기", ""))
            _Dict.Add("QA95", New QACommand("문자 더해서 바꾸기", ""))
            _Dict.Add("QA96", New QACommand("블록엔트리 문자 삭제(라인(선,호,폴리선)의 끝점에 있는 문자 제외)", ""))
            ' QA97 is named by code in the description of QA150.
            _Dict.Add("QA97", New QACommand("관부속 산출부호 쓰기(Blockreference 멀티 문자)", ""))
            _Dict.Add("QA98", New QACommand("관부속 산출부호 쓰기", ""))
            _Dict.Add("QA99", New QACommand("관부속 산출박스 쓰기(부호+색상)", ""))
            ' QA100 is the first three-digit code. ConvertCommandNameStartWithQA("QA100") returns
            ' "100", because IsNumeric accepts the whole remainder.
            _Dict.Add("QA100", New QACommand("관부속 산출박스 쓰기(부호+색상)(자재)", ""))
            _Dict.Add("QA101", New QACommand("보 교정", ""))
            _Dict.Add("QA102", New QACommand("슬래브 그리기(수동)", ""))
            _Dict.Add("QA103", New QACommand("보, 옹벽 부호 이동(1/4 지점)", ""))
            _Dict.Add("QA104", New QACommand("산출오류 추적선 만들기", ""))
            _Dict.Add("QA105", New QACommand("엑셀 건축부재별집계/산출서 만들기(부호색상별)", ""))
            _Dict.Add("QA106", New QACommand("부호 층 변경", ""))
            _Dict.Add("QA107", New QACommand("보,옹벽 교정(보 검색거리 사용)", ""))
            _Dict.Add("QA108", New QACommand("관부속 산출박스 쓰기(부호+색상)(블록만)", ""))
            _Dict.Add("QA109", New QACommand("엔트리 문자 만들기", ""))
            _Dict.Add("QA110", New QACommand("엔트리 문자 추적선 만들기", ""))
            _Dict.Add("QA111", New QACommand("원,타원,호 폴리선(직선 사용) 만들기", ""))
            _Dict.Add("QA112", New QACommand("엔트리 객체 색상 바꾸기(블록)", ""))
            _Dict.Add("QA113", New QACommand("엔트리 객체 색상 바꾸기(블록외)", ""))
            _Dict.Add("QA114", New QACommand("태그산출 클립보드 복사(엔트리)", ""))
            _Dict.Add("QA115", New QACommand("태그산출 클립보드 복사(코드텍스트)", ""))
            _Dict.Add("QA116", New QACommand("슬래브 가로 옹벽 그리기", ""))
            _Dict.Add("QA117", New QACommand("슬래브 세로 옹벽 그리기", ""))
            _Dict.Add("QA118", New QACommand("슬래브에 문 그리기", ""))
            _Dict.Add("QA119", New QACommand("슬래브에 창 그리기", ""))
            _Dict.Add("QA120", New QACommand("변수사전으로 창호 그리기", ""))
            _Dict.Add("QA121", New QACommand("변수사전으로 폴리선에 문 그리기", ""))
            _Dict.Add("QA122", New QACommand("변수사전으로 폴리선에 창 그리기", ""))
            _Dict.Add("QA123", New QACommand("창호 부호표 만들기", ""))
            _Dict.Add("QA124", New QACommand("창호 정보 삭제", ""))
            _Dict.Add("QA125", New QACommand("변수사전으로 가로 옹벽 그리기", ""))
            _Dict.Add("QA126", New QACommand("변수사전으로 세로 옹벽 그리기", ""))
            _Dict.Add("QA127", New QACommand("폴리라인 부호 삭제", ""))
            ' "QA127R" and "QA128R" pair with QA127 and QA128 as QA32R does with QA32, and each
            ' needs its own unique key to avoid an exception in Add.
            _Dict.Add("QA127R", New QACommand("폴리라인 부호 삭제 (이전 버전. 삭제 예정)", ""))
            _Dict.Add("QA128", New QACommand("라인 부호 삭제", ""))
            _Dict.Add("QA128R", New QACommand("라인 부호 삭제 (이전 버전. 삭제 예정)", ""))
            _Dict.Add("QA129", New QACommand("선(폴리라인, 라인)에 블록 삽입", ""))
            _Dict.Add("QA130", New QACommand("선(폴리라인, 라인)에 블록 삽입(한개)", ""))
            _Dict.Add("QA131", New QACommand("변수사전 목록 빠른검색", ""))
            _Dict.Add("QA132", New QACommand("산출 부호/박스 삭제", ""))
            ' QA132R is the last "R" entry. Like the others, GetCommandText finds it through
            ' "cqa132r", which converts to "QA132R", but ConvertCommandNameStartWithQA never
            ' reduces it to a number.
            _Dict.Add("QA132R", New QACommand("산출 부호/박스 삭제 (이전 버전. 삭제 예정)", ""))
            ' This description names QA51 and QA52 by code. Renumbering either command leaves this
            ' text pointing at the old codes.
            _Dict.Add("QA133", New QACommand("레이어 방식 산출하기(전기/건축: QA51+QA52)", "(QA51 산출부호 쓰기 + QA52 산출부호 산출박스 쓰기): 위 두개의 이어진 명령"))
            _Dict.Add("QA134", New QACommand("길이/면적 리스트", ""))
            _Dict.Add("QA135", New QACommand("부호문자 뒤에 붙이기(전체)", ""))
            _Dict.Add("QA136", New QACommand("부호문자 뒤에 붙이기(장비주위)", ""))
            _Dict.Add("QA137", New QACommand("부호문자 뒤에 붙이기(관부속)", ""))
            _Dict.Add("QA138", New QACommand("부호문자 뒤에 붙이기(선)", ""))
            _Dict.Add("QA139", New QACommand("부호문자 뒤에 붙이기(폴리선)", ""))
            _Dict.Add("QA140", New QACommand("부호문자 뒤에 붙이기(블록)", ""))
            _Dict.Add("QA141", New QACommand("부호문자 뒤에 붙이기(문자)", ""))
            _Dict.Add("QA142", New QACommand("부호문자 뒤에 붙이기(시작문자 입력)", ""))
            _Dict.Add("QA143", New QACommand("부호문자 뒤에 붙이기(추적선)", ""))
            _Dict.Add("QA144", New QACommand("폴리선 객체별 산출근거 작성하기", ""))
            _Dict.Add("QA145", New QACommand("자재 산출서", ""))
            _Dict.Add("QA146", New QACommand("자재 산출서(부위별)", ""))
            _Dict.Add("QA147", New QACommand("자재 산출서(변수사전 분류별)", ""))
            _Dict.Add("QA148", New QACommand("자재 산출서(부호 색상별)", ""))
            _Dict.Add("QA149", New QACommand("원,타원,호 폴리선(호 사용) 만들기", ""))
            ' This description names QA97 and QA13 by code, so it depends on those two keys
            ' keeping their numbers.
            _Dict.Add("QA150", New QACommand("레이어 방식 산출하기(기계/설비: QA97+QA13)", "(QA97 관부속 산출부호 쓰기(Blockreference 멀티 문자) + QA13 기계설비 산출부호 산출박스 쓰기): 위 두개의 이어진 명령"))
            _Dict.Add("QA151", New QACommand("산출사전에 분전반 명칭 만들기(자재)", ""))
            _Dict.Add("QA152", New QACommand("캐드(NordaTo 자재코드) 산출", ""))
            _Dict.Add("QA153", New QACommand("산출 공종 그리기", ""))
            _Dict.Add("QA154", New QACommand("내역 공종 그리기", ""))
            _Dict.Add("QA155", New QACommand("선택 레이어만 남기기", ""))
            _Dict.Add("QA156", New QACommand("선택 레이어만 끄기", ""))
            _Dict.Add("QA157", New QACommand("레이어 전체 켜기", ""))
            ' QA158 is named by code in the descriptions of both QA188 and QA189.
            _Dict.Add("QA158", New QACommand("번호 레이어 만들기", ""))
            _Dict.Add("QA159", New QACommand("블록간 직선 그리기", ""))
            _Dict.Add("QA160", New QACommand("블록간 좌우 곡선 그리기", ""))
            _Dict.Add("QA161", New QACommand("블록간 상하 곡선 그리기", ""))
            _Dict.Add("QA162", New QACommand("곡선 방향 바꾸기(직각선 포함)", ""))
            _Dict.Add("QA163", New QACommand("직각 폴리선 곡선화하기", ""))
            ' QA164 is named by code in the description of QA188.
            _Dict.Add("QA164", New QACommand("블록/호/원 영역별 선택하기", ""))
            _Dict.Add("QA165", New QACommand("설비 라인 자동 그리기", ""))
            _Dict.Add("QA166", New QACommand("수동 관부속 블록 심기", ""))
            _Dict.Add("QA167", New QACommand("자동 관부속 블록 심기", ""))
            _Dict.Add("QA168", New QACommand("설비 관부속으로 선 분할하기", ""))
            _Dict.Add("QA169", New QACommand("선 4미터로 분할하기", ""))
            _Dict.Add("QA170", New QACommand("선 6미터로 분할하기", ""))
            _Dict.Add("QA171", New QACommand("선 레듀셔 라인 만들기", ""))
            _Dict.Add("QA172", New QACommand("두 선을 한 선으로 만들기", ""))
            ' QA173 is named by code in the description of QA189.
            _Dict.Add("QA173", New QACommand("같은 레이어 선택하기", ""))
            _Dict.Add("QA174", New QACommand("선택 객체 위치에 복사하기", ""))
            _Dict.Add("QA175", New QACommand("선택 객체와 바꾸기", ""))
            _Dict.Add("QA176", New QACommand("블록간 상 곡선 그리기", ""))
            _Dict.Add("QA177", New QACommand("블록간 하 곡선 그리기", ""))
            _Dict.Add("QA178", New QACommand("블록간 좌 곡선 그리기", ""))
            _Dict.Add("QA179", New QACommand("블록간 우 곡선 그리기", ""))
            _Dict.Add("QA180", New QACommand("폴리선 객체별 기계설비 산출부호 산출박스 쓰기", ""))
            _Dict.Add("QA181", New QACommand("블록에 걸쳐있는 라인 중심으로 당기기", ""))
            _Dict.Add("QA182", New QACommand("블록에 걸쳐있는 라인 테두리로 밀기", ""))
            _Dict.Add("QA183", New QACommand("연결 폴리선 만들기", ""))
            _Dict.Add("QA184", New QACommand("블록으로 선 분할하기", ""))
            _Dict.Add("QA185", New QACommand("호/선 단일 폴리선 만들기", ""))
            _Dict.Add("QA186", New QACommand("고도 0 값으로 수정", "폴리선만"))
            _Dict.Add("QA187", New QACommand("레이어별 분석표(폼)", ""))
            ' This description names QA164 and QA158 by code, so it depends on those two keys
            ' keeping their numbers.
            _Dict.Add("QA188", New QACommand("영역별 번호 레이어 만들기", "(QA164 블록/호/원 영역별 선택하기 + QA158 번호 레이어 만들기)"))
            ' Like QA188, this description names two other codes, QA173 and QA158, so it depends
            ' on those keys keeping their numbers.
            _Dict.Add("QA189", New QACommand("같은 번호 레이어 만들기", "(QA173 같은 레이어 선택하기 + QA158 번호 레이어 만들기)"))
            _Dict.Add("QA190", New QACommand("관부속 삭제", ""))
            _Dict.Add("QA191", New QACommand("솔 레이어만 켜기", ""))
            _Dict.Add("QA192", New QACommand("솔 레이어만 끄기", ""))
            _Dict.Add("QA193", New QACommand("블록에 걸쳐있는 솔 선/폴리선 선택하기", ""))
            _Dict.Add("QA194", New QACommand("솔 선/폴리선에 걸쳐있는 블록 선택하기", ""))
            ' QA195, QA196 and QA198 through QA203 store one identical description string, and
            ' QA197 stores "", so a description cannot tell these codes apart.
            _Dict.Add("QA195", New QACommand("블록에 걸쳐있는 솔 선/폴리선 번호 레이어 만들기(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA196", New QACommand("번호 레이어 만들기(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA197", New QACommand("설비 배관 규격 자동 바꾸기", ""))
            _Dict.Add("QA198", New QACommand("기계설비 번호 레이어 만들기(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA199", New QACommand("기계설비 만들기(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA200", New QACommand("기계설비 마무리 작업(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA201", New QACommand("번호 레이어 도구(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA202", New QACommand("말단 주위배관 번호 입력(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA203", New QACommand("단일 주위배관 번호 입력(폼)", "화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            ' QA204 through QA207 store a description that begins with an extra segment and then
            ' repeats the text used by QA195 through QA203.
            _Dict.Add("QA204", New QACommand("기둥 구성(폼)", "작업중 QA명령 사용 불가: 화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA205", New QACommand("보 구성(폼)", "작업중 QA명령 사용 불가: 화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA206", New QACommand("슬래브 구성(폼)", "작업중 QA명령 사용 불가: 화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            _Dict.Add("QA207", New QACommand("옹벽 구성(폼)", "작업중 QA명령 사용 불가: 화면 중심이 속한 영역을 기본 작업 영역으로 설정합니다"))
            ' QA208 and QA375 store identical descriptions, and the QA209 description ends with
            ' the same words.
            _Dict.Add("QA208", New QACommand("선으로 DEFPOINTS 레이어 도형 그리기", "작성중 0 레이어는 꺼집니다"))
            _Dict.Add("QA209", New QACommand("두선 사이에 선 그리기", "DEFPOINTS 레이어 사용. 작성중 0 레이어는 꺼집니다"))
            ' QA210 is named by code in the description of QA211.
            _Dict.Add("QA210", New QACommand("소화 관부속 산출부호 쓰기(Blockreference 멀티 문자)", ""))
            ' The title and description both name QA210 and QA13, so this entry depends on those
            ' two keys keeping their numbers, just as QA133 and QA150 do.
            _Dict.Add("QA211", New QACommand("소화 방식 산출하기(소화/설비: QA210+QA13)", "(QA210 소화 관부속 산출부호 쓰기(Blockreference 멀티 문자) + QA13 소화설비 산출부호 산출박스 쓰기)"))
            _Dict.Add("QA212", New QACommand("교차선 레듀셔 라인 만들기", ""))
            _Dict.Add("QA213", New QACommand("소화선 레듀셔 라인 만들기", ""))
            _Dict.Add("QA214", New QACommand("스프링클러 번호 레이어 만들기", ""))
            _Dict.Add("QA215", New QACommand("설비 기초선 만들기", ""))
            _Dict.Add("QA216", New QACommand("선/폴리선 끝점에 임시블록 심기", ""))
            _Dict.Add("QA217", New QACommand("깨진 블록에 임시블록 심기", ""))
            _Dict.Add("QA218", New QACommand("블록 삽입점 중심으로 지정", ""))
            _Dict.Add("QA219", New QACommand("기구 정보 설정", ""))
            _Dict.Add("QA220", New QACommand("기구 정보 설정", ""))
            _Dict.Add("QA221", New QACommand("Sol Button", ""))
            _Dict.Add("QA222", New QACommand("헤드 캡 선 그리기", "'-9999'블록의 일정 거리에 있는 블록[솔타입/-Sol-E1레이어](또는 선,호[솔타입 레이어])간의 중점을 1번 선으로 그리기"))
            _Dict.Add("QA223", New QACommand("블록에 걸쳐있는 라인 중심으로 당기기(축척확장)", "블록을 내부적으로 폭파하여 겹침을 확인"))
            _Dict.Add("QA224", New QACommand("블록에 걸친 선 분할하기", "블록을 내부적으로 폭파하여 겹침을 확인"))
            _Dict.Add("QA225", New QACommand("블록 안의 관부속 번호 바꾸기", "솔타입 블록안의 관부속(-Sol-E1)블록 레이어를 솔타입 블록의 레이어로 변경"))
            _Dict.Add("QA226", New QACommand("모든 문자 솔굴림체로 바꾸기", ""))
            _Dict.Add("QA227", New QACommand("회로문자 만들기", "문자: L + 증가번호, 색상: 1 ~ 255 순환, 크기: 200, 레이어:-Sol-E1"))
            ' QA228, QA355 and QA368 store identical descriptions, so GetCommandDescription
            ' returns the same text for all three.
            _Dict.Add("QA228", New QACommand("철근 만들기(내부 포인트)", "AUTOCAD2011 이상 가능. ZWCAD2017이상 가능"))
            _Dict.Add("QA229", New QACommand("철근 만들기(객체 선택)", ""))
            _Dict.Add("QA230", New QACommand("블록 만들기", ""))
            ' QA231 and QA232 have English titles. Lookups treat them no differently, since only
            ' the key is compared.
            _Dict.Add("QA231", New QACommand("Copy 명령", "캐드의 Copy명령"))
            _Dict.Add("QA232", New QACommand("Move 명령", "캐드의 Move명령"))
            _Dict.Add("QA233", New QACommand("레이어별 블록 높이 설정", "레이어별 블록(솔타입)의 엔트리 입력"))
            _Dict.Add("QA234", New QACommand("평당분석표", "엑셀 평당분석표를 집계표쉬트와 부재별쉬트로 작성"))
            _Dict.Add("QA235", New QACommand("재료마감표 레이어 지정", ""))
            _Dict.Add("QA236", New QACommand("계통도 만들기", ""))
            _Dict.Add("QA237", New QACommand("일람표 변수사전 입력", ""))
            _Dict.Add("QA238", New QACommand("블록/문자 회전", "블록/문자 시계방향으로 45도 회전"))
            _Dict.Add("QA239", New QACommand("산출 정보 보기", "선택 솔타입 레이어 선들의 산출 정보 보기"))
            _Dict.Add("QA240", New QACommand("기둥 산출 정보 보기", ""))
            _Dict.Add("QA241", New QACommand("보 산출 정보 보기", ""))
            _Dict.Add("QA242", New QACommand("슬래브 산출 정보 보기", ""))
            _Dict.Add("QA243", New QACommand("옹벽 산출 정보 보기", ""))
            _Dict.Add("QA244", New QACommand("객체 감추기 해제", ""))
            _Dict.Add("QA245", New QACommand("선 산출 정보 보기", ""))
            _Dict.Add("QA246", New QACommand("다각선 산출 정보 보기", ""))
            _Dict.Add("QA247", New QACommand("다각형 산출 정보 보기", ""))
            _Dict.Add("QA248", New QACommand("호 산출 정보 보기", ""))
            _Dict.Add("QA249", New QACommand("원 산출 정보 보기", ""))
            _Dict.Add("QA250", New QACommand("타원 산출 정보 보기", ""))
            _Dict.Add("QA251", New QACommand("해치 산출 정보 보기", ""))
            _Dict.Add("QA252", New QACommand("블록 산출 정보 보기", ""))
            _Dict.Add("QA253", New QACommand("문자 산출 정보 보기", ""))
            _Dict.Add("QA254", New QACommand("관부속 산출 정보 보기", ""))
            _Dict.Add("QA255", New QACommand("캡(C) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA256", New QACommand("크로스(D) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA257", New QACommand("엘보(E) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA258", New QACommand("헤드(H) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA259", New QACommand("와이곡관(K) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA260", New QACommand("번호(N) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA261", New QACommand("레듀샤(R) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA262", New QACommand("소켓(S) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA263", New QACommand("티(T) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA264", New QACommand("곡관(U) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA265", New QACommand("와이관(Y) 관부속 산출 정보 보기", ""))
            _Dict.Add("QA266", New QACommand("추적선", "선택 객체로 부터 추적선 작성"))
            ' QA267 and QA268 store identical descriptions while their titles differ.
            _Dict.Add("QA267", New QACommand("솔영역 레이어 방식 산출", "!솔영역 전체 레이어 방식 산출"))
            _Dict.Add("QA268", New QACommand("솔영역 기계설비 산출", "!솔영역 전체 레이어 방식 산출"))
            _Dict.Add("QA269", New QACommand("솔영역 기계설비 산출박스 작성", "!솔영역 전체 기계설비 레이어 방식 산출박스 작성"))
            _Dict.Add("QA270", New QACommand("솔영역 산출 (부위 사용)", "!솔영역 전체 부위 사용 산출"))
            ' QA271 and QA279 have the same title and both store "" as their description, so no
            ' lookup result tells them apart. Only the key differs.
            _Dict.Add("QA271", New QACommand("관부속 문자 쓰기 (T+E)", ""))
            ' QA272 and QA280 repeat the same pattern: identical titles and empty descriptions.
            _Dict.Add("QA272", New QACommand("관부속 문자 쓰기 (T)", ""))
            _Dict.Add("QA273", New QACommand("분전반 선 그리기", ""))
            _Dict.Add("QA274", New QACommand("입상 문자 쓰기(전등)", ""))
            _Dict.Add("QA275", New QACommand("입상 문자 쓰기(전열)", ""))
            _Dict.Add("QA276", New QACommand("실 정보 쓰기(전체1)", ""))
            _Dict.Add("QA277", New QACommand("실 정보 쓰기(전체2)", ""))
            _Dict.Add("QA278", New QACommand("실 정보 쓰기(선택 및 지정)", "실 정보를 쓸 객체를 선택 후 쓰기 위치 지정"))
            _Dict.Add("QA279", New QACommand("관부속 문자 쓰기 (T+E)", ""))
            _Dict.Add("QA280", New QACommand("관부속 문자 쓰기 (T)", ""))
            _Dict.Add("QA281", New QACommand("옹벽 그리기", "사각형 장변에 중심선 그리기"))
            _Dict.Add("QA282", New QACommand("덕트 그리기", "덕트 규격 문자를 선택하고, 덕트(솔타입 폴리선)을 선택하여 수정"))
            _Dict.Add("QA283", New QACommand("덕트기구 정보 쓰기", "솔산출공종 영역 내부의 선택점에 영역안의 덕트기구 정보 문자 작성"))
            _Dict.Add("QA284", New QACommand("덕트문자 만들기", "솔산출공종 영역별로 덕트문자 작성"))
            _Dict.Add("QA285", New QACommand("실 정보 쓰기(선택)", ""))
            _Dict.Add("QA286", New QACommand("솔타입솔규격 문자 삭제(선택)", ""))
            _Dict.Add("QA287", New QACommand("실 정보 번호 쓰기(선택)", ""))
            _Dict.Add("QA288", New QACommand("회로문자 자동 만들기", "문자: L + 증가번호, 색상: 영역에 사용된 색상, 크기: 200, 레이어:-Sol-E1"))
            _Dict.Add("QA289", New QACommand("실 정보 옵션", "크기, 면적, 둘레, 길이, 단변, 장변, 높이, 창호 쓰기 옵션"))
            _Dict.Add("QA290", New QACommand("같은 색상 선택", "색상이 같은 객체를 솔 영역에서 모두 선택"))
            _Dict.Add("QA291", New QACommand("문자 집계", "솔 영역에서 문자를 집계하여 문자와 문자 갯수를 쓰기"))
            _Dict.Add("QA292", New QACommand("같은 문자 색상 일치 및 회로문자 만들기", "선택된 문자와 같은 문자에 색상을 일치 및 회로문자 만들기"))
            ' This description names the letter code QAY, which is registered near the end of this
            ' method.
            _Dict.Add("QA293", New QACommand("같은 객체 추적선", "선택 객체와 같은 객체들(QAY 선택 기준)을 기준점으로 추적선 작성"))
            _Dict.Add("QA294", New QACommand("색상 수정", "색상 수정"))
            _Dict.Add("QA295", New QACommand("박스 그리기", "가로,세로를 입력하여 사각형을 '!임시텍스트' 레이어로 그리기"))
            _Dict.Add("QA296", New QACommand("레이어 리스트", "솔 레이어의 객체 취합 정보 쓰기"))
            _Dict.Add("QA297", New QACommand("박스 그리기(유형별)", "박스 유형별로 사각형을 '!임시텍스트' 레이어로 그리기"))
            _Dict.Add("QA298", New QACommand("철근 이음 집계표", ""))
            _Dict.Add("QA299", New QACommand("옹벽 만들기", ""))
            _Dict.Add("QA300", New QACommand("산출을지 정보 쓰기", "공사의 산출을지 내역 정보 쓰기"))
            _Dict.Add("QA301", New QACommand("마감 만들기", ""))
            _Dict.Add("QA302", New QACommand("벽체 수식 쓰기", "선/폴리선의 단락에 '길이*두께' 문자 쓰기"))
            _Dict.Add("QA303", New QACommand("면적 문자 쓰기", "닫힌 폴리선 중앙에 '장변*단변' 문자 쓰기"))
            _Dict.Add("QA304", New QACommand("문자 계산기", "문자열 계산"))
            ' QA305 and QA388 store identical descriptions. QA305 and QA308 are both named in the
            ' title of QA309.
            _Dict.Add("QA305", New QACommand("레이어 리스트 클립 보드에 저장", "솔 레이어의 객체 취합 정보 클립보드에 쓰기"))
            _Dict.Add("QA306", New QACommand("소수 옵션", "표준/건축/설비/전기 소수 옵션"))
            _Dict.Add("QA307", New QACommand("엑셀 열 옵션", "엑셀에 붙이기 열 옵션"))
            _Dict.Add("QA308", New QACommand("클립보드 산식 엑셀에 붙이기", "클립보드 산식을 엑셀에 찾아 붙이기"))
            ' The title names QA305 and QA308 by code, so it depends on those keys keeping their
            ' numbers.
            _Dict.Add("QA309", New QACommand("레이어 리스트 클립 보드에 저장과 엑셀에 붙이기(QA305+QA308)", "솔 레이어의 객체 취합 정보 클립보드에 넣어 엑셀에 비고레이어를 찾아 산식 넣기"))
            _Dict.Add("QA310", New QACommand("문자 편집기", "캐드의 문자와 블록 내부 문자를 그리드에서 편집"))
            _Dict.Add("QA311", New QACommand("문자 바꾸기", "캐드의 문자를 그리드에 중복 없이 정렬하여 바꾸기"))
            _Dict.Add("QA312", New QACommand("문자 레이어", "문자의 문자열을 레이어로 설정"))
            _Dict.Add("QA313", New QACommand("문자 레이어 순차 증가", "솔타입 레이어의 문자를 시작 레이어 부터 1씩 순차 증가시켜 수정"))
            _Dict.Add("QA314", New QACommand("변수를 객체 값으로 바꾸기", "변수 문자열을 객체 값으로 바꾸기"))
            _Dict.Add("QA315", New QACommand("클립보드 값 붙이기", "클립보드의 레이어/산식종류/산식을 솔타입 레이어 문자 문자열의 단위(엔트리)에 따라 계산 값을 문자에 넣기"))
            _Dict.Add("QA316", New QACommand("클립보드 수식 붙이기", "클립보드의 레이어/산식종류/산식을 솔타입 레이어 문자 문자열의 단위(엔트리)에 따라 계산 수식을 문자에 넣기"))
            _Dict.Add("QA317", New QACommand("객체 값 붙이기", "객체를 선택하여 솔타입 레이어 문자 문자열의 단위(엔트리)에 따라 계산 값을 문자에 넣기"))
            _Dict.Add("QA318", New QACommand("객체 수식 붙이기", "객체를 선택하여 솔타입 레이어 문자 문자열의 단위(엔트리)에 따라 계산 수식을 문자에 넣기"))
            _Dict.Add("QA319", New QACommand("문자에 블록 붙이기", "문자를 선택하여 문자와 같은 이름의 블록을 문자의 삽입점에 블록의 좌상단을 맞춰 붙인다"))
            _Dict.Add("QA320", New QACommand("선 연장", "닫힌 폴리선 안의 선을 폴리선의 경계선까지 연장. 선과 폴리선은 솔타입(-####)"))
            _Dict.Add("QA321", New QACommand("'-Sol-WD'영역 객체 선택", "'-Sol-WD' 레어어의 폴리선 내부의 객체 선택"))
            _Dict.Add("QA322", New QACommand("'-Sol-WD'영역 교차 객체 선택", "'-Sol-WD' 레어어의 폴리선 내부와 교차 객체 선택"))
            _Dict.Add("QA323", New QACommand("ByLayer 색상 지정", "선택 객체를 ByLayer 색상으로 지정"))
            _Dict.Add("QA324", New QACommand("박스 가로 선 그리기", "직각 사각형 내부의 가로 선 그리기. 레이어는 '-0004'"))
            _Dict.Add("QA325", New QACommand("박스 세로 선 그리기", "직각 사각형 내부의 세로 선 그리기. 레이어는 '-0005'"))
            _Dict.Add("QA326", New QACommand("박스 십자 선 그리기", "직각 사각형 내부의 십자 선 그리기. 레이어는 가로 '-0004', 세로 '-0005'"))
            _Dict.Add("QA327", New QACommand("창호 문자 대입", "벽체 수식 문자(솔타입)에 창호 문자(!임시텍스트)의 수식을 빼는 문자열 구성"))
            _Dict.Add("QA328", New QACommand("벽체 수식 + 창호 문자 대입", "벽체 수식 문자(솔타입)에 창호 문자(!임시텍스트)의 수식을 빼는 문자 쓰기"))
            _Dict.Add("QA329", New QACommand("철근 산출", "철근 이음/커팅 길이 기준 필요 가닥과 손실 산출"))
            _Dict.Add("QA330", New QACommand("철근 발주", "철근 이음/커팅 길이 기준 손실이 적은 필요 가닥 산출"))
            _Dict.Add("QA331", New QACommand("슬래브 자동 그리기(면적)", "슬래브로 박스 그리기. 박스 엔트리 문자 오른쪽에 면적 쓰기"))
            _Dict.Add("QA332", New QACommand("옹벽 자동 그리기(길이)", "옹벽으로 박스 그리기. 박스 엔트리 문자 오른쪽에 길이 쓰기"))
            _Dict.Add("QA333", New QACommand("해치 선 그리기", "마주 보는 두 선을 찾아 길이가 긴 선으로 보 그리기"))
            _Dict.Add("QA334", New QACommand("늑근 길이 쓰기", "솔타입 닫힌 폴리선과 그 안의 솔타입 선/폴리선의 길이를 모두 더하여 중앙에 쓰기"))
            _Dict.Add("QA335", New QACommand("슬래브 거푸집 콘크리트", "첫 줄: 큰 면적에 작은 면적을 뺀 값/수식 쓰기(-1003 레이어). 두번째 줄: 첫 줄에 괄호하여 * 두께(-2415 레이어)"))
            ' The description names QA359, which is added later in this method. The order of Add
            ' calls does not matter here, because descriptions are plain strings and nothing
            ' checks that a code named in them is registered.
            _Dict.Add("QA336", New QACommand("기둥 거푸집 콘크리트(엑셀)", "QA359의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            _Dict.Add("QA337", New QACommand("슬래브 거푸집 콘크리트(삽입점)", "첫 줄: 큰 면적에 작은 면적을 뺀 값/수식 쓰기(-1003 레이어). 두번째 줄: 첫 줄에 괄호하여 * 두께(-2415 레이어). 삽입점 지정"))
            _Dict.Add("QA338", New QACommand("옹벽 거부집 콘크리트(삽입점)", "첫 줄: 큰 면적에 작은 면적을 빼고 2를 곱한 값/수식 쓰기(-1003 레이어). 두번째 줄: 큰 면적에 작은 면적을 빼고 * 두께(-2415 레이어). 삽입점 지정"))
            _Dict.Add("QA339", New QACommand("슬래브 자동 그리기", "슬래브로 박스 그리기"))
            _Dict.Add("QA340", New QACommand("옹벽 자동 그리기", "옹벽으로 박스 그리기"))
            _Dict.Add("QA341", New QACommand("엔트리 쓰기(값)", "솔타입 객체에 엔트리 문자 쓰기. 엔트리 문자 오른쪽에 값 쓰기"))
            _Dict.Add("QA342", New QACommand("인테리어 면적 산출(삽입점)", "큰 면적에 작은 면적을 뺀 값/수식 쓰기. 삽입점 지정"))
            _Dict.Add("QA343", New QACommand("인테리어 벽체 산출(삽입점)", "벽체 수식 문자(솔타입)에 창호 문자(!임시텍스트)를 빼는 값/수식 쓰기. 삽입점 지정"))
            _Dict.Add("QA344", New QACommand("창호 그리기", "창호 문자로 창호 그리고 엔트리 문자 쓰기"))
            _Dict.Add("QA345", New QACommand("창 철근 보강(삽입점)", "창호 문자로 창 철근 보강 수식 쓰기"))
            _Dict.Add("QA346", New QACommand("문 철근 보강(삽입점)", "창호 문자로 문 철근 보강 수식 쓰기"))
            _Dict.Add("QA347", New QACommand("엔트리 쓰기", "솔타입 객체에 엔트리 문자 쓰기"))
            _Dict.Add("QA348", New QACommand("전기 설비 엔트리 쓰기", "솔타입 선/폴리선으로 값/수식 쓰기"))
            _Dict.Add("QA349", New QACommand("창호 문자", "창호 문자 도구(1. 삽입점에 복사, 2. 선택 객체에 복사)"))
            ' The description names QA337, so this entry depends on that key keeping its number.
            _Dict.Add("QA350", New QACommand("슬래브 거푸집 콘크리트(엑셀)", "QA337의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            ' The description names QA338.
            _Dict.Add("QA351", New QACommand("옹벽 거부집 콘크리트(엑셀)", "QA338의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            ' The description names QA342 and QA395, so it depends on both keys.
            _Dict.Add("QA352", New QACommand("인테리어 면적 산출(엑셀)", "QA342, QA395의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            ' The description names QA343 and QA397, so it depends on both keys.
            _Dict.Add("QA353", New QACommand("인테리어 벽체 산출(엑셀)", "QA343, QA397의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            ' The description names QA348.
            _Dict.Add("QA354", New QACommand("전기 설비 엔트리(엑셀)", "QA348의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            _Dict.Add("QA355", New QACommand("철근 만들기(전개도)", "AUTOCAD2011 이상 가능. ZWCAD2017이상 가능"))
            _Dict.Add("QA356", New QACommand("블록 삽입점 변경", "지정 위치로 블록 삽입점을 변경"))
            _Dict.Add("QA357", New QACommand("기둥 자동 그리기(길이)", "기둥으로 박스 그리기. 박스 엔트리 문자 오른쪽에 길이 쓰기"))
            _Dict.Add("QA358", New QACommand("기둥 거푸집 콘크리트", "첫 줄: 둘레 길이 * 높이 값/수식 쓰기(-1003 레이어). 두번째 줄: 큰 면적에 작은 면적을 빼고 * 높이(-2415 레이어)"))
            _Dict.Add("QA359", New QACommand("기둥 거푸집 콘크리트(삽입점)", "첫 줄: 둘레 길이 * 높이 값/수식 쓰기(-1003 레이어). 두번째 줄: 큰 면적에 작은 면적을 빼고 * 높이(-2415 레이어). 삽입점 지정"))
            _Dict.Add("QA360", New QACommand("중첩 선 삭제", "중첩 포함된 솔타입 폴리선/선 삭제"))
            _Dict.Add("QA361", New QACommand("보 자동 그리기(길이)", "보로 박스 그리기. 박스 엔트리 문자 오른쪽에 길이 쓰기"))
            _Dict.Add("QA362", New QACommand("엔트리 업그레이드", "기존 하나만 사용하던 방식에서 다수의 키를 사용하는 방식 변경에 의한 이전 엔트리를 'Entry' 키로 이동하여 이전과 같이 사용"))
            _Dict.Add("QA363", New QACommand("공제 문자 쓰기", "폴리선 세그먼트의 삽입점에 공제 문자(!임시텍스트 레이어) 쓰기"))
            ' QA364 and QA385 store identical descriptions, while their titles differ.
            _Dict.Add("QA364", New QACommand("선 길이 산출", "선/폴리선/블록 엔트리/길이 값/길이 수식 문자 쓰기(닫힌 폴리선, 두께 0 은 제외)"))
            _Dict.Add("QA365", New QACommand("보 거푸집 콘크리트(삽입점)", "첫 줄: (길이 * 두께) * 2 값/수식 쓰기(-1003 레이어). 두번째 줄: (길이 * 두께) * 전역폭(-2415 레이어). 삽입점 지정"))
            _Dict.Add("QA366", New QACommand("보 거푸집 콘크리트(엑셀)", "QA366의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용"))
            ' QA331 and QA367 store identical descriptions, while their titles differ.
            _Dict.Add("QA367", New QACommand("방향슬래브 자동 그리기(면적)", "슬래브로 박스 그리기. 박스 엔트리 문자 오른쪽에 면적 쓰기"))
            _Dict.Add("QA368", New QACommand("철근 만들기(문자)", "AUTOCAD2011 이상 가능. ZWCAD2017이상 가능"))
            _Dict.Add("QA369", New QACommand("철근 만들기(문자) 확장", "철근 만들기(문자)의 확장. 도형 내부에 창호외의 다른 도형으로 철근 제외부분 처리가 필요한 경우. AUTOCAD2011 이상 가능. ZWCAD2017이상 가능."))
            _Dict.Add("QA370", New QACommand("철근 문자 쓰기", "닫힌 폴리선 중앙에 '-Sol-E1'레이어 문자 쓰기. 문자 정렬 '중간 중심'"))
            _Dict.Add("QA371", New QACommand("문자 복사", "문자를 아래 행에 복사"))
            _Dict.Add("QA372", New QACommand("정착 선택", "기준되는 닫힌 폴리선 사각형을 선택하고 대상을 선택하여, 단변 길이가 같고 장변 방향이 같은 닫힌 폴리선 선택"))
            _Dict.Add("QA373", New QACommand("박스에 복사", "블록과 문자를 같은 레이어의 닫힌 폴리선 중심에 복사"))
            _Dict.Add("QA374", New QACommand("철근/정보 지우기", "철근과 철근 정보 블록/문자 삭제"))
            _Dict.Add("QA375", New QACommand("선으로 현재 레이어 도형 그리기", "작성중 0 레이어는 꺼집니다"))
            _Dict.Add("QA376", New QACommand("블록 번호 레이어 지정", "블록 이름 순서로 '-1001' 부터 1식 증가한 레이어 지정"))
            _Dict.Add("QA377", New QACommand("번호 레이어 지정", "폴리선에 걸친 선의 갯수 또는 블록 내부 선의 갯수로 번호레이어 지정"))
            _Dict.Add("QA378", New QACommand("솔신 전기 산출", "선택 객체 집계"))
            _Dict.Add("QA379", New QACommand("선/호/폴리선 선택", "선, 호, 닫히지 않은 폴리선, 같은 레이어, 같은 색상"))
            _Dict.Add("QA380", New QACommand("블록만 보기", "화면에 블록이 있는 레이어만 켜기"))
            _Dict.Add("QA381", New QACommand("블록 객체만 보기", "화면에 블록만 보이기"))
            _Dict.Add("QA382", New QACommand("관부속 번호 만들기", ""))
            _Dict.Add("QA383", New QACommand("선 그리기", "레이어 번호 변경하며 선을 그리기"))
            _Dict.Add("QA384", New QACommand("전기 산출 근거 만들기", "FH 값을 걸친 선의 레이어 X번호 속성에 넣기"))
            _Dict.Add("QA385", New QACommand("전기 선 길이 산출", "선/폴리선/블록 엔트리/길이 값/길이 수식 문자 쓰기(닫힌 폴리선, 두께 0 은 제외)"))
            _Dict.Add("QA386", New QACommand("선/호/폴리선 분할", "선/호/폴리선의 분할점을 선택하여 분할"))
            _Dict.Add("QA387", New QACommand("원 블록 만들기", "지름 200 원으로 'solcircleblock' 블록 작성"))
            _Dict.Add("QA388", New QACommand("코드 리스트 클립 보드에 저장", "솔 레이어의 객체 취합 정보 클립보드에 쓰기"))
            _Dict.Add("QA389", New QACommand("추가 변수('공종/CODE/NAME/SIZE/UNIT/VALUE')에 붙이기", "솔타입 객체의 추가 변수 '공종/CODE/NAME/SIZE/UNIT/VALUE'에 클립보드 문자열을 붙여 넣는다"))
            ' The description names QA57, a lower code registered earlier.
            _Dict.Add("QA390", New QACommand("Tray 선 그리기", "보 그리기(3번 폴리선), QA57 기능에서 확장(기둥 또는 다른 보까지)를 뺀 것"))
            _Dict.Add("QA391", New QACommand("두 선 확장", "두 선(솔타입 선/폴리선)의 교점까지 확장"))
            _Dict.Add("QA392", New QACommand("두 점 보강/연결 폴리선 만들기", "두 선(솔타입 선/폴리선)의 선택 영역의 두 점에 선을 삽입, 연결하여 폴리선으로 작성"))
            _Dict.Add("QA393", New QACommand("폴리선 닫기", "첫점과 끝점이 같은 선택 폴리선을 닫는다"))
            _Dict.Add("QA394", New QACommand("폴리선 열기", "닫힌 폴리선을 열고, 첫점과 끝점이 다르면 끝점까지 선을 추가"))
            ' QA395 through QA398 all store one identical description string. QA395 and QA397 are
            ' also named in the descriptions of QA352 and QA353.
            _Dict.Add("QA395", New QACommand("바닥 산출서", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용"))
            _Dict.Add("QA396", New QACommand("바닥 산출서(엑셀)", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용"))
            _Dict.Add("QA397", New QACommand("벽체 산출서", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용"))
            _Dict.Add("QA398", New QACommand("벽체 산출서(엑셀)", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용"))
            ' QA399 and QA400 store identical descriptions. QA399 is also named in the description
            ' of QA464.
            _Dict.Add("QA399", New QACommand("기타 산출서", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용. 대상: 선/폴리선/호/원/타원/블록, 창호문자/!솔규격 문자"))
            _Dict.Add("QA400", New QACommand("기타 산출서(엑셀)", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용. 대상: 선/폴리선/호/원/타원/블록, 창호문자/!솔규격 문자"))
            _Dict.Add("QA401", New QACommand("공종별 쓰기", "공종별로 자재코드순 정렬하여 정보문자 쓰기"))
            _Dict.Add("QA402", New QACommand("공종/코드 리스트 클립 보드에 저장", "솔 레이어의 문자 취합 정보 클립보드에 쓰기"))
            _Dict.Add("QA403", New QACommand("범례 작성", "그리기 객체의 값을 블록에 넣고, 추가 변수 상속하여 블록 목록 작성"))
            _Dict.Add("QA404", New QACommand("블록 산출", "솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용. 대상: 선/폴리선/호/원/타원/블록"))
            _Dict.Add("QA405", New QACommand("블록 ByBlock", "솔타입 블록을 ByBlock 처리(블록 내부 객체 속성 수정 - 도면층: 0, 색상: ByBlock, 선가중치: ByBlock)"))
            _Dict.Add("QA406", New QACommand("확장 속성 복사", "솔타입 객체의 확장 속성('공종/CODE/NAME/SIZE/UNIT/VALUE')을 복사"))
            ' QA407 and QA428 store identical descriptions, while their titles differ.
            _Dict.Add("QA407", New QACommand("내역 집계 계산", "내역 수준 집계하여 계산. 솔타입 문자 선택"))
            _Dict.Add("QA408", New QACommand("내역 집계 계산(엑셀)", "내역 수준 집계하여 계산(엑셀). 솔타입 문자 선택"))
            _Dict.Add("QA409", New QACommand("변수 값 바꾸기", "솔타입 캐드 객체의 값을 솔타입 문자열의 부분 문자에 대입"))
            _Dict.Add("QA410", New QACommand("창호 그리기 (벽에 걸친 창호 문자)", "창호 문자(벽에 걸친)로 창호 그리고 엔트리 문자 쓰기"))
            _Dict.Add("QA411", New QACommand("산식 속성 표 그리기", "솔타입 문자를 선택하여 기존의 산식 문자에 있는 속성(코드/명칭/규격/단위)과 산식 표현"))
            ' QA412 and the letter code QAP store identical descriptions, while their titles
            ' differ.
            _Dict.Add("QA412", New QACommand("솔 속성(CODE/NAME/SIZE/UNIT/VALUE)", "솔 속성 보기/편집"))
            _Dict.Add("QA413", New QACommand("수식 문자(엑셀)", ""))
            _Dict.Add("QA414", New QACommand("수식 문자(엑셀) 솔 속성(CODE/NAME/SIZE/UNIT)", ""))
            ' QA415 has the same title as the letter code QAT, and both store "" as their
            ' description.
            _Dict.Add("QA415", New QACommand("문자 쓰기", ""))
            _Dict.Add("QA416", New QACommand("엑셀 WMF 내보내기", "선택 개채를 WMF 도면으로 엑셀 내보내기"))
            _Dict.Add("QA417", New QACommand("클립보드 내역 집계 계산", "내역 수준 집계하여 계산. 클립보드 탭 구분자 문자열"))
            _Dict.Add("QA418", New QACommand("클립보드 내역 집계 계산(엑셀)", "내역 수준 집계하여 계산(엑셀). 클립보드 탭 구분자 문자열"))
            ' QA419 is the last code before the gap at QA420.
            _Dict.Add("QA419", New QACommand("내역 집계표(엑셀)", "엑셀파일에 내역 수준 집계하여 계산. 투입 내역. 솔타입 문자 선택"))
            ' QA420 is not registered. GetCommand returns Nothing for it, the text lookups return
            ' "", and ConvertCommandNameStartWithQA returns it as passed.
            _Dict.Add("QA421", New QACommand("솔문 공사 만들기", "솔타입 문자 선택"))
            ' Nothing in this class requires the numbers to be consecutive. Each lookup works on a
            ' single key, so the gap at QA420 affects only that one code.
            _Dict.Add("QA422", New QACommand("솔타입 레이어 증감", "선택한 객체 숫자 입력 증감 레이어 변경. 솔타입 레이어 선택"))
            _Dict.Add("QA423", New QACommand("'-Sol-WD'영역 확장 속성 복사", "'-Sol-WD'영역 솔타입 객체의 확장 속성('공종/CODE/NAME/SIZE/UNIT/VALUE')을 복사"))
            _Dict.Add("QA424", New QACommand("도형 바로 세우기", "닫힌 폴리선을 지면과 가까운 기준으로 돌려 세우기"))
            _Dict.Add("QA425", New QACommand("커튼박스 재료분리대 산출", "창호 문자 선택"))
            _Dict.Add("QA426", New QACommand("창 충진", "창호 문자 선택. 1번 레이어 가로+세로*2, 2번 레이어 가로"))
            _Dict.Add("QA427", New QACommand("문 충진", "창호 문자 선택. 1번 레이어 가로+세로*2"))
            _Dict.Add("QA428", New QACommand("내역 집계 합계", "내역 수준 집계하여 계산. 솔타입 문자 선택"))
            _Dict.Add("QA429", New QACommand("열 문자 엑셀", "엑셀의 선택 셀 기준으로 열 문자 보내기"))
            _Dict.Add("QA430", New QACommand("엑셀 클립보드 문자 캐드 문자에 쓰기", ""))
            _Dict.Add("QA431", New QACommand("3D Solid 산출", ""))
            _Dict.Add("QA432", New QACommand("3D Solid 면적", ""))
            _Dict.Add("QA433", New QACommand("이음 정착표", ""))
            _Dict.Add("QA434", New QACommand("엑셀 엔트리 주소 문자값 넣기", "솔타입 문자 선택. 엔트리 속성의 엑셀 주소로 값 전송"))
            _Dict.Add("QA435", New QACommand("변수 값 바꾸기(엑셀 선택)", "솔타입 캐드 객체의 값을 엑셀의 셀을 선택하여 문자열의 부분 문자에 대입"))
            _Dict.Add("QA436", New QACommand("설비 배관 그리기", ""))
            _Dict.Add("QA437", New QACommand("관 규격 바꾸기", ""))
            _Dict.Add("QA438", New QACommand("관 부속 번호 바꾸기", ""))
            _Dict.Add("QA439", New QACommand("블록에 부속 심기", ""))
            _Dict.Add("QA440", New QACommand("'-Sol-WD'영역 교체", ""))
            _Dict.Add("QA441", New QACommand("아이콘 만들기", ""))
            _Dict.Add("QA442", New QACommand("블록 선택 복사하기", "'-Sol-WD'영역의 레이어 번호를 입력하여, 선택한 개체에 복사"))
            _Dict.Add("QA443", New QACommand("블록 선택 교체하기", "'-Sol-WD'영역의 레이어 번호를 입력하여, 선택한 개체에 교체"))
            _Dict.Add("QA444", New QACommand("블록 지점 복사하기", "'-Sol-WD'영역의 레이어 번호를 입력하여, 선택한 위치에 복사"))
            _Dict.Add("QA445", New QACommand("물량 집계표 작성(캐드)", ""))
            _Dict.Add("QA446", New QACommand("물량 집계표 작성(엑셀)", ""))
            _Dict.Add("QA447", New QACommand("[] 레이어 번호 설정하기", ""))
            _Dict.Add("QA448", New QACommand("말단+분기 수량", ""))
            _Dict.Add("QA449", New QACommand("[] 문자 순차 증가", ""))
            _Dict.Add("QA450", New QACommand("중첩 객체 선택", "중첩 폴리선/선/문자/블록 선택"))
            _Dict.Add("QA451", New QACommand("2D 폴리선 변환", "2D 폴리선 -> 폴리선"))
            _Dict.Add("QA452", New QACommand("레이어 켜기/동결/잠금 초기화", ""))
            _Dict.Add("QA453", New QACommand("선택 문자와 바꾸기", ""))
            _Dict.Add("QA454", New QACommand("전기 배관배선 정리", ""))
            _Dict.Add("QA455", New QACommand("문자 계산 식 만들기", ""))
            _Dict.Add("QA456", New QACommand("문자 계산 값 만들기", ""))
            _Dict.Add("QA457", New QACommand("전기 길이 쓰기", ""))
            _Dict.Add("QA458", New QACommand("곡선 방향 바꾸기", ""))
            _Dict.Add("QA459", New QACommand("변수 값 바꾸기(폴리선)", "솔타입 캐드 객체의 값을 솔타입 문자열의 부분 문자에 대입(폴리선 영역 선택)"))
            _Dict.Add("QA460", New QACommand("문자 계산 값 만들기(폴리선)", "문자의 산식일 계산해서 값으로 표현(폴리선 영역 선택)"))
            _Dict.Add("QA461", New QACommand("같은 기구 선택", ""))
            _Dict.Add("QA462", New QACommand("공종별 물량 집계표 작성(캐드)", ""))
            _Dict.Add("QA463", New QACommand("공종별 물량 집계표 작성(엑셀)", ""))
            ' QA464 has the same title as QA400, and its description names QA399, so a title
            ' lookup alone cannot tell QA400 and QA464 apart.
            _Dict.Add("QA464", New QACommand("기타 산출서(엑셀)", "QA399의 엑셀 표현. 선택 객체 이미지 포함. AutoCAD용. 솔속성 엔트리, NAME, SIZE, UNIT, VALUE 사용. 대상: 선/폴리선/호/원/타원/블록, 창호문자/!솔규격 문자"))
            ' The count-to-size pairs in this description, and in the one for QA467, are display
            ' text only. No method in this class parses or reads them.
            _Dict.Add("QA465", New QACommand("스프링클러 번호 레이어 만들기(상하향식)", "1개:25, 2개:32, 3개:40, 4개 이상:50"))
            _Dict.Add("QA466", New QACommand("길이 값이 같은 객체 선택", "선/호/원/타원/폴리선"))
            _Dict.Add("QA467", New QACommand("스프링클러 번호 레이어 만들기(개방형)", "1개:25, 2개:32, 3,4,5개:40, 6,7,8개:50"))
            _Dict.Add("QA468", New QACommand("세로를 가로로 만들기", "선택한 닫힌 폴리선과 그 안의 문자를 가로로 나열"))
            ' QA469 is the highest numbered code. ConvertCommandNameStartWithQA("CQA469") strips
            ' the prefix, finds the key and returns "469".
            _Dict.Add("QA469", New QACommand("세로를 가로로 만들기(삽입점)", "선택한 닫힌 폴리선과 그 안의 문자를 가로로 나열"))
            ' QA 커맨드
            _Dict.Add("QA", New QACommand("QA Menu", "솔문 메뉴"))
            ' The letter codes below have no purely numeric suffix, so
            ' ConvertCommandNameStartWithQA always returns them as passed. "QAV10" keeps its name
            ' because "V10" is not numeric.
            _Dict.Add("QAA", New QACommand("전력간선 작업 도구(폼)", ""))
            _Dict.Add("QAB", New QACommand("라인 길이 쓰기", ""))
            ' "QAC" begins with "QA", not "C", so ConvertCommandNameStartWithC only upper-cases
            ' it. "cqac" becomes "QAC" and finds this entry, and "CQAC" does too after stripping.
            _Dict.Add("QAC", New QACommand("환경(폼)", ""))
            _Dict.Add("QAD", New QACommand("변수사전(폼)", ""))
            ' "QADD" and "QAD" are separate keys. Because matching is exact, "qadd" upper-cases to
            ' "QADD" and finds this entry, never QAD.
            _Dict.Add("QADD", New QACommand("공용 변수사전(폼)", ""))
            _Dict.Add("QAE", New QACommand("산출사전(폼)", ""))
            ' ConvertCommandNameStartWithQA("qaerrip") finds the key "QAERRIP" but returns
            ' "qaerrip", because "ERRIP" is not numeric.
            _Dict.Add("QAERRIP", New QACommand("폴리선 오류 처리", "오류 폴리선 삭제 / 폴리선 전역폭 eInvalidInput 오류 수정"))
            _Dict.Add("QAF", New QACommand("오류 추적선 만들기", ""))
            _Dict.Add("QAG", New QACommand("화면 확대", "선택 객체를 화면에 맞춰 확대"))
            _Dict.Add("QAH", New QACommand("추적선 남기기", "선택 추적선의 색상만 남기고 삭제"))
            _Dict.Add("QAL", New QACommand("레이어 목록(폼)", ""))
            _Dict.Add("QAM", New QACommand("변수 목록 복사하기", ""))
            ' "QAMENU" and the bare key "QA" are different entries. A name is matched as a whole
            ' key, never by prefix.
            _Dict.Add("QAMENU", New QACommand("QA 메뉴 설정", "QA 메뉴의 사용자화 도구"))
            _Dict.Add("QAP", New QACommand("솔 속성", "솔 속성 보기/편집"))
            _Dict.Add("QAQ", New QACommand("문자 복사 (탭 구분자)", "선택 문자를 클립보드에 복사 (탭 구분자)"))
            _Dict.Add("QAR", New QACommand("문자 복사 (고정 길이)", "선택 문자를 클립보드에 복사 (고정 길이)"))
            _Dict.Add("QAS", New QACommand("솔공사(폼)", "솔공사에 솔레이어를 연결 및 산출"))
            ' "QASS" and "QAS" are separate keys, and exact matching keeps "qass" from ever
            ' reaching QAS.
            _Dict.Add("QASS", New QACommand("솔캐드 파일로 저장", "선택 객체를 확장자 pelrovan의 솔문 도면 파일로 저장: 지원 객체(Line, Arc, Circle, Polyline, DBText, MText, BlockReference)"))
            _Dict.Add("QAT", New QACommand("문자 쓰기", ""))
            _Dict.Add("QAU", New QACommand("전역폭 0 값으로 수정", ""))
            ' "QAV" and "QAV1" through "QAV10" are eleven distinct keys. Exact matching means
            ' "QAV1" never finds QAV10 and "QAV" never finds either.
            _Dict.Add("QAV", New QACommand("Sol User Button", ""))
            _Dict.Add("QAV1", New QACommand("Sol User Button1", ""))
            _Dict.Add("QAV2", New QACommand("Sol User Button2", ""))
            _Dict.Add("QAV3", New QACommand("Sol User Button3", ""))
            _Dict.Add("QAV4", New QACommand("Sol User Button4", ""))
            _Dict.Add("QAV5", New QACommand("Sol User Button5", ""))
            _Dict.Add("QAV6", New QACommand("Sol User Button6", ""))
            _Dict.Add("QAV7", New QACommand("Sol User Button7", ""))
            _Dict.Add("QAV8", New QACommand("Sol User Button8", ""))
            _Dict.Add("QAV9", New QACommand("Sol User Button9", ""))
            ' ConvertCommandNameStartWithQA("qav10") returns "qav10" unchanged.
            ' GetCommandText("cqav10") converts to "QAV10" and returns this title.
            _Dict.Add("QAV10", New QACommand("Sol User Button10", ""))
            _Dict.Add("QAW", New QACommand("레이어 이름 변경", "레이어가 없으면 자동 생성"))
            _Dict.Add("QAX", New QACommand("엔트리 삭제", ""))
            ' QAY is named by code in the description of QA293. It also has the longest
            ' description here, which GetCommandDescription returns whole.
            _Dict.Add("QAY", New QACommand("솔빔 선택", "솔타입 레이어는 같은 레이어 전체: 그 외의 레이어 일치 규칙:   블록 - 블록이름:   문자 - 문자열:   선 - 레이어, 색상:   폴리선 - 레이어, 색상, 닫힘, 길이, 면적, 인수 개수:   나머지 - 같은 레이어:(*문자의 실시간 확인은 문자열 사각영역에서 작동)"))
            ' QAZ is the last "QA" letter code. GetCommand("qaz") upper-cases the name and returns
            ' this entry, while GetCommand("cqaz") returns Nothing because GetCommand does not
            ' strip "C".
            _Dict.Add("QAZ", New QACommand("엔트리 보기", "엔트리 명령줄에 표기"))

            ' "SFH" does not start with "QA", so ConvertCommandNameStartWithQA always returns it
            ' as passed. It also does not start with "C", so the text and description lookups
            ' still find it.
            _Dict.Add("SFH", New QACommand("'-Sol-FH'(솔 층고영역) 레이어 지정", "층고영역을 나타내는 '-Sol-FH'레이어로 지정"))

        End Sub

    End Class

End Namespace
