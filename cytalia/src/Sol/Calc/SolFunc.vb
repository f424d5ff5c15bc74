' Builds fixed name sets once in the constructor and answers membership queries against them, so
' callers can classify a token as an internal function, a basic function, a reference function or
' an additional variable. Each set is a Dictionary used only for its keys, except that _AddVarHash
' also stores each name's position. Lookups are exact and case-sensitive, so "max" is not a basic
' function. IsAddVar also accepts five-character names made of an allowed first letter and a
' numeric tail.
Namespace Sol.Calc
    Friend Class SolFunc
        ''' <summary>
        ''' InternalFuncs and InternalFuncsBound are public and set by the constructor;
        ''' InternalFuncsBound is the last index, 3 for the four names.
        ''' </summary>
        Public InternalFuncs() As String
        Public InternalFuncsBound As Integer
        ''' <summary>
        ''' Length of the pattern form that IsAddVar accepts: one letter followed by four
        ''' characters.
        ''' </summary>
        Private _AddVarEnableLength As Integer = 5
#Region "Function Hash or Dir"
        Private _InternalFuncHash As New Dictionary(Of String, Integer)
        Private _BasicFuncHash As New Dictionary(Of String, Integer)
        Private _RefFuncHash As New Dictionary(Of String, Integer)
        Private _AddVarHash As New Dictionary(Of String, Integer)
        Private _AddVarEnableFirstStringHash As New Dictionary(Of String, Integer)
#End Region

        Public Sub New()
            Dim strTmp As String
            '내부 강제 변환 함수가 있을 경우, 배열에 선언 후, 루프를 돌림.
            InternalFuncs = {"TRUNC", "ROUND", "SQRT", "SQR"}
            InternalFuncsBound = InternalFuncs.Length - 1

            For i As Integer = 0 To InternalFuncsBound
                ' Dictionary.Add throws on a duplicate key, so every list below must stay free of
                ' repeats or construction fails.
                _InternalFuncHash.Add(InternalFuncs(i), 0)
            Next

            '기본함수(solnet의 경우 정의된 함수가 다양하지 않으므로, 별도의 배열없이 개별명령으로 처리)
            _BasicFuncHash.Add("", 0)

            Dim BasicFuncs() As String = {"MIN", "MAX", "AVE", "SUB", "ADD", "IF"}

            For i As Integer = 0 To BasicFuncs.Length - 1
                _BasicFuncHash.Add(BasicFuncs(i), 0)
            Next

            Dim RefFuncs() As String = {"REF.IF", "REF.SLAB.MAX", "REF.SLAB.MIN", "REF.SLAB.AVE",
                                        "REF.LINE.RIGHT.MAX", "REF.LINE.RIGHT.MIN", "REF.LINE.LEFT.MAX", "REF.LINE.LEFT.MIN",
                                        "REF.LINE.RIGHT.LENGTH", "REF.LINE.LEFT.LENGTH", "REF.RIGHT.MAX", "REF.RIGHT.MIN",
                                        "REF.LEFT.MAX", "REF.LEFT.MIN", "REF.RIGHT.AVE", "REF.LEFT.AVE",
                                        "REF.RIGHT.SUB", "REF.LEFT.SUB",
                                        "REF.RIGHT.ADD", "REF.LEFT.ADD", "REF.COLUMN.LEFT", "REF.COLUMN.RIGHT",
                                        "REF.GIRDER.RANGLE.LEFT", "REF.GIRDER.RANGLE.RIGHT",
                                        "REF.GIRDER.LEFT.LENGTH", "REF.GIRDER.RIGHT.LENGTH",
                                        "REF.WALL.RANGLE.LEFT", "REF.WALL.RANGLE.RIGHT",
                                        "REF.TEXT.E1", "REF.TEXT.WD", "REF.HD", "REF.HDL", "REF.HDR",
                                        "REF.IN", "REF.INL", "REF.INR", "REF.OUT", "REF.OUTL", "REF.OUTR", "REF.ENTRY",
                                        "REF.SLAB.DECK.AREA", "REF.SLAB.DECK.LONG", "REF.SLAB.DECK.SHORT",
                                        "REF.SLAB.DECK.RECTWIDTH", "REF.SLAB.DECK.RECTHEIGHT",
                                        "REF.SLAB.RECTWIDTH", "REF.SLAB.RECTHEIGHT"}

            For i As Integer = 0 To RefFuncs.Length - 1
                _RefFuncHash.Add(RefFuncs(i), 0)
            Next

            '추가변수
            '추가변수중, 몇개의 문자로 사용자가 지정한 것만 양식을 체크 할 수 있는 항목
            Dim AddVars() As String = {"BASE", "ENTRY", "BENTRY", "BENTRYL", "BENTRYR", "LBENTRY", "LBENTRYL", "LBENTRYR", "T0000", "LEVEL",
                          "WIDTH", "HEIGHT", "FLOOR", "FENCE", "DEEP", "LONG", "SHORT", "LENGTH", "HOR", "VER",
                          "BLINE", "BPLINE", "BLLINE", "BPAREA", "PBENTRY", "PLBENTRY",
                          "TLENGTH", "TAREA"}

            For i As Integer = 0 To AddVars.Length - 1
                ' The stored value is the name's index in AddVars; no method in this class reads
                ' it.
                _AddVarHash.Add(AddVars(i), i)
            Next

            strTmp = "AGDLHWMNTVXY"

            For i As Integer = 0 To strTmp.Length - 1
                ' Each Char widens to a one-character String key, which matches the Substring(0,
                ' 1) lookup in IsAddVar.
                _AddVarEnableFirstStringHash.Add(strTmp(i), 0)
            Next
        End Sub

        ''' <summary>
        ''' A null FuncName makes ContainsKey throw ArgumentNullException, and the same holds for
        ''' the other lookups.
        ''' </summary>
        Public Function IsInternalFunc(ByVal FuncName As String) As Boolean
            Return _InternalFuncHash.ContainsKey(FuncName)
        End Function

        Public Function IsBasicFunc(ByVal FuncName As String) As Boolean
            Return _BasicFuncHash.ContainsKey(FuncName)
        End Function

        Public Function IsRefFunc(ByVal FuncName As String) As Boolean
            Return _RefFuncHash.ContainsKey(FuncName)
        End Function

        Public Function IsAddVar(ByVal AddVarName As String) As Boolean
            Dim RetVal As Boolean

            ' Listed names pass at any length, so "LEVEL" and "TAREA" are accepted before the
            ' pattern check.
            If _AddVarHash.ContainsKey(AddVarName) Then
                RetVal = True

            ElseIf AddVarName.Length <> _AddVarEnableLength Then
                RetVal = False

            ElseIf _AddVarEnableFirstStringHash.ContainsKey(AddVarName.Substring(0, 1)) Then
                RetVal = IsNumeric(AddVarName.Substring(1, _AddVarEnableLength - 1))

            Else
                RetVal = False

            End If

            Return RetVal
        End Function
    End Class
End Namespace
