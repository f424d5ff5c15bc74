' Declares part of a Windows Forms form in the Sol namespace: a Dispose override, menu items and a
' split container for cut, copy and paste, plus private editing, replace and menu state fields. It
' also imports the Access DAO interop under the alias dao.
Imports dao = Microsoft.Office.Interop.Access.Dao
Imports System.ComponentModel

Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The component container is released only when disposing is True, meaning a call from
            ' Dispose rather than the finalizer, and only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, this lets base form cleanup run even when releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere bind to these menu items and the split container with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents cmsList_Copy As ToolStripMenuItem
    Friend WithEvents cmsList_Paste As ToolStripMenuItem
    Friend WithEvents cmsVar_Copy As ToolStripMenuItem
    Friend WithEvents cmsVar_Paste As ToolStripMenuItem
    Friend WithEvents spc1 As SplitContainer
    Friend WithEvents mnuEdit_Cut As ToolStripMenuItem
    Friend WithEvents cmsList_Cut As ToolStripMenuItem
    Friend WithEvents cmsVar_Cut As ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep5 As ToolStripSeparator

    '置換検索フォームへクラス列をリストボックスとして表示させるためにグローバル定義
    Public _ChoiceListKey As Integer 'Privateだと別のクラスから参照できない

    Private _ReplaceSource As String
    Private _ReplaceField As String



    Private _EditCancel As Boolean

    Private _EditVKey As Integer

    Private _MnuEnabledBackup_Del As Boolean
    Private _MnuEnabledBackup_DelClass As Boolean
    Private _MnuEnabledBackup_DelList As Boolean
    Private _MnuEnabledBackup_DelVar As Boolean
    Private _MnuEnabledBackup_Copy As Boolean
    Private _MnuEnabledBackup_CopyList As Boolean
    Private _MnuEnabledBackup_CopyVar As Boolean
    Private _MnuEnabledBackup_Paste As Boolean
    Private _MnuEnabledBackup_PasteList As Boolean
    Private _MnuEnabledBackup_PasteVar As Boolean


End Class
End Namespace
