Namespace Sol
Partial Class frmVarDic
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuEdit_IsUseSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Replace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTool_FormulaNameRefreshBySanEntryDicPlus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_FormulaPartNameRefreshBySanEntryDic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTool_RefreshSharedVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_VarCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_EntryEditOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_EntryEditOption_None As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_EntryEditOption_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_EntryEditOption_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_EntryEditOption_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTool_ExcelOutPut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spcLabel As System.Windows.Forms.SplitContainer
    Friend WithEvents spcMenu As System.Windows.Forms.SplitContainer
    Public WithEvents lblCurrVarFile As System.Windows.Forms.Label
    Public WithEvents mnuEdit_Find As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_CopyFloor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_ExcelOutPut_VarValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_ExcelInPut_VarValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_FormulaEntryQuickEditer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_CopyFloor_Auto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsList_CopyFloor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsList_CopyFloor_Auto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_VarCalc_F8 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsFormula_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsFormula_PartCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_PartPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsFormula_PreviousEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_NextEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_EntryCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFormula_EntryPaste As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
