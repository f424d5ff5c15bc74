' Holds the pieces that turn drawn boxes and item formulas into quantities. SanKindFormulaBox
' keeps a polyline's extents, collects DBText entities whose insertion points fall inside it, and
' takes a 2D text table whose first cell names it. SanListOneLevelUp multiplies a formula by its
' parent, joins repeated codes with '+', and evaluates each code's joined text into a rounded Qty
' on a SolItemSet. SanSikUtil.TrimPlus rewrites a plain sum so that repeated terms appear once,
' multiplied by their count.
Imports cytalia.Sol

Namespace Admin.MainSanUtil

    Friend Class SanKindFormulaBox

        Private _Position As Autodesk.AutoCAD.Geometry.Point3d
        Private _MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Private _MaxPoint As Autodesk.AutoCAD.Geometry.Point3d
        Private _TextList As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
        Private _SanKindName As String
        Private _Data As AutoCad.PositionTextSolProp(,)

        Public ReadOnly Property Position As Autodesk.AutoCAD.Geometry.Point3d
            Get
                Return _Position
            End Get
        End Property
        Public ReadOnly Property MinPoint As Autodesk.AutoCAD.Geometry.Point3d
            Get
                Return _MinPoint
            End Get
        End Property

        Public ReadOnly Property MaxPoint As Autodesk.AutoCAD.Geometry.Point3d
            Get
                Return _MaxPoint
            End Get
        End Property

        Public ReadOnly Property TextList As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
            Get
                Return _TextList
            End Get
        End Property

        Public ReadOnly Property SanKindName As String
            Get
                Return _SanKindName
            End Get
        End Property

        Public ReadOnly Property Data As AutoCad.PositionTextSolProp(,)
            Get
                Return _Data
            End Get
        End Property

        ''' <summary>
        ''' Leaves all three points at the Point3d default (0,0,0), so a box made this way contains
        ''' only text placed exactly at X=0, Y=0.
        ''' </summary>
        Public Sub New()
            _TextList = New List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
            _SanKindName = String.Empty
        End Sub

        Public Sub New(ByVal PLine As Autodesk.AutoCAD.DatabaseServices.Polyline)
            Me.New()
            _MinPoint = PLine.GeometricExtents.MinPoint
            _MaxPoint = PLine.GeometricExtents.MaxPoint
            ' Takes X and Z from the minimum corner and Y from the maximum, giving the upper-left
            ' corner; extents (10,5,0)-(40,20,0) give Position (10,20,0).
            _Position = New Autodesk.AutoCAD.Geometry.Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
        End Sub

        ''' <summary>
        ''' Passing Nothing clears Data but keeps the previous SanKindName.
        ''' </summary>
        Public Sub SetTextData(ByVal Data As AutoCad.PositionTextSolProp(,))
            _Data = Data
            If Data IsNot Nothing Then
                _SanKindName = Data(0, 0).TextString
            End If
        End Sub

        Public Sub AddText(ByVal Text As Autodesk.AutoCAD.DatabaseServices.DBText)
            _TextList.Add(Text)
        End Sub

        Public Sub AddTextList(ByVal TextList As List(Of Autodesk.AutoCAD.DatabaseServices.DBText))
            _TextList.AddRange(TextList)
        End Sub

        ''' <summary>
        ''' Tests only X and Y, inclusive on every edge, so Z is ignored; with extents
        ''' (10,5)-(40,20), a text at (40,5) is inside and one at (40.1,5) is not.
        ''' </summary>
        Public Function Contains(ByVal Text As Autodesk.AutoCAD.DatabaseServices.DBText) As Boolean
            Dim Point As Autodesk.AutoCAD.Geometry.Point3d
            Point = Text.Position
            If MinPoint.X <= Point.X AndAlso MinPoint.Y <= Point.Y AndAlso _
                MaxPoint.X >= Point.X AndAlso MaxPoint.Y >= Point.Y Then
                Return True
            End If
            Return False
        End Function

    End Class

    Partial Friend Class SanListOneLevelUp
        Public Sub New()
        End Sub

        ''' <summary>
        ''' FormulaDict must hold an entry for every key that psSanOneLevelUpLoop puts in SanDict,
        ''' or the lookup below throws; items come back in dictionary key order.
        ''' </summary>
        Public Function GetDataList(ByVal SanCode As String) As List(Of SolItemSet)
            Dim SanList As New List(Of SolItemSet)
            Dim SanDict As New Dictionary(Of String, SolItemSet)
            Dim FormulaDict As New Dictionary(Of String, Text.StringBuilder)

            psSanOneLevelUpLoop(SanDict, FormulaDict, SanCode, "")

            For Each ItemCode As String In SanDict.Keys
                Dim Pum As SolItemSet = SanDict(ItemCode)
                Dim Qty As Decimal = Prinevik.PrinevikGeneral.gfTextCalc(FormulaDict(ItemCode).ToString, False)

                ' Rounds halves away from zero, so 1.2345 becomes 1.235, then overwrites Formula
                ' with that number, so the returned item no longer carries the expression.
                Pum.Qty = Math.Round(Qty, 3, MidpointRounding.AwayFromZero)
                Pum.Formula = Pum.Qty.ToString

                SanList.Add(Pum)
            Next

            SanDict.Clear()
            FormulaDict.Clear()

            Return SanList
        End Function

        ''' <summary>
        ''' An empty parent or "1" leaves the formula as it is; otherwise both parts are bracketed,
        ''' so "2" and "3+1" give "(2)*(3+1)".
        ''' </summary>
        Private Function SumFormula(ByVal ParentFormula As String, ByVal Formula As String) As String
            If ParentFormula.Length = 0 OrElse ParentFormula = "1" Then
                Return Formula
            Else
                Return "(" & ParentFormula & ")*(" & Formula & ")"
            End If
        End Function

        ''' <summary>
        ''' A repeated code appends "+" and the new term, so "2" followed by "(2)*(3)" yields
        ''' "2+(2)*(3)".
        ''' </summary>
        Private Sub SumFormulaDict(ByVal FormulaDict As Dictionary(Of String, System.Text.StringBuilder), ByVal Code As String, ByVal SumFormula As String)
            If FormulaDict.ContainsKey(Code) Then
                FormulaDict(Code).Append("+" & SumFormula)
                Return
            End If
            Dim SB As New System.Text.StringBuilder
            SB.Append(SumFormula)
            FormulaDict.Add(Code, SB)
        End Sub
    End Class

    Friend Class SanSikUtil

        ''' <summary>
        ''' Returns the input unchanged if it holds any listed operator or bracket, has no '+', or
        ''' if Len and gfLenH disagree. Terms equal to "0" are dropped, so "0+0" returns "".
        ''' Otherwise "2+3+2+0+2" sorts to 2,2,2,3 and becomes "(2*3)+3".
        ''' </summary>
        Public Shared Function TrimPlus(ByVal sSik As String) As String
            Dim arrSik() As String = {""}
            Dim sOne As String
            Dim iVa As Integer

            If sSik.IndexOfAny(New Char() {"^", "/", "*", "-", "[", "]", "(", ")", "!"}) > -1 Then _
                                                Return sSik
            If Len(sSik) <> gfLenH(sSik) Then Return sSik
            If InStr(sSik, "+"c) < 1 Then Return sSik
            sSik = Replace(sSik, vbCrLf, "")

            arrSik = sSik.Split("+"c)
            Dim Sik As New List(Of String)
            For Each item In arrSik
                If item <> "0" Then Sik.Add(item)
            Next
            If Sik.Count = 0 Then Return ""
            ReDim arrSik(0 To Sik.Count - 1)
            Sik.CopyTo(arrSik)
            Sik.Clear()
            If _ComparerDouble Is Nothing Then _ComparerDouble = New _Comparer_Double
            System.Array.Sort(Of String)(arrSik, _ComparerDouble)
            Dim newsik As New System.Text.StringBuilder
            Dim c2 As Integer = arrSik.Length - 1
            sOne = arrSik(0)
            iVa = 1
            ' Runs are detected by text equality, so terms merge only when they are spelled alike,
            ' even though the sort is by numeric value.
            For x As Integer = 1 To c2
                If sOne = arrSik(x) Then
                    iVa += 1
                Else
                    If iVa = 1 Then
                        newsik.Append(sOne)
                        newsik.Append("+")
                    Else
                        newsik.Append("(")
                        newsik.Append(sOne)
                        newsik.Append("*")
                        newsik.Append(iVa)
                        newsik.Append(")")
                        newsik.Append("+")
                    End If
                    iVa = 1
                End If
                sOne = arrSik(x)
            Next
            ' Flushes the last run, because the loop only writes a run when the next term differs.
            If iVa = 1 Then
                newsik.Append(sOne)
            Else
                newsik.Append("(")
                newsik.Append(sOne)
                newsik.Append("*")
                newsik.Append(iVa)
                newsik.Append(")")
            End If
            If newsik.Length > 0 AndAlso newsik(newsik.Length - 1) = "+"c Then
                newsik.Remove(newsik.Length - 1, 1)
            End If
            ' A single-group result such as "(2*2)" from "2+2" loses its outer brackets and
            ' becomes "2*2".
            If newsik.Length > 0 AndAlso IsOneParentheses(newsik.ToString) Then
                newsik.Remove(0, 1)
                newsik.Remove(newsik.Length - 1, 1)
            End If
            Return newsik.ToString
        End Function

        ''' <summary>
        ''' Rejects text with more than one bracket pair, such as "(2*3)+(4*2)", so those outer
        ''' brackets stay.
        ''' </summary>
        Private Shared Function IsOneParentheses(ByVal Text As String) As Boolean
            If Text.StartsWith("(") = False Then Return False
            If Text.EndsWith(")") = False Then Return False
            If Text.IndexOf("(") <> Text.LastIndexOf("(") Then Return False
            If Text.IndexOf(")") <> Text.LastIndexOf(")") Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Compares the Doubles that Val reads, so "10" sorts after "9", and text with no leading
        ''' number counts as 0.
        ''' </summary>
        Private Class _Comparer_Double
            Implements System.Collections.Generic.IComparer(Of String)
            Private ObjectCompare As New System.Collections.CaseInsensitiveComparer()

            Friend Sub New()
                ObjectCompare = New System.Collections.CaseInsensitiveComparer()
            End Sub

            Friend Function Compare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
                Return ObjectCompare.Compare(Val(x), Val(y))
            End Function

        End Class

        Private Shared _ComparerDouble As _Comparer_Double

    End Class


    ''' <summary>
    ''' Prop needs at least three characters, because its setter caches the third one in PropChar
    ''' and the constructor assigns through that setter.
    ''' </summary>
    Friend Class SolItemSet
        Public ItemCode As String
        Public Name As String
        Public Size As String
        Public Unit As String
        Public Qty As Decimal
        Public Formula As String
        Public Remark As String
        Public Seq As Integer
        Private _Prop As String
        Private _PropChar As Char

        Public Property Prop As String
            Get
                Return _Prop
            End Get
            Set(value As String)
                _Prop = value
                _PropChar = _Prop(2)
            End Set
        End Property

        Public ReadOnly Property PropChar As Char
            Get
                Return _PropChar
            End Get
        End Property

        Public Sub New(ByVal ItemCode As String, ByVal Name As String, ByVal Size As String, ByVal Unit As String, ByVal Qty As Decimal, ByVal Formula As String, ByVal Remark As String, ByVal Seq As Integer, ByVal Prop As String)
            Me.ItemCode = ItemCode
            Me.Name = Name
            Me.Size = Size
            Me.Unit = Unit
            Me.Qty = Qty
            Me.Formula = Formula
            Me.Remark = Remark
            Me.Seq = Seq
            Me.Prop = Prop
        End Sub

    End Class

End Namespace
