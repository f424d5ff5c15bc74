Namespace Sol
Partial Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    'NOTE: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSanEntryDic))
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_NewDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_OpenDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_SetCurrentCADMDBFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_NewItem_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewItem_San = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewItem_San_Creator = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewItem_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Find = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Replace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_MoveList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_IsUseSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_EntryNumberSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_SizePaserFormulaWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_PickupSanFromMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_PickupItemFromMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_RefreshAllFromMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_RefreshBlockFromMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_PickupSanFromMainSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_PickupItemFromMainSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_RefreshAllFromMainSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_RefreshBlockFromMainSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_GridOutput_Layer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_GridOutput_LayerNoDuplication = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_GridOutput_Notepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_GridOutput_Excel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_AddVarDic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_AddVarDicByList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_AddVarDicQuickSan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_NameSetMe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_NameSetProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_NameSetProject_SanByItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_ExcelPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_SanSikEditAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_ColorEditAll = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.cmsList_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsList_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.grdDic = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmsDic = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsDic_NewItem_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_NewItem_San = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_NewItem_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDic_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_MoveList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDic_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDic_EntryNumberSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDic_SizePaserFormulaWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCurrSanDicFile = New System.Windows.Forms.Label()
        Me.spcMenu = New System.Windows.Forms.SplitContainer()
        Me.lblSanDicFile = New System.Windows.Forms.Label()
        Me.plCurrSanDicFile = New System.Windows.Forms.Panel()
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
        CType(Me.grdDic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDic.SuspendLayout()
        Me.ss.SuspendLayout()
        Me.spcMenu.Panel1.SuspendLayout()
        Me.spcMenu.Panel2.SuspendLayout()
        Me.spcMenu.SuspendLayout()
        Me.plCurrSanDicFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'ms
        '
        Me.ms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTool})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(297, 24)
        Me.ms.TabIndex = 38
        Me.ms.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_NewDic, Me.mnuFile_Sep1, Me.mnuFile_OpenDic, Me.mnuFile_Sep2, Me.mnuFile_SaveAs, Me.mnuFile_Sep3, Me.mnuFile_SetCurrentCADMDBFile, Me.mnuFile_Sep4, Me.mnuFile_Exit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(57, 20)
        Me.mnuFile.Text = "파일(&F)"
        '
        'mnuFile_NewDic
        '
        Me.mnuFile_NewDic.Name = "mnuFile_NewDic"
        Me.mnuFile_NewDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_NewDic.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_NewDic.Text = "새 산출사전(&N)..."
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
        Me.mnuFile_OpenDic.Text = "산출사전 열기(&O)..."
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
        Me.mnuFile_SaveAs.Text = "산출사전 다른이름으로 저장(&A)..."
        '
        'mnuFile_Sep3
        '
        Me.mnuFile_Sep3.Name = "mnuFile_Sep3"
        Me.mnuFile_Sep3.Size = New System.Drawing.Size(297, 6)
        '
        'mnuFile_SetCurrentCADMDBFile
        '
        Me.mnuFile_SetCurrentCADMDBFile.Name = "mnuFile_SetCurrentCADMDBFile"
        Me.mnuFile_SetCurrentCADMDBFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFile_SetCurrentCADMDBFile.Size = New System.Drawing.Size(300, 22)
        Me.mnuFile_SetCurrentCADMDBFile.Text = "현재 도면의 산출사전으로 지정(&S)"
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
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_NewClass, Me.mnuEdit_NewList, Me.mnuEdit_Sep1, Me.mnuEdit_NewItem_Item, Me.mnuEdit_NewItem_San, Me.mnuEdit_NewItem_San_Creator, Me.mnuEdit_NewItem_List, Me.mnuEdit_Sep2, Me.mnuEdit_Find, Me.mnuEdit_Sep3, Me.mnuEdit_Replace, Me.mnuEdit_Sep4, Me.mnuEdit_Copy, Me.mnuEdit_Paste, Me.mnuEdit_MoveList, Me.mnuEdit_Sep5, Me.mnuEdit_Del, Me.mnuEdit_Sep6, Me.mnuEdit_IsUseSort, Me.mnuEdit_Sep7, Me.mnuEdit_EntryNumberSet, Me.mnuEdit_SizePaserFormulaWrite})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(57, 20)
        Me.mnuEdit.Text = "편집(&E)"
        '
        'mnuEdit_NewClass
        '
        Me.mnuEdit_NewClass.Name = "mnuEdit_NewClass"
        Me.mnuEdit_NewClass.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuEdit_NewClass.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewClass.Text = "분류 생성"
        '
        'mnuEdit_NewList
        '
        Me.mnuEdit_NewList.Name = "mnuEdit_NewList"
        Me.mnuEdit_NewList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.mnuEdit_NewList.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewList.Text = "목록 생성"
        '
        'mnuEdit_Sep1
        '
        Me.mnuEdit_Sep1.Name = "mnuEdit_Sep1"
        Me.mnuEdit_Sep1.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_NewItem_Item
        '
        Me.mnuEdit_NewItem_Item.Name = "mnuEdit_NewItem_Item"
        Me.mnuEdit_NewItem_Item.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuEdit_NewItem_Item.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewItem_Item.Text = "자재 생성"
        '
        'mnuEdit_NewItem_San
        '
        Me.mnuEdit_NewItem_San.Name = "mnuEdit_NewItem_San"
        Me.mnuEdit_NewItem_San.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuEdit_NewItem_San.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewItem_San.Text = "산목 생성"
        '
        'mnuEdit_NewItem_San_Creator
        '
        Me.mnuEdit_NewItem_San_Creator.Name = "mnuEdit_NewItem_San_Creator"
        Me.mnuEdit_NewItem_San_Creator.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewItem_San_Creator.Text = "산목 생성기(&W)..."
        '
        'mnuEdit_NewItem_List
        '
        Me.mnuEdit_NewItem_List.Name = "mnuEdit_NewItem_List"
        Me.mnuEdit_NewItem_List.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuEdit_NewItem_List.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_NewItem_List.Text = "일목 생성"
        '
        'mnuEdit_Sep2
        '
        Me.mnuEdit_Sep2.Name = "mnuEdit_Sep2"
        Me.mnuEdit_Sep2.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_Find
        '
        Me.mnuEdit_Find.Name = "mnuEdit_Find"
        Me.mnuEdit_Find.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEdit_Find.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_Find.Text = "찾기(&F)..."
        '
        'mnuEdit_Sep3
        '
        Me.mnuEdit_Sep3.Name = "mnuEdit_Sep3"
        Me.mnuEdit_Sep3.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_Replace
        '
        Me.mnuEdit_Replace.Name = "mnuEdit_Replace"
        Me.mnuEdit_Replace.ShortcutKeyDisplayString = ""
        Me.mnuEdit_Replace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuEdit_Replace.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_Replace.Text = "문자열 바꾸기(&R)..."
        '
        'mnuEdit_Sep4
        '
        Me.mnuEdit_Sep4.Name = "mnuEdit_Sep4"
        Me.mnuEdit_Sep4.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_Copy
        '
        Me.mnuEdit_Copy.Name = "mnuEdit_Copy"
        Me.mnuEdit_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEdit_Copy.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_Copy.Text = "복사"
        '
        'mnuEdit_Paste
        '
        Me.mnuEdit_Paste.Name = "mnuEdit_Paste"
        Me.mnuEdit_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEdit_Paste.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_Paste.Text = "붙이기"
        '
        'mnuEdit_MoveList
        '
        Me.mnuEdit_MoveList.Name = "mnuEdit_MoveList"
        Me.mnuEdit_MoveList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuEdit_MoveList.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_MoveList.Text = "다른 목록으로 이동(&M)..."
        '
        'mnuEdit_Sep5
        '
        Me.mnuEdit_Sep5.Name = "mnuEdit_Sep5"
        Me.mnuEdit_Sep5.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_Del
        '
        Me.mnuEdit_Del.Name = "mnuEdit_Del"
        Me.mnuEdit_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuEdit_Del.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_Del.Text = "삭제(&D)..."
        '
        'mnuEdit_Sep6
        '
        Me.mnuEdit_Sep6.Name = "mnuEdit_Sep6"
        Me.mnuEdit_Sep6.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_IsUseSort
        '
        Me.mnuEdit_IsUseSort.Name = "mnuEdit_IsUseSort"
        Me.mnuEdit_IsUseSort.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuEdit_IsUseSort.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_IsUseSort.Text = "헤더클릭 정렬 사용"
        '
        'mnuEdit_Sep7
        '
        Me.mnuEdit_Sep7.Name = "mnuEdit_Sep7"
        Me.mnuEdit_Sep7.Size = New System.Drawing.Size(285, 6)
        '
        'mnuEdit_EntryNumberSet
        '
        Me.mnuEdit_EntryNumberSet.Name = "mnuEdit_EntryNumberSet"
        Me.mnuEdit_EntryNumberSet.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuEdit_EntryNumberSet.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_EntryNumberSet.Text = "요소 일련번호 매기기(블록)"
        '
        'mnuEdit_SizePaserFormulaWrite
        '
        Me.mnuEdit_SizePaserFormulaWrite.Name = "mnuEdit_SizePaserFormulaWrite"
        Me.mnuEdit_SizePaserFormulaWrite.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuEdit_SizePaserFormulaWrite.Size = New System.Drawing.Size(288, 22)
        Me.mnuEdit_SizePaserFormulaWrite.Text = "규격의 숫자를 산식값으로(블록)"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTool_PickupSanFromMain, Me.mnuTool_PickupItemFromMain, Me.mnuTool_RefreshAllFromMain, Me.mnuTool_RefreshBlockFromMain, Me.mnuTool_Sep1, Me.mnuTool_PickupSanFromMainSub, Me.mnuTool_PickupItemFromMainSub, Me.mnuTool_RefreshAllFromMainSub, Me.mnuTool_RefreshBlockFromMainSub, Me.mnuTool_Sep2, Me.mnuTool_GridOutput_Layer, Me.mnuTool_GridOutput_LayerNoDuplication, Me.mnuTool_GridOutput_Notepad, Me.mnuTool_GridOutput_Excel, Me.mnuTool_Sep3, Me.mnuTool_AddVarDic, Me.mnuTool_AddVarDicByList, Me.mnuTool_AddVarDicQuickSan, Me.mnuTool_Sep4, Me.mnuTool_NameSetMe, Me.mnuTool_NameSetProject, Me.mnuTool_NameSetProject_SanByItem, Me.mnuTool_Sep5, Me.mnuTool_ExcelPaste, Me.mnuTool_Sep6, Me.mnuTool_SanSikEditAll, Me.mnuTool_ColorEditAll})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(57, 20)
        Me.mnuTool.Text = "도구(&T)"
        '
        'mnuTool_PickupSanFromMain
        '
        Me.mnuTool_PickupSanFromMain.Name = "mnuTool_PickupSanFromMain"
        Me.mnuTool_PickupSanFromMain.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuTool_PickupSanFromMain.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_PickupSanFromMain.Text = "공사의 산출을지에서 산목 가져오기(&P)..."
        '
        'mnuTool_PickupItemFromMain
        '
        Me.mnuTool_PickupItemFromMain.Name = "mnuTool_PickupItemFromMain"
        Me.mnuTool_PickupItemFromMain.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_PickupItemFromMain.Text = "공사의 산출을지에서 자재 가져오기(&I)..."
        '
        'mnuTool_RefreshAllFromMain
        '
        Me.mnuTool_RefreshAllFromMain.Name = "mnuTool_RefreshAllFromMain"
        Me.mnuTool_RefreshAllFromMain.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_RefreshAllFromMain.Text = "공사의 산출로 갱신(전체)(&G)..."
        '
        'mnuTool_RefreshBlockFromMain
        '
        Me.mnuTool_RefreshBlockFromMain.Name = "mnuTool_RefreshBlockFromMain"
        Me.mnuTool_RefreshBlockFromMain.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuTool_RefreshBlockFromMain.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_RefreshBlockFromMain.Text = "공사의 산출로 갱신(블록)(&B)..."
        '
        'mnuTool_Sep1
        '
        Me.mnuTool_Sep1.Name = "mnuTool_Sep1"
        Me.mnuTool_Sep1.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_PickupSanFromMainSub
        '
        Me.mnuTool_PickupSanFromMainSub.Name = "mnuTool_PickupSanFromMainSub"
        Me.mnuTool_PickupSanFromMainSub.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_PickupSanFromMainSub.Text = "메인사전의 산목에서 산목 가져오기(&W)..."
        '
        'mnuTool_PickupItemFromMainSub
        '
        Me.mnuTool_PickupItemFromMainSub.Name = "mnuTool_PickupItemFromMainSub"
        Me.mnuTool_PickupItemFromMainSub.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_PickupItemFromMainSub.Text = "메인사전의 사전에서 자재 가져오기(&Q)..."
        '
        'mnuTool_RefreshAllFromMainSub
        '
        Me.mnuTool_RefreshAllFromMainSub.Name = "mnuTool_RefreshAllFromMainSub"
        Me.mnuTool_RefreshAllFromMainSub.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_RefreshAllFromMainSub.Text = "메인사전의 사전+산목으로 갱신(전체)(&S)..."
        '
        'mnuTool_RefreshBlockFromMainSub
        '
        Me.mnuTool_RefreshBlockFromMainSub.Name = "mnuTool_RefreshBlockFromMainSub"
        Me.mnuTool_RefreshBlockFromMainSub.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_RefreshBlockFromMainSub.Text = "메인사전의 사전+산목으로 갱신(블록)(&T)..."
        '
        'mnuTool_Sep2
        '
        Me.mnuTool_Sep2.Name = "mnuTool_Sep2"
        Me.mnuTool_Sep2.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_GridOutput_Layer
        '
        Me.mnuTool_GridOutput_Layer.Name = "mnuTool_GridOutput_Layer"
        Me.mnuTool_GridOutput_Layer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuTool_GridOutput_Layer.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_GridOutput_Layer.Text = "그리드 블록 요소 내보내기(레이어)"
        '
        'mnuTool_GridOutput_LayerNoDuplication
        '
        Me.mnuTool_GridOutput_LayerNoDuplication.Name = "mnuTool_GridOutput_LayerNoDuplication"
        Me.mnuTool_GridOutput_LayerNoDuplication.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuTool_GridOutput_LayerNoDuplication.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_GridOutput_LayerNoDuplication.Text = "그리드 블록 요소 내보내기(레이어)(중복처리)"
        '
        'mnuTool_GridOutput_Notepad
        '
        Me.mnuTool_GridOutput_Notepad.Name = "mnuTool_GridOutput_Notepad"
        Me.mnuTool_GridOutput_Notepad.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuTool_GridOutput_Notepad.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_GridOutput_Notepad.Text = "그리드 블록 내보내기(메모장)"
        '
        'mnuTool_GridOutput_Excel
        '
        Me.mnuTool_GridOutput_Excel.Name = "mnuTool_GridOutput_Excel"
        Me.mnuTool_GridOutput_Excel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuTool_GridOutput_Excel.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_GridOutput_Excel.Text = "그리드 블록 내보내기(엑셀)"
        '
        'mnuTool_Sep3
        '
        Me.mnuTool_Sep3.Name = "mnuTool_Sep3"
        Me.mnuTool_Sep3.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_AddVarDic
        '
        Me.mnuTool_AddVarDic.Name = "mnuTool_AddVarDic"
        Me.mnuTool_AddVarDic.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuTool_AddVarDic.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_AddVarDic.Text = "변수사전에 추가"
        '
        'mnuTool_AddVarDicByList
        '
        Me.mnuTool_AddVarDicByList.Name = "mnuTool_AddVarDicByList"
        Me.mnuTool_AddVarDicByList.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_AddVarDicByList.Text = "변수사전에 목록별 추가"
        '
        'mnuTool_AddVarDicQuickSan
        '
        Me.mnuTool_AddVarDicQuickSan.Name = "mnuTool_AddVarDicQuickSan"
        Me.mnuTool_AddVarDicQuickSan.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuTool_AddVarDicQuickSan.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_AddVarDicQuickSan.Text = "변수사전 산식 퀵편집기로 보내기"
        '
        'mnuTool_Sep4
        '
        Me.mnuTool_Sep4.Name = "mnuTool_Sep4"
        Me.mnuTool_Sep4.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_NameSetMe
        '
        Me.mnuTool_NameSetMe.Name = "mnuTool_NameSetMe"
        Me.mnuTool_NameSetMe.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_NameSetMe.Text = "같은코드의 명칭/규격/단위 일치"
        '
        'mnuTool_NameSetProject
        '
        Me.mnuTool_NameSetProject.Name = "mnuTool_NameSetProject"
        Me.mnuTool_NameSetProject.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_NameSetProject.Text = "선택파일의 명칭/규격/단위 일치..."
        '
        'mnuTool_NameSetProject_SanByItem
        '
        Me.mnuTool_NameSetProject_SanByItem.Name = "mnuTool_NameSetProject_SanByItem"
        Me.mnuTool_NameSetProject_SanByItem.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_NameSetProject_SanByItem.Text = "선택파일의 명칭/규격/단위 일치(산목내용=한개 일치)..."
        '
        'mnuTool_Sep5
        '
        Me.mnuTool_Sep5.Name = "mnuTool_Sep5"
        Me.mnuTool_Sep5.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_ExcelPaste
        '
        Me.mnuTool_ExcelPaste.Name = "mnuTool_ExcelPaste"
        Me.mnuTool_ExcelPaste.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_ExcelPaste.Text = "엑셀 복사내용 산목 붙이기(새목록)"
        Me.mnuTool_ExcelPaste.ToolTipText = "자재코드/명칭/규격/단위/요소/색상/산식 순"
        '
        'mnuTool_Sep6
        '
        Me.mnuTool_Sep6.Name = "mnuTool_Sep6"
        Me.mnuTool_Sep6.Size = New System.Drawing.Size(370, 6)
        '
        'mnuTool_SanSikEditAll
        '
        Me.mnuTool_SanSikEditAll.Name = "mnuTool_SanSikEditAll"
        Me.mnuTool_SanSikEditAll.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_SanSikEditAll.Text = "산식 전체 수정"
        '
        'mnuTool_ColorEditAll
        '
        Me.mnuTool_ColorEditAll.Name = "mnuTool_ColorEditAll"
        Me.mnuTool_ColorEditAll.Size = New System.Drawing.Size(373, 22)
        Me.mnuTool_ColorEditAll.Text = "색상 전체 수정"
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
        Me.spc.Panel2.Controls.Add(Me.grdDic)
        Me.spc.Size = New System.Drawing.Size(671, 302)
        Me.spc.SplitterDistance = 252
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
        Me.spc1.Size = New System.Drawing.Size(252, 302)
        Me.spc1.SplitterDistance = 136
        Me.spc1.SplitterWidth = 3
        Me.spc1.TabIndex = 4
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
        Me.grdClass.Size = New System.Drawing.Size(136, 302)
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
        Me.cmsClass_NewClass.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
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
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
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
        Me.grdList.Size = New System.Drawing.Size(113, 302)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 2
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsList
        '
        Me.cmsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsList_NewList, Me.cmsList_Sep1, Me.cmsList_Copy, Me.cmsList_Paste, Me.cmsList_Sep2, Me.cmsList_Del})
        Me.cmsList.Name = "cmsList"
        Me.cmsList.Size = New System.Drawing.Size(218, 104)
        '
        'cmsList_NewList
        '
        Me.cmsList_NewList.Name = "cmsList_NewList"
        Me.cmsList_NewList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.cmsList_NewList.Size = New System.Drawing.Size(217, 22)
        Me.cmsList_NewList.Text = "목록 생성"
        '
        'cmsList_Sep1
        '
        Me.cmsList_Sep1.Name = "cmsList_Sep1"
        Me.cmsList_Sep1.Size = New System.Drawing.Size(214, 6)
        '
        'cmsList_Copy
        '
        Me.cmsList_Copy.Name = "cmsList_Copy"
        Me.cmsList_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsList_Copy.Size = New System.Drawing.Size(217, 22)
        Me.cmsList_Copy.Text = "목록 복사"
        '
        'cmsList_Paste
        '
        Me.cmsList_Paste.Name = "cmsList_Paste"
        Me.cmsList_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsList_Paste.Size = New System.Drawing.Size(217, 22)
        Me.cmsList_Paste.Text = "목록 붙이기"
        '
        'cmsList_Sep2
        '
        Me.cmsList_Sep2.Name = "cmsList_Sep2"
        Me.cmsList_Sep2.Size = New System.Drawing.Size(214, 6)
        '
        'cmsList_Del
        '
        Me.cmsList_Del.Name = "cmsList_Del"
        Me.cmsList_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsList_Del.Size = New System.Drawing.Size(217, 22)
        Me.cmsList_Del.Text = "선택한 목록 삭제(&D)..."
        '
        'grdDic
        '
        Me.grdDic.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdDic.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdDic.BackColorFixed = System.Drawing.Color.Wheat
        Me.grdDic.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdDic.Cols = 0
        Me.grdDic.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdDic.ContextMenuStrip = Me.cmsDic
        Me.grdDic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDic.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdDic.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdDic.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdDic.FixedCols = 0
        Me.grdDic.FixedRows = 0
        Me.grdDic.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdDic.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdDic.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdDic.Location = New System.Drawing.Point(0, 0)
        Me.grdDic.Name = "grdDic"
        Me.grdDic.NodeClosedPicture = Nothing
        Me.grdDic.NodeOpenPicture = Nothing
        Me.grdDic.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdDic.OutlineCol = -1
        Me.grdDic.Rows = 0
        Me.grdDic.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdDic.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdDic.Size = New System.Drawing.Size(416, 302)
        Me.grdDic.StyleInfo = resources.GetString("grdDic.StyleInfo")
        Me.grdDic.TabIndex = 1
        Me.grdDic.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdDic.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmsDic
        '
        Me.cmsDic.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsDic_NewItem_Item, Me.cmsDic_NewItem_San, Me.cmsDic_NewItem_List, Me.cmsDic_Sep1, Me.cmsDic_Copy, Me.cmsDic_Paste, Me.cmsDic_MoveList, Me.cmsDic_Sep2, Me.cmsDic_Del, Me.cmsDic_Sep3, Me.cmsDic_EntryNumberSet, Me.cmsDic_SizePaserFormulaWrite})
        Me.cmsDic.Name = "cmsList"
        Me.cmsDic.Size = New System.Drawing.Size(289, 220)
        '
        'cmsDic_NewItem_Item
        '
        Me.cmsDic_NewItem_Item.Name = "cmsDic_NewItem_Item"
        Me.cmsDic_NewItem_Item.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.cmsDic_NewItem_Item.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_NewItem_Item.Text = "자재 생성"
        '
        'cmsDic_NewItem_San
        '
        Me.cmsDic_NewItem_San.Name = "cmsDic_NewItem_San"
        Me.cmsDic_NewItem_San.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.cmsDic_NewItem_San.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_NewItem_San.Text = "산목 생성"
        '
        'cmsDic_NewItem_List
        '
        Me.cmsDic_NewItem_List.Name = "cmsDic_NewItem_List"
        Me.cmsDic_NewItem_List.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.cmsDic_NewItem_List.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_NewItem_List.Text = "일목 생성"
        '
        'cmsDic_Sep1
        '
        Me.cmsDic_Sep1.Name = "cmsDic_Sep1"
        Me.cmsDic_Sep1.Size = New System.Drawing.Size(285, 6)
        '
        'cmsDic_Copy
        '
        Me.cmsDic_Copy.Name = "cmsDic_Copy"
        Me.cmsDic_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmsDic_Copy.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_Copy.Text = "자재 복사"
        '
        'cmsDic_Paste
        '
        Me.cmsDic_Paste.Name = "cmsDic_Paste"
        Me.cmsDic_Paste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmsDic_Paste.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_Paste.Text = "자재 붙이기"
        '
        'cmsDic_MoveList
        '
        Me.cmsDic_MoveList.Name = "cmsDic_MoveList"
        Me.cmsDic_MoveList.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.cmsDic_MoveList.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_MoveList.Text = "다른 목록으로 이동(&M)..."
        '
        'cmsDic_Sep2
        '
        Me.cmsDic_Sep2.Name = "cmsDic_Sep2"
        Me.cmsDic_Sep2.Size = New System.Drawing.Size(285, 6)
        '
        'cmsDic_Del
        '
        Me.cmsDic_Del.Name = "cmsDic_Del"
        Me.cmsDic_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmsDic_Del.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_Del.Text = "선택한 항목 삭제(&D)..."
        '
        'cmsDic_Sep3
        '
        Me.cmsDic_Sep3.Name = "cmsDic_Sep3"
        Me.cmsDic_Sep3.Size = New System.Drawing.Size(285, 6)
        '
        'cmsDic_EntryNumberSet
        '
        Me.cmsDic_EntryNumberSet.Name = "cmsDic_EntryNumberSet"
        Me.cmsDic_EntryNumberSet.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.cmsDic_EntryNumberSet.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_EntryNumberSet.Text = "요소 일련번호 매기기(블록)"
        '
        'cmsDic_SizePaserFormulaWrite
        '
        Me.cmsDic_SizePaserFormulaWrite.Name = "cmsDic_SizePaserFormulaWrite"
        Me.cmsDic_SizePaserFormulaWrite.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.cmsDic_SizePaserFormulaWrite.Size = New System.Drawing.Size(288, 22)
        Me.cmsDic_SizePaserFormulaWrite.Text = "규격의 숫자를 산식값으로(블록)"
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsProgress, Me.tsCell, Me.tsBlock})
        Me.ss.Location = New System.Drawing.Point(0, 344)
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.ss.Size = New System.Drawing.Size(671, 22)
        Me.ss.TabIndex = 42
        Me.ss.Text = "StatusStrip1"
        '
        'tsSep
        '
        Me.tsSep.AutoSize = False
        Me.tsSep.Name = "tsSep"
        Me.tsSep.Size = New System.Drawing.Size(5, 17)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(300, 17)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 16)
        Me.tsProgress.Visible = False
        '
        'tsCell
        '
        Me.tsCell.AutoSize = False
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(120, 17)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsBlock
        '
        Me.tsBlock.AutoSize = False
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(130, 17)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrSanDicFile
        '
        Me.lblCurrSanDicFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrSanDicFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrSanDicFile.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.lblCurrSanDicFile.ForeColor = System.Drawing.Color.White
        Me.lblCurrSanDicFile.Location = New System.Drawing.Point(0, 0)
        Me.lblCurrSanDicFile.Name = "lblCurrSanDicFile"
        Me.lblCurrSanDicFile.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblCurrSanDicFile.Size = New System.Drawing.Size(671, 18)
        Me.lblCurrSanDicFile.TabIndex = 46
        Me.lblCurrSanDicFile.Text = "(없음)"
        Me.lblCurrSanDicFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.spcMenu.Panel2.Controls.Add(Me.lblSanDicFile)
        Me.spcMenu.Size = New System.Drawing.Size(671, 24)
        Me.spcMenu.SplitterDistance = 297
        Me.spcMenu.SplitterWidth = 1
        Me.spcMenu.TabIndex = 51
        '
        'lblSanDicFile
        '
        Me.lblSanDicFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSanDicFile.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblSanDicFile.ForeColor = System.Drawing.Color.Blue
        Me.lblSanDicFile.Location = New System.Drawing.Point(0, 0)
        Me.lblSanDicFile.Name = "lblSanDicFile"
        Me.lblSanDicFile.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblSanDicFile.Size = New System.Drawing.Size(373, 24)
        Me.lblSanDicFile.TabIndex = 43
        Me.lblSanDicFile.Text = "(없음)"
        Me.lblSanDicFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'plCurrSanDicFile
        '
        Me.plCurrSanDicFile.Controls.Add(Me.lblCurrSanDicFile)
        Me.plCurrSanDicFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.plCurrSanDicFile.Location = New System.Drawing.Point(0, 24)
        Me.plCurrSanDicFile.Name = "plCurrSanDicFile"
        Me.plCurrSanDicFile.Size = New System.Drawing.Size(671, 18)
        Me.plCurrSanDicFile.TabIndex = 52
        '
        'frmSanEntryDic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 366)
        Me.Controls.Add(Me.spc)
        Me.Controls.Add(Me.plCurrSanDicFile)
        Me.Controls.Add(Me.spcMenu)
        Me.Controls.Add(Me.ss)
        Me.MinimizeBox = False
        Me.Name = "frmSanEntryDic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "산출사전"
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
        CType(Me.grdDic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDic.ResumeLayout(False)
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.spcMenu.Panel1.ResumeLayout(False)
        Me.spcMenu.Panel1.PerformLayout()
        Me.spcMenu.Panel2.ResumeLayout(False)
        Me.spcMenu.ResumeLayout(False)
        Me.plCurrSanDicFile.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
