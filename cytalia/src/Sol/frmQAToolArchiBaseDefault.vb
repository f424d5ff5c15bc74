' Attaches an empty handler to every Case event raised by frmQAToolArchiBase, so this form adds no
' behaviour of its own at the init, shown, size, option, grid, run or selection steps.
Namespace Sol
Public Class frmQAToolArchiBaseDefault
    Inherits frmQAToolArchiBase

    ''' <summary>
    ''' The command class name goes unchanged to the base constructor.
    ''' </summary>
    Public Sub New(CommandClassName As String)
        MyBase.New(CommandClassName)
    End Sub

    Private Sub CaseInit(s As Object, e As EventArgs) Handles MyBase.CaseInit
    End Sub

    Private Sub CaseShown(s As Object, e As EventArgs) Handles MyBase.CaseShown
    End Sub

    Private Sub CaseLoadFormSize(s As Object, e As EventArgs) Handles MyBase.CaseLoadFormSize
    End Sub

    Private Sub CaseSaveFormSize(s As Object, e As EventArgs) Handles MyBase.CaseSaveFormSize

    End Sub

    Private Sub CaseLoadOption(s As Object, e As EventArgs) Handles MyBase.CaseLoadOption

    End Sub

    Private Sub CaseSaveOption(s As Object, e As EventArgs) Handles MyBase.CaseSaveOption
    End Sub

    ''' <summary>
    ''' The RowColEventArgs carry the edited cell's row and column, but nothing reads them.
    ''' </summary>
    Private Sub CaseGridAfterEdit(s As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles MyBase.CaseGridAfterEdit

    End Sub

    Private Sub CaseInitGrid(s As Object, e As EventArgs) Handles MyBase.CaseInitGrid
    End Sub

    Private Sub CaseLoadGrid(s As Object, e As EventArgs) Handles MyBase.CaseLoadGrid

    End Sub

    ''' <summary>
    ''' The BoolEventArgs are left exactly as received.
    ''' </summary>
    Private Sub CaseRun(s As Object, e As frmQAToolArchiBase.BoolEventArgs) Handles MyBase.CaseRun

    End Sub

    ''' <summary>
    ''' No object ids are added to the SelectItemEventArgs.
    ''' </summary>
    Private Sub CaseGetSelectObjectIds(s As Object, e As frmQAToolArchiBase.SelectItemEventArgs) Handles MyBase.CaseGetSelectObjectIds

    End Sub

End Class
End Namespace
