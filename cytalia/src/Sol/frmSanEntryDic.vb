' Designer half of a Windows Forms form: it declares menu items and a split container, and its
' Dispose override releases the designer component container before handing off to the base form.
' It also holds the form's private state, which includes DAO database and recordset handles for
' three databases (Sub, Work, Var), open and bind flags for each, and saved Enabled values for the
' delete, copy and paste menu commands.
Imports Microsoft.Office.Interop.Access.Dao
Imports System.Math
Imports System.Security.Cryptography

Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs when disposing the
        ' component container throws.
        Try
            ' The container is released only on an explicit Dispose call. It may be Nothing, so
            ' the check avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmsList_Copy As ToolStripMenuItem
    Friend WithEvents cmsDic_Copy As ToolStripMenuItem
    Friend WithEvents mnuEdit_SizePaserFormulaWrite As ToolStripMenuItem
    Friend WithEvents cmsDic_SizePaserFormulaWrite As ToolStripMenuItem
    Friend WithEvents spc1 As SplitContainer
    Friend WithEvents mnuTool_AddVarDicByList As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep6 As ToolStripSeparator
    Friend WithEvents mnuTool_SanSikEditAll As ToolStripMenuItem
    Friend WithEvents mnuTool_ColorEditAll As ToolStripMenuItem
    Friend WithEvents mnuTool_RefreshBlockFromMainSub As ToolStripMenuItem
    Friend WithEvents mnuTool_RefreshAllFromMain As ToolStripMenuItem
    Friend WithEvents mnuTool_RefreshAllFromMainSub As ToolStripMenuItem

    Public _ChoiceListKey As Integer
    Private _ReplaceSource As String
    Private _ReplaceField As String



    Private _EditCancel As Boolean

    Private _EditVKey As Integer '현재 Enter KeyUp 이벤트 실행이 수정상태에서 수행되었는지 확인


    'Backup 변수. 단축키에 의해 array 클립보드 복사/삭제/붙여넣기 실행 후, 활성메뉴명령이 사라지는 문제 수정-220118
    Private _MnuEnabledBackup_Del As Boolean
    Private _MnuEnabledBackup_DelClass As Boolean
    Private _MnuEnabledBackup_DelList As Boolean
    Private _MnuEnabledBackup_DelDic As Boolean
    Private _MnuEnabledBackup_Copy As Boolean
    Private _MnuEnabledBackup_CopyList As Boolean
    Private _MnuEnabledBackup_CopyDic As Boolean
    Private _MnuEnabledBackup_Paste As Boolean
    Private _MnuEnabledBackup_PasteList As Boolean
    Private _MnuEnabledBackup_PasteDic As Boolean

    ''' <summary>
    ''' Caption prefix that ends in a colon and a space, so that text can be appended after it.
    ''' </summary>
    Private Const _SANDICFILE_CAPTION As String = "현재 도면의 산출사전: "

    '-----------------------------------------------------------
    '산출항목추가 변수
    '-----------------------------------------------------------

    Private _IsSubDBBindName As Boolean
    ''' <summary>
    ''' Each of the three databases has a BindName flag and an Opened flag, which are kept
    ''' separately from its Database handle.
    ''' </summary>
    Private _SubDBOpened As Boolean

    Private _IsWorkDBBindName As Boolean
    Private _WorkDBOpened As Boolean

    Private _IsVarDBBindName As Boolean
    Private _VarDBOpened As Boolean

    ''' <summary>
    ''' The recordsets are grouped by database: three for _SubDB, five for _WorkDB and one for
    ''' _VarDB.
    ''' </summary>
    Private _SubDB As Microsoft.Office.Interop.Access.Dao.Database
    Private _SubRS As Recordset
    Private _SubListRS As Recordset
    Private _SubSanRS As Recordset
    Private _WorkDB As Microsoft.Office.Interop.Access.Dao.Database
    Private _WorkMainRS As Recordset
    Private _WorkMainSanRS As Recordset
    Private _WorkListRS As Recordset
    Private _WorkSanRS As Recordset
    Private _WorkDicRS As Recordset
    Private _VarDB As Microsoft.Office.Interop.Access.Dao.Database
    Private _VarFormulaRS As Recordset
    Private _Var_FormulaEntry_EditOption As Integer



End Class
End Namespace
