Namespace Sol
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents tpPerPyungCodeRange As System.Windows.Forms.TabPage
    Friend WithEvents lblPerPyung As System.Windows.Forms.Label
    Public WithEvents grdPerPyung As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tpSprinkler As System.Windows.Forms.TabPage
    Friend WithEvents lblSprinkler As System.Windows.Forms.Label
    Friend WithEvents btnSprinkler_Delete As System.Windows.Forms.Button
    Friend WithEvents btnSprinkler_AddNewLine As System.Windows.Forms.Button
    Public WithEvents grdSprinkler As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tpConstructSum As System.Windows.Forms.TabPage
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents txtSanPrintTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtFloorPrintTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents lblSanPrintTitle As System.Windows.Forms.Label
    Friend WithEvents lblFloorPrintTitle As System.Windows.Forms.Label
    Friend WithEvents tpQtySum As System.Windows.Forms.TabPage
    Friend WithEvents btnGridDelete As System.Windows.Forms.Button
    Friend WithEvents btnGridAdd As System.Windows.Forms.Button
    Public WithEvents grdQtySum As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tpNormal1 As System.Windows.Forms.TabPage
    Friend WithEvents gbCmdToolExclude As System.Windows.Forms.GroupBox
    Friend WithEvents chkQAToolIsLockedLayer As System.Windows.Forms.CheckBox
    Friend WithEvents chkQAToolIsFrozenLayer As System.Windows.Forms.CheckBox
    Friend WithEvents chkQAToolIsOffLayer As System.Windows.Forms.CheckBox
    Friend WithEvents chkDrawSanAreaAfterEntryInputWindow As System.Windows.Forms.CheckBox
    Friend WithEvents gbSanBlock As System.Windows.Forms.GroupBox
    Friend WithEvents txtSanBlock_DecPoint As System.Windows.Forms.TextBox
    Friend WithEvents lblSanBlock_DecPoint As System.Windows.Forms.Label
    Friend WithEvents chkSanBlock_ExclusionZero As System.Windows.Forms.CheckBox
    Friend WithEvents gbSanDicEditOption As System.Windows.Forms.GroupBox
    Friend WithEvents chkProjectSubDicBindName As System.Windows.Forms.CheckBox
    Friend WithEvents chkProjectVarDicBindName As System.Windows.Forms.CheckBox
    Friend WithEvents chkProjectWorkFileBindName As System.Windows.Forms.CheckBox
    Friend WithEvents gbPillarDrawVars As GroupBox
    Friend WithEvents txtPillarDrawVars_Vert As TextBox
    Friend WithEvents lblPillarDrawVars_Vert As Label
    Friend WithEvents txtPillarDrawVars_Hori As TextBox
    Friend WithEvents lblPillarDrawVars_Hori As Label
    Friend WithEvents gbOffSetDistance As GroupBox
    Friend WithEvents txtHeadCapConcatDistance As TextBox
    Friend WithEvents lblHeadCapConcatDistance As Label
    Friend WithEvents txtLineConcatDistance As TextBox
    Friend WithEvents lblLineConcatDistance As Label
    Friend WithEvents txtFindOffsetGirderWidth As TextBox
    Friend WithEvents lblFindOffsetGirderWidth As Label
    Friend WithEvents txtFindOffsetGirder As TextBox
    Friend WithEvents lblFindOffsetGirder As Label
    Friend WithEvents txtSymbolChangeDistance As TextBox
    Friend WithEvents lblSymbolChangeDistance As Label
    Friend WithEvents txtReformOffsetGirder As TextBox
    Friend WithEvents lblReformOffsetGirder As Label
    Friend WithEvents gbRod As GroupBox
    Friend WithEvents txtRodStartDistance As TextBox
    Friend WithEvents lblRodStartDistance As Label
    Friend WithEvents txtRodRestDistance As TextBox
End Class
End Namespace
