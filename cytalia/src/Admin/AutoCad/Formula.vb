' Turns free window text into a horizontal and vertical size pair, stores decimal-place settings
' for each discipline, and cleans formula strings. Size text passes from ParseWordList to
' ConvertWindowText to GetHoriVertByWindowText. Numeric runs are pulled out, scaled, joined with
' "*" and split again into Hori and Vert. Decimal settings live in the VB application settings
' store under "SOLNETAPI"/"DecConfig", and a stored option number chooses which discipline's count
' GetDecCurrent returns. GetFormulaText splits text into tokens with GetParse and replaces with
' zero any token that is not a number, an operator or, optionally, a known function name.
Imports cytalia.Sol
Imports System.Text

Namespace Admin.AutoCad
Friend Class Formula

    Public Shared Function GetHoriVertByWindowText(WindowString As String) As [Structure].HoriVert
        Dim Converted As String = ConvertWindowText(WindowString)

        ' Input with no digits or dots yields Nothing rather than a zero-sized pair.
        If String.IsNullOrEmpty(Converted) Then Return Nothing

        Dim ConvertedArray() As String = Converted.Split("*")

        ' A single number fills Hori only, and any tokens after the second are ignored.
        If ConvertedArray.Length = 1 Then
            Return New [Structure].HoriVert With {.Hori = CDbl(ConvertedArray(0)), .Vert = 0}
        Else
            Return New [Structure].HoriVert With {.Hori = CDbl(ConvertedArray(0)), .Vert = CDbl(ConvertedArray(1))}
        End If
    End Function

    Public Shared Function ConvertWindowText(WindowString As String) As String

        Dim iNomber As List(Of String) = ParseWordList(WindowString)

        If iNomber.Count = 0 Then Return String.Empty


        ' If any token already has a dot, the values are kept as they are; otherwise all are
        ' divided by 1000, so "1200 x 800" becomes "1.2*0.8".
        Dim Divisor As Decimal = If(Contains(iNomber, "."), 1D, 1000D)

        For index As Integer = 0 To iNomber.Count - 1
            ' The round trip through Double, CStr and Decimal.Parse gives the shortest text form;
            ' a token such as "." or "1.2.3" makes CDbl throw.
            iNomber(index) = Decimal.Parse(CStr(CDbl(iNomber(index)) / Convert.ToDouble(Divisor))).ToString()
        Next

        Return Join(iNomber.ToArray(), "*")
    End Function

    Private Shared Function Contains(TextList As List(Of String), FindText As String) As Boolean
        ' Returns True as soon as any token contains a dot.
        For Each txt In TextList
            If txt.Contains(".") Then Return True
        Next

        Return False
    End Function

    Private Shared Function ParseWordList(Expr As String) As List(Of String)
        Dim arrLen As Long, arrInd As Long = -1
        Dim ch As Char
        Dim wordList As New List(Of String)
        Dim Sb As New StringBuilder
        Dim WorkStr As String

        ' Commas are removed first so thousands separators stay inside one number: "W1,200xH800"
        ' gives 1200 and 800.
        WorkStr = Expr.Replace(",", "")
        arrLen = WorkStr.Length - 1
        Do While arrInd < arrLen
            arrInd = arrInd + 1
            ch = WorkStr.Chars(CInt(arrInd))
            If IsNumber(ch) Then
                ' Collects the whole run of digits and dots, and the bounds check stops it at the
                ' end of the string.
                Do While IsNumber(ch)
                    Sb.Append(ch)
                    arrInd = arrInd + 1
                    If arrInd > arrLen Then Exit Do
                    ch = WorkStr.Chars(CInt(arrInd))
                Loop
                ' Steps back one so the outer loop's increment revisits the character that ended
                ' the run.
                arrInd = arrInd - 1
                wordList.Add(Sb.ToString())
                Sb.Length = 0
            End If
        Loop

        Return wordList
    End Function

    Private Shared Function IsNumber(Expr As Char) As Boolean
        ' Char.IsDigit also accepts other Unicode decimal digits.
        Return Char.IsDigit(Expr) OrElse CStr(Expr) = "."
    End Function


    Public Shared Function GetDecCurrentOption() As Integer
        ' CInt throws if the stored text is not numeric.
        Return CInt(GetSetting("SOLNETAPI", "DecConfig", "CurrentDecOption", "0"))
    End Function

    Public Shared Sub SetDecCurrentOption(DecOption As Integer)
        SaveSetting("SOLNETAPI", "DecConfig", "CurrentDecOption", DecOption.ToString)
    End Sub

    Public Shared Function GetDecCurrent() As Integer
        Dim Dec As Integer
        ' Values 1, 2 and 3 select architecture, equipment and electric; any other stored value,
        ' including the default 0, falls back to standard.
        Select Case GetDecCurrentOption()
            Case 1
                Dec = GetDecArchitecture()
            Case 2
                Dec = GetDecEquipment()
            Case 3
                Dec = GetDecElectric()
            Case Else
                Dec = GetDecStandard()
        End Select
        Return Dec
    End Function
    Public Shared Function GetDecStandard() As Integer
        Return GetDecCheckMaxValue(CInt(GetSetting("SOLNETAPI", "DecConfig", "Standard", "4")))
    End Function
    Public Shared Function GetDecArchitecture() As Integer
        Return GetDecCheckMaxValue(CInt(GetSetting("SOLNETAPI", "DecConfig", "Architecture", "3")))
    End Function
    Public Shared Function GetDecEquipment() As Integer
        Return GetDecCheckMaxValue(CInt(GetSetting("SOLNETAPI", "DecConfig", "Equipment", "1")))
    End Function
    Public Shared Function GetDecElectric() As Integer
        Return GetDecCheckMaxValue(CInt(GetSetting("SOLNETAPI", "DecConfig", "Electric", "1")))
    End Function

    ''' <summary>
    ''' Passes the value through unchanged, and every decimal getter and setter calls it.
    ''' </summary>
    Private Shared Function GetDecCheckMaxValue(Dec As Integer) As Integer
        Return Dec
    End Function

    Public Shared Sub SetDecStandard(Dec As Integer)
        Dim [Decimal] As Integer = GetDecCheckMaxValue(Dec)
        SaveSetting("SOLNETAPI", "DecConfig", "Standard", [Decimal].ToString)
    End Sub
    Public Shared Sub SetDecArchitecture(Dec As Integer)
        Dim [Decimal] As Integer = GetDecCheckMaxValue(Dec)
        SaveSetting("SOLNETAPI", "DecConfig", "Architecture", [Decimal].ToString)
    End Sub
    Public Shared Sub SetDecEquipment(Dec As Integer)
        Dim [Decimal] As Integer = GetDecCheckMaxValue(Dec)
        SaveSetting("SOLNETAPI", "DecConfig", "Equipment", [Decimal].ToString)
    End Sub
    Public Shared Sub SetDecElectric(Dec As Integer)
        Dim [Decimal] As Integer = GetDecCheckMaxValue(Dec)
        SaveSetting("SOLNETAPI", "DecConfig", "Electric", [Decimal].ToString)
    End Sub
    Public Shared Function GetParse(Criterion As String, ParceKeys As Char()) As List(Of String)

        Try
            Dim Parse As New List(Of String)

            Dim Len As Integer = Criterion.Length ' //  tamanho maximo da string
            Dim Ini As Integer = 0

            ' Each pass finds the earliest key at or after Ini and adds the text before it and the
            ' key as separate tokens, so "(a+2)" gives "(", "a", "+", "2", ")".
            Do While True
                Dim Fim As Integer = Len

                For Each k As Char In ParceKeys
                    Dim p As Integer = Criterion.IndexOf(k, Ini)
                    If p >= 0 AndAlso Fim > p Then
                        Fim = p
                    End If
                Next k

                ' When no key remains, the tail is added if it is not empty and the loop ends; an
                ' empty Criterion exits here before Criterion(0) is read.
                If Fim = Len Then
                    If Ini < Fim Then
                        Dim item As String = Criterion.Substring(Ini, Fim - Ini) '//  adiciona ultimo item (depois da ultima chave)
                        Parse.Add(item)
                    End If
                    Exit Do
                End If

                ' This can only happen while Ini is 0, since later searches start past index 0.
                If Fim = 0 Then ' //  primeiro caractere eh chave
                    Parse.Add(CStr(Criterion(0)))
                    Ini = Fim + 1
                Else
                    Dim item As String = Criterion.Substring(Ini, Fim - Ini)
                    ' A key directly at Ini, such as the second of two adjacent keys, is added
                    ' alone; Fim equals Ini here, so Ini + 1 moves past it.
                    If item.Length = 0 Then ' //  chave adiconada com espaco na frente
                        Parse.Add(CStr(Criterion(Fim)))
                        Ini = Ini + 1
                    Else ' //  adiciona item e a chave
                        Parse.Add(item)
                        Parse.Add(CStr(Criterion(Fim)))
                        Ini = Fim + 1
                    End If
                End If
            Loop

            Return Parse
        Catch ex As Exception
            Return New List(Of String)
        End Try

    End Function

    Public Shared Function GetFormulaText(Criterion As String, UseFunc As Boolean) As String
        ' Both parentheses and the four arithmetic operators are split out as separate tokens.
        Dim OpsList As Char() = CType("()+-*/", Char())
        Dim StringParse As List(Of String) = GetParse(Criterion, OpsList)
        Dim Parse As New List(Of String)

        For Each Param As String In StringParse
            Dim Flag As Boolean = False
            If UseFunc Then
                ' With UseFunc, a token that is neither a number nor an operator survives only if
                ' it is a key of SolGlobal.gCalc.Functions.
                If IsNumeric(Param) OrElse (Param.Length = 1 AndAlso OpsList.Contains(CChar(Param))) Then
                    Flag = True
                Else
                    Flag = SolGlobal.gCalc.Functions.ContainsKey(Param)
                End If
            Else
                If IsNumeric(Param) OrElse (Param.Length = 1 AndAlso OpsList.Contains(CChar(Param))) Then
                    Flag = True
                Else
                    Flag = False
                End If
            End If

            If Flag Then
                Parse.Add(Param)
            Else
                ' Unknown tokens become "0", so "2*abc+1" without UseFunc gives "2*0+1".
                Parse.Add("0")
            End If
        Next

        ' Tokens are joined back together with no separator between them.
        Return String.Join(String.Empty, Parse.ToArray)
    End Function

End Class
End Namespace
