' Adds the component codes listed for each selected PumCode as new rows under their formula row in
' a caller-supplied recordset, renumbering the display order as it goes. Run walks KeyList,
' CodeList and WorkList together. It renumbers each keyed row and looks its code up in the work
' file's 사전 table. For each listed component, it adds a row whose formula multiplies the parent
' formula by the component quantity. All edits run in one DBEngine transaction, committed at the
' end or rolled back on any exception.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Database
Namespace Sol.Database
Class AddPumCode
    ''' <summary>
    ''' KeyList, CodeList and WorkList are read at the same index i, so the last two need at least
    ''' KeyList.Count items. Returns False when the work file fails gfIsOldSolDB or when any step
    ''' throws; FormulaRS stays open for the caller.
    ''' </summary>
    Public Function Run(ListKey As Integer,
                    KeyList As List(Of Integer),
                    CodeList As List(Of String),
                    WorkList As List(Of Boolean),
                    ByRef FormulaRS As Recordset,
                    WorkFile As String,
                    FormulaEntry_EditOption As Integer) As Boolean
        If SolDatabase.gfIsOldSolDB(WorkFile) = False Then
            MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & WorkFile, MsgBoxStyle.Information, "SolNetApi")
            Return False
        End If
        Dim BuildingDB As Microsoft.Office.Interop.Access.Dao.Database = MDB.DaoDBEngine.OpenDatabase(WorkFile)
        Dim BuildingMainSanRS As Recordset = BuildingDB.OpenRecordset("사전")
        With BuildingMainSanRS
            .Index = "sIndex3"
            MDB.DaoDBEngine.BeginTrans()
            ' n is the running 화면순서: each keyed row takes the next number and its added components
            ' the numbers after it, e.g. keys get 1 and 4 when the first has two components
            ' numbered 2 and 3.
            Dim n As Integer
            Try
                With FormulaRS
                    .Index = "키"
                    For i As Integer = 0 To KeyList.Count - 1
                        n += 1
                        .Seek("=", KeyList(i))
                        ' Trimmed 산식 of the keyed row; concatenating with "" turns Null into an
                        ' empty string.
                        Dim Formula As String = CStr(("" & .Fields("산식").Value).Trim)
                        .Edit()
                        ' Renumbering happens before the skip test below, so every keyed row gets
                        ' its place in the new order.
                        .Fields("화면순서").Value = n
                        .Update(1, False)
                        If Formula.Length = 0 Then
                            Formula = String.Empty
                        Else
                            ' A non-empty formula becomes a multiplier prefix, e.g. "2*3" gives
                            ' "(2*3)*", so a component quantity 1.5 yields 산식 "(2*3)*1.5"; an
                            ' empty formula leaves the bare quantity.
                            Formula = "(" & Formula & ")*"
                        End If

                        Dim PumCode As String = CodeList(i)
                        ' Rows with no code, or not marked in WorkList, are only renumbered.
                        If PumCode.Length = 0 OrElse WorkList(i) = False Then
                            Continue For
                        End If
                        BuildingMainSanRS.Seek("=", PumCode)
                        If BuildingMainSanRS.NoMatch = False Then
                            ' Every code and quantity field is copied first because the Seek for
                            ' each component below moves BuildingMainSanRS off this row; Null
                            ' quantities read as 0.
                            Dim Vars(SolNameConst.gPumKindBound) As String, Qtys(SolNameConst.gPumKindBound) As Double
                            For j As Integer = 0 To SolNameConst.gPumKindBound
                                Vars(j) = "" & BuildingMainSanRS.Fields(SolNameConst.gNAME_PUMKINDCODE(j)).Value
                                Dim QtyValue As Object = BuildingMainSanRS.Fields(SolNameConst.gNAME_PUMKINDQTY(j)).Value
                                Qtys(j) = If(IsDBNull(QtyValue), 0, CDbl(QtyValue))
                            Next
                            For j As Integer = 0 To SolNameConst.gPumKindBound
                                ' Empty code slots are skipped and take no display number.
                                If Vars(j).Length = 0 Then
                                    Continue For
                                End If
                                n += 1
                                Dim BuiXP As String = String.Empty, Std As String = String.Empty
                                ' If the component code is not found in 사전, 부위 and 명칭 stay empty
                                ' but the row is still added.
                                BuildingMainSanRS.Seek("=", Vars(j))
                                If (BuildingMainSanRS.NoMatch = False) Then
                                    ' Options 0 and 3 put the name in 부위 and "규격 / 단위" in 명칭.
                                    ' Option 1 leaves 부위 empty. Option 2 puts "명칭 / 규격 / 단위" in
                                    ' 명칭. Options 1 to 3 cut 명칭 with gfLeftH to 255, and any other
                                    ' value leaves both empty.
                                    Select Case FormulaEntry_EditOption
                                        Case 0
                                            BuiXP = "" & BuildingMainSanRS.Fields("명칭").Value
                                            Std = CStr(BuildingMainSanRS.Fields("규격").Value &
                                                " / " & BuildingMainSanRS.Fields("단위").Value)
                                        Case 1
                                            Std = "" & BuildingMainSanRS.Fields("규격").Value &
                                                " / " & BuildingMainSanRS.Fields("단위").Value
                                            Std = Prinevik.PrinevikGeneral.gfLeftH(Std, 255)
                                        Case 2
                                            Std = BuildingMainSanRS.Fields("명칭").Value &
                                                " / " & BuildingMainSanRS.Fields("규격").Value &
                                                " / " & BuildingMainSanRS.Fields("단위").Value
                                            Std = Prinevik.PrinevikGeneral.gfLeftH(Std, 255)
                                        Case 3
                                            BuiXP = "" & BuildingMainSanRS.Fields("명칭").Value
                                            Std = "" & BuildingMainSanRS.Fields("규격").Value &
                                                " / " & BuildingMainSanRS.Fields("단위").Value
                                            Std = Prinevik.PrinevikGeneral.gfLeftH(Std, 255)
                                    End Select
                                End If
                                ' The new row goes into FormulaRS, the inner With target, tied to
                                ' ListKey and numbered right after its parent.
                                .AddNew()
                                .Fields("목록키").Value = ListKey
                                .Fields("요소").Value = Vars(j)
                                .Fields("부위").Value = BuiXP
                                .Fields("명칭").Value = Std
                                .Fields("산식").Value = Formula & CStr(Qtys(j))
                                .Fields("화면순서").Value = n
                                .Update(1, False)
                            Next
                        End If
                    Next
                End With
                ' The commit comes only after every key is processed, so the renumbering and the
                ' insertions are kept together.
                MDB.DaoDBEngine.CommitTrans(0)
                Return True
            Catch ex As Exception
                ' Any exception rolls back the transaction begun before the loop and shows the
                ' exception message.
                MDB.DaoDBEngine.Rollback()
                MessageBox.Show(ex.Message, "산식 아래 해당 품셈코드 추가하기")
                Return False
            Finally
                ' This .Close applies to BuildingMainSanRS, the outer With target, and runs before
                ' its database is closed.
                .Close()
                BuildingMainSanRS = Nothing
                BuildingDB.Close()
                BuildingDB = Nothing
            End Try
        End With
    End Function
End Class
End Namespace
