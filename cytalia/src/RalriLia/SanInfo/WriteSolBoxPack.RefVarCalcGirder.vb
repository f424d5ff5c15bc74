Imports System
Imports Microsoft.VisualBasic
Imports cytalia.cytalia
Imports cytalia.Sol
Imports cytalia.Sol.Calc
Imports cytalia.RalriLia.SanInfo.DR

Namespace RalriLia.SanInfo
Partial Friend Class WriteSolBoxPack


#Region "Girder"

    Private Sub RefVarCalc_Girder(sIndex As Integer)
        Dim item As _Girder = CType(_ItemList(sIndex), _Girder)
        Dim MaxWidth As Integer = gSanBlockFontWidth
        Dim valueWidth As Double
        For i As Integer = 0 To item.VarList.Count - 1
            Dim varData As _Var = item.VarList.Item(i)
            If varData.Func.StartsWith("=REF") = True Then
                Dim para As String() = Nothing
                Dim funcName As String = GetFuncPaser(varData.Func, para)
                If funcName.Length > 0 Then
                    Dim changeFlag As Boolean = False
                    Dim strValue As String() = Nothing
                    Dim V As Integer
                    Select Case funcName
                        Case "REF.IF"
                            changeFlag = True
                            varData.Formula = FuncREFIF(item.VarListDict, para)
                        Case "REF.SLAB.MAX"
                            strValue = GetFormulaList(item.SlabList, para(0))
                            If strValue Is Nothing Then Continue For
                            changeFlag = True
                            varData.Formula = Sol.Calc.Func.Max(strValue).ToString

                        Case "REF.SLAB.MIN"
                            strValue = GetFormulaList(item.SlabList, para(0))
                            If strValue Is Nothing Then Continue For
                            changeFlag = True
                            varData.Formula = Sol.Calc.Func.Min(strValue).ToString

                        Case "REF.SLAB.AVE"
                            strValue = GetFormulaList(item.SlabList, para(0))
                            If strValue Is Nothing Then Continue For
                            changeFlag = True
                            varData.Formula = Sol.Calc.Func.Ave(strValue).ToString

                        Case "REF.GIRDER.RIGHT.LENGTH"
                            changeFlag = True
                            If item.GirderContactRight = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim ref As _Girder = CType(_ItemList.Item(item.GirderContactRight), _Girder)
                                varData.Formula = ref.Length
                            End If
                        Case "REF.GIRDER.LEFT.LENGTH"
                            changeFlag = True
                            If item.GirderContactLeft = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim ref As _Girder = CType(_ItemList.Item(item.GirderContactLeft), _Girder)
                                varData.Formula = ref.Length
                            End If
                        Case "REF.LINE.RIGHT.LENGTH"
                            changeFlag = True
                            If item.GirderRight = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim ref As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                varData.Formula = ref.Length
                            End If
                        Case "REF.LINE.LEFT.LENGTH"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim ref As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                varData.Formula = ref.Length
                            End If
                        Case "REF.LINE.RIGHT.MAX"
                            changeFlag = True

                            strValue = GetFirstSecondValue(varData.Formula)
                            If item.GirderRight = -1 Then
                                varData.Formula = item.Length & "*" & strValue(1)
                            Else
                                Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                Dim d1 As Decimal = Math.Round(gCalc.Evaluate(strValue(0)), 3, MidpointRounding.AwayFromZero)
                                Dim d2 As Decimal = Sol.Calc.Func.LineMax(item.Length, refGirder.Length)
                                Dim d3 As Decimal = d2 * d1
                                If CDec(item.Length * 0.5) < d3 Then
                                    varData.Formula = item.Length & "*" & d1
                                Else
                                    varData.Formula = d2 & "*" & d1
                                End If
                            End If

                        Case "REF.LINE.LEFT.MAX"
                            changeFlag = True
                            strValue = GetFirstSecondValue(varData.Formula)
                            If item.GirderLeft = -1 Then
                                varData.Formula = item.Length & "*" & strValue(1)
                            Else
                                Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                Dim d1 As Decimal = Math.Round(gCalc.Evaluate(strValue(0)), 3, MidpointRounding.AwayFromZero)
                                Dim d2 As Decimal = Sol.Calc.Func.LineMax(item.Length, refGirder.Length)
                                Dim d3 As Decimal = d2 * d1
                                If CDec(item.Length * 0.5) < d3 Then
                                    varData.Formula = item.Length & "*" & d1
                                Else
                                    varData.Formula = d2 & "*" & d1
                                End If
                            End If

                        Case "REF.LINE.RIGHT.MIN"
                            changeFlag = True
                            strValue = GetFirstSecondValue(varData.Formula)
                            If item.GirderRight = -1 Then
                                varData.Formula = item.Length & "*" & strValue(1)
                            Else
                                Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                varData.Formula = Sol.Calc.Func.LineMin(item.Length, refGirder.Length) & "*" & Math.Round(gCalc.Evaluate(strValue(0)), 3, MidpointRounding.AwayFromZero)
                            End If

                        Case "REF.LINE.LEFT.MIN"
                            changeFlag = True
                            strValue = GetFirstSecondValue(varData.Formula)
                            If item.GirderLeft = -1 Then
                                varData.Formula = item.Length & "*" & strValue(1)
                            Else
                                Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                varData.Formula = Sol.Calc.Func.LineMin(item.Length, refGirder.Length) & "*" & Math.Round(gCalc.Evaluate(strValue(0)), 3, MidpointRounding.AwayFromZero)
                            End If

                        Case "REF.RIGHT.MAX"

                            changeFlag = True
                            If item.GirderRight = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse
                                           refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Max(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select

                            End If

                        Case "REF.LEFT.MAX"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Max(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.RIGHT.MIN"
                            changeFlag = True
                            If item.GirderRight = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Min(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.LEFT.MIN"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Min(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.RIGHT.AVE"
                            changeFlag = True
                            If item.GirderRight = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Ave(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.LEFT.AVE"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Ave(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.RIGHT.SUB"
                            changeFlag = True
                            If item.GirderRight = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Sub(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.LEFT.SUB"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Sub(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.RIGHT.ADD"
                            changeFlag = True
                            If item.GirderRight = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderRight), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Add(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If
                        Case "REF.LEFT.ADD"
                            changeFlag = True
                            If item.GirderLeft = -1 Then
                                If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                varData.Formula = item.VarListDict(para(0))
                            Else
                                Select Case para.Length
                                    Case 1
                                        If item.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = item.VarListDict(para(0))
                                    Case 2
                                        Dim refGirder As _Girder = CType(_ItemList.Item(item.GirderLeft), _Girder)
                                        If item.VarListDict.ContainsKey(para(0)) = False OrElse refGirder.VarListDict.ContainsKey(para(1)) = False Then Exit Select
                                        varData.Formula = Sol.Calc.Func.Add(item.VarListDict(para(0)), refGirder.VarListDict(para(1)))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If

                        Case "REF.COLUMN.LEFT"      '기둥좌측 변수와 연결

                            changeFlag = True
                            If item.PillarLeft = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim refPillar As _Pillar = CType(_ItemList.Item(item.PillarLeft), _Pillar)
                                Select Case para.Length
                                    Case 1
                                        If refPillar.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = refPillar.VarListDict(para(0))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If

                        Case "REF.COLUMN.RIGHT"     '기둥우측 변수와 연결

                            changeFlag = True
                            If item.PillarRight = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim refPillar As _Pillar = CType(_ItemList.Item(item.PillarRight), _Pillar)
                                Select Case para.Length
                                    Case 1
                                        If refPillar.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = refPillar.VarListDict(para(0))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If

                        Case "REF.GIRDER.RANGLE.LEFT"

                            changeFlag = True
                            If item.GirderRAngleLeft = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim rAngleLeft As _Girder = CType(_ItemList.Item(item.GirderRAngleLeft), _Girder)
                                Select Case para.Length
                                    Case 1
                                        If rAngleLeft.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = rAngleLeft.VarListDict(para(0))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If

                        Case "REF.GIRDER.RANGLE.RIGHT"

                            changeFlag = True
                            If item.GirderRAngleRight = -1 Then
                                varData.Formula = "0"
                            Else
                                Dim rAngleRight As _Girder = CType(_ItemList.Item(item.GirderRAngleRight), _Girder)
                                Select Case para.Length
                                    Case 1
                                        If rAngleRight.VarListDict.ContainsKey(para(0)) = False Then Exit Select
                                        varData.Formula = rAngleRight.VarListDict(para(0))
                                    Case Else
                                        varData.Formula = "0"
                                End Select
                            End If

                        Case "REF.TEXT.E1"          '기둥&거더 변수정보와 연동

                            changeFlag = True
                            varData.Formula = "0"
                            If item.TextE1.Length > 0 Then
                                Select Case para.Length
                                    Case 1
                                        If _VarMaster.VarDicListHash.ContainsKey(item.TextE1) = True Then
                                            Dim refVarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash.Item(item.TextE1))
                                            If refVarList.VarListHash.ContainsKey(para(0)) = True Then
                                                varData.Formula = refVarList.VarListHash(para(0))
                                            End If
                                        End If
                                End Select
                            End If

                        Case "REF.TEXT.WD"          '거더 WD 변수정보와 연동

                            changeFlag = True
                            varData.Formula = "0"
                            If item.TextWD.Length > 0 Then
                                Select Case para.Length
                                    Case 1
                                        If _VarMaster.VarDicListHash.ContainsKey(item.TextWD) = True Then
                                            Dim refVarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash.Item(item.TextWD))
                                            If refVarList.VarListHash.ContainsKey(para(0)) = True Then
                                                varData.Formula = refVarList.VarListHash(para(0))
                                            End If
                                        End If
                                End Select
                            End If

                        Case "REF.HDL"

                            changeFlag = True
                            varData.Formula = item.HDL.ToString

                        Case "REF.HDR"

                            changeFlag = True
                            varData.Formula = item.HDR.ToString

                        Case "REF.HD"

                            changeFlag = True
                            varData.Formula = item.HD.ToString
                        Case "REF.IN"

                            changeFlag = True
                            varData.Formula = item.RefIn.ToString

                        Case "REF.INL"

                            changeFlag = True
                            varData.Formula = item.RefInLeft.ToString

                        Case "REF.INR"

                            changeFlag = True
                            varData.Formula = item.RefInRight.ToString
                        Case "REF.OUT"

                            changeFlag = True
                            varData.Formula = item.RefOut.ToString

                        Case "REF.OUTL"

                            changeFlag = True
                            varData.Formula = item.RefOutLeft.ToString

                        Case "REF.OUTR"

                            changeFlag = True
                            varData.Formula = item.RefOutRight.ToString

                        Case "REF.ENTRY"        '엔트리값은 도면정보에 지정된 엔트리값을 가르킴 (도면정보의 주소전자화)

                            changeFlag = True
                            varData.Formula = "0"
                            If para.Length = 1 Then
                                Dim refEntry As String = item.Entry

                                If refEntry.Length > 0 Then
                                    If _VarMaster.VarDicListHash.ContainsKey(refEntry) = True Then
                                        Dim refVarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash.Item(refEntry))
                                        If refVarList.VarListHash.ContainsKey(para(0)) = True Then
                                            varData.Formula = refVarList.VarListHash(para(0))
                                        End If
                                    End If
                                End If
                            End If

                        Case Else
                            varData.Formula = "0"

                    End Select
                    If changeFlag = True Then
                        If varData.Formula Is Nothing OrElse varData.Formula.Length = 0 Then varData.Formula = "0"
                        If item.VarListDict.ContainsKey(varData.Var) = True Then item.VarListDict.Item(varData.Var) = varData.Formula

                        item.VarList.Item(i).SetVar(varData)        ' 변수리스트 값 변경
                        V = gfLenH(varData.Formula)
                        If V > MaxWidth Then
                            MaxWidth = V
                        End If
                    End If
                End If
            End If
        Next
        valueWidth = (MaxWidth + 2) * gSanBlockFontWidth
        If item.VarFormulaValueWidth < valueWidth Then
            item.VarFormulaValueWidth = valueWidth
        End If
        item = Nothing
    End Sub

#End Region


    End Class

End Namespace
