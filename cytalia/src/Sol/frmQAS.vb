' Holds the designer half of a Windows Forms window that imports the AutoCAD libraries. It
' declares the window's controls: a status strip with a progress bar, a toolbar, a menu, three
' split containers and a flex grid. It also releases the designer's component container on dispose
' and keeps Korean caption constants and form-level state fields. The WithEvents fields let
' handler methods in another part of the partial class attach through Handles clauses.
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
        ' The Finally block makes the base Form dispose its handle and child controls even if
        ' disposing the component container throws.
        Try
            ' Managed components are released only on an explicit dispose (disposing True), and
            ' components may be Nothing, so both conditions are tested before the call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs on every path, for both the disposing and the finalizer case.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because the fields are WithEvents, assigning a new control to a field moves any
    ''' Handles-bound handlers to that control.
    ''' </summary>
    Friend WithEvents ss As System.Windows.Forms.StatusStrip
    Friend WithEvents ssSep1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spc3 As System.Windows.Forms.SplitContainer
    Friend WithEvents spc1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_SelectFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spc2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' The grid comes from the ComponentOne C1FlexGrid classic API, not from the standard Windows
    ''' Forms grid.
    ''' </summary>
    Friend WithEvents grdSanKindList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tsbCalcAutoExt As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemarkExt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSaveSanListAtLevelOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_SaveSanListAtLevelOne As System.Windows.Forms.ToolStripMenuItem

#Region " *** frmQAS(속성) "

    ' *** AutoCad 순수 속성
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _CONST_PROP As String = "속성"
    ''' <summary>
    ''' Korean captions for AutoCAD properties: block name, number input, installation height and
    ''' layer.
    ''' </summary>
    Private Const _CONST_BLOCKNAME As String = "블록 이름"
    Private Const _CONST_INPUTNUMBER As String = "번호 입력"
    Private Const _CONST_INPUTENTRY As String = "설치 높이"
    Private Const _CONST_LAYER As String = "레이어"

    ' *** 일반속성
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _MSG_DIFFERENT_FILE As String = "파일이 다릅니다"

    ' *** 전역 객체 및 변수
    '--------------------------------------------------------------------------------------------------------------------
    Private Const _TreeViewTextSep As String = "-"
    ''' <summary>
    ''' Has the same "-" text as the tree view separator but is a separate constant, so each can
    ''' change without affecting the other.
    ''' </summary>
    Private Const _SolLayerHead As String = "-"
    ''' <summary>
    ''' These flags and the key code start as False and 0 when the form is created.
    ''' </summary>
    Private _IsAutoSelect As Boolean
    Private _IsAutoColorSaveSolCad As Boolean
    Private _EditVKey As Integer

    ' *** Cell Map Objecct and Class
    '--------------------------------------------------------------------------------------------------------------------

    ' *** Solnet Object
    '--------------------------------------------------------------------------------------------------------------------
    Private _ProjectFileName As String, _ProjectSubFileName As String
    ''' <summary>
    ''' Nine Korean entity type names: line, polyline, polygon, arc, circle, ellipse, block, hatch
    ''' and text. Being Shared, one array serves every instance of the form.
    ''' </summary>
    Private Shared _EntityTypeNames As String() = New String() {"선", "다각선", "다각형", "호", "원", "타원", "블록", "해치", "문자"}

    'Grid
    '--------------------------------------------------------------------------------------------------------------------
    Private _GridPerDetailCol_Max As Integer
    ''' <summary>
    ''' The grid column limits start at 0 and the edit flags at False.
    ''' </summary>
    Private _GridPerCol_Max As Integer
    Private _EditableGridPerDetailList As Boolean
    Private _IsKindLevel As Boolean
    ''' <summary>
    ''' One declaration creates two fields: a Keys value that starts as Keys.None and a mouse-edit
    ''' flag that starts as False.
    ''' </summary>
    Private _BoxKeyState As Keys, _EditMouse As Boolean

#End Region

End Class
End Namespace
