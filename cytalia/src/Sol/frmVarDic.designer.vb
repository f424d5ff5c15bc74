Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVarDic))
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_NewDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_OpenDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_SetCurrentVarMDBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewFormula = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_FormulaEntryQuickEditer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Find = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_FindBySanDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Replace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_CopyFloor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_CopyFloor_Auto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_IsUseSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_ListNameNumberSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_ListNameEndAddSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ListMovePrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_ListMoveNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_FormulaNameRefreshBySanEntryDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_FormulaPartNameRefreshBySanEntryDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_VarCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_VarCalc_F8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SelectRowsNotUsedVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_RefreshSharedVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_GetVarBySanDicSanSik = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_ChangeSharedListName = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_ExcelOutPut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_ExcelOutPut_VarValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_ExcelInPut_VarValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_SanSikEditAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SanSikEditAll_BASE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_FormulaWriteSanSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_FormulaDeleteSanSum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_FormulaAddPumCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_EntryEditOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_EntryEditOption_None = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_EntryEditOption_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_EntryEditOption_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_EntryEditOption_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_121 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_122 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQA_51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.spc = New System.Windows.Forms.SplitContainer()
        Me.spc1 = New System.Windows.Forms.SplitContainer()
        Me.grdClass = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmsClass = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsClass_NewClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsClass_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsClass_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmsList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsList_NewList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsList_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_CopyFloor = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_CopyFloor_Auto = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsList_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsList_ListNameNumberSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsList_ListNameEndAddSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.spc2 = New System.Windows.Forms.SplitContainer()
        Me.grdVar = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmsVar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsVar_NewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsVar_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsVar_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsVar_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsVar_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsVar_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsVar_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsVar_ListMovePrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsVar_ListMoveNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdFormula = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmsFormula = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsFormula_NewFormula = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_PartCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_PartPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_EntryCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_EntryPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_PreviousEntry = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_NextEntry = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_ListMovePrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_ListMoveNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFormula_Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsFormula_AddPumCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsSanDic = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVarFile = New System.Windows.Forms.Label()
        Me.spcLabel = New System.Windows.Forms.SplitContainer()
        Me.lblCurrVarFile = New System.Windows.Forms.Label()
        Me.spcMenu = New System.Windows.Forms.SplitContainer()
        Me.ms.SuspendLayout()
        Me.spc.Panel1.SuspendLayout()
        Me.spc.Panel2.SuspendLayout()
        Me.spc.SuspendLayout()
        Me.spc1.Panel1.SuspendLayout()
        Me.spc1.Panel2.SuspendLayout()
        Me.spc1.SuspendLayout()
        CType(Me.grdClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsClass.SuspendLayout()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsList.SuspendLayout()
        Me.spc2.Panel1.SuspendLayout()
        Me.spc2.Panel2.SuspendLayout()
        Me.spc2.SuspendLayout()
        CType(Me.grdVar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsVar.SuspendLayout()
        CType(Me.grdFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsFormula.SuspendLayout()
        Me.ss.SuspendLayout()
        Me.spcLabel.Panel1.SuspendLayout()
        Me.spcLabel.SuspendLayout()
        Me.spcMenu.Panel1.SuspendLayout()
        Me.spcMenu.Panel2.SuspendLayout()
        Me.spcMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ms
        '
        Me.ms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTool, Me.mnuOption, Me.mnuQA})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(391, 24)
        Me.ms.TabIndex = 38
        Me.ms.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_NewDic, Me.mnuFile_Sep1, Me.mnuFile_OpenDic, Me.mnuFile_Sep2, Me.mnuFile_SaveAs, Me.mnuFile_Sep3, Me.mnuFile_SetCurrentVarMDBFile, Me.mnuFile_Sep4, Me.mnuFile_Exit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(57, 20)
        Me.mnuFile.Text = "파일(&F)"
        '
        'mnuFile_NewDic
        '
        Me.mnuFile_NewDic.Name = "mnuFile_NewDic"
        Me.mnuFile_NewDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_NewDic.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_NewDic.Text = "새 변수사전(&N)..."
        '
        'mnuFile_Sep1
        '
        Me.mnuFile_Sep1.Name = "mnuFile_Sep1"
        Me.mnuFile_Sep1.Size = New System.Drawing.Size(297, 6)
        '
        'mnuFile_OpenDic
        '
        Me.mnuFile_OpenDic.Name = "mnuFile_OpenDic"
        Me.mnuFile_OpenDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFile_OpenDic.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_OpenDic.Text = "변수사전 열기(&O)..."
        '
        'mnuFile_Sep2
        '
        Me.mnuFile_Sep2.Name = "mnuFile_Sep2"
        Me.mnuFile_Sep2.Size = New System.Drawing.Size(297, 6)
        '
        'mnuFile_SaveAs
        '
        Me.mnuFile_SaveAs.Name = "mnuFile_SaveAs"
        Me.mnuFile_SaveAs.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_SaveAs.Text = "변수사전 다른이름으로 저장(&A)..."
        '
        'mnuFile_Sep3
        '
        Me.mnuFile_Sep3.Name = "mnuFile_Sep3"
        Me.mnuFile_Sep3.Size = New System.Drawing.Size(297, 6)
        '
        'mnuFile_SetCurrentVarMDBFile
        '
        Me.mnuFile_SetCurrentVarMDBFile.Name = "mnuFile_SetCurrentVarMDBFile"
        Me.mnuFile_SetCurrentVarMDBFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFile_SetCurrentVarMDBFile.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_SetCurrentVarMDBFile.Text = "현재 도면의 변수사전으로 지정(&S)"
        '
        'mnuFile_Sep4
        '
        Me.mnuFile_Sep4.Name = "mnuFile_Sep4"
        Me.mnuFile_Sep4.Size = New System.Drawing.Size(297, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_Exit.Text = "종료(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_NewClass, Me.mnuEdit_NewList, Me.mnuEdit_NewVar, Me.mnuEdit_NewFormula, Me.mnuEdit_Sep1, Me.mnuEdit_FormulaEntryQuickEditer, Me.mnuEdit_Sep2, Me.mnuEdit_Find, Me.mnuEdit_FindBySanDic, Me.mnuEdit_Sep3, Me.mnuEdit_Replace, Me.mnuEdit_Sep4, Me.mnuEdit_Copy, Me.mnuEdit_Paste, Me.mnuEdit_CopyFloor, Me.mnuEdit_CopyFloor_Auto, Me.mnuEdit_Sep5, Me.mnuEdit_Del, Me.mnuEdit_Sep6, Me.mnuEdit_IsUseSort, Me.mnuEdit_Sep7, Me.mnuEdit_ListNameNumberSet, Me.mnuEdit_ListNameEndAddSet})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(57, 20)
        Me.mnuEdit.Text = "편집(&E)"
        '
        'mnuEdit_NewClass
        '
        Me.mnuEdit_NewClass.Name = "mnuEdit_NewClass"
        Me.mnuEdit_NewClass.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuEdit_NewClass.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_NewClass.Text = "분류 생성"
        '
        'mnuEdit_NewList
        '
        Me.mnuEdit_NewList.Name = "mnuEdit_NewList"
        Me.mnuEdit_NewList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuEdit_NewList.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_NewList.Text = "목록 생성"
        '
        'mnuEdit_NewVar
        '
        Me.mnuEdit_NewVar.Name = "mnuEdit_NewVar"
        Me.mnuEdit_NewVar.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuEdit_NewVar.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_NewVar.Text = "변수 생성"
        '
        'mnuEdit_NewFormula
        '
        Me.mnuEdit_NewFormula.Name = "mnuEdit_NewFormula"
        Me.mnuEdit_NewFormula.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuEdit_NewFormula.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_NewFormula.Text = "산식 생성"
        '
        'mnuEdit_Sep1
        '
        Me.mnuEdit_Sep1.Name = "mnuEdit_Sep1"
        Me.mnuEdit_Sep1.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_FormulaEntryQuickEditer
        '
        Me.mnuEdit_FormulaEntryQuickEditer.Name = "mnuEdit_FormulaEntryQuickEditer"
        Me.mnuEdit_FormulaEntryQuickEditer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuEdit_FormulaEntryQuickEditer.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_FormulaEntryQuickEditer.Text = "산식요소 퀵편집기..."
        '
        'mnuEdit_Sep2
        '
        Me.mnuEdit_Sep2.Name = "mnuEdit_Sep2"
        Me.mnuEdit_Sep2.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_Find
        '
        Me.mnuEdit_Find.Name = "mnuEdit_Find"
        Me.mnuEdit_Find.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEdit_Find.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_Find.Text = "찾기(&F)..."
        '
        'mnuEdit_FindBySanDic
        '
        Me.mnuEdit_FindBySanDic.Name = "mnuEdit_FindBySanDic"
        Me.mnuEdit_FindBySanDic.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuEdit_FindBySanDic.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_FindBySanDic.Text = "찾기(산출사전)..."
        '
        'mnuEdit_Sep3
        '
        Me.mnuEdit_Sep3.Name = "mnuEdit_Sep3"
        Me.mnuEdit_Sep3.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_Replace
        '
        Me.mnuEdit_Replace.Name = "mnuEdit_Replace"
        Me.mnuEdit_Replace.ShortcutKeyDisplayString = ""
        Me.mnuEdit_Replace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuEdit_Replace.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_Replace.Text = "문자열 바꾸기(&R)..."
        '
        'mnuEdit_Sep4
        '
        Me.mnuEdit_Sep4.Name = "mnuEdit_Sep4"
        Me.mnuEdit_Sep4.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_Copy
        '
        Me.mnuEdit_Copy.Name = "mnuEdit_Copy"
        Me.mnuEdit_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEdit_Copy.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_Copy.Text = "복사"
        '
        'mnuEdit_Paste
        '
        Me.mnuEdit_Paste.Name = "mnuEdit_Paste"
        Me.mnuEdit_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEdit_Paste.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_Paste.Text = "붙이기"
        '
        'mnuEdit_CopyFloor
        '
        Me.mnuEdit_CopyFloor.Name = "mnuEdit_CopyFloor"
        Me.mnuEdit_CopyFloor.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuEdit_CopyFloor.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_CopyFloor.Text = "층별 목록 복사/붙이기..."
        '
        'mnuEdit_CopyFloor_Auto
        '
        Me.mnuEdit_CopyFloor_Auto.Name = "mnuEdit_CopyFloor_Auto"
        Me.mnuEdit_CopyFloor_Auto.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuEdit_CopyFloor_Auto.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_CopyFloor_Auto.Text = "층별 목록 복사/붙이기(자동)"
        '
        'mnuEdit_Sep5
        '
        Me.mnuEdit_Sep5.Name = "mnuEdit_Sep5"
        Me.mnuEdit_Sep5.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_Del
        '
        Me.mnuEdit_Del.Name = "mnuEdit_Del"
        Me.mnuEdit_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuEdit_Del.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_Del.Text = "삭제(&D)..."
        '
        'mnuEdit_Sep6
        '
        Me.mnuEdit_Sep6.Name = "mnuEdit_Sep6"
        Me.mnuEdit_Sep6.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_IsUseSort
        '
        Me.mnuEdit_IsUseSort.Name = "mnuEdit_IsUseSort"
        Me.mnuEdit_IsUseSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuEdit_IsUseSort.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_IsUseSort.Text = "헤더클릭 정렬 사용"
        '
        'mnuEdit_Sep7
        '
        Me.mnuEdit_Sep7.Name = "mnuEdit_Sep7"
        Me.mnuEdit_Sep7.Size = New System.Drawing.Size(335, 6)
        '
        'mnuEdit_ListNameNumberSet
        '
        Me.mnuEdit_ListNameNumberSet.Name = "mnuEdit_ListNameNumberSet"
        Me.mnuEdit_ListNameNumberSet.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuEdit_ListNameNumberSet.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_ListNameNumberSet.Text = "목록명칭 일련번호 매기기(블록)"
        '
        'mnuEdit_ListNameEndAddSet
        '
        Me.mnuEdit_ListNameEndAddSet.Name = "mnuEdit_ListNameEndAddSet"
        Me.mnuEdit_ListNameEndAddSet.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuEdit_ListNameEndAddSet.Size = New System.Drawing.Size(338, 22)
        Me.mnuEdit_ListNameEndAddSet.Text = "목록명칭 뒤에 문자열 붙이기(블록)"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_ListMovePrevious, Me.mnuView_ListMoveNext})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(59, 20)
        Me.mnuView.Text = "보기(&V)"
        '
        'mnuView_ListMovePrevious
        '
        Me.mnuView_ListMovePrevious.Name = "mnuView_ListMovePrevious"
        Me.mnuView_ListMovePrevious.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuView_ListMovePrevious.Size = New System.Drawing.Size(170, 22)
        Me.mnuView_ListMovePrevious.Text = "목록이동 이전"
        '
        'mnuView_ListMoveNext
        '
        Me.mnuView_ListMoveNext.Name = "mnuView_ListMoveNext"
        Me.mnuView_ListMoveNext.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuView_ListMoveNext.Size = New System.Drawing.Size(170, 22)
        Me.mnuView_ListMoveNext.Text = "목록이동 다음"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTool_FormulaNameRefreshBySanEntryDic, Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus, Me.mnuTool_FormulaPartNameRefreshBySanEntryDic, Me.mnuTool_Sep1, Me.mnuTool_VarCalc, Me.mnuTool_VarCalc_F8, Me.mnuTool_SelectRowsNotUsedVar, Me.mnuTool_RefreshSharedVar, Me.mnuTool_GetVarBySanDicSanSik, Me.mnuTool_ChangeSharedListName, Me.mnuTool_Sep2, Me.mnuTool_ExcelOutPut, Me.mnuTool_ExcelOutPut_VarValue, Me.mnuTool_ExcelInPut_VarValue, Me.mnuTool_Sep3, Me.mnuTool_SanSikEditAll, Me.mnuTool_SanSikEditAll_BASE, Me.mnuTool_FormulaWriteSanSum, Me.mnuTool_FormulaDeleteSanSum, Me.mnuTool_Sep4, Me.mnuTool_FormulaAddPumCode})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(57, 20)
        Me.mnuTool.Text = "도구(&T)"
        '
        'mnuTool_FormulaNameRefreshBySanEntryDic
        '
        Me.mnuTool_FormulaNameRefreshBySanEntryDic.Name = "mnuTool_FormulaNameRefreshBySanEntryDic"
        Me.mnuTool_FormulaNameRefreshBySanEntryDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuTool_FormulaNameRefreshBySanEntryDic.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaNameRefreshBySanEntryDic.Text = "산출사전(규격+단위)으로 산식(명칭) 갱신(&B)..."
        '
        'mnuTool_FormulaNameRefreshBySanEntryDicPlus
        '
        Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus.Name = "mnuTool_FormulaNameRefreshBySanEntryDicPlus"
        Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaNameRefreshBySanEntryDicPlus.Text = "산출사전(명칭+규격+단위)으로 산식(명칭) 갱신(&G)..."
        '
        'mnuTool_FormulaPartNameRefreshBySanEntryDic
        '
        Me.mnuTool_FormulaPartNameRefreshBySanEntryDic.Name = "mnuTool_FormulaPartNameRefreshBySanEntryDic"
        Me.mnuTool_FormulaPartNameRefreshBySanEntryDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTool_FormulaPartNameRefreshBySanEntryDic.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaPartNameRefreshBySanEntryDic.Text = "산출사전(명칭/규격+단위)으로 산식(부위/명칭) 갱신(&T)..."
        '
        'mnuTool_Sep1
        '
        Me.mnuTool_Sep1.Name = "mnuTool_Sep1"
        Me.mnuTool_Sep1.Size = New System.Drawing.Size(416, 6)
        '
        'mnuTool_VarCalc
        '
        Me.mnuTool_VarCalc.Name = "mnuTool_VarCalc"
        Me.mnuTool_VarCalc.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuTool_VarCalc.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_VarCalc.Text = "변수 계산(전체)(&A)"
        '
        'mnuTool_VarCalc_F8
        '
        Me.mnuTool_VarCalc_F8.Name = "mnuTool_VarCalc_F8"
        Me.mnuTool_VarCalc_F8.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuTool_VarCalc_F8.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_VarCalc_F8.Text = "변수 계산(전체)(&N)"
        '
        'mnuTool_SelectRowsNotUsedVar
        '
        Me.mnuTool_SelectRowsNotUsedVar.Name = "mnuTool_SelectRowsNotUsedVar"
        Me.mnuTool_SelectRowsNotUsedVar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuTool_SelectRowsNotUsedVar.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_SelectRowsNotUsedVar.Text = "산식에 없는 변수 행 선택(&R)"
        '
        'mnuTool_RefreshSharedVar
        '
        Me.mnuTool_RefreshSharedVar.Name = "mnuTool_RefreshSharedVar"
        Me.mnuTool_RefreshSharedVar.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuTool_RefreshSharedVar.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_RefreshSharedVar.Text = "산식에 사용된 공용변수 다시 가져오기(&S)..."
        '
        'mnuTool_GetVarBySanDicSanSik
        '
        Me.mnuTool_GetVarBySanDicSanSik.Name = "mnuTool_GetVarBySanDicSanSik"
        Me.mnuTool_GetVarBySanDicSanSik.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuTool_GetVarBySanDicSanSik.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_GetVarBySanDicSanSik.Text = "산출사전 산식을 변수로 가져오기(&L)..."
        '
        'mnuTool_ChangeSharedListName
        '
        Me.mnuTool_ChangeSharedListName.Name = "mnuTool_ChangeSharedListName"
        Me.mnuTool_ChangeSharedListName.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_ChangeSharedListName.Text = "공용변수 목록 바꾸기(&H)..."
        '
        'mnuTool_Sep2
        '
        Me.mnuTool_Sep2.Name = "mnuTool_Sep2"
        Me.mnuTool_Sep2.Size = New System.Drawing.Size(416, 6)
        '
        'mnuTool_ExcelOutPut
        '
        Me.mnuTool_ExcelOutPut.Name = "mnuTool_ExcelOutPut"
        Me.mnuTool_ExcelOutPut.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_ExcelOutPut.Text = "엑셀 내보내기(&E)"
        '
        'mnuTool_ExcelOutPut_VarValue
        '
        Me.mnuTool_ExcelOutPut_VarValue.Name = "mnuTool_ExcelOutPut_VarValue"
        Me.mnuTool_ExcelOutPut_VarValue.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_ExcelOutPut_VarValue.Text = "엑셀 내보내기(변수값)(&V)"
        '
        'mnuTool_ExcelInPut_VarValue
        '
        Me.mnuTool_ExcelInPut_VarValue.Name = "mnuTool_ExcelInPut_VarValue"
        Me.mnuTool_ExcelInPut_VarValue.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_ExcelInPut_VarValue.Text = "엑셀 가져오기(변수값)(&K)..."
        '
        'mnuTool_Sep3
        '
        Me.mnuTool_Sep3.Name = "mnuTool_Sep3"
        Me.mnuTool_Sep3.Size = New System.Drawing.Size(416, 6)
        '
        'mnuTool_SanSikEditAll
        '
        Me.mnuTool_SanSikEditAll.Name = "mnuTool_SanSikEditAll"
        Me.mnuTool_SanSikEditAll.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_SanSikEditAll.Text = "산식 전체 수정..."
        '
        'mnuTool_SanSikEditAll_BASE
        '
        Me.mnuTool_SanSikEditAll_BASE.Name = "mnuTool_SanSikEditAll_BASE"
        Me.mnuTool_SanSikEditAll_BASE.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_SanSikEditAll_BASE.Text = "산식 전체 수정(BASE*1 -> BASE)"
        '
        'mnuTool_FormulaWriteSanSum
        '
        Me.mnuTool_FormulaWriteSanSum.Name = "mnuTool_FormulaWriteSanSum"
        Me.mnuTool_FormulaWriteSanSum.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaWriteSanSum.Text = "산식 산목 풀기(전체)"
        '
        'mnuTool_FormulaDeleteSanSum
        '
        Me.mnuTool_FormulaDeleteSanSum.Name = "mnuTool_FormulaDeleteSanSum"
        Me.mnuTool_FormulaDeleteSanSum.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaDeleteSanSum.Text = "산식 자재 삭제(전체)"
        '
        'mnuTool_Sep4
        '
        Me.mnuTool_Sep4.Name = "mnuTool_Sep4"
        Me.mnuTool_Sep4.Size = New System.Drawing.Size(416, 6)
        '
        'mnuTool_FormulaAddPumCode
        '
        Me.mnuTool_FormulaAddPumCode.Name = "mnuTool_FormulaAddPumCode"
        Me.mnuTool_FormulaAddPumCode.Size = New System.Drawing.Size(419, 22)
        Me.mnuTool_FormulaAddPumCode.Text = "산식 아래 해당 품셈코드 추가하기(선택)"
        '
        'mnuOption
        '
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption_EntryEditOption})
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(60, 20)
        Me.mnuOption.Text = "옵션(&O)"
        '
        'mnuOption_EntryEditOption
        '
        Me.mnuOption_EntryEditOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption_EntryEditOption_None, Me.mnuOption_EntryEditOption_1, Me.mnuOption_EntryEditOption_2, Me.mnuOption_EntryEditOption_3})
        Me.mnuOption_EntryEditOption.Name = "mnuOption_EntryEditOption"
        Me.mnuOption_EntryEditOption.Size = New System.Drawing.Size(178, 22)
        Me.mnuOption_EntryEditOption.Text = "산출요소 수정 옵션"
        '
        'mnuOption_EntryEditOption_None
        '
        Me.mnuOption_EntryEditOption_None.Name = "mnuOption_EntryEditOption_None"
        Me.mnuOption_EntryEditOption_None.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0), System.Windows.Forms.Keys)
        Me.mnuOption_EntryEditOption_None.Size = New System.Drawing.Size(397, 22)
        Me.mnuOption_EntryEditOption_None.Text = "(없음)"
        '
        'mnuOption_EntryEditOption_1
        '
        Me.mnuOption_EntryEditOption_1.Name = "mnuOption_EntryEditOption_1"
        Me.mnuOption_EntryEditOption_1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.mnuOption_EntryEditOption_1.Size = New System.Drawing.Size(397, 22)
        Me.mnuOption_EntryEditOption_1.Text = "산출사전(규격+단위)으로 요소(명칭) 수정"
        '
        'mnuOption_EntryEditOption_2
        '
        Me.mnuOption_EntryEditOption_2.Name = "mnuOption_EntryEditOption_2"
        Me.mnuOption_EntryEditOption_2.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.mnuOption_EntryEditOption_2.Size = New System.Drawing.Size(397, 22)
        Me.mnuOption_EntryEditOption_2.Text = "산출사전(명칭+규격+단위)으로 요소(명칭) 수정"
        '
        'mnuOption_EntryEditOption_3
        '
        Me.mnuOption_EntryEditOption_3.Name = "mnuOption_EntryEditOption_3"
        Me.mnuOption_EntryEditOption_3.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.mnuOption_EntryEditOption_3.Size = New System.Drawing.Size(397, 22)
        Me.mnuOption_EntryEditOption_3.Text = "산출사전(명칭/규격+단위)으로 요소(부위/명칭) 수정"
        '
        'mnuQA
        '
        Me.mnuQA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQA_121, Me.mnuQA_122, Me.mnuQA_4, Me.mnuQA_5, Me.mnuQA_6, Me.mnuQA_7, Me.mnuQA_51})
        Me.mnuQA.Name = "mnuQA"
        Me.mnuQA.Size = New System.Drawing.Size(83, 20)
        Me.mnuQA.Text = "QA 메뉴(&M)"
        '
        'mnuQA_121
        '
        Me.mnuQA_121.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_121.Name = "mnuQA_121"
        Me.mnuQA_121.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_121.Text = "121 폴리선에 문 그리기"
        Me.mnuQA_121.ToolTipText = "선택한 목록으로 문 그리기"
        '
        'mnuQA_122
        '
        Me.mnuQA_122.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_122.Name = "mnuQA_122"
        Me.mnuQA_122.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_122.Text = "122 폴리선에 창 그리기"
        Me.mnuQA_122.ToolTipText = "선택한 목록으로 창 그리기"
        '
        'mnuQA_4
        '
        Me.mnuQA_4.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_4.Name = "mnuQA_4"
        Me.mnuQA_4.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_4.Text = "4   기둥 문자 쓰기"
        Me.mnuQA_4.ToolTipText = "선택한 목록으로 기둥 문자 쓰기"
        '
        'mnuQA_5
        '
        Me.mnuQA_5.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_5.Name = "mnuQA_5"
        Me.mnuQA_5.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_5.Text = "5   보 문자 쓰기"
        Me.mnuQA_5.ToolTipText = "선택한 목록으로 보 문자 쓰기"
        '
        'mnuQA_6
        '
        Me.mnuQA_6.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_6.Name = "mnuQA_6"
        Me.mnuQA_6.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_6.Text = "6   슬래브 문자 쓰기"
        Me.mnuQA_6.ToolTipText = "선택한 목록으로 슬래브 문자 쓰기"
        '
        'mnuQA_7
        '
        Me.mnuQA_7.Font = New System.Drawing.Font("돋움체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.mnuQA_7.Name = "mnuQA_7"
        Me.mnuQA_7.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_7.Text = "7   옹벽 문자 쓰기"
        Me.mnuQA_7.ToolTipText = "선택한 목록으로 옹벽 문자 쓰기"
        '
        'mnuQA_51
        '
        Me.mnuQA_51.Name = "mnuQA_51"
        Me.mnuQA_51.Size = New System.Drawing.Size(204, 22)
        Me.mnuQA_51.Text = "51  객체별 문자 쓰기"
        '
        'spc
        '
        Me.spc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc.Location = New System.Drawing.Point(0, 42)
        Me.spc.Name = "spc"
        '
        'spc.Panel1
        '
        Me.spc.Panel1.Controls.Add(Me.spc1)
        '
        'spc.Panel2
        '
        Me.spc.Panel2.Controls.Add(Me.spc2)
        Me.spc.Size = New System.Drawing.Size(792, 327)
        Me.spc.SplitterDistance = 318
        Me.spc.SplitterWidth = 3
        Me.spc.TabIndex = 41
        Me.spc.TabStop = False
        '
        'spc1
        '
        Me.spc1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc1.Location = New System.Drawing.Point(0, 0)
        Me.spc1.Name = "spc1"
        '
        'spc1.Panel1
        '
        Me.spc1.Panel1.Controls.Add(Me.grdClass)
        '
        'spc1.Panel2
        '
        Me.spc1.Panel2.Controls.Add(Me.grdList)
        Me.spc1.Size = New System.Drawing.Size(318, 327)
        Me.spc1.SplitterDistance = 136
        Me.spc1.SplitterWidth = 3
        Me.spc1.TabIndex = 3
        Me.spc1.TabStop = False
        '
        'grdClass
        '
        Me.grdClass.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdClass.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdClass.BackColorFixed = System.Drawing.Color.Goldenrod
        Me.grdClass.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdClass.Cols = 0
        Me.grdClass.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdClass.ContextMenuStrip = Me.cmsClass
        Me.grdClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdClass.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdClass.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdClass.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdClass.FixedCols = 0
        Me.grdClass.FixedRows = 0
        Me.grdClass.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdClass.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdClass.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdClass.Location = New System.Drawing.Point(0, 0)
        Me.grdClass.Name = "grdClass"
        Me.grdClass.NodeClosedPicture = Nothing
        Me.grdClass.NodeOpenPicture = Nothing
        Me.grdClass.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdClass.OutlineCol = -1
        Me.grdClass.Rows = 0
        Me.grdClass.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdClass.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdClass.Size = New System.Drawing.Size(136, 327)
        Me.grdClass.StyleInfo = resources.GetString("grdClass.StyleInfo")
        Me.grdClass.TabIndex = 0
        Me.grdClass.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdClass.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsClass
        '
        Me.cmsClass.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsClass_NewClass, Me.cmsClass_Sep1, Me.cmsClass_Del})
        Me.cmsClass.Name = "cmsList"
        Me.cmsClass.Size = New System.Drawing.Size(218, 54)
        '
        'cmsClass_NewClass
        '
        Me.cmsClass_NewClass.Name = "cmsClass_NewClass"
        Me.cmsClass_NewClass.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.cmsClass_NewClass.Size = New System.Drawing.Size(217, 22)
        Me.cmsClass_NewClass.Text = "분류 생성"
        '
        'cmsClass_Sep1
        '
        Me.cmsClass_Sep1.Name = "cmsClass_Sep1"
        Me.cmsClass_Sep1.Size = New System.Drawing.Size(214, 6)
        '
        'cmsClass_Del
        '
        Me.cmsClass_Del.Name = "cmsClass_Del"
        Me.cmsClass_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsClass_Del.Size = New System.Drawing.Size(217, 22)
        Me.cmsClass_Del.Text = "선택한 분류 삭제(&D)..."
        '
        'grdList
        '
        Me.grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdList.BackColorFixed = System.Drawing.Color.Gold
        Me.grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdList.Cols = 0
        Me.grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdList.ContextMenuStrip = Me.cmsList
        Me.grdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdList.FixedCols = 0
        Me.grdList.FixedRows = 0
        Me.grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdList.Location = New System.Drawing.Point(0, 0)
        Me.grdList.Name = "grdList"
        Me.grdList.NodeClosedPicture = Nothing
        Me.grdList.NodeOpenPicture = Nothing
        Me.grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdList.OutlineCol = -1
        Me.grdList.Rows = 0
        Me.grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdList.Size = New System.Drawing.Size(179, 327)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 1
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsList
        '
        Me.cmsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsList_NewList, Me.cmsList_Sep1, Me.cmsList_Copy, Me.cmsList_Paste, Me.cmsList_CopyFloor, Me.cmsList_CopyFloor_Auto, Me.cmsList_Sep2, Me.cmsList_Del, Me.cmsList_Sep3, Me.cmsList_ListNameNumberSet, Me.cmsList_ListNameEndAddSet})
        Me.cmsList.Name = "cmsList"
        Me.cmsList.Size = New System.Drawing.Size(290, 198)
        '
        'cmsList_NewList
        '
        Me.cmsList_NewList.Name = "cmsList_NewList"
        Me.cmsList_NewList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.cmsList_NewList.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_NewList.Text = "목록 생성"
        '
        'cmsList_Sep1
        '
        Me.cmsList_Sep1.Name = "cmsList_Sep1"
        Me.cmsList_Sep1.Size = New System.Drawing.Size(286, 6)
        '
        'cmsList_Copy
        '
        Me.cmsList_Copy.Name = "cmsList_Copy"
        Me.cmsList_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsList_Copy.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_Copy.Text = "목록 복사"
        '
        'cmsList_Paste
        '
        Me.cmsList_Paste.Name = "cmsList_Paste"
        Me.cmsList_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsList_Paste.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_Paste.Text = "목록 붙이기"
        '
        'cmsList_CopyFloor
        '
        Me.cmsList_CopyFloor.Name = "cmsList_CopyFloor"
        Me.cmsList_CopyFloor.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.cmsList_CopyFloor.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_CopyFloor.Text = "층별 목록 복사/붙이기..."
        '
        'cmsList_CopyFloor_Auto
        '
        Me.cmsList_CopyFloor_Auto.Name = "cmsList_CopyFloor_Auto"
        Me.cmsList_CopyFloor_Auto.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.cmsList_CopyFloor_Auto.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_CopyFloor_Auto.Text = "층별 목록 복사/붙이기(자동)"
        '
        'cmsList_Sep2
        '
        Me.cmsList_Sep2.Name = "cmsList_Sep2"
        Me.cmsList_Sep2.Size = New System.Drawing.Size(286, 6)
        '
        'cmsList_Del
        '
        Me.cmsList_Del.Name = "cmsList_Del"
        Me.cmsList_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsList_Del.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_Del.Text = "선택한 목록 삭제(&D)..."
        '
        'cmsList_Sep3
        '
        Me.cmsList_Sep3.Name = "cmsList_Sep3"
        Me.cmsList_Sep3.Size = New System.Drawing.Size(286, 6)
        '
        'cmsList_ListNameNumberSet
        '
        Me.cmsList_ListNameNumberSet.Name = "cmsList_ListNameNumberSet"
        Me.cmsList_ListNameNumberSet.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.cmsList_ListNameNumberSet.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_ListNameNumberSet.Text = "목록명칭 일련번호 매기기(블록)"
        '
        'cmsList_ListNameEndAddSet
        '
        Me.cmsList_ListNameEndAddSet.Name = "cmsList_ListNameEndAddSet"
        Me.cmsList_ListNameEndAddSet.Size = New System.Drawing.Size(289, 22)
        Me.cmsList_ListNameEndAddSet.Text = "목록명칭 뒤에 문자열 붙이기(블록)"
        '
        'spc2
        '
        Me.spc2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc2.Location = New System.Drawing.Point(0, 0)
        Me.spc2.Name = "spc2"
        '
        'spc2.Panel1
        '
        Me.spc2.Panel1.Controls.Add(Me.grdVar)
        '
        'spc2.Panel2
        '
        Me.spc2.Panel2.Controls.Add(Me.grdFormula)
        Me.spc2.Size = New System.Drawing.Size(471, 327)
        Me.spc2.SplitterDistance = 226
        Me.spc2.SplitterWidth = 3
        Me.spc2.TabIndex = 3
        Me.spc2.TabStop = False
        '
        'grdVar
        '
        Me.grdVar.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdVar.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdVar.BackColorFixed = System.Drawing.Color.Khaki
        Me.grdVar.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdVar.Cols = 0
        Me.grdVar.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdVar.ContextMenuStrip = Me.cmsVar
        Me.grdVar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVar.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdVar.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdVar.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdVar.FixedCols = 0
        Me.grdVar.FixedRows = 0
        Me.grdVar.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdVar.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdVar.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdVar.Location = New System.Drawing.Point(0, 0)
        Me.grdVar.Name = "grdVar"
        Me.grdVar.NodeClosedPicture = Nothing
        Me.grdVar.NodeOpenPicture = Nothing
        Me.grdVar.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdVar.OutlineCol = -1
        Me.grdVar.Rows = 0
        Me.grdVar.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdVar.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdVar.Size = New System.Drawing.Size(226, 327)
        Me.grdVar.StyleInfo = resources.GetString("grdVar.StyleInfo")
        Me.grdVar.TabIndex = 2
        Me.grdVar.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdVar.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsVar
        '
        Me.cmsVar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsVar_NewItem, Me.cmsVar_Sep1, Me.cmsVar_Copy, Me.cmsVar_Paste, Me.cmsVar_Sep2, Me.cmsVar_Del, Me.cmsVar_Sep3, Me.cmsVar_ListMovePrevious, Me.cmsVar_ListMoveNext})
        Me.cmsVar.Name = "cmsList"
        Me.cmsVar.Size = New System.Drawing.Size(181, 154)
        '
        'cmsVar_NewItem
        '
        Me.cmsVar_NewItem.Name = "cmsVar_NewItem"
        Me.cmsVar_NewItem.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.cmsVar_NewItem.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_NewItem.Text = "변수 생성"
        '
        'cmsVar_Sep1
        '
        Me.cmsVar_Sep1.Name = "cmsVar_Sep1"
        Me.cmsVar_Sep1.Size = New System.Drawing.Size(177, 6)
        '
        'cmsVar_Copy
        '
        Me.cmsVar_Copy.Name = "cmsVar_Copy"
        Me.cmsVar_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsVar_Copy.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_Copy.Text = "변수 복사"
        '
        'cmsVar_Paste
        '
        Me.cmsVar_Paste.Name = "cmsVar_Paste"
        Me.cmsVar_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsVar_Paste.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_Paste.Text = "변수 붙이기"
        '
        'cmsVar_Sep2
        '
        Me.cmsVar_Sep2.Name = "cmsVar_Sep2"
        Me.cmsVar_Sep2.Size = New System.Drawing.Size(177, 6)
        '
        'cmsVar_Del
        '
        Me.cmsVar_Del.Name = "cmsVar_Del"
        Me.cmsVar_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsVar_Del.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_Del.Text = "변수 삭제(&D)..."
        '
        'cmsVar_Sep3
        '
        Me.cmsVar_Sep3.Name = "cmsVar_Sep3"
        Me.cmsVar_Sep3.Size = New System.Drawing.Size(177, 6)
        '
        'cmsVar_ListMovePrevious
        '
        Me.cmsVar_ListMovePrevious.Name = "cmsVar_ListMovePrevious"
        Me.cmsVar_ListMovePrevious.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.cmsVar_ListMovePrevious.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_ListMovePrevious.Text = "목록이동 이전"
        '
        'cmsVar_ListMoveNext
        '
        Me.cmsVar_ListMoveNext.Name = "cmsVar_ListMoveNext"
        Me.cmsVar_ListMoveNext.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.cmsVar_ListMoveNext.Size = New System.Drawing.Size(180, 22)
        Me.cmsVar_ListMoveNext.Text = "목록이동 다음"
        '
        'grdFormula
        '
        Me.grdFormula.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdFormula.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdFormula.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdFormula.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdFormula.Cols = 0
        Me.grdFormula.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdFormula.ContextMenuStrip = Me.cmsFormula
        Me.grdFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFormula.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdFormula.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdFormula.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdFormula.FixedCols = 0
        Me.grdFormula.FixedRows = 0
        Me.grdFormula.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdFormula.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdFormula.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdFormula.Location = New System.Drawing.Point(0, 0)
        Me.grdFormula.Name = "grdFormula"
        Me.grdFormula.NodeClosedPicture = Nothing
        Me.grdFormula.NodeOpenPicture = Nothing
        Me.grdFormula.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdFormula.OutlineCol = -1
        Me.grdFormula.Rows = 0
        Me.grdFormula.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdFormula.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdFormula.Size = New System.Drawing.Size(242, 327)
        Me.grdFormula.StyleInfo = resources.GetString("grdFormula.StyleInfo")
        Me.grdFormula.TabIndex = 3
        Me.grdFormula.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdFormula.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsFormula
        '
        Me.cmsFormula.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsFormula_NewFormula, Me.cmsFormula_Sep1, Me.cmsFormula_Copy, Me.cmsFormula_Paste, Me.cmsFormula_Sep2, Me.cmsFormula_Del, Me.cmsFormula_Sep3, Me.cmsFormula_PartCopy, Me.cmsFormula_PartPaste, Me.cmsFormula_Sep4, Me.cmsFormula_EntryCopy, Me.cmsFormula_EntryPaste, Me.cmsFormula_Sep5, Me.cmsFormula_PreviousEntry, Me.cmsFormula_NextEntry, Me.cmsFormula_Sep6, Me.cmsFormula_ListMovePrevious, Me.cmsFormula_ListMoveNext, Me.cmsFormula_Sep7, Me.cmsFormula_AddPumCode})
        Me.cmsFormula.Name = "cmsList"
        Me.cmsFormula.Size = New System.Drawing.Size(291, 332)
        '
        'cmsFormula_NewFormula
        '
        Me.cmsFormula_NewFormula.Name = "cmsFormula_NewFormula"
        Me.cmsFormula_NewFormula.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.cmsFormula_NewFormula.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_NewFormula.Text = "산식 생성"
        '
        'cmsFormula_Sep1
        '
        Me.cmsFormula_Sep1.Name = "cmsFormula_Sep1"
        Me.cmsFormula_Sep1.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_Copy
        '
        Me.cmsFormula_Copy.Name = "cmsFormula_Copy"
        Me.cmsFormula_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsFormula_Copy.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_Copy.Text = "산식 복사"
        '
        'cmsFormula_Paste
        '
        Me.cmsFormula_Paste.Name = "cmsFormula_Paste"
        Me.cmsFormula_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsFormula_Paste.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_Paste.Text = "산식 붙이기"
        '
        'cmsFormula_Sep2
        '
        Me.cmsFormula_Sep2.Name = "cmsFormula_Sep2"
        Me.cmsFormula_Sep2.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_Del
        '
        Me.cmsFormula_Del.Name = "cmsFormula_Del"
        Me.cmsFormula_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsFormula_Del.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_Del.Text = "산식 삭제(&D)..."
        '
        'cmsFormula_Sep3
        '
        Me.cmsFormula_Sep3.Name = "cmsFormula_Sep3"
        Me.cmsFormula_Sep3.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_PartCopy
        '
        Me.cmsFormula_PartCopy.Name = "cmsFormula_PartCopy"
        Me.cmsFormula_PartCopy.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_PartCopy.Text = "부위 복사"
        '
        'cmsFormula_PartPaste
        '
        Me.cmsFormula_PartPaste.Name = "cmsFormula_PartPaste"
        Me.cmsFormula_PartPaste.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_PartPaste.Text = "부위 붙이기"
        '
        'cmsFormula_Sep4
        '
        Me.cmsFormula_Sep4.Name = "cmsFormula_Sep4"
        Me.cmsFormula_Sep4.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_EntryCopy
        '
        Me.cmsFormula_EntryCopy.Name = "cmsFormula_EntryCopy"
        Me.cmsFormula_EntryCopy.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsFormula_EntryCopy.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_EntryCopy.Text = "요소 복사"
        '
        'cmsFormula_EntryPaste
        '
        Me.cmsFormula_EntryPaste.Name = "cmsFormula_EntryPaste"
        Me.cmsFormula_EntryPaste.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsFormula_EntryPaste.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_EntryPaste.Text = "요소 붙이기"
        '
        'cmsFormula_Sep5
        '
        Me.cmsFormula_Sep5.Name = "cmsFormula_Sep5"
        Me.cmsFormula_Sep5.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_PreviousEntry
        '
        Me.cmsFormula_PreviousEntry.Name = "cmsFormula_PreviousEntry"
        Me.cmsFormula_PreviousEntry.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.cmsFormula_PreviousEntry.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_PreviousEntry.Text = "이전 요소로 바꾸기"
        '
        'cmsFormula_NextEntry
        '
        Me.cmsFormula_NextEntry.Name = "cmsFormula_NextEntry"
        Me.cmsFormula_NextEntry.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.cmsFormula_NextEntry.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_NextEntry.Text = "다음 요소로 바꾸기"
        '
        'cmsFormula_Sep6
        '
        Me.cmsFormula_Sep6.Name = "cmsFormula_Sep6"
        Me.cmsFormula_Sep6.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_ListMovePrevious
        '
        Me.cmsFormula_ListMovePrevious.Name = "cmsFormula_ListMovePrevious"
        Me.cmsFormula_ListMovePrevious.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.cmsFormula_ListMovePrevious.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_ListMovePrevious.Text = "목록이동 이전"
        '
        'cmsFormula_ListMoveNext
        '
        Me.cmsFormula_ListMoveNext.Name = "cmsFormula_ListMoveNext"
        Me.cmsFormula_ListMoveNext.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.cmsFormula_ListMoveNext.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_ListMoveNext.Text = "목록이동 다음"
        '
        'cmsFormula_Sep7
        '
        Me.cmsFormula_Sep7.Name = "cmsFormula_Sep7"
        Me.cmsFormula_Sep7.Size = New System.Drawing.Size(287, 6)
        '
        'cmsFormula_AddPumCode
        '
        Me.cmsFormula_AddPumCode.Name = "cmsFormula_AddPumCode"
        Me.cmsFormula_AddPumCode.Size = New System.Drawing.Size(290, 22)
        Me.cmsFormula_AddPumCode.Text = "산식 아래 해당 품셈코드 추가하기(선택)"
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsProgress, Me.tsCell, Me.tsBlock, Me.tsSanDic})
        Me.ss.Location = New System.Drawing.Point(0, 369)
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.ss.Size = New System.Drawing.Size(792, 24)
        Me.ss.TabIndex = 42
        Me.ss.Text = "StatusStrip1"
        '
        'tsSep
        '
        Me.tsSep.AutoSize = False
        Me.tsSep.Name = "tsSep"
        Me.tsSep.Size = New System.Drawing.Size(5, 19)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(300, 19)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 18)
        Me.tsProgress.Visible = False
        '
        'tsCell
        '
        Me.tsCell.AutoSize = False
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(120, 19)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsBlock
        '
        Me.tsBlock.AutoSize = False
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(130, 19)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsSanDic
        '
        Me.tsSanDic.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsSanDic.ForeColor = System.Drawing.Color.Blue
        Me.tsSanDic.Name = "tsSanDic"
        Me.tsSanDic.Size = New System.Drawing.Size(126, 19)
        Me.tsSanDic.Text = "산출사전 코드: (없음)"
        Me.tsSanDic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVarFile
        '
        Me.lblVarFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVarFile.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblVarFile.ForeColor = System.Drawing.Color.Blue
        Me.lblVarFile.Location = New System.Drawing.Point(0, 0)
        Me.lblVarFile.Name = "lblVarFile"
        Me.lblVarFile.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblVarFile.Size = New System.Drawing.Size(400, 24)
        Me.lblVarFile.TabIndex = 43
        Me.lblVarFile.Text = "(없음)"
        Me.lblVarFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spcLabel
        '
        Me.spcLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.spcLabel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spcLabel.IsSplitterFixed = True
        Me.spcLabel.Location = New System.Drawing.Point(0, 24)
        Me.spcLabel.Name = "spcLabel"
        '
        'spcLabel.Panel1
        '
        Me.spcLabel.Panel1.Controls.Add(Me.lblCurrVarFile)
        Me.spcLabel.Panel1.ForeColor = System.Drawing.Color.White
        Me.spcLabel.Size = New System.Drawing.Size(792, 18)
        Me.spcLabel.SplitterDistance = 397
        Me.spcLabel.SplitterWidth = 5
        Me.spcLabel.TabIndex = 49
        '
        'lblCurrVarFile
        '
        Me.lblCurrVarFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrVarFile.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblCurrVarFile.ForeColor = System.Drawing.SystemColors.Window
        Me.lblCurrVarFile.Location = New System.Drawing.Point(0, 0)
        Me.lblCurrVarFile.Name = "lblCurrVarFile"
        Me.lblCurrVarFile.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblCurrVarFile.Size = New System.Drawing.Size(397, 18)
        Me.lblCurrVarFile.TabIndex = 44
        Me.lblCurrVarFile.Text = "(없음)"
        Me.lblCurrVarFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spcMenu
        '
        Me.spcMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.spcMenu.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spcMenu.IsSplitterFixed = True
        Me.spcMenu.Location = New System.Drawing.Point(0, 0)
        Me.spcMenu.Name = "spcMenu"
        '
        'spcMenu.Panel1
        '
        Me.spcMenu.Panel1.Controls.Add(Me.ms)
        '
        'spcMenu.Panel2
        '
        Me.spcMenu.Panel2.BackColor = System.Drawing.SystemColors.Info
        Me.spcMenu.Panel2.Controls.Add(Me.lblVarFile)
        Me.spcMenu.Size = New System.Drawing.Size(792, 24)
        Me.spcMenu.SplitterDistance = 391
        Me.spcMenu.SplitterWidth = 1
        Me.spcMenu.TabIndex = 50
        '
        'frmVarDic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 393)
        Me.Controls.Add(Me.spc)
        Me.Controls.Add(Me.spcLabel)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.spcMenu)
        Me.MinimizeBox = False
        Me.Name = "frmVarDic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "변수사전"
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.spc.Panel1.ResumeLayout(False)
        Me.spc.Panel2.ResumeLayout(False)
        Me.spc.ResumeLayout(False)
        Me.spc1.Panel1.ResumeLayout(False)
        Me.spc1.Panel2.ResumeLayout(False)
        Me.spc1.ResumeLayout(False)
        CType(Me.grdClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsClass.ResumeLayout(False)
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsList.ResumeLayout(False)
        Me.spc2.Panel1.ResumeLayout(False)
        Me.spc2.Panel2.ResumeLayout(False)
        Me.spc2.ResumeLayout(False)
        CType(Me.grdVar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsVar.ResumeLayout(False)
        CType(Me.grdFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsFormula.ResumeLayout(False)
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.spcLabel.Panel1.ResumeLayout(False)
        Me.spcLabel.ResumeLayout(False)
        Me.spcMenu.Panel1.ResumeLayout(False)
        Me.spcMenu.Panel1.PerformLayout()
        Me.spcMenu.Panel2.ResumeLayout(False)
        Me.spcMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
