Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Windows.Forms

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmQAS
    Inherits Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose call; on the finalizer path
            ' disposing is False and managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still releases its handle and controls even when
            ' disposing the designer components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ss As System.Windows.Forms.StatusStrip
    Friend WithEvents ssSep1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tscWorkArea As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_AutoSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSelectItem As System.Windows.Forms.Timer
    Friend WithEvents spc3 As System.Windows.Forms.SplitContainer
    Friend WithEvents spc1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_SelectFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spc2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvSanKind As System.Windows.Forms.TreeView
    Friend WithEvents grdSanKindList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tmrLateEnterCellPerList As System.Windows.Forms.Timer
    Friend WithEvents tsbCalcAutoExt As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemarkExt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSaveSanListAtLevelOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_SaveSanListAtLevelOne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCalcSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_CalcSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommand_SaveAsSolCAD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSaveAsSolCAD As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_DelSanQty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommand_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsdbWorkColor As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuOption_AutoColorSaveSolCad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommand_DelSolCadData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbDelSolCadData As System.Windows.Forms.ToolStripButton

#Region " *** frmQAS(속성) "

    ' *** AutoCad 순수 속성
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _CONST_PROP As String = "속성"
    Private Const _CONST_BLOCKNAME As String = "블록 이름"
    Private Const _CONST_INPUTNUMBER As String = "번호 입력"
    Private Const _CONST_INPUTENTRY As String = "설치 높이"
    Private Const _CONST_LAYER As String = "레이어"

    ' *** 일반속성
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _MSG_DIFFERENT_FILE As String = "파일이 다릅니다"
    Private Const _CONST_AREA_ALL As String = "(전체)"
    Private Const _CONST_AREA_NONAME As String = "(이름 없음)"
    Private Const _CONST_COLOR_ALL As String = "(색상 전체)"
    ''' <summary>
    ''' Each name carries its own As Integer here; all three start at 0 until assigned.
    ''' </summary>
    Private _ImageSizeWidth As Integer, _ImageSizeHeight As Integer, _ColorBoxHeight As Integer
    Private Const _CONST_SELECT_LIMIT As Integer = 30000

    ' *** 전역 객체 및 변수
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _TreeViewTextSep As String = "-"
    ''' <summary>
    ''' Has the same text as the tree view separator but is a separate constant, so either can
    ''' change without the other.
    ''' </summary>
    Private Const _SolLayerHead As String = "-"
    Private _CommandKey As String
    Private _CommandName As String
    Private _DocumentName As String
    ''' <summary>
    ''' Both lists are Nothing until created, so code running before setup has to check for Nothing
    ''' before enumerating.
    ''' </summary>
    Private _SolAreaList As List(Of Admin.AutoCad.SolAreaBox)
    Private _SolColorIndexList As List(Of Short)
    Private _ImageList As ImageList
    Private _IsAreaComboReady As Boolean
    Private _IsAutoSelect As Boolean
    Private _IsAutoColorSaveSolCad As Boolean
    ''' <summary>
    ''' Starts at 0, which is also a valid row index, so a comparison against it cannot tell "no row
    ''' yet" from row 0 by value alone.
    ''' </summary>
    Private _BeforeRow As Integer
    Private _IsGridLoaded As Boolean
    Private _EditVKey As Integer, _IsCellDown As Boolean
    Private _IsSelectionEdit As Boolean
    ''' <summary>
    ''' In Visual Basic the single As clause applies to every name in the list, so all three fields
    ''' are Boolean and start as False.
    ''' </summary>
    Private _IsExcludeOffLayer, _IsExcludeFrozenLayer, _IsExcludeLockedLayer As Boolean

    ' *** Cell Map Objecct and Class
    '--------------------------------------------------------------------------------------------------------------------
    Private _LayerPerEntityListDict As Dictionary(Of String, List(Of _LayerPerEntity))

    ' *** Solnet Object
    '--------------------------------------------------------------------------------------------------------------------
    Private _ProjectFileName As String, _ProjectSubFileName As String
    Private _SolProject As SolProject
    ''' <summary>
    ''' Shared and not ReadOnly, so every open instance of this form reads the same array, and a
    ''' reassignment or element write through any instance is seen by all.
    ''' </summary>
    Private Shared _EntityTypeNames As String() = New String() {"선", "다각선", "다각형", "호", "원", "타원", "블록", "해치", "문자"}

    'Grid
    '--------------------------------------------------------------------------------------------------------------------
    Private _GridPerDetailCol_Max As Integer, _GridPerDetailCol_ItemCode As Integer,
            _GridPerDetailCol_Name As Integer, _GridPerDetailCol_Size As Integer,
            _GridPerDetailCol_Unit As Integer, _GridPerDetailCol_Qty As Integer,
            _GridPerDetailCol_Formula As Integer, _GridPerDetailCol_Prop As Integer
    ''' <summary>
    ''' Column indexes are plain fields, not constants, so each reads 0 until assigned; using one
    ''' before that addresses the first column.
    ''' </summary>
    Private _GridPerCol_Max As Integer, _GridPerCol_Remark As Integer, _GridPerCol_KindCode As Integer,
            _GridPerCol_ItemCode As Integer, _GridPerCol_Name As Integer,
            _GridPerCol_Size As Integer, _GridPerCol_Unit As Integer,
            _GridPerCol_Qty As Integer, _GridPerCol_Formula As Integer, _GridPerCol_Prop As Integer
    Private _EditableGridPerDetailList As Boolean
    Private _IsKindLevel As Boolean
    ''' <summary>
    ''' Keys defaults to Keys.None and the Boolean to False until first set.
    ''' </summary>
    Private _BoxKeyState As Keys, _EditMouse As Boolean

#End Region

End Class
End Namespace
