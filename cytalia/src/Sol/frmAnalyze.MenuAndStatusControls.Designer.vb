Namespace Sol
Partial Class frmAnalyze
    Inherits System.Windows.Forms.Form

    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents tsSep As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents tmrSelectItem As System.Windows.Forms.Timer
    Friend WithEvents mnuExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcel_ExportAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcel_ExportSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_InputHeadTextOfNumberField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_SetEntryNumberFieldAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_SetEntryNumberFieldSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_SelectOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExtensionField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExtensionField_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_AddAtoK As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_AddUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_AddNameSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_EditAllApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTool_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTool_SetValueByTextSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_SetValueByTextAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcel_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExcel_ExportPartFieldAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExcel_ExportPartFieldSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtensionField_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExtensionField_PasteCostSet As Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTableKCNSUVTAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTableKCNSUVTSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_AddKindFieldAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_AddKindFieldSelection As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
