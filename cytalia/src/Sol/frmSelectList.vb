' A picker that lists the names of the owner form's grid rows, skipping the owner's current row.
' When OK is pressed, it writes the chosen row's key back to the owner. The owner is reached
' late-bound, so it must expose grdList with "명칭" and "키" columns and a _ChoiceListKey member.
' Rows are copied on the first activation, when Owner is already set.
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol
Public Class frmSelectList
    ''' <summary>
    ''' Guards psGridLoad so that activating the form again does not add the rows twice.
    ''' </summary>
    Private _Loaded As Boolean = False

    Public Sub New()
        InitializeComponent()

        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)

        Call psInitGrid()

        Call Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub psInitGrid()
        With grdList
            .SuspendLayout()

            .FontName = "굴림체"

            .Cols = 1
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1

            .ExtendLastCol = True

            .TextMatrix(0, 0) = "목록"
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter

            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN

            .ResumeLayout()
        End With
    End Sub

    Private Sub frmListChoice_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If _Loaded = False Then
            _Loaded = True

            Call psGridLoad()
        End If
    End Sub

    ''' <summary>
    ''' For example, with owner rows 1 to 4 and row 2 current, rows 1, 3 and 4 land at positions 1,
    ''' 2 and 3. Each new row's RowData holds the key.
    ''' </summary>
    Private Sub psGridLoad()
        With CObj(Owner).grdList
            Dim GridNameCol = SolGrid.gfGridCol(CObj(Owner).grdList, "명칭")
            Dim GridKeyCol = SolGrid.gfGridCol(CObj(Owner).grdList, "키")

            ' Drawing is turned off while the rows are added, then turned back on after the loop.
            Me.grdList.Redraw = RedrawSettings.flexRDNone

            Dim idx As Integer = .FixedRows - 1

            For i As Integer = .FixedRows To .Rows - 1
                If .Row <> i Then
                    idx += 1

                    Me.grdList.AddItem(.TextMatrix(i, GridNameCol), idx)
                    Me.grdList.RowData(idx) = .TextMatrix(i, GridKeyCol)
                End If
            Next

            Me.grdList.Redraw = RedrawSettings.flexRDDirect
        End With

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' If no data row is selected, the owner's key is left as it was. Cancel also leaves it
        ' unchanged.
        If grdList.Row >= grdList.FixedRows AndAlso grdList.Row < grdList.Rows Then
            CObj(Owner)._ChoiceListKey = grdList.RowData(grdList.Row)
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
