Namespace Sol
Partial Class frmVarDic
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuEdit_NewFormula As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsFormula_NewFormula As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsFormula_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsFormula_Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsFormula_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_SetCurrentVarMDBFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsVar_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsVar_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsList_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsList_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsList_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents spc1 As System.Windows.Forms.SplitContainer
    Public WithEvents cmsClass As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsClass_NewClass As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsClass_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsClass_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_NewClass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_FormulaNameRefreshBySanEntryDic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep4 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
