Namespace Sol
Partial Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    Public WithEvents ms As System.Windows.Forms.MenuStrip
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewVar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents spc As System.Windows.Forms.SplitContainer
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents tsSep As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsSu As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents cmsList As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsList_NewList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsList_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsList_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsVar As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsVar_NewItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsVar_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsVar_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_IsUseSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Replace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep4 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
