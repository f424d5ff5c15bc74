Imports System.Net.NetworkInformation

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid.Classic
Imports ICSharpCode.SharpZipLib

Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmAnalyze
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally so the form is still released even if disposing the
        ' designer components throws.
        Try
            ' Components are only released on an explicit Dispose call, never from a finalizer,
            ' where they may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuEdit As ToolStripMenuItem

    ''' <summary>
    ''' These captions are compile-time constants, so any text compared against them must match
    ''' these exact strings; editing one changes every such comparison.
    ''' </summary>
    Private Const Name_Handle As String = "핸들"
    Private Const Name_Layer As String = "레이어"
    Private Const Name_Prop As String = "속성"
    Private Const Name_Number As String = "번호"

    Private Const Name_Length As String = "길이"
    Private Const Name_Area As String = "면적"
    Private Const Name_Cubic As String = "체적"
    Private Const Name_Thickness As String = "두께"
    Private Const Name_ConstantWidth As String = "전역폭"

    Private Const Name_Entry As String = "엔트리"
    Private Const Name_Text As String = "문자"

    ''' <summary>
    ''' Dim at class level declares a Private field, so this has the same access as the fields
    ''' around it.
    ''' </summary>
    Dim _Loaded As Boolean
    Private _Command As String
    Private _Sels As Autodesk.AutoCAD.EditorInput.SelectionSet

    Private _FixedCols As Integer
    Private _FixedRows As Integer
    Private _Cols As Integer
    Private _Rows As Integer
    Private _BeforeTopRow As Integer
    Private _BeforeBottomRow As Integer

    Private _List As List(Of _RowValue)

    Private _ExtensionFieldList As List(Of String) '확장필드 리스트
    ''' <summary>
    ''' Column numbers stored here are grid column indexes, so they go stale if columns are inserted
    ''' or removed without rebuilding this dictionary.
    ''' </summary>
    Private _ExtensionFieldDict As Dictionary(Of String, Integer) '확장필드 컬럼 번호
    Private _ExtensionSortDict As Dictionary(Of String, Integer) '확장필드 정렬 순서

    Private _BeforeText As String '확장필드 편집 이전 문자열


    Private _SolProject As SolProject '프로젝트
    Private _SolProjectOpened As Boolean 'Project True 존재 False. Check 미수행
    Private _CodePropDict As Dictionary(Of String, Char) '코드 속성 단위

#Region "Selected Item"
    '-------------------------------------------------------------------------------
    ' 도면에서 선택으로 변환
    '  이런 Property가 필요 하다면, 아래와 같이 선언하면 된다.
    '   _IsSelectAuto, _IsSelectMoveCenter, _SelectItemPercentAtScreen, _BeforeRow
    '  위의 변수를 사용해서 아래 함수를 호출 한다.
    '   SelectifDraw
    '-------------------------------------------------------------------------------
    Protected _IsSelectAuto As Boolean
    Protected _IsSelectMoveCenter As Boolean
    Protected _SelectItemPercentAtScreen As Double
    Protected _BeforeRow As Integer
#End Region

End Class
End Namespace
