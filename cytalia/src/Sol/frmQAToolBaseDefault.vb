' Supplies an empty handler for each of the listed events raised by frmQAToolBase, so a tool form
' copied from it fills in only the cases it needs.
Namespace Sol

Public Class frmQAToolBaseDefault
    Inherits frmQAToolBase

#Region "초기화, Show, LoadFormSize..."

    ''' <summary>
    ''' Only forwards the command class name to the base constructor.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)

    End Sub

    Private Sub CaseInit(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseInit

    End Sub
    Private Sub CaseShown(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseShown

    End Sub
    Private Sub CaseLoadFormSize(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadFormSize

    End Sub
    Private Sub CaseSaveFormSize(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseSaveFormSize

    End Sub
    Private Sub CaseLoadOption(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadOption

    End Sub
    Private Sub CaseSaveOption(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseSaveOption

    End Sub
    Private Sub CaseGridAfterEdit(ByVal s As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles MyBase.CaseGridAfterEdit

    End Sub
    Private Sub CaseInitGrid(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseInitGrid

    End Sub
    Private Sub CaseLoadGrid(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadGrid

    End Sub
    ''' <summary>
    ''' Leaves e untouched, so this form reports nothing from a run.
    ''' </summary>
    Private Sub CaseRun(ByVal s As System.Object, ByVal e As frmQAToolBase.BoolEventArgs) Handles MyBase.CaseRun
    End Sub
    ''' <summary>
    ''' Sets no ids, so the base form receives none for any row.
    ''' </summary>
    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As frmQAToolBase.ObjectIdsEventArgs) Handles MyBase.CaseGetSelectObjectIds
    End Sub


#End Region

End Class
End Namespace
