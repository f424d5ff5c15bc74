Namespace Sol
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblRodRestDistance As Label
    Friend WithEvents gbQA30Var As GroupBox
    Friend WithEvents txtFloorHeight As TextBox
    Friend WithEvents lblFloorHeight As Label
    Friend WithEvents txtElevation As TextBox
    Friend WithEvents lblElevation As Label
    Friend WithEvents txtConstantWidth As TextBox
    Friend WithEvents lblConstantWidth As Label
    Friend WithEvents txtThickness As TextBox
    Friend WithEvents lblThickness As Label
    Friend WithEvents tpFile As TabPage
    Friend WithEvents btnMoveFileSubDicToDefaultPath As Button
    Friend WithEvents btnDefaultFileSet As Button
    Friend WithEvents btnDefaultFileSelect As Button
    Friend WithEvents grbLXDeflect As GroupBox
    Friend WithEvents txtLXDeflect As TextBox
    Friend WithEvents txtBlockAndLineFontHeight As TextBox
    Friend WithEvents txtVarDicFile As TextBox
    Friend WithEvents txtSanDicFile As TextBox
    Friend WithEvents txtMainSubFile As TextBox
    Friend WithEvents txtMainFile As TextBox
    Friend WithEvents txtWorkFile As TextBox
    Friend WithEvents txtEntryFontHeight As TextBox
    Friend WithEvents txtSolE1WrteNordaToTextHeight As TextBox
    Friend WithEvents txtElementFontHeight As TextBox
    Friend WithEvents txtFontHeight As TextBox
    Friend WithEvents lblBlockAndLineFontHeight As Label
    Friend WithEvents btnAutoFileSet As Button
    Friend WithEvents gbWriteCopy As GroupBox
    Friend WithEvents txtWriteCopy_TextHeight As TextBox
    Friend WithEvents lblWriteCopy_TextHeight As Label
    Friend WithEvents gbWindowSombol As GroupBox
    Friend WithEvents txtWindowSymbol_H As TextBox
    Friend WithEvents txtWindowSymbol_Y As TextBox
    Friend WithEvents txtWindowSymbol_X As TextBox
    Friend WithEvents lblWindowSymbol_H As Label
    Friend WithEvents lblWindowSymbol_Y As Label
    Friend WithEvents lblWindowSymbol_X As Label
    Friend WithEvents gbSanBlock_Composition As GroupBox
    Friend WithEvents chkSanBlock_Composition_FormulaFormula As CheckBox
    Friend WithEvents chkSanBlock_Composition_FormulaValue As CheckBox
    Friend WithEvents chkSanBlock_Composition_FormulaName As CheckBox
    Friend WithEvents chkSanBlock_Composition_FormulaPart As CheckBox
    Friend WithEvents chkSanBlock_Composition_VarValue As CheckBox
    Friend WithEvents chkSanBlock_Composition_VarName As CheckBox
    Friend WithEvents chkSanBlock_Composition_AddVar As CheckBox
    Friend WithEvents chkSanBlock_Composition_EntryText As CheckBox
    Friend WithEvents chkSanBlock_Composition_EntryBox As CheckBox
    Friend WithEvents btnVarDicFile As Button
    Friend WithEvents btnSanDicFile As Button
    Friend WithEvents btnMainSubFile As Button
    Friend WithEvents btnMainFile As Button
    Friend WithEvents btnWorkFile As Button
    Friend WithEvents lblEntryFontHeight As Label
    Friend WithEvents lblSolE1WrteNordaToTextHeight As Label
    Friend WithEvents lblElementFontHeight As Label
    Friend WithEvents lblFontHeight As Label
    Friend WithEvents tc As TabControl
End Class
End Namespace
