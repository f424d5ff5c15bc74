' Turns a set of axis-aligned line segments into a grid of rectangular cells. Each method sorts
' every segment into vertical or horizontal. It collects the distinct X positions of vertical
' segments and the distinct Y positions of horizontal ones, adds the outer extents and sorts them.
' It then builds one cell for each pair of neighbouring X and neighbouring Y values. GetCells
' returns a flat list tagged with row, column and layer data, while GetDBTextTable and
' GetTextTable fill a two-dimensional array and hand it, with the texts, to a table object.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Admin.AutoCad
Namespace RalriLia.Etc
Friend Class MakeTableBox
    ''' <summary>
    ''' Returns cells top row first, left to right, with 1-based Row and Col. For example, vertical
    ''' lines at X 0, 10, 30 and horizontal lines at Y 0, 5, 20 give 2 × 2 = 4 cells, and the first
    ''' spans X 0–10 and Y 5–20.
    ''' </summary>
    Public Function GetCells(LineList As List(Of SimpleLine)) As List(Of DBTextCell)
        ' The dictionaries act as sets of distinct coordinates. Keys must match exactly, so two
        ' values that differ only by rounding become separate grid lines.
        Dim X좌표 As New Dictionary(Of Double, Boolean)
        Dim Y좌표 As New Dictionary(Of Double, Boolean)

        ' X 최소 X 최대 Y 최소 Y 최대
        Dim X_Min As Double = Double.MaxValue
        Dim Y_Min As Double = Double.MaxValue
        Dim X_Max As Double = Double.MinValue
        Dim Y_Max As Double = Double.MinValue

        For Each sLine As SimpleLine In LineList
            ' A segment counts as vertical only when its Y span exceeds its X span, so equal
            ' spans, including zero-length segments, take the horizontal branch. Only Point1
            ' supplies the grid coordinate.
            If Math.Abs(sLine.Point2.X - sLine.Point1.X) < Math.Abs(sLine.Point2.Y - sLine.Point1.Y) Then ' 수직선이라면
                If X좌표.ContainsKey(sLine.Point1.X) = False Then X좌표.Add(sLine.Point1.X, True)
                ' Vertical segments set the Y extent and horizontal ones the X extent, so the
                ' outer edges of the box enter the grid even when no line lies exactly on them.
                If Y_Min > sLine.Point1.Y Then Y_Min = sLine.Point1.Y
                If Y_Min > sLine.Point2.Y Then Y_Min = sLine.Point2.Y
                If Y_Max < sLine.Point1.Y Then Y_Max = sLine.Point1.Y
                If Y_Max < sLine.Point2.Y Then Y_Max = sLine.Point2.Y
            Else ' 수평선이라면
                If Y좌표.ContainsKey(sLine.Point1.Y) = False Then Y좌표.Add(sLine.Point1.Y, True)
                If X_Min > sLine.Point1.X Then X_Min = sLine.Point1.X
                If X_Min > sLine.Point2.X Then X_Min = sLine.Point2.X
                If X_Max < sLine.Point1.X Then X_Max = sLine.Point1.X
                If X_Max < sLine.Point2.X Then X_Max = sLine.Point2.X
            End If
        Next

        ' With no vertical segment, Y_Min and Y_Max keep their starting values Double.MaxValue and
        ' Double.MinValue and are added as Y coordinates. The same holds for X when there is no
        ' horizontal segment.
        If Y좌표.ContainsKey(Y_Min) = False Then Y좌표.Add(Y_Min, True)
        If Y좌표.ContainsKey(Y_Max) = False Then Y좌표.Add(Y_Max, True)
        If X좌표.ContainsKey(X_Min) = False Then X좌표.Add(X_Min, True)
        If X좌표.ContainsKey(X_Max) = False Then X좌표.Add(X_Max, True)

        Dim X좌표Col As New List(Of Double)
        Dim Y좌표Col As New List(Of Double)

        X좌표Col.AddRange(X좌표.Keys)
        Y좌표Col.AddRange(Y좌표.Keys)

        X좌표.Clear()
        Y좌표.Clear()

        X좌표Col.Sort()
        Y좌표Col.Sort()

        ' Reversing puts the largest Y first, so row 1 is the top band.
        Y좌표Col.Reverse()

        Dim sCells As New List(Of DBTextCell)
        For y As Integer = 1 To Y좌표Col.Count - 1
            Dim Top As Double = Y좌표Col(y - 1)
            Dim Bottom As Double = Y좌표Col(y)
            For x As Integer = 1 To X좌표Col.Count - 1
                Dim Left As Double = X좌표Col(x - 1)
                Dim Right As Double = X좌표Col(x)
                Dim sCell As New DBTextCell(New Point3d(Left, Bottom, 0), New Point3d(Right, Top, 0))
                sCell.Row = y
                sCell.Col = x

                ' Row 1 column 1 gives 10, and row 2 column 3 gives 22. The numbers stay distinct
                ' only up to 10 columns: row 1 column 11 and row 2 column 1 both give 20. The same
                ' number picks both the layer name and the colour index.
                Dim SolNum As Integer = y * 10 + x - 1
                Dim LayerName As String = Layer.GetSolTypeLayerNameByNumber(SolNum)
                Dim LayerColorIndex As Integer = Layer.GetLayerColorIndexByMod6(SolNum)

                sCell.LayerName = LayerName
                sCell.LayerColorIndex = LayerColorIndex


                sCells.Add(sCell)
            Next
        Next

        Return sCells
    End Function

    ''' <summary>
    ''' Builds the same grid without reversing Y, so array index 0 in the first dimension is the
    ''' bottom band. nRow counts X intervals and nCol counts Y intervals. For example, 3 distinct X
    ''' and 4 distinct Y values give a 3 × 2 array indexed (Y band, X band).
    ''' </summary>
    Public Function GetDBTextTable(LineList As List(Of SimpleLine), TextList As List(Of DBText)) As DBTextTable
        Dim X좌표 As New Dictionary(Of Double, Boolean)
        Dim Y좌표 As New Dictionary(Of Double, Boolean)

        ' X 최소 X 최대 Y 최소 Y 최대
        Dim X_Min As Double = Double.MaxValue
        Dim Y_Min As Double = Double.MaxValue
        Dim X_Max As Double = Double.MinValue
        Dim Y_Max As Double = Double.MinValue

        For Each sLine As SimpleLine In LineList
            If Math.Abs(sLine.Point2.X - sLine.Point1.X) < Math.Abs(sLine.Point2.Y - sLine.Point1.Y) Then ' 수직선이라면
                If X좌표.ContainsKey(sLine.Point1.X) = False Then X좌표.Add(sLine.Point1.X, True)
                If Y_Min > sLine.Point1.Y Then Y_Min = sLine.Point1.Y
                If Y_Min > sLine.Point2.Y Then Y_Min = sLine.Point2.Y
                If Y_Max < sLine.Point1.Y Then Y_Max = sLine.Point1.Y
                If Y_Max < sLine.Point2.Y Then Y_Max = sLine.Point2.Y
            Else ' 수평선이라면
                If Y좌표.ContainsKey(sLine.Point1.Y) = False Then Y좌표.Add(sLine.Point1.Y, True)
                If X_Min > sLine.Point1.X Then X_Min = sLine.Point1.X
                If X_Min > sLine.Point2.X Then X_Min = sLine.Point2.X
                If X_Max < sLine.Point1.X Then X_Max = sLine.Point1.X
                If X_Max < sLine.Point2.X Then X_Max = sLine.Point2.X
            End If
        Next

        If Y좌표.ContainsKey(Y_Min) = False Then Y좌표.Add(Y_Min, True)
        If Y좌표.ContainsKey(Y_Max) = False Then Y좌표.Add(Y_Max, True)
        If X좌표.ContainsKey(X_Min) = False Then X좌표.Add(X_Min, True)
        If X좌표.ContainsKey(X_Max) = False Then X좌표.Add(X_Max, True)

        Dim X좌표Col As New List(Of Double)
        Dim Y좌표Col As New List(Of Double)

        X좌표Col.AddRange(X좌표.Keys)
        Y좌표Col.AddRange(Y좌표.Keys)

        X좌표.Clear()
        Y좌표.Clear()

        X좌표Col.Sort()
        Y좌표Col.Sort()

        Dim nRow As Integer = X좌표Col.Count - 1
        Dim nCol As Integer = Y좌표Col.Count - 1
        ' With fewer than two distinct X or Y values one bound becomes -1, the array is empty and
        ' the loops do not run.
        Dim sCells(nCol - 1, nRow - 1) As DBTextCell
        For y As Integer = 1 To nCol
            Dim Bottom As Double = Y좌표Col(y - 1)
            Dim Top As Double = Y좌표Col(y)
            For x As Integer = 1 To nRow
                Dim Left As Double = X좌표Col(x - 1)
                Dim Right As Double = X좌표Col(x)
                sCells(y - 1, x - 1) = New DBTextCell(New Point3d(Left, Bottom, 0), New Point3d(Right, Top, 0))
            Next
        Next

        Return New DBTextTable(sCells, nCol, nRow, TextList)
    End Function

    ''' <summary>
    ''' Works like GetDBTextTable, but Y is reversed, so array row 0 is the top band. Top and Bottom
    ''' are read in swapped order so that each cell's first corner stays bottom-left.
    ''' </summary>
    Public Function GetTextTable(LineList As List(Of SimpleLine), TextList As List(Of PositionText)) As TextTable
        Dim X좌표 As New Dictionary(Of Double, Boolean)
        Dim Y좌표 As New Dictionary(Of Double, Boolean)

        ' X 최소 X 최대 Y 최소 Y 최대
        Dim X_Min As Double = Double.MaxValue
        Dim Y_Min As Double = Double.MaxValue
        Dim X_Max As Double = Double.MinValue
        Dim Y_Max As Double = Double.MinValue

        For Each sLine As SimpleLine In LineList
            If Math.Abs(sLine.Point2.X - sLine.Point1.X) < Math.Abs(sLine.Point2.Y - sLine.Point1.Y) Then ' 수직선이라면
                If X좌표.ContainsKey(sLine.Point1.X) = False Then X좌표.Add(sLine.Point1.X, True)
                If Y_Min > sLine.Point1.Y Then Y_Min = sLine.Point1.Y
                If Y_Min > sLine.Point2.Y Then Y_Min = sLine.Point2.Y
                If Y_Max < sLine.Point1.Y Then Y_Max = sLine.Point1.Y
                If Y_Max < sLine.Point2.Y Then Y_Max = sLine.Point2.Y
            Else ' 수평선이라면
                If Y좌표.ContainsKey(sLine.Point1.Y) = False Then Y좌표.Add(sLine.Point1.Y, True)
                If X_Min > sLine.Point1.X Then X_Min = sLine.Point1.X
                If X_Min > sLine.Point2.X Then X_Min = sLine.Point2.X
                If X_Max < sLine.Point1.X Then X_Max = sLine.Point1.X
                If X_Max < sLine.Point2.X Then X_Max = sLine.Point2.X
            End If
        Next

        If Y좌표.ContainsKey(Y_Min) = False Then Y좌표.Add(Y_Min, True)
        If Y좌표.ContainsKey(Y_Max) = False Then Y좌표.Add(Y_Max, True)
        If X좌표.ContainsKey(X_Min) = False Then X좌표.Add(X_Min, True)
        If X좌표.ContainsKey(X_Max) = False Then X좌표.Add(X_Max, True)

        Dim X좌표Col As New List(Of Double)
        Dim Y좌표Col As New List(Of Double)

        X좌표Col.AddRange(X좌표.Keys)
        Y좌표Col.AddRange(Y좌표.Keys)

        X좌표.Clear()
        Y좌표.Clear()

        X좌표Col.Sort()
        Y좌표Col.Sort()

        Y좌표Col.Reverse()

        Dim nRow As Integer = X좌표Col.Count - 1
        Dim nCol As Integer = Y좌표Col.Count - 1
        Dim sCells(nCol - 1, nRow - 1) As TextCell
        For y As Integer = 1 To nCol
            Dim Top As Double = Y좌표Col(y - 1)
            Dim Bottom As Double = Y좌표Col(y)
            For x As Integer = 1 To nRow
                Dim Left As Double = X좌표Col(x - 1)
                Dim Right As Double = X좌표Col(x)
                sCells(y - 1, x - 1) = New TextCell(New Point3d(Left, Bottom, 0), New Point3d(Right, Top, 0))
            Next
        Next

        Return New TextTable(sCells, nCol, nRow, TextList)
    End Function
    ''' <summary>
    ''' Compares X and Y only, ignoring Z, within the DoubleEqual tolerance.
    ''' </summary>
    Private Function PointEqual(sPoint1 As Point3d, sPoint2 As Point3d) As Boolean
        Return DoubleEqual(sPoint1.X, sPoint2.X) AndAlso DoubleEqual(sPoint1.Y, sPoint2.Y)
    End Function
    ''' <summary>
    ''' Uses an absolute tolerance of 0.0001, whatever the size of the values.
    ''' </summary>
    Private Function DoubleEqual(A As Double, B As Double) As Boolean
        Return Math.Abs(A - B) < 0.0001
    End Function
End Class
End Namespace
