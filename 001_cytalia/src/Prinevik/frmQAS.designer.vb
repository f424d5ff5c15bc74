Namespace Prinevik
Partial Class frmQAS
    Inherits System.Windows.Forms.Form

    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents ssSep1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tscWorkArea As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_AutoSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSelectItem As Timer
    Friend WithEvents spc3 As SplitContainer
    Public WithEvents grdPerList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents grdPerDetailList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents spc1 As SplitContainer
    Friend WithEvents tsSep1 As ToolStripSeparator
    Friend WithEvents tsSep2 As ToolStripSeparator
    Friend WithEvents tsbSelectFile As ToolStripButton
    Friend WithEvents mnuCommand_SelectFile As ToolStripMenuItem
    Friend WithEvents tsSep3 As ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemark As ToolStripMenuItem
    Friend WithEvents spc2 As SplitContainer
    Friend WithEvents tvSanKind As TreeView
    Public WithEvents grdSanKindList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tmrLateEnterCellPerList As Timer
    Friend WithEvents tsbCalcAutoExt As ToolStripButton
    Friend WithEvents mnuCommand_Sep1 As ToolStripSeparator
    Friend WithEvents mnuCommand_Sep2 As ToolStripSeparator
    Friend WithEvents mnuCommand_CalcRemarkExt As ToolStripMenuItem
    Friend WithEvents tsbSaveSanListAtLevelOne As ToolStripButton
    Friend WithEvents mnuCommand_SaveSanListAtLevelOne As ToolStripMenuItem
    Public WithEvents txtGridPerList As TextBox
    Public WithEvents txtGridPerDetailList As TextBox
End Class
End Namespace
