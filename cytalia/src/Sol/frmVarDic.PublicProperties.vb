' Declares a Windows Forms dialog's menu item and public properties that outside code can read or
' set.
Imports acapp = Autodesk.AutoCAD.ApplicationServices.Application
Imports adb = Autodesk.AutoCAD.DatabaseServices

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods bind to this item's events through Handles clauses.
    ''' </summary>
    Public WithEvents mnuEdit_FindBySanDic As ToolStripMenuItem

    Public Property FindListName As String
    Public Property ReplaceSource As String
    Public Property ReplaceField As String
    ''' <summary>
    ''' Holds Nothing until a caller assigns a list.
    ''' </summary>
    Public Property CopyFloor As List(Of String)
End Class
End Namespace
