' Declares the fields of the frmVarDic form. Menu and context-menu items are held in WithEvents
' fields, so handlers can attach to them through Handles clauses. Alongside them the form keeps
' editing state, Access DAO database and recordset handles, a set of saved Enabled flags for the
' delete, copy and paste commands, and an error-table object with its width.
Imports Microsoft.Office.Interop
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums

Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer container for components that are disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The ListMovePrevious and ListMoveNext items are declared three times, for mnuView, cmsVar
    ''' and cmsFormula, so each menu has its own pair of ToolStripMenuItem instances.
    ''' </summary>
    Friend WithEvents cmsFormula_Sep5 As ToolStripSeparator
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuView_ListMovePrevious As ToolStripMenuItem
    Friend WithEvents mnuView_ListMoveNext As ToolStripMenuItem
    Friend WithEvents cmsVar_Sep3 As ToolStripSeparator
    Friend WithEvents cmsVar_ListMovePrevious As ToolStripMenuItem
    Friend WithEvents cmsVar_ListMoveNext As ToolStripMenuItem
    Friend WithEvents cmsFormula_Sep6 As ToolStripSeparator
    Friend WithEvents cmsFormula_ListMovePrevious As ToolStripMenuItem
    Friend WithEvents cmsFormula_ListMoveNext As ToolStripMenuItem

    Friend WithEvents mnuTool_GetVarBySanDicSanSik As ToolStripMenuItem
    Friend WithEvents mnuTool_ChangeSharedListName As ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep7 As ToolStripSeparator
    Friend WithEvents mnuEdit_ListNameNumberSet As ToolStripMenuItem
    Friend WithEvents cmsList_Sep3 As ToolStripSeparator
    Friend WithEvents cmsList_ListNameNumberSet As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep3 As ToolStripSeparator
    Friend WithEvents mnuTool_SanSikEditAll As ToolStripMenuItem
    Friend WithEvents mnuTool_FormulaWriteSanSum As ToolStripMenuItem
    Friend WithEvents mnuTool_FormulaDeleteSanSum As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep4 As ToolStripSeparator
    Friend WithEvents mnuTool_FormulaAddPumCode As ToolStripMenuItem
    Friend WithEvents cmsFormula_Sep7 As ToolStripSeparator
    Friend WithEvents cmsFormula_AddPumCode As ToolStripMenuItem
    Friend WithEvents mnuEdit_ListNameEndAddSet As ToolStripMenuItem
    Friend WithEvents cmsList_ListNameEndAddSet As ToolStripMenuItem
    Friend WithEvents mnuTool_SanSikEditAll_BASE As ToolStripMenuItem
    Friend WithEvents mnuQA As ToolStripMenuItem
    Friend WithEvents mnuQA_121 As ToolStripMenuItem
    Friend WithEvents mnuQA_122 As ToolStripMenuItem
    Friend WithEvents mnuQA_4 As ToolStripMenuItem
    Friend WithEvents mnuQA_5 As ToolStripMenuItem
    Friend WithEvents mnuQA_6 As ToolStripMenuItem
    Friend WithEvents mnuQA_7 As ToolStripMenuItem
    Friend WithEvents mnuQA_51 As ToolStripMenuItem
    Friend WithEvents mnuTool_SelectRowsNotUsedVar As ToolStripMenuItem

    Private _FormulaEntry_EditOption As Integer



    ''' <summary>
    ''' Both fields start at their language defaults, False and 0, until code assigns them.
    ''' </summary>
    Dim _EditCancel As Boolean

    Dim _EditVKey As Integer
    ''' <summary>
    ''' The caption prefix ends in a colon and a space, so any text joined after it reads as a label
    ''' value.
    ''' </summary>
    Const _VARFILE_CAPION As String = "현재 도면의 변수사전: "
    Const _SHAREDLISTNAME_REPLACELENGTH As Integer = 6

    ''' <summary>
    ''' A DAO Recordset works only while the Database it was opened from is open, so _SVarRS and
    ''' _SListRS depend on _SDB staying open.
    ''' </summary>
    Dim _SDB As Microsoft.Office.Interop.Access.Dao.Database
    Dim _SVarRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Dim _SListRS As Microsoft.Office.Interop.Access.Dao.Recordset

    ''' <summary>
    ''' A second, separate DAO database and recordset pair, independent of _SDB.
    ''' </summary>
    Dim _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
    Dim _SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset


    ''' <summary>
    ''' There is one Boolean for each delete, copy and paste command and for each of its variants.
    ''' Each one starts False until it is assigned.
    ''' </summary>
    Dim _MnuEnabledBackup_Del As Boolean
    Dim _MnuEnabledBackup_DelClass As Boolean
    Dim _MnuEnabledBackup_DelList As Boolean
    Dim _MnuEnabledBackup_DelVar As Boolean
    Dim _MnuEnabledBackup_DelFormula As Boolean
    Dim _MnuEnabledBackup_Copy As Boolean
    Dim _MnuEnabledBackup_CopyList As Boolean
    Dim _MnuEnabledBackup_CopyVar As Boolean
    Dim _MnuEnabledBackup_CopyFormula As Boolean
    Dim _MnuEnabledBackup_Paste As Boolean
    Dim _MnuEnabledBackup_PasteList As Boolean
    Dim _MnuEnabledBackup_PasteVar As Boolean
    Dim _MnuEnabledBackup_PasteFormula As Boolean

    ''' <summary>
    ''' The object stays Nothing and the width stays 0 until they are assigned.
    ''' </summary>
    Private _ErrorGraph As Draw.VarDicErrorTable
    Private _ErrorGraphWidth As Integer

End Class
End Namespace
