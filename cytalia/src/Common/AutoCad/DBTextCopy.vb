' Builds a plain-text table from the single-line text entities in an AutoCAD selection set. Each
' distinct X position becomes a column, and each distinct Y position becomes a row. Both public
' functions follow the same path: read each selected object in the caller's transaction and keep
' only DBText. Then sort the unique coordinates so every text gets a (column, row) cell, and print
' the grid row by row. One function separates cells with a caller-supplied delimiter, and the
' other pads columns with spaces. Texts fall in the same row or column only when their coordinates
' are exactly equal as Doubles.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Sol
Imports System.Text

Namespace Common.AutoCad
    Public Class DBTextCopy
        ''' <summary>
        ''' X takes the alignment point for texts that are not default-aligned, so right- or
        ''' centre-aligned texts share a column when their alignment points line up.
        ''' </summary>
        Private Structure _TEXTSTRU
            Dim Text As String
            Dim TextAlign As Short
            Dim X As Double
            Dim Y As Double
        End Structure

        Private Structure _EXCELTEXTSTRU
            Dim Text As String
            Dim TextAlign As Short
        End Structure

        ''' <summary>
        ''' Rows are joined with CRLF and cells with Delimiter, with no trailing delimiter or line
        ''' break, and an empty string is returned when no DBText is selected. Example: "A" at
        ''' (0,10), "B" at (5,10) and "C" at (0,0) with "," give "A,B", a line break, then "C,".
        ''' </summary>
        Public Function GetTextByDelimiter(ByVal Trans As Transaction, _
                                           ByVal Sels As SelectionSet, _
                                           ByVal Delimiter As String) As String


            Dim TextList As New List(Of _TEXTSTRU)

            For Each Sel As SelectedObject In Sels
                ' The object is opened read-only in the caller's transaction, so the caller must
                ' keep that transaction open for the whole call.
                Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)

                ' Any other entity type, MText included, is skipped.
                If TypeOf Ent Is DBText Then
                    With CType(Ent, DBText)
                        Dim R As New _TEXTSTRU

                        R.Text = .TextString
                        If .IsDefaultAlignment Then
                            R.X = .Position.X
                        Else
                            R.X = .AlignmentPoint.X
                        End If
                        ' Y always comes from Position, whatever the alignment.
                        R.Y = .Position.Y
                        TextList.Add(R)
                    End With
                End If
            Next

            If TextList.Count = 0 Then Return ""

            ' These dictionaries first collect the distinct coordinates and are later refilled to
            ' map each coordinate to its sorted index.
            Dim XDict As New Dictionary(Of Double, Integer)
            Dim YDict As New Dictionary(Of Double, Integer)

            For Each R As _TEXTSTRU In TextList
                If XDict.ContainsKey(R.X) = False Then
                    XDict.Add(R.X, 0)
                End If
                If YDict.ContainsKey(R.Y) = False Then
                    YDict.Add(R.Y, 0)
                End If
            Next

            Dim IX As Integer = XDict.Count - 1
            Dim IY As Integer = YDict.Count - 1

            Dim X(IX) As Double
            Dim Y(IY) As Double
            Dim XOrder As Integer
            Dim YOrder As Integer

            XDict.Keys.CopyTo(X, 0)
            YDict.Keys.CopyTo(Y, 0)

            Array.Sort(Of Double)(X, Function(A As Double, B As Double) A.CompareTo(B))
            ' Y is sorted in descending order because drawing Y grows upward, so row 0 is the
            ' topmost line of text.
            Array.Sort(Of Double)(Y, Function(A As Double, B As Double) -A.CompareTo(B))

            XDict.Clear()
            YDict.Clear()

            For i As Integer = 0 To IX
                XDict.Add(X(i), i)
            Next

            For i As Integer = 0 To IY
                YDict.Add(Y(i), i)
            Next

            ' The grid is indexed (column, row). A cell with no text stays Nothing and appends
            ' nothing. When two texts share the exact same point, the later one in the selection
            ' overwrites the earlier.
            Dim HText(IX, IY) As String

            For Each R As _TEXTSTRU In TextList
                XOrder = XDict.Item(R.X)
                YOrder = YDict.Item(R.Y)

                HText(XOrder, YOrder) = R.Text

            Next

            Dim SB As New StringBuilder

            For j As Integer = 0 To IY
                For i As Integer = 0 To IX
                    SB.Append(HText(i, j))
                    If i <> IX Then
                        SB.Append(Delimiter)
                    End If

                Next
                If j <> IY Then
                    SB.Append(vbCrLf)
                End If
            Next

            Return SB.ToString
        End Function

        ''' <summary>
        ''' Builds the same grid as GetTextByDelimiter but aligns columns with spaces, and returns
        ''' an empty string when no DBText is selected.
        ''' </summary>
        Public Function GetTextByFixedLength(ByVal Trans As Transaction, _
                                             ByVal Sels As SelectionSet) As String

            Dim TextList As New List(Of _TEXTSTRU)

            For Each Sel As SelectedObject In Sels
                Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)

                If TypeOf Ent Is DBText Then
                    With CType(Ent, DBText)
                        Dim R As New _TEXTSTRU

                        R.Text = .TextString
                        If .IsDefaultAlignment Then
                            R.X = .Position.X
                        Else
                            R.X = .AlignmentPoint.X
                        End If
                        R.Y = .Position.Y
                        TextList.Add(R)
                    End With
                End If
            Next

            If TextList.Count = 0 Then Return ""

            Dim XDict As New Dictionary(Of Double, Integer)
            Dim YDict As New Dictionary(Of Double, Integer)

            For Each R As _TEXTSTRU In TextList
                If XDict.ContainsKey(R.X) = False Then
                    XDict.Add(R.X, 0)
                End If
                If YDict.ContainsKey(R.Y) = False Then
                    YDict.Add(R.Y, 0)
                End If
            Next

            Dim IX As Integer = XDict.Count - 1
            Dim IY As Integer = YDict.Count - 1

            Dim X(IX) As Double
            Dim Y(IY) As Double
            Dim XOrder As Integer
            Dim YOrder As Integer

            XDict.Keys.CopyTo(X, 0)
            YDict.Keys.CopyTo(Y, 0)

            Array.Sort(Of Double)(X, Function(A As Double, B As Double) A.CompareTo(B))
            Array.Sort(Of Double)(Y, Function(A As Double, B As Double) -A.CompareTo(B))

            XDict.Clear()
            YDict.Clear()

            For i As Integer = 0 To IX
                XDict.Add(X(i), i)
            Next

            For i As Integer = 0 To IY
                YDict.Add(Y(i), i)
            Next

            Dim HText(IX, IY) As String

            For Each R As _TEXTSTRU In TextList
                XOrder = XDict.Item(R.X)
                YOrder = YDict.Item(R.Y)

                HText(XOrder, YOrder) = R.Text

            Next

            ' LenX holds each column's width: the largest gfLenH value among its cells.
            Dim LenX(IX) As Integer

            For i As Integer = 0 To IX
                For j As Integer = 0 To IY
                    Dim L As Integer = Prinevik.PrinevikGeneral.gfLenH(HText(i, j))
                    If LenX(i) < L Then LenX(i) = L
                Next
                ' Every column except the last gets one extra space as a separator. Example: cells
                ' "AB" and "C" give width 3.
                If i <> IX Then LenX(i) += 1
            Next

            Dim SB As New StringBuilder

            For j As Integer = 0 To IY
                For i As Integer = 0 To IX
                    Dim TL As Integer = LenX(i)
                    Dim HT As String = HText(i, j)
                    ' Each cell is padded to its column width, including the last column, so
                    ' shorter rows end with trailing spaces.
                    SB.Append(HT + StrDup(TL - Prinevik.PrinevikGeneral.gfLenH(HT), " "))
                Next
                If j <> IY Then
                    SB.Append(vbCrLf)
                End If
            Next

            Return SB.ToString
        End Function

    End Class
End Namespace
