' Builds a de-duplicated list of estimate line records keyed by code, either from a path plus a
' list of codes or from records already gathered by code, and then post-processes that list. Each
' Calc overload first fills _RecordDict through its SendSum. CalcPart then runs a fixed pipeline:
' quantity rounding, optional pum-code quantities, optional rent pricing, then the work-kind
' lookup and sorting. The methods share _RecordDict, _SanFormat, _Props and _PumCodePerQtyDict,
' along with global DAO recordsets such as gDicRS, gSubRS, gMainSanRS, gSanRS and gRentRS. Each
' recordset's Index must be set before it is used with Seek. SumWageQty stands apart and totals
' wage quantities over a list that Calc has returned.
Imports Microsoft.Office.Interop
Imports cytalia.Sol

Namespace Admin
    Partial Friend Class CalcSum

#Region "상수"

        ''' <summary>
        ''' Unit text that SumWageQty compares with a property-3 record's Unit; only an exact match
        ''' adds that record's Qty to the wage total.
        ''' </summary>
        Private Const _NameWageUnit As String = "인"

#End Region

#Region "멤버변수"

        ''' <summary>
        ''' 수량이 0인 목록 처리
        ''' </summary>
        Private _IsAllowListZero As Boolean

        ''' <summary>
        ''' 수량이 0인 종류 처리
        ''' </summary>
        Private _IsAllowKindZero As Boolean

        ''' <summary>
        ''' 중복제거 레코드셋
        ''' </summary>
        Private _RecordDict As Dictionary(Of String, MainSan.SanRecordEx)

#End Region

#Region "프로퍼티"

        ''' <summary>
        ''' Returns the dictionary instance created by the latest NewInit, so a reference taken
        ''' before a later Calc still points to the older results. It is Nothing until the first
        ''' Calc runs.
        ''' </summary>
        Public ReadOnly Property RecordDict() As Dictionary(Of String, MainSan.SanRecordEx)
            Get
                Return _RecordDict
            End Get
        End Property

        Private _IsCalc As Boolean
        ''' <summary>
        ''' Set to True by both Calc overloads after SendSum and before CalcPart; the shown code
        ''' never sets it back to False.
        ''' </summary>
        Public ReadOnly Property IsCalc() As Boolean
            Get
                Return _IsCalc
            End Get
        End Property

        ''' <summary>
        ''' Options read by CalcPart, the pum-quantity steps and the rent steps. The instance is
        ''' created once per object, so settings persist across repeated Calc calls.
        ''' </summary>
        Private _Props As Spec.CalcProp = New Spec.CalcProp

#End Region

#Region "멤버함수"

        ''' <summary>
        ''' Resets the per-calculation state at the start of both SendSum overloads, so repeated
        ''' Calc calls never merge into the previous results.
        ''' </summary>
        Private Sub NewInit()

            _IsAllowListZero = True
            _IsAllowKindZero = True

            _RecordDict = New Dictionary(Of String, MainSan.SanRecordEx)

            ' sIndex3 lets the later single-key Seek by code in AddRecord and AddRecordNewPumCode
            ' match on the code alone.
            gDicRS.Index = "sIndex3"
            gSubRS.Index = "sIndex3"

            ' Adds a text property MSanDec with the default "0.000" to the main database when it
            ' is missing, so that reading Properties("MSanDec") on the next line cannot fail on an
            ' older database.
            If Not Prinevik.PrinevikGeneral.gfIsThere(gMainDB.Properties, "MSanDec") Then
                gMainDB.Properties.Append(gMainDB.CreateProperty("MSanDec", Access.Dao.DataTypeEnum.dbText, "0.000", Reflection.Missing.Value))
            End If
            ' RoundPoint turns the stored setting into the integer that every later quantity
            ' rounding passes as its digits argument.
            _SanFormat = Common.Util.MathUtil.RoundPoint(CStr(gMainDB.Properties("MSanDec").Value))

        End Sub

        ''' <summary>
        ''' Precision used when incoming quantities are rounded, when duplicate codes are merged
        ''' through AddQty, and when AddRecord computes the material-premium quantity.
        ''' </summary>
        Private _SanFormat As Integer

        ''' <summary>
        ''' 중복제거 계산
        ''' </summary>
        Public Function Calc(ByVal Path As String, _
                             ByVal CodeList As List(Of String)) As List(Of MainSan.SanRecordEx)

            ' SendSum must run first because CalcPart only post-processes the records that SendSum
            ' collected into _RecordDict.
            SendSum(Path, CodeList)
            _IsCalc = True

            Return CalcPart()

        End Function

        ''' <summary>
        ''' 중복제거 계산
        ''' </summary>
        Public Function Calc(ByVal SanRecord As Dictionary(Of String, MainSan.SanRecord)) As List(Of MainSan.SanRecordEx)

            ' In this overload each incoming quantity is rounded to _SanFormat inside SendSum
            ' before it is used.
            SendSum(SanRecord)
            _IsCalc = True

            Return CalcPart()

        End Function

        ''' <summary>
        ''' Fills ConstKind on every collected record. It opens the config database and reads its 공종
        ''' table; the Finally block closes both objects even when a lookup throws.
        ''' </summary>
        Private Sub SetConstKind()

            Dim ConfigDB As Access.Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(gConfigName)
            Dim ConfigRS As Access.Dao.Recordset = Nothing
            Try
            ConfigRS = ConfigDB.OpenRecordset("공종")
            ' sIndex1 on the 공종 table is searched with two keys, gKind and the kind code, in
            ' GetConstKind.
            ConfigRS.Index = "sIndex1"

            Dim RSS() As Access.Dao.Recordset = New Access.Dao.Recordset() _
                           {gDicRS, gListRS, gSubRS, gSubListRS}
            Dim rs As Access.Dao.Recordset
            For Each rs In RSS
                ' Switches all four recordsets to sIndex3 so that GetConstKind can Seek by code
                ' alone; the changed Index remains in effect for any later user of these
                ' recordsets.
                rs.Index = "sIndex3"
            Next

            ' Only property values are assigned here and no key is added or removed, so
            ' enumerating Keys stays valid.
            For Each Key As String In _RecordDict.Keys
                _RecordDict(Key).ConstKind = GetConstKind(RSS, ConfigRS, Key)
            Next

            Finally
                If ConfigRS IsNot Nothing Then ConfigRS.Close()
                ConfigDB.Close()
            End Try

        End Sub

        ''' <summary>
        ''' Returns the 공종 value from the first recordset in RSS that holds the code, so their order
        ''' in the array sets the precedence. If the 공종 table has that kind under gKind, " " and its
        ''' 명칭 are appended. Example: a code found only in gSubRS with 공종 "12" gives "12
        ''' &lt;명칭&gt;". A code found nowhere returns an empty string, and in that case the config
        ''' table is not consulted.
        ''' </summary>
        Private Function GetConstKind(ByVal RSS() As Access.Dao.Recordset, _
                                      ByVal ConfigRS As Access.Dao.Recordset, _
                                      ByVal Code As String) As String

            Dim sKind As String = String.Empty

            For Each rs In RSS
                rs.Seek("=", Code)
                If Not rs.NoMatch Then
                    ' Concatenating with String.Empty turns a Null field into "" before Trim is
                    ' applied.
                    sKind = (String.Empty & rs.Fields("공종").Value).Trim
                    Exit For
                End If
            Next

            If sKind.Length > 0 Then
                ConfigRS.Seek("=", gKind, sKind)
                If Not ConfigRS.NoMatch Then
                    sKind &= " " & String.Empty & ConfigRS.Fields("명칭").Value
                End If
            End If

            Return sKind

        End Function

        ''' <summary>
        ''' The order matters. DecProc derives Qty from QtySan. PrePumMethodQty reads QtySan before
        ''' any pum or rent records are added. The pum step may add records and overwrite Qty.
        ''' CalcRent prices the records by Qty or QtySan. SetConstKind runs after both additions so
        ''' new records also get a kind, and sorting comes last. Records added by the pum or rent
        ''' steps never pass through DecProc.
        ''' </summary>
        Private Function CalcPart() As List(Of MainSan.SanRecordEx)

            DecProc()
            PrePumMethodQty()

            ' PrePumMethodQty always runs, but its sums are used only inside CalcPumMethodQty.
            If _Props.CalcPumSpec OrElse _Props.CalcPumDetail Then
                CalcPumMethodQty()
            End If

            If _Props.CalcRent Then
                CalcRent()
            End If

            SetConstKind()
            SortRecordDict()

            Return _RecordDict.Values.ToList

        End Function

        ''' <summary>
        ''' 중복제거 계산 data에 전달
        ''' </summary>
        Private Sub SendSum(ByVal Path As String, _
                            ByVal CodeList As List(Of String))

            ' Starts from an empty dictionary each time.
            NewInit()

            For Each Code In CodeList

                ' sIndex1 is searched with two keys, the parent path and the child code.
                gMainSanRS.Index = "sIndex1"
                gMainSanRS.Seek("=", Path, Code)
                If Not gMainSanRS.NoMatch Then

                    ' The third character of 속성 (index 2) chooses the handling: '1' or '2' go to
                    ' SumLoop with the deeper path, '3' or '5' become records directly, and '4'
                    ' goes to SumLoop over gSanRS. A 속성 shorter than three characters throws here.
                    Dim propChar As Char = CStr(gMainSanRS.Fields("속성").Value)(2)
                    Dim qty As Decimal = gMainSanRS.Fields("수량").Value
                    ' Child path for the recursive walk, e.g. Path "\A\" and Code "B" give
                    ' "\A\B\".
                    Dim sPath As String = Path & Code & "\"

                    Select Case propChar

                        Case "1"c, "2"c
                            ' Unlike the other branches, a zero quantity is not skipped before
                            ' SumLoop is called.
                            SumLoop(gMainSanRS, True, sPath, qty)

                        Case "3"c, "5"c

                            ' Items with zero quantity are left out; Continue For moves on to the
                            ' next code.
                            If qty = 0 Then Continue For

                            AddRecord(Code, qty, gMainSanRS)

                        Case "4"c

                            If qty = 0 Then Continue For

                            ' For property '4' the lookup path is just "\code\", and the item's
                            ' quantity is passed along to SumLoop.
                            SumLoop(gSanRS, False, "\" & Code & "\", qty)

                    End Select

                End If

            Next

        End Sub

        ''' <summary>
        ''' Looks each code up by code alone, first in gMainSanRS and then in gSanRS, and skips
        ''' codes found in neither. This Select has no case for properties '1' or '2', so such codes
        ''' add nothing here.
        ''' </summary>
        Private Sub SendSum(ByVal SanRecord As Dictionary(Of String, MainSan.SanRecord))

            NewInit()

            For Each rec In SanRecord.Values
                Dim sCode = rec.Code
                gMainSanRS.Index = "sIndex3"
                gMainSanRS.Seek("=", sCode)
                Dim propChar As Char
                If gMainSanRS.NoMatch Then
                    '세대당 수량 처리 위한 변경
                    gSanRS.Index = "sIndex3"
                    gSanRS.Seek("=", sCode)

                    If gSanRS.NoMatch Then
                        Continue For
                    Else
                        propChar = CStr(gSanRS.Fields("속성").Value)(2)
                    End If
                Else
                    propChar = CStr(gMainSanRS.Fields("속성").Value)(2)
                End If

                ' Rounds away from zero at _SanFormat digits before the zero test. With 3 digits,
                ' 0.0004 becomes 0 and the code is skipped; with 2 digits, 1.005 becomes 1.01.
                rec.Qty = Common.Util.MathUtil.Round(rec.Qty, _SanFormat, MidpointRounding.AwayFromZero)

                Select Case propChar

                    Case "3"c, "5"c

                        If rec.Qty = 0 Then Continue For

                        ' gMainSanRS.NoMatch still reflects the Seek made above, so AddRecord
                        ' reads 속성 and the descriptive fields from whichever recordset actually
                        ' matched.
                        AddRecord(sCode, rec.Qty, If(gMainSanRS.NoMatch, gSanRS, gMainSanRS))
                    Case "4"c
                        If rec.Qty = 0 Then Continue For

                        SumLoop(gSanRS, False, "\" & sCode & "\", rec.Qty)

                End Select

            Next

        End Sub

        ''' <summary>
        ''' key순으로 정렬
        ''' </summary>
        Private Sub SortRecordDict()

            ' Sorts by ConstKind and then by Code using culture-aware String.CompareTo. The
            ' dictionary is then cleared and refilled in that order, with each record's Code as
            ' its key.
            Dim recordList As List(Of MainSan.SanRecordEx) = RecordDict.Values.ToList()

            recordList.Sort(Function(a, b)
                                If a.ConstKind = b.ConstKind Then
                                    Return a.Code.CompareTo(b.Code)
                                End If
                                Return a.ConstKind.CompareTo(b.ConstKind)
                            End Function)

            RecordDict.Clear()

            For Each rec In recordList
                RecordDict.Add(rec.Code, rec)
            Next

        End Sub

        ''' <summary>
        ''' 계산결과 인수 반환
        ''' </summary>
        ''' <param name="RecordList">계산결과</param>
        Public Function SumWageQty(ByVal RecordList As List(Of MainSan.SanRecordEx)) As Decimal

            ' Property-5 records contribute what SumWageQtyLoop returns for "\code\" and their
            ' Qty. Property-3 records count their Qty directly, but only when their unit is
            ' _NameWageUnit. All other records are ignored. Example: a '3' record with unit 인 and
            ' Qty 2.5 adds 2.5. An empty list returns 0.
            Dim res As Decimal

            For Each recx In RecordList
                If recx.Prop = "5"c Then
                    res += SumWageQtyLoop("\" & recx.Code & "\", recx.Qty)
                ElseIf recx.Prop = "3"c AndAlso
                    recx.Unit = _NameWageUnit Then
                    res += recx.Qty
                End If
            Next

            Return res

        End Function


        ''' <summary>
        ''' 계산결과 생성 (목록을 임시로 recordset에 추가하여 계산하지 않는다.)
        ''' </summary>
        ''' <param name="Code">목록코드</param>
        ''' <param name="RS">목록recordset</param>
        Private Sub AddRecord(ByVal Code As String, _
                              ByVal QtySan As Decimal, _
                              ByVal RS As Access.Dao.Recordset)

            ' A repeated code only adds to the existing quantity through AddQty. The fields of the
            ' first occurrence are kept and the later row's fields are ignored.
            If _RecordDict.ContainsKey(Code) Then

                _RecordDict(Code).AddQty(QtySan, _SanFormat)

                Exit Sub

            End If

            ' Descriptive fields come from the caller's recordset; concatenating with String.Empty
            ' turns Null into "".
            Dim Prop As Char = CStr(RS.Fields("속성").Value)(2)
            Dim Item As String = String.Empty & RS.Fields("명칭").Value
            Dim Spec As String = String.Empty & RS.Fields("규격").Value
            Dim Unit As String = String.Empty & RS.Fields("단위").Value

            Dim Price1 As Decimal
            Dim Price2 As Decimal
            Dim Price3 As Decimal
            Dim Price4 As Decimal

            Dim NoCalc As Boolean
            Dim Government As Boolean
            Dim MatPremium As Decimal
            Dim WagePremium As Decimal

            ' A VB upper bound, so each array holds gPumKindBound + 1 slots.
            Dim PumQty(SolNameConst.gPumKindBound) As Decimal
            Dim PumCode(SolNameConst.gPumKindBound) As String

            For i As Integer = 0 To SolNameConst.gPumKindBound
                PumCode(i) = String.Empty
            Next

            Dim CalcProp As String = String.Empty
            Dim Kind As String = String.Empty
            Dim Process As String = String.Empty
            Dim RentTarget As String = String.Empty
            Dim RentApply As String = String.Empty

            ' Costs and options come only from gDicRS. When the code is missing there, the record
            ' is added with zero prices, empty options and an empty pum code in every slot.
            gDicRS.Seek("=", Code)

            If Not gDicRS.NoMatch Then

                Price2 = gDicRS.Fields("재료비").Value
                Price3 = gDicRS.Fields("노무비").Value
                Price4 = gDicRS.Fields("경비").Value
                RentTarget = (String.Empty & gDicRS.Fields("대상").Value).Trim
                RentApply = (String.Empty & gDicRS.Fields("적용").Value).Trim
                CalcProp = (String.Empty & gDicRS.Fields("계산속성").Value).Trim
                Kind = (String.Empty & gDicRS.Fields("공종").Value).Trim
                Process = (String.Empty & gDicRS.Fields("공정").Value).Trim
                ' NoCalc is True only when the trimmed 고정 equals "01".
                NoCalc = (String.Empty & gDicRS.Fields("고정").Value).Trim = "01"

                Dim sGovernment As String = Trim(String.Empty & gDicRS.Fields("관급").Value)
                ' The government flag is True only for 관급 codes "04" and "05".
                Government = (sGovernment = "04" OrElse sGovernment = "05")
                MatPremium = gDicRS.Fields("재료할증").Value

                ' The first price argument receives the quantity adjusted for material premium,
                ' not a field price. Example: QtySan 10 and 재료할증 0.05 with _SanFormat 3 give 10.5.
                ' A premium of 0 passes QtySan unchanged.
                If MatPremium = 0 Then
                    Price1 = QtySan
                Else
                    Price1 = Common.MathF.Round(QtySan * (1 + MatPremium), _SanFormat, Common.MathF.RoundMode.Normal)
                End If

                WagePremium = gDicRS.Fields("노임할증").Value

                For i As Integer = 0 To SolNameConst.gPumKindBound
                    Dim QtyValue As Object = gDicRS.Fields(SolNameConst.gNAME_PUMKINDQTY(i)).Value
                    ' A Null pum quantity becomes 0, so PrePumMethodQty's nonzero test skips that
                    ' slot.
                    PumQty(i) = If(IsDBNull(QtyValue), 0, CDbl(QtyValue))
                    PumCode(i) = String.Empty & gDicRS.Fields(SolNameConst.gNAME_PUMKINDCODE(i)).Value
                Next

            End If

            _RecordDict.Add(Code, New MainSan.SanRecordEx(Code, Item, Spec, Unit, Price1, QtySan, Price2, Price3, Price4, _
                                                  Government, MatPremium, WagePremium, PumQty, PumCode, NoCalc, _
                                                  RentTarget, RentApply, CalcProp, Kind, Process, Prop))

        End Sub

        ''' <summary>
        ''' 신규 펌코드 계산결과 생성 (목록을 임시로 recordset에 추가하여 계산하지 않는다.)
        ''' </summary>
        ''' <param name="Code">목록코드</param>
        ''' <returns>성공 유무</returns>
        Private Function AddRecordNewPumCode(ByVal Code As String) As Boolean

            ' Looks in gDicRS first and then in gSubRS. It returns False when neither holds the
            ' code, so the caller does not index _RecordDict with a key that was never added.
            gDicRS.Seek("=", Code)
            If gDicRS.NoMatch Then

                gSubRS.Seek("=", Code)
                If gSubRS.NoMatch Then Return False

                AddRecordNewPumCode(Code, gSubRS)

            Else
                AddRecordNewPumCode(Code, gDicRS)
            End If

            Return True

        End Function

        ''' <summary>
        ''' 신규 펌코드 계산결과 생성 (목록을 임시로 recordset에 추가하여 계산하지 않는다.)
        ''' </summary>
        ''' <param name="Code">목록코드</param>
        ''' <param name="RS">목록recordset</param>
        Private Sub AddRecordNewPumCode(ByVal Code As String, _
                                        ByVal RS As Access.Dao.Recordset)

            With RS

                Dim Item As String = .Fields("명칭").Value
                Dim Spec As String = .Fields("규격").Value
                Dim Unit As String = .Fields("단위").Value

                Dim Price2 As Decimal = .Fields("재료비").Value
                Dim Price3 As Decimal = .Fields("노무비").Value
                Dim Price4 As Decimal = .Fields("경비").Value
                Dim RentTarget As String = (String.Empty & .Fields("대상").Value).Trim
                Dim RentApply As String = (String.Empty & .Fields("적용").Value).Trim
                Dim CalcProp As String = (String.Empty & .Fields("계산속성").Value).Trim
                Dim Kind As String = (String.Empty & .Fields("공종").Value).Trim
                Dim Process As String = (String.Empty & .Fields("공정").Value).Trim
                Dim NoCalc As Boolean = (String.Empty & .Fields("고정").Value).Trim = "01"

                Dim Government As String = Trim(String.Empty & .Fields("관급").Value)

                Dim gov As Boolean = (Government = "04" OrElse Government = "05")

                Dim MatPremium As Decimal = .Fields("재료할증").Value
                Dim WagePremium As Decimal = .Fields("노임할증").Value

                Dim PumQty(SolNameConst.gPumKindBound) As Decimal
                Dim PumCode(SolNameConst.gPumKindBound) As String

                For i As Integer = 0 To SolNameConst.gPumKindBound

                    Dim QtyValue As Object = .Fields(SolNameConst.gNAME_PUMKINDQTY(i)).Value
                    PumQty(i) = If(IsDBNull(QtyValue), 0, CDbl(QtyValue))
                    PumCode(i) = String.Empty & .Fields(SolNameConst.gNAME_PUMKINDCODE(i)).Value

                Next

                ' The new record starts with a zero first price, zero QtySan and property '3'.
                ' SetPumQty fills in its quantities afterwards, and QtyWagePremiumApply treats it
                ' as a property-3 line.
                _RecordDict.Add(Code, New MainSan.SanRecordEx(Code, Item, Spec, Unit, 0, 0, Price2, Price3, Price4, _
                                                      gov, MatPremium, WagePremium, PumQty, PumCode, NoCalc, _
                                                      RentTarget, RentApply, CalcProp, Kind, Process, "3"c))

            End With

        End Sub


        ''' <summary>
        ''' 중복제거 계산 PumMethodQty 관리
        ''' </summary>
        Private _PumCodePerQtyDict As Dictionary(Of String, Decimal)

        ''' <summary>
        ''' 중복제거 계산 옵션 PumMethodQty 사전계산
        ''' </summary>
        Private Sub PrePumMethodQty()

            ' Rebuilt on every CalcPart run. Pum quantities from every non-government record are
            ' summed per pum code.
            _PumCodePerQtyDict = New Dictionary(Of String, Decimal)

            For Each record As MainSan.SanRecordEx In RecordDict.Values
                If Not record.IsGovernment Then
                    For i As Integer = 0 To SolNameConst.gPumKindBound
                        If record.PumQty(i) <> 0 Then
                            Dim pumCode = record.PumCode(i)

                            ' Example: PumQty 0.2 and QtySan 10 with WagePremium 0 give 2. With
                            ' WagePremium 1.1 they give 2.2, because the premium multiplies QtySan
                            ' directly rather than as 1 + premium.
                            Dim qty = record.PumQty(i) * If(record.WagePremium = 0, record.QtySan, record.QtySan * record.WagePremium)

                            If qty <> 0 Then
                                AddPumCodePerQtyDict(pumCode, qty)
                            End If
                        End If
                    Next
                End If
            Next

        End Sub

        Private Sub AddPumCodePerQtyDict(ByVal Code As String,
                                  ByVal Qty As Decimal)

            ' Accumulates the totals, so several records that share a pum code add into one entry.
            If _PumCodePerQtyDict.ContainsKey(Code) Then
                _PumCodePerQtyDict(Code) += Qty
            Else
                _PumCodePerQtyDict.Add(Code, Qty)
            End If

        End Sub

        ''' <summary>
        ''' 중복제거 계산 옵션 PumMethodQty 계산
        ''' </summary>
        Private Sub CalcPumMethodQty()
            Dim pumSpecDec As Integer = Common.Util.MathUtil.RoundPoint(_Props.PumSpecDec)
            Dim pumDetailDec As Integer = Common.Util.MathUtil.RoundPoint(_Props.PumDetailDec)
            Dim decFormat = _Props.DecFormat1Int(0, 1)

            ' When pum records are to be created and nothing was accumulated, the whole step is
            ' skipped, including QtyWagePremiumApply. When creation is off, QtyWagePremiumApply
            ' still runs even if the loop does nothing.
            If _Props.CreatePumSpec AndAlso _PumCodePerQtyDict.Count = 0 Then Exit Sub

            For Each kvp In _PumCodePerQtyDict
                Dim pumCode = kvp.Key
                Dim qty = kvp.Value
                If _Props.CalcPumSpec Then
                    ' Each accumulated pum code is applied to its own record with the spec
                    ' percentage and the spec precision.
                    CalcPumMethodQtyAtRS(_Props.CreatePumSpec, pumCode, qty, _Props.PumSpecPercent, pumSpecDec, _Props.DecFormat1Int(0, 1))
                End If
            Next

            If _Props.CalcPumSpec Then
                QtyWagePremiumApply(pumSpecDec, _Props.PumSpecPercent, _Props.CreatePumSpec)
            End If
        End Sub

        ''' <summary>
        ''' srec 업데이트 (신규추가 포함)
        ''' </summary>
        Private Sub CalcPumMethodQtyAtRS(ByVal IsCreatePum As Boolean,
                                         ByVal Code As String, _
                                         ByVal Qty As Decimal, _
                                         ByVal PumPercent As Decimal, _
                                         ByVal PumDec As Integer,
                                         ByVal DecFormat As Integer)

            ' An existing record is overwritten unless it is fixed. A missing one is created only
            ' when IsCreatePum is set and the code exists in gDicRS or gSubRS; AndAlso skips that
            ' lookup entirely when creation is off. Any other code is ignored.
            If _RecordDict.ContainsKey(Code) Then

                With _RecordDict(Code)
                    If Not .Fix Then _
                        SetPumQty(_RecordDict(Code), Qty, PumPercent, PumDec)
                End With

            ElseIf IsCreatePum AndAlso _
                   AddRecordNewPumCode(Code) Then

                With _RecordDict(Code)

                    ' Scales the created record's prices by the option percentages and rounds down
                    ' at DecFormat. Example: Price2 1000 at 80 percent with DecFormat 0 gives 800.
                    .Price1 = Common.MathF.Round(.Price1 * _Props.Price1Percent / 100, DecFormat, Common.MathF.RoundMode.RoundDown)
                    .Price2 = Common.MathF.Round(.Price2 * _Props.Price2Percent / 100, DecFormat, Common.MathF.RoundMode.RoundDown)
                    .Price3 = Common.MathF.Round(.Price3 * _Props.Price3Percent / 100, DecFormat, Common.MathF.RoundMode.RoundDown)

                    SetPumQty(_RecordDict(Code), Qty, PumPercent, PumDec)

                End With


            End If

        End Sub

        ''' <summary>
        ''' 펌수량 계산
        ''' </summary>
        Private Sub SetPumQty(ByVal Record As MainSan.SanRecordEx, ByVal Qty As Decimal, ByVal PumPercent As Decimal, ByVal PumDec As Integer)

            ' Qty becomes Qty * PumPercent / 100, rounded down at PumDec. Example: 2.2 at 50
            ' percent with 2 digits gives 1.10. With PumSpecMin set, a nonzero result that would
            ' round to zero is raised to the smallest unit instead.
            If _Props.PumSpecMin Then
                Record.Qty = GetDecMinValue(Qty * PumPercent / 100, PumDec)
            Else
                Record.Qty = Common.MathF.Round(Qty * PumPercent / 100, PumDec, Common.MathF.RoundMode.RoundDown)
            End If

            ' QtySan is overwritten too, because QtyWagePremiumApply recomputes Qty from QtySan.
            Record.QtySan = Record.Qty

        End Sub

        ''' <summary>
        ''' 최소값 추가처리
        ''' </summary>
        Private Function GetDecMinValue(ByVal DecValue As Decimal, ByVal Dec As Integer) As Decimal

            ' A zero input returns rounded zero. Otherwise the rounded value is returned if it is
            ' nonzero; if not, one unit of the last digit with the input's sign is returned.
            ' Example: 0.004 at 2 digits gives 0.01, and -0.3 at 0 digits gives -1.
            Dim f As Decimal

            If DecValue = 0 Then

                Return Common.MathF.Round(DecValue, Dec, Common.MathF.RoundMode.RoundDown)

            End If

            f = Common.MathF.Round(DecValue, Dec, Common.MathF.RoundMode.RoundDown)

            If f <> 0 Then

                Return f

            Else

                If Dec = 0 Then
                    If DecValue < 0 Then
                        f = -1
                    Else
                        f = 1
                    End If
                Else

                    ' Builds "0." followed by Dec-1 zeros and then "1", so Dec 3 gives "0.001".
                    ' Val parses it and the result is converted to Decimal.
                    f = Val("0." & "".PadRight(Dec - 1, "0"c) & "1")
                    If DecValue < 0 Then f = -f

                End If

                Return f

            End If

        End Function

        ''' <summary>
        ''' 펌수량 잔할수량 적용
        ''' </summary>
        Private Sub QtyWagePremiumApply(ByVal DecFormat As Integer, _
                                        ByVal PumPercent As Decimal, _
                                        ByVal CreatePum As Boolean)

            ' Touches only property-3 records that are not fixed and whose code Pumsem.IsPumCode
            ' accepts. With CreatePum, PumPercent is not used. Without it, the percentage is
            ' applied here. Example: QtySan 4, WagePremium 1.5, PumPercent 50 and DecFormat 1 give
            ' 3.0.
            For Each record As MainSan.SanRecordEx In _RecordDict.Values

                If record.Prop = "3"c AndAlso _
                   Not record.Fix AndAlso _
                   Pumsem.IsPumCode(record.Code) Then

                    If CreatePum Then

                        If record.WagePremium = 0 Then

                            record.Qty = record.QtySan

                        Else

                            record.Qty = Common.MathF.Round((record.QtySan * record.WagePremium), _
                                                     DecFormat, _
                                                     Common.MathF.RoundMode.RoundDown)

                        End If

                    Else

                        If record.WagePremium = 0 Then

                            record.Qty = Common.MathF.Round((record.QtySan * PumPercent) / 100, _
                                                     DecFormat, _
                                                     Common.MathF.RoundMode.RoundDown)

                        Else

                            record.Qty = Common.MathF.Round((record.QtySan * record.WagePremium * PumPercent) / 100, _
                                                     DecFormat, _
                                                     Common.MathF.RoundMode.RoundDown)

                        End If

                    End If

                End If

            Next

        End Sub

        ''' <summary>
        ''' dict에 항목단가 추가
        ''' </summary>
        Private Sub AddRentPropDict(ByVal RentPropPricesDict As Dictionary(Of String, Spec.Calc.Prices), _
                                    ByVal Record As MainSan.SanRecordEx, _
                                    ByVal CalcProp As String, _
                                    ByVal CalcCount As Integer, _
                                    ByVal DecFormat As Integer)

            ' Adds this record's costs to the total for one rent property code, relying on the
            ' Prices addition operator when the code already has a total.
            Dim rePrices As Spec.Calc.Prices = GetRentPrice(Record, CalcCount, DecFormat)

            If RentPropPricesDict.ContainsKey(CalcProp) Then
                RentPropPricesDict(CalcProp) += rePrices
            Else
                RentPropPricesDict.Add(CalcProp, rePrices)
            End If

        End Sub

        ''' <summary>
        ''' 항목별 단가 변환
        ''' </summary>
        Private Function GetRentPrice(ByVal Record As MainSan.SanRecordEx, _
                                      ByVal CalcCount As Integer, _
                                      ByVal DecFormat As Integer) As Spec.Calc.Prices

            ' The base quantity is QtySan when CalcRentBySanQty is set and Qty otherwise. Each of
            ' the first three prices becomes base * price * CalcCount, rounded down; Price4 is not
            ' included. Example: Qty 2, Price2 1500, count 1 and DecFormat 0 give 3000.
            Dim re As Spec.Calc.Prices = New Spec.Calc.Prices

            If _Props.CalcRentBySanQty Then

                re.Price1 = Common.MathF.Round(((Record.QtySan * Record.Price1) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)
                re.Price2 = Common.MathF.Round(((Record.QtySan * Record.Price2) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)
                re.Price3 = Common.MathF.Round(((Record.QtySan * Record.Price3) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)

            Else

                re.Price1 = Common.MathF.Round(((Record.Qty * Record.Price1) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)
                re.Price2 = Common.MathF.Round(((Record.Qty * Record.Price2) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)
                re.Price3 = Common.MathF.Round(((Record.Qty * Record.Price3) * CalcCount), DecFormat, Common.MathF.RoundMode.RoundDown)

            End If

            Return re

        End Function

        ''' <summary>
        ''' 임대료계산
        ''' </summary>
        Private Sub CalcRent()

            ' Works in two phases. First, costs are summed per rent property code over records
            ' that are neither main rent codes nor government-supplied. Then gRentRS is walked in
            ' sIndex1 order, and each row whose 속성 has a total prices its 자재코드 record, creating
            ' that record when CreateRent allows.
            Dim DecFormat As Integer = _Props.DecFormat1Int(0, 1)

            Dim RentPropPricesDict As Dictionary(Of String, Spec.Calc.Prices) = New Dictionary(Of String, Spec.Calc.Prices)

            For Each record As MainSan.SanRecordEx In _RecordDict.Values

                If Not Rent.IsRentCodeMain(record.Code) AndAlso _
                    Not record.IsGovernment Then

                    Dim propTotal As String = record.CalcProp.Trim

                    ' Records with an empty CalcProp, or whose split returns Nothing, contribute
                    ' nothing.
                    If propTotal.Length = 0 Then Continue For

                    Dim propArray() As String = Rent.Split(propTotal)

                    If propArray Is Nothing Then Continue For

                    Dim propCounts() As Integer = GetPropCounts(propArray.Length - 1)

                    For i As Integer = 0 To propArray.Length - 1

                        Dim prop As String = propArray(i)
                        Dim NoOfOpt As Integer = propCounts(i)

                        AddRentPropDict(RentPropPricesDict, record, prop, NoOfOpt, DecFormat)

                    Next

                End If

            Next

            ' Without any totals, gRentRS is not moved at all.
            If RentPropPricesDict.Count = 0 Then Exit Sub

            gRentRS.Index = "sIndex1"
            gRentRS.MoveFirst()

            While Not gRentRS.EOF

                Dim PropCode As String = gRentRS.Fields("속성").Value

                ' Each branch must advance exactly once, or the While loop would never end; the
                ' Else branch advances at its end.
                If Not RentPropPricesDict.ContainsKey(PropCode) Then

                    gRentRS.MoveNext()

                Else

                    Dim SumPrices As Spec.Calc.Prices = RentPropPricesDict(PropCode)

                    Dim RentCode As String = gRentRS.Fields("자재코드").Value
                    Dim TargetPrice As Decimal = 0

                    If RecordDict.ContainsKey(RentCode) Then

                        With RecordDict(RentCode)

                            ' Unless the record is fixed, it is reset to a single unit with zero
                            ' prices; one price is then filled from the rent total.
                            If Not .Fix Then

                                .Qty = 1
                                .QtySan = 1
                                .Price1 = 0
                                .Price2 = 0
                                .Price3 = 0

                                ' An empty or non-numeric CalcProp gives Val 0, so it is replaced
                                ' by the rent row's 수량, which is the multiplier used below.
                                If Val(.CalcProp) = 0 Then .CalcProp = gRentRS.Fields("수량").Value

                                ' A substring test against the listed codes; when it fails, the
                                ' target is rebuilt from the rent row's 대상.
                                If .RentTarget.Length = 0 OrElse Not "01,02,03,04".Contains(.RentTarget) Then

                                    .RentTarget = Rent.PriceKindToApplyKind(Trim(gRentRS.Fields("대상").Value))

                                End If

                                If .RentApply.Length = 0 OrElse Not "01,02,03".Contains(.RentApply) Then

                                    .RentApply = Rent.PriceKindToApplyKind(Trim(gRentRS.Fields("적용").Value))

                                End If

                                ' TargetPrice starts at 0 for each row, so this sum simply takes
                                ' the total for the chosen target.
                                TargetPrice += SumPrices.PriceByTarget(.RentTarget)

                                ' Example: CalcProp "2", TargetPrice 10000, RentPercent 3 and
                                ' DecFormat 0 give 600. RentApply "01", "02" or "03" selects which
                                ' price receives it; any other value leaves all three prices at 0.
                                Dim Price As Decimal = Common.MathF.Round(Val(.CalcProp) * CDec(TargetPrice) * _Props.RentPercent / 100, DecFormat, Common.MathF.RoundMode.RoundDown)

                                Select Case .RentApply

                                    Case "01"

                                        .Price1 = Price

                                    Case "02"

                                        .Price2 = Price

                                    Case "03"

                                        .Price3 = Price

                                End Select

                            End If

                        End With

                    ElseIf _Props.CreateRent Then

                        Dim Price As Decimal = 0

                        ' A created record selects its target directly from the rent row's raw 대상
                        ' text.
                        TargetPrice += SumPrices.PriceByRentTarget(gRentRS.Fields("대상").Value)

                        Dim Item As String = gRentRS.Fields("명칭").Value
                        Dim Spec As String = gRentRS.Fields("규격").Value
                        Dim Unit As String = gRentRS.Fields("단위").Value

                        Dim Price1 As Decimal = 0
                        Dim Price2 As Decimal = 0
                        Dim Price3 As Decimal = 0
                        Dim Pricetemp = Common.MathF.Round(gRentRS.Fields("수량").Value * TargetPrice * _
                                        _Props.RentPercent / 100, DecFormat, Common.MathF.RoundMode.RoundDown)

                        Dim RentTarget As String
                        Dim RentApply As String
                        Dim Qty As String
                        Dim Kind As String
                        Dim Process As String

                        ' 적용 is matched by its text. The constructor below places these locals in
                        ' the positions that AddRecord fills with 재료비, 노무비 and 경비, after the two 1
                        ' arguments.
                        Select Case (gRentRS.Fields("적용").Value)

                            Case "재료비"

                                Price1 = Pricetemp

                            Case "노무비"

                                Price2 = Pricetemp

                            Case "경비"

                                Price3 = Pricetemp

                        End Select

                        RentTarget = Rent.PriceKindToApplyKind(Trim(gRentRS.Fields("대상").Value))
                        RentApply = Rent.PriceKindToApplyKind(Trim(gRentRS.Fields("적용").Value))
                        Qty = gRentRS.Fields("수량").Value
                        Kind = gRentRS.Fields("공종").Value
                        Process = gRentRS.Fields("공정").Value

                        ' The rent row's 수량 text goes into the CalcProp position, where the
                        ' existing-record branch later reads it with Val.
                        Dim RentRecord As MainSan.SanRecordEx = _
                            New MainSan.SanRecordEx(RentCode, Item, Spec, Unit, 1, 1, Price1, Price2, Price3, _
                                            False, 0, 0, New Decimal(SolNameConst.gPumKindBound) {}, _
                                            New String() {String.Empty, String.Empty, String.Empty, String.Empty, String.Empty}, _
                                            False, RentTarget, RentApply, Qty, Kind, Process, "3"c)

                        ' The loop walks the recordset rather than the dictionary, so adding here
                        ' does not disturb it. A later row with the same 자재코드 finds this record
                        ' and updates it.
                        _RecordDict.Add(RentRecord.Code, RentRecord)

                    End If

                    gRentRS.MoveNext()

                End If

            End While

        End Sub

        ''' <summary>
        ''' 항목별 임대료 옵션 갯수 배열
        ''' </summary>
        ''' <param name="Bound">배열길이-1</param>
        ''' <returns>옵션별 갯수배열</returns>
        Private Function GetPropCounts(ByVal Bound As Integer) As Integer()

            ' Returns Bound + 1 ones, e.g. Bound 2 gives {1, 1, 1}, so each split property counts
            ' once.
            Dim re(Bound) As Integer

            For i = 0 To Bound
                re(i) = 1
            Next

            Return re

        End Function

        ''' <summary>
        ''' 수량 소숫점처리
        ''' </summary>
        Private Sub DecProc()

            ' Sets Qty to QtySan * (1 + ItemPremium), rounded normally at the 내역소수 digits from
            ' gDicRS, falling back to gSubRS. Example: QtySan 10 and ItemPremium 0.03 at 2 digits
            ' give 10.30.
            Dim propDec As String

            gDicRS.Index = "sIndex3"
            gSubRS.Index = "sIndex3"

            For Each record As MainSan.SanRecordEx In _RecordDict.Values

                Dim Code = record.Code

                gDicRS.Seek("=", Code)

                If Not gDicRS.NoMatch Then
                    propDec = Common.Util.MathUtil.RoundPoint(gDicRS.Fields("내역소수").Value.ToString())
                Else
                    gSubRS.Seek("=", Code)
                    If gSubRS.NoMatch Then
                        ' A code found in neither table is rounded to a whole number.
                        propDec = "0"
                    Else
                        propDec = Common.Util.MathUtil.RoundPoint(gSubRS.Fields("내역소수").Value.ToString())
                    End If
                End If

                record.Qty = Common.MathF.Round(record.QtySan * (1 + record.ItemPremium), Val(propDec), Common.MathF.RoundMode.Normal)

            Next

        End Sub

#End Region

    End Class

End Namespace
