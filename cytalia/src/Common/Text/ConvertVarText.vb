' Pulls either a name-like token or numeric values out of a short text. GetVarNameOrValue first
' tries GetVarName. If that yields nothing, GetVarValue splits the text into digit runs, letter
' runs and single symbols through SplitNumberAndString.GetArray and collects the numeric elements,
' using the lookup tables filled in the constructor to drop or pair them. Text containing "@" goes
' instead to GetArrobaValue, which keeps only numbers that follow an "@".
Namespace Common.Text

Public Class ConvertVarText

    Private VarAlphaDict As Dictionary(Of Char, Boolean)
    ''' <summary>
    ''' A number whose previous element is one of these keys is dropped by GetVarValue; the lookup
    ''' is case-sensitive, so each case variant is listed.
    ''' </summary>
    Private ExcludeStringDict As Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Separators that, placed between two numbers, make GetVarValue return just that pair.
    ''' </summary>
    Private SizeDict As Dictionary(Of String, Boolean)

    Public Sub New()
        VarAlphaDict = New Dictionary(Of Char, Boolean)
        VarAlphaDict.Add("c"c, True)
        VarAlphaDict.Add("C"c, True)
        VarAlphaDict.Add("b"c, True)
        VarAlphaDict.Add("B"c, True)
        VarAlphaDict.Add("g"c, True)
        VarAlphaDict.Add("G"c, True)
        VarAlphaDict.Add("s"c, True)
        VarAlphaDict.Add("S"c, True)
        ExcludeStringDict = New Dictionary(Of String, Boolean)
        ExcludeStringDict.Add("hd", True)
        ExcludeStringDict.Add("hD", True)
        ExcludeStringDict.Add("Hd", True)
        ExcludeStringDict.Add("HD", True)
        ExcludeStringDict.Add("sd", True)
        ExcludeStringDict.Add("sD", True)
        ExcludeStringDict.Add("Sd", True)
        ExcludeStringDict.Add("SD", True)
        ExcludeStringDict.Add("d", True)
        ExcludeStringDict.Add("D", True)

        SizeDict = New Dictionary(Of String, Boolean)
        SizeDict.Add("x", True)
        SizeDict.Add("X", True)
        SizeDict.Add("*", True)
        SizeDict.Add("-", True)
    End Sub

    ''' <summary>
    ''' "ab12" comes back as the name "ab12". "12" is rejected as a name, so the value path returns
    ''' "12".
    ''' </summary>
    Public Function GetVarNameOrValue(Text As String) As String
        Text = If(Text, "").Trim
        Dim Name As String = GetVarName(Text)
        If Name.Length > 0 Then Return Name
        Return GetVarValue(Text)
    End Function

    Private Function GetVarName(Text As String) As String
        ' Single characters never count as names, and neither does text with an inner space.
        If Text.Length < 2 Then Return ""
        If Text.Contains(" ") Then Return ""
        For Each c In Text
            ' Char.IsNumber accepts any Unicode numeric character, while letters must be ASCII.
            If Char.IsNumber(c) Then Continue For
            Select Case c
                Case "a"c To "z"c, "A"c To "Z"c
                    Continue For
                Case Else
                    Return ""
            End Select
        Next
        ' An all-digit text passes the character loop, so text the IsNumeric function accepts is
        ' rejected here.
        If IsNumeric(Text) Then Return ""
        Return Text
    End Function

    Public Function IsVarName(Text As String) As Boolean
        Text = If(Text, "").Trim
        Return GetVarName(Text).Length > 0
    End Function

    Private Function GetVarValue(Text As String) As String
        Text = If(Text, "").Trim
        If Text.Length = 0 Then Return ""
        If Text.Contains("@") Then Return GetArrobaValue(Text)

        Dim Elem() As String = Common.Text.SplitNumberAndString.GetArray(Text)
        If Elem Is Nothing Then Return ""

        Dim LastIndex As Integer = Elem.Length - 1
        Dim PrevValue As String = ""
        Dim ValueList As New List(Of String)
        Dim NextValue As String
        Dim CurrValue As String

        For i As Integer = 0 To LastIndex
            NextValue = If(i < LastIndex, Elem(i + 1), "")
            CurrValue = Elem(i)

            ' For "10x20" the elements are "10", "x", "20", and this returns "10 20" at once,
            ' ignoring any later numbers.
            If SizeDict.ContainsKey(CurrValue) AndAlso
               Me.IsNumber(PrevValue) AndAlso
               Me.IsNumber(NextValue) Then
                Return PrevValue & " " & NextValue
            End If

            ' Numbers right after "(" or right before ")" are skipped. For "d5 7" the elements are
            ' "d", "5", "7": "5" follows "d" and is dropped, so the result is "7". A decimal point
            ' is its own element, so "1.5" yields "1 5".
            If Me.IsNumber(CurrValue) AndAlso
                PrevValue <> "(" AndAlso
                NextValue <> ")" AndAlso
                Not ExcludeStringDict.ContainsKey(PrevValue) Then
                ValueList.Add(CurrValue)
            End If

            PrevValue = CurrValue
        Next

        If ValueList.Count = 0 Then Return ""

        Return Join(ValueList.ToArray, " ")

    End Function

    Private Function GetArrobaValue(Text As String) As String
        Dim Elem() As String = Common.Text.SplitNumberAndString.GetArray(Text)
        If Elem Is Nothing Then Return ""
        Dim LastIndex As Integer = Elem.Length - 1
        Dim PrevValue As String = ""
        Dim ValueList As New List(Of String)
        Dim NextValue As String
        Dim CurrValue As String
        For i As Integer = 0 To LastIndex
            NextValue = If(i < LastIndex, Elem(i + 1), "")
            CurrValue = Elem(i)
            If Me.IsNumber(CurrValue) AndAlso
                PrevValue <> "(" AndAlso
                NextValue <> ")" AndAlso
                PrevValue = "@" Then
                ValueList.Add(CurrValue)
            End If
            PrevValue = CurrValue
        Next
        If ValueList.Count = 0 Then Return ""
        Return Join(ValueList.ToArray, " ")
    End Function

    ''' <summary>
    ''' Rejects text containing parentheses even when IsNumeric accepts it; the empty PrevValue at
    ''' the start therefore never counts as a number.
    ''' </summary>
    Private Function IsNumber(Text As String) As Boolean
        If Not IsNumeric(Text) Then Return False
        Return Not Text.Contains("(") AndAlso Not Text.Contains(")")
    End Function

End Class

End Namespace
