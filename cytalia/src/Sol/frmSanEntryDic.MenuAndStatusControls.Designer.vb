Namespace Sol
Partial Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    Public WithEvents ms As System.Windows.Forms.MenuStrip
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFile_Exit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewItem_San As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents spc As System.Windows.Forms.SplitContainer
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents tsSep As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents mnuFile_NewDic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_OpenDic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit_Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsList As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsList_NewList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsList_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsList_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsDic As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsDic_NewItem_San As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsDic_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsDic_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTool_PickupSanFromMain As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewItem_List As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewItem_Item As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
