' Standalone helpers for quantity reports and formulas: Excel number-format strings for a given
' decimal count, replacing variable names in an arithmetic formula with dictionary values, a
' parenthesis count check, and a test for hyphenated two-character codes. gfReplaceFormula splits
' the formula at the characters in _CheckReplaceChar, so that array decides what counts as a
' variable name.
Imports System.Collections.Generic
Imports cytalia.Sol.SolGlobal

namespace RalriLia
Module RalriLiaGeneral

    ''' <summary>
    ''' Token separators for gfReplaceFormula; '.' is not among them, so a decimal such as 1.5 stays
    ''' one numeric token.
    ''' </summary>
    Private _CheckReplaceChar() As Char = "()+-*/[]".ToCharArray ' 檢查公式替代變數搜尋符號


    ''' <summary>
    ''' Example: "2" gives "#,##0.00_ ", and zero or a negative number gives "#,##0_ ". The trailing
    ''' "_ " pads the cell by one space width. A non-numeric string makes Convert.ToInt32 throw.
    ''' </summary>
    Public Function gfExcelRoundFormat(DecimalLen As String) As String
        '建立 Excel 報表數量計算欄位數字格式設定
        If Convert.ToInt32(DecimalLen) > 0 Then
            Return "#,##0." & New String("0"c, Convert.ToInt32(DecimalLen)) & "_ "
        Else
            Return "#,##0_ "
        End If
    End Function
    ''' <summary>
    ''' Gives the same output as the String overload, without the parse step.
    ''' </summary>
    Public Function gfExcelRoundFormat(DecimalLen As Integer) As String
        '建立 Excel 報表數量計算欄位數字格式設定
        If Convert.ToInt32(DecimalLen) > 0 Then
            Return "#,##0." & New String("0"c, DecimalLen) & "_ "
        Else
            Return "#,##0_ "
        End If
    End Function
    Public Function gfReplaceFormula(sFormula As String, ByRef sVarDictionary As Dictionary(Of String, String)) As String
        '將公式中變數更換成數字, 在 VarDictionary 中無對應變數之處, 置換為 "0"

        Dim sFormula1 As String = sFormula.Replace(" ", "")
        ' Spaces are stripped before splitting, so "A + B" and "A+B" give the same result; a
        ' formula of only spaces returns an empty string.
        If sFormula1.Length = 0 Then Return ""

        Dim nMaxFormulaLen As Integer = sFormula1.Length
        Dim nVariableCount As Integer = -1
        ' Each token uses at least one character, so Length+1 slots are always enough; nIsVariable
        ' marks tokens that are neither separators nor numeric.
        Dim sVariable(nMaxFormulaLen) As String
        Dim nIsVariable(nMaxFormulaLen) As Boolean
        Dim nOldPos As Integer = 0
        ' Each pass finds the earliest separator at or after nOldPos; the text before it becomes
        ' one token and the separator becomes another.
        Do
            Dim nNewPos As Integer = nMaxFormulaLen
            '搜尋 CheckReplaceChar 中的字符
            For Each pChar As Char In _CheckReplaceChar
                Dim p As Integer = sFormula1.IndexOf(pChar, nOldPos)
                If p >= 0 AndAlso nNewPos > p Then nNewPos = p
            Next
            'CheckReplaceChar 中無可搜到的字元
            If nNewPos = nMaxFormulaLen Then
                If nOldPos < nNewPos Then
                    nVariableCount = nVariableCount + 1
                    sVariable(nVariableCount) = sFormula1.Substring(nOldPos, nNewPos - nOldPos)
                    If Not IsNumeric(sVariable(nVariableCount)) Then nIsVariable(nVariableCount) = True
                End If
                Exit Do
            End If
            '在 CheckReplaceChar 中找到有符號字元
            If nNewPos = 0 Then '第一個字元即為有符號字元
                ' Reached only when the formula starts with a separator, since nOldPos is past 0
                ' after the first pass.
                nVariableCount = nVariableCount + 1
                sVariable(nVariableCount) = sFormula1.Chars(0)
                nOldPos = nNewPos + 1
            Else
                '找到有符號字元
                Dim sVar As String = sFormula1.Substring(nOldPos, nNewPos - nOldPos)
                ' Consecutive separators are merged into the previous token, e.g. "A*(B)" yields
                ' the tokens A, "*(", B and ")".
                If sVar.Length = 0 Then
                    sVariable(nVariableCount) = sVariable(nVariableCount) & sFormula1.Substring(nOldPos, 1)
                    nOldPos = nOldPos + 1
                Else
                    nVariableCount = nVariableCount + 1
                    sVariable(nVariableCount) = sVar
                    If Not IsNumeric(sVar) Then nIsVariable(nVariableCount) = True
                    nVariableCount = nVariableCount + 1
                    sVariable(nVariableCount) = sFormula1.Chars(nNewPos)
                    nOldPos = nNewPos + 1
                End If
            End If
        Loop
        ReDim Preserve sVariable(nVariableCount)
        ReDim Preserve sVariable(nVariableCount)
        ' Names that gSolFunc.IsInternalFunc recognises stay as written; any other name takes its
        ' dictionary value, or "0" when the key is absent.
        For i As Integer = 0 To nVariableCount
            If nIsVariable(i) Then
                If gSolFunc.IsInternalFunc(sVariable(i)) = False Then
                    If sVarDictionary.ContainsKey(sVariable(i)) Then
                        sVariable(i) = sVarDictionary(sVariable(i))
                    Else
                        sVariable(i) = "0"
                    End If
                End If
            End If
        Next
        ' Example: "A + 2*B" with {A:"5"} gives "5+2*0".
        Return Join(sVariable, "")
    End Function

    Public Function gfParenthesesOk(sText As String) As Boolean
        '檢查括號是否成對
        Dim nCount1 As Integer = 0
        Dim nCount2 As Integer = 0
        Dim nPos As Integer = 0
        Dim nPos1 As Integer
        Dim nPos2 As Integer
        Do
            nPos1 = sText.IndexOf("(", nPos)
            If nPos1 = -1 Then Exit Do
            nCount1 = nCount1 + 1
            nPos = nPos1 + 1
        Loop
        nPos = 0
        Do
            nPos2 = sText.IndexOf(")", nPos)
            If nPos2 = -1 Then Exit Do
            nCount2 = nCount2 + 1
            nPos = nPos2 + 1
        Loop

        ' Compares counts only, so ")(" passes and an empty string returns True.
        Return nCount1 = nCount2

    End Function


    Public Function gfIsPipeText(Text As String) As Boolean
        If Text.Length < 2 Then Return False
        ' True when the first two characters form one of the listed codes, e.g. "C-01". The
        ' second-character test rejects pairs that span a comma, such as ",D". Matching is
        ' case-sensitive.
        If "C-,D-,E-,H-,K-,M-,R-,S-,T-,U-,Y-,X-".Contains(Text.Substring(0, 2)) AndAlso Text.Substring(1, 1) = "-" Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
End Namespace
