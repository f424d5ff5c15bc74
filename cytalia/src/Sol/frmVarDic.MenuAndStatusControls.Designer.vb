Namespace Sol
Partial Class frmVarDic
    Inherits System.Windows.Forms.Form

    Public WithEvents ms As MenuStrip
    Public WithEvents mnuFile As ToolStripMenuItem
    Public WithEvents mnuFile_Sep1 As ToolStripSeparator
    Public WithEvents mnuFile_Exit As ToolStripMenuItem
    Public WithEvents mnuEdit_NewList As ToolStripMenuItem
    Public WithEvents mnuEdit_NewVar As ToolStripMenuItem
    Public WithEvents mnuEdit_Sep1 As ToolStripSeparator
    Public WithEvents mnuEdit_Del As ToolStripMenuItem
    Public WithEvents spc As SplitContainer
    Public WithEvents ss As StatusStrip
    Public WithEvents tsSep As ToolStripStatusLabel
    Public WithEvents tsStatus As ToolStripStatusLabel
    Public WithEvents tsProgress As ToolStripProgressBar
    Public WithEvents tsCell As ToolStripStatusLabel
    Public WithEvents tsBlock As ToolStripStatusLabel
    Public WithEvents tsSanDic As ToolStripStatusLabel
    Public WithEvents mnuFile_NewDic As ToolStripMenuItem
    Public WithEvents mnuFile_OpenDic As ToolStripMenuItem
    Public WithEvents mnuFile_Sep2 As ToolStripSeparator
    Public WithEvents mnuEdit_Sep3 As ToolStripSeparator
    Public WithEvents lblVarFile As Label
    Public WithEvents cmsList As ContextMenuStrip
    Public WithEvents cmsList_NewList As ToolStripMenuItem
    Public WithEvents cmsList_Sep1 As ToolStripSeparator
    Public WithEvents cmsList_Del As ToolStripMenuItem
    Public WithEvents cmsVar As ContextMenuStrip
    Public WithEvents cmsVar_NewItem As ToolStripMenuItem
    Public WithEvents cmsVar_Sep1 As ToolStripSeparator
    Public WithEvents cmsVar_Del As ToolStripMenuItem
    Public WithEvents cmsVar_Sep2 As ToolStripSeparator
    Friend WithEvents spc2 As SplitContainer
End Class
End Namespace
