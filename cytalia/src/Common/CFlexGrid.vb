' Adds shared helpers for C1FlexGridClassic grids: collecting row indices, moving a contiguous
' block of selected rows up or down by one, and stepping the cursor to the next row. MoveRow sets
' the shared RowMoving flag while it reorders and reselects rows, and clears it when done.
Imports C1.Win.C1FlexGrid.Classic

Namespace Common
    Public Class CFlexGrid

        Public Enum Range
            Selected = 0
            All = 1
        End Enum

        ''' <summary>
        ''' Set to true only during MoveRow's reorder and reselect steps, and read through
        ''' RowMoving.
        ''' </summary>
        Private Shared _RowMoving As Boolean
        Public Shared ReadOnly Property RowMoving() As Boolean
            Get
                Return _RowMoving
            End Get
        End Property

        ''' <summary>
        ''' With Selected, rows come in the grid's selection order. With All, rows run from
        ''' FixedRows to the last row. For example, FixedRows 1, Rows 5, All and IncludeHeader0 give
        ''' 0,1,2,3,4. Row 0 is added first and can appear twice if it is also selected.
        ''' </summary>
        Public Shared Function GetRowList(ByVal Grid As C1FlexGridClassic, ByVal SelectRange As Range,
                ByVal IncludeHeader0 As Boolean) As List(Of Integer)
            Dim RowLines As List(Of Integer) = New List(Of Integer)()
            If IncludeHeader0 Then
                RowLines.Add(0)
            End If
            With Grid
                Select Case SelectRange
                    Case Range.Selected
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim Row As Integer = .SelectedRow(i)
                            RowLines.Add(Row)
                        Next
                    Case Range.All
                        For Row As Integer = .FixedRows To .Rows - 1
                            RowLines.Add(Row)
                        Next
                End Select
            End With
            Return RowLines
        End Function

        Public Shared Sub MoveRow(ByVal Grid As C1FlexGridClassic, ByVal IsUp As Boolean)
            With Grid
                ' Needs at least two non-fixed rows. The selection also has to be contiguous: rows
                ' 3 to 5 with SelectedRows 3 pass, because 5-3 equals 3-1.
                If (.Rows - .FixedRows) < 2 Then
                    Exit Sub
                End If
                Dim RowMin As Integer = .SelectedRow(0)
                Dim RowMax As Integer = .SelectedRow(.SelectedRows - 1)
                If (RowMax - RowMin) <> (.SelectedRows - 1) Then  'выделение не подряд
                    Exit Sub
                End If
                Dim Col As Integer = .Col
                If IsUp Then
                    If RowMin = 1 Then Exit Sub
                    _RowMoving = True
                    ' Moving the row above the block to the block's last position shifts the whole
                    ' block up by one.
                    .RowPosition(RowMin - 1) = RowMax
                    .Select(RowMin - 1, Col, RowMax - 1, Col)
                    If Not .RowIsVisible(RowMin - 1) Then
                        .TopRow -= 1
                    End If
                    _RowMoving = False
                Else
                    If RowMax = .Rows - 1 Then Exit Sub
                    _RowMoving = True
                    ' Moving the row below the block to the block's first position shifts the
                    ' whole block down by one. The selection then follows it in the current
                    ' column.
                    .RowPosition(RowMax + 1) = RowMin
                    .Select(RowMin + 1, Col, RowMax + 1, Col)
                    If RowMax + 1 = .Rows - 1 Then
                        .TopRow += 3
                    ElseIf Not .RowIsVisible(RowMax + 1) Then
                        .TopRow += 1
                    End If
                    _RowMoving = False
                End If
            End With
        End Sub

        ''' <summary>
        ''' Arrow keys are ignored. Otherwise the cursor moves down one row only when a single row
        ''' is selected, and it stays put on the last row.
        ''' </summary>
        Public Shared Sub CellDown(ByVal Grid As C1FlexGridClassic, Optional ByVal VKey As Integer = 0)
            Dim Row As Boolean
            Select Case VKey
                Case System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Left,
                     System.Windows.Forms.Keys.Right
                    Exit Sub
            End Select
            With Grid
                If .SelectionMode = SelModeSettings.flexSelectionListBox Then Row = .SelectedRows <> 1 Else Row = .Row <> .RowSel
                If Not Row Then
                    If .Row + 1 <= .Rows - 1 Then .Row += 1
                End If
            End With
        End Sub

    End Class
End Namespace
