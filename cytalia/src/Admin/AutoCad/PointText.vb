' Wraps a DBText together with its position rounded to whole units. GetPointTexts collects such
' texts from a selection set, either directly or from inside block references. It then arranges
' them into a 2D grid indexed by their distinct rounded positions. Columns run in ascending X and
' rows in descending Y, so cell (0,0) holds the top-left text. Cells with no text stay Nothing.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad

Namespace Admin.AutoCad

Public Class PointText

    ''' <summary>
    ''' Number of decimal places to round to. With zero, each coordinate is rounded to a whole
    ''' number, and halves go away from zero (2.5 becomes 3, -2.5 becomes -3).
    ''' </summary>
    Private Const Tolerance As Integer = 0

    Public Text As DBText
    Private _ObjectId As ObjectId
    Private _TextString As String
    Private _X As Double
    Private _Y As Double

    Public ReadOnly Property [ObjectId] As ObjectId
        Get
            Return _ObjectId
        End Get
    End Property

    Public Property TextString As String
        Get
            Return _TextString
        End Get
        Set(ByVal value As String)
            _TextString = value
        End Set
    End Property

    Public ReadOnly Property X As Double
        Get
            Return _X
        End Get
    End Property

    Public ReadOnly Property Y As Double
        Get
            Return _Y
        End Get
    End Property

    Public Sub New(ByVal Text As DBText)
        Me.Text = Text
        Me._ObjectId = Text.ObjectId
        Me.TextString = Text.TextString
        ' Non-default justification anchors the text at AlignmentPoint, so X is taken from there.
        ' Y always comes from Position.
        If Text.IsDefaultAlignment Then
            _X = Math.Round(Text.Position.X, Tolerance, MidpointRounding.AwayFromZero)
        Else
            _X = Math.Round(Text.AlignmentPoint.X, Tolerance, MidpointRounding.AwayFromZero)
        End If
        _Y = Math.Round(Text.Position.Y, Tolerance, MidpointRounding.AwayFromZero)
    End Sub

    Public Sub New(ByVal Text As DBText, ByVal BasePoint As Point3d)
        Me.Text = Text
        Me._ObjectId = Text.ObjectId
        Me.TextString = Text.TextString
        If Text.IsDefaultAlignment Then
            _X = Math.Round(Text.Position.X, Tolerance, MidpointRounding.AwayFromZero)
        Else
            _X = Math.Round(Text.AlignmentPoint.X, Tolerance, MidpointRounding.AwayFromZero)
        End If
        _Y = Math.Round(Text.Position.Y, Tolerance, MidpointRounding.AwayFromZero)
        ' The text and the base point are rounded separately before adding, so X 1.4 with base 2.4
        ' gives 1 + 2 = 3 rather than the rounded sum of 4.
        _X += Math.Round(BasePoint.X, Tolerance, MidpointRounding.AwayFromZero)
        _Y += Math.Round(BasePoint.Y, Tolerance, MidpointRounding.AwayFromZero)
    End Sub

    Public Shared Function GetPointTexts(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As PointText(,)

        Dim List_Text As New List(Of PointText)

        For Each Sel As SelectedObject In Sels

            ' Opened only to test its type. The matching branch then reads it again in its own
            ' type.
            Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)

            Select Case True

                Case TypeOf (Entity) Is DBText

                    Dim Text As DBText = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)

                    ' Empty and whitespace-only texts are left out, so they take no row or column.
                    If Text.TextString IsNot Nothing AndAlso Text.TextString.Trim.Length <> 0 Then
                        List_Text.Add(New PointText(Text))
                    End If

                Case TypeOf (Entity) Is BlockReference

                    ' Texts inside blocks come back already wrapped as PointText objects.
                    Dim List As List(Of PointText) = Common.AutoCad.Block.GetPointTextList(Trans, Entity)

                    If List.Count <> 0 Then
                        List_Text.AddRange(List)
                    End If

            End Select

        Next

        ' Used first as sets of distinct rounded coordinates and later reused as maps from each
        ' coordinate to its index. Because values are rounded, 0.6 and 1.4 both give 1 and share a
        ' column.
        Dim Dictionary_X As New Dictionary(Of Double, Integer)
        Dim Dictionary_Y As New Dictionary(Of Double, Integer)

        For Each Text As PointText In List_Text

            If Not Dictionary_X.ContainsKey(Text.X) Then
                Dictionary_X.Add(Text.X, 0)
            End If

            If Not Dictionary_Y.ContainsKey(Text.Y) Then
                Dictionary_Y.Add(Text.Y, 0)
            End If

        Next

        '排序後為index

        If Dictionary_X.Count < 1 OrElse Dictionary_Y.Count < 1 Then
            ' Nothing is returned when the selection yields no usable text.
            Return Nothing
        End If

        Dim Maxs As Integer = Dictionary_X.Count - 1
        Dim Mays As Integer = Dictionary_Y.Count - 1

        Dim Array_X(Maxs) As Double
        Dim Array_Y(Mays) As Double

        Dictionary_X.Keys.CopyTo(Array_X, 0)
        Dictionary_Y.Keys.CopyTo(Array_Y, 0)

        System.Array.Sort(Array_X, Function(A As Double, B As Double) A.CompareTo(B))
        ' Negating the comparison sorts Y in descending order. For example, Y values 10, 30, 20
        ' become 30, 20, 10, taking rows 0, 1 and 2.
        System.Array.Sort(Array_Y, Function(A As Double, B As Double) 0 - A.CompareTo(B))

        Dictionary_X.Clear()
        Dictionary_Y.Clear()

        For i As Integer = 0 To Maxs
            Dictionary_X.Add(Array_X(i), i)
        Next

        For i As Integer = 0 To Mays
            Dictionary_Y.Add(Array_Y(i), i)
        Next

        ' Sized by the distinct X and Y counts, so one text per cell is only possible when no two
        ' texts share a rounded position.
        Dim Array(Maxs, Mays) As PointText

        For i As Integer = 0 To List_Text.Count - 1

            Dim Text As PointText = List_Text(i)

            Dim IndexX As Integer = Dictionary_X(Text.X)
            Dim IndexY As Integer = Dictionary_Y(Text.Y)

            ' When two texts round to the same X and Y, the one later in the list overwrites the
            ' earlier one.
            Array(IndexX, IndexY) = Text

        Next

        Return Array

    End Function

End Class

End Namespace
