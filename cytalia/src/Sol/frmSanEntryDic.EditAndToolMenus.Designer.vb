Namespace Sol
Public Partial Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    Public WithEvents cmsDic_NewItem_Item As ToolStripMenuItem
    Public WithEvents cmsDic_NewItem_List As ToolStripMenuItem
    Public WithEvents mnuEdit_MoveList As ToolStripMenuItem
    Public WithEvents mnuEdit_Sep3 As ToolStripSeparator
    Public WithEvents cmsDic_MoveList As ToolStripMenuItem
    Public WithEvents cmsDic_Sep2 As ToolStripSeparator
    Public WithEvents mnuFile_SetCurrentCADMDBFile As ToolStripMenuItem
    Public WithEvents lblCurrSanDicFile As Label
    Friend WithEvents mnuEdit_Sep4 As ToolStripSeparator
    Friend WithEvents mnuEdit_IsUseSort As ToolStripMenuItem
    Friend WithEvents mnuEdit_Replace As ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep5 As ToolStripSeparator
    Friend WithEvents mnuTool_Sep1 As ToolStripSeparator
    Friend WithEvents mnuTool_RefreshBlockFromMain As ToolStripMenuItem
    Public WithEvents mnuFile_SaveAs As ToolStripMenuItem
    Public WithEvents mnuFile_Sep3 As ToolStripSeparator
    Public WithEvents mnuFile_Sep4 As ToolStripSeparator
    Friend WithEvents spcMenu As SplitContainer
    Public WithEvents lblSanDicFile As Label
    Friend WithEvents plCurrSanDicFile As Panel
    Friend WithEvents mnuTool_Sep2 As ToolStripSeparator
    Friend WithEvents mnuTool_GridOutput_Layer As ToolStripMenuItem
    Friend WithEvents mnuTool_GridOutput_LayerNoDuplication As ToolStripMenuItem
    Friend WithEvents mnuTool_GridOutput_Notepad As ToolStripMenuItem
    Friend WithEvents mnuTool_GridOutput_Excel As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep3 As ToolStripSeparator
    Friend WithEvents mnuTool_AddVarDic As ToolStripMenuItem
    Friend WithEvents mnuTool_AddVarDicQuickSan As ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep6 As ToolStripSeparator
    Friend WithEvents mnuEdit_EntryNumberSet As ToolStripMenuItem
    Friend WithEvents cmsDic_Sep3 As ToolStripSeparator
    Friend WithEvents cmsDic_EntryNumberSet As ToolStripMenuItem
    Public WithEvents mnuEdit_Find As ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep7 As ToolStripSeparator
    Friend WithEvents mnuTool_Sep4 As ToolStripSeparator
    Friend WithEvents mnuTool_NameSetMe As ToolStripMenuItem
    Friend WithEvents mnuTool_NameSetProject As ToolStripMenuItem
    Public WithEvents mnuEdit_NewItem_San_Creator As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep5 As ToolStripSeparator
    Friend WithEvents mnuTool_ExcelPaste As ToolStripMenuItem
    Friend WithEvents mnuEdit_Copy As ToolStripMenuItem
End Class
End Namespace
