' Base form for AutoCAD checking tools: a list grid (grdList) of drawing items sits beside a grid
' (grdVar) holding the variable dictionary rows for the list named in the selected item. Derived
' forms plug in through Protected events raised from Load, Shown, the run buttons and row changes.
' After a row change, a 100 ms timer leads to CaseGetSelectObjectIds, and the returned object is
' selected and zoomed to. The dictionary is an Access file edited through DAO table recordsets
' that are opened in LoadOption and closed on FormClosing. A shared dictionary is only read, to
' mark variables with ◎, and run and selection stop once another drawing becomes active.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop
Imports cytalia.Common
Imports cytalia.Common.Windows
Imports cytalia.Common.AutoCad.Geometry
Imports Autodesk.AutoCAD.Geometry

Imports System.IO
Imports System.Text

Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports cytalia.Admin.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace Sol
Public Class frmQAToolArchiBase

#Region "Constant"
    ''' <summary>
    ''' State of the shared dictionary: NONE when its file is absent, ERR when the upgrade or the
    ''' open failed, and OPENED when _SDB and its recordsets can be used. Both callers of
    ''' pfIsVarShared check for OPENED first.
    ''' </summary>
    Private Enum _OPENENUM
        NONE = 0
        [ERR] = 1
        OPENED = 2
    End Enum

    Protected Const _CONST_VARLISTNAME As String = "명칭(변수목록명)"
    ''' <summary>
    ''' Header texts of grdList columns that grdList_StartEdit leaves editable, besides the
    ''' list-name column.
    ''' </summary>
    Protected Const _CONST_THICKNESS As String = "두께"
    Protected Const _CONST_ENTRY As String = "엔트리"
    Private Const _MSG_DIFFERENT_FILE As String = "파일이 다릅니다"

    ''' <summary>
    ''' First entry of tscWorkArea. Because it sits at index 0, area i of _SolAreaList appears at
    ''' combo index i + 1, and GetComboWorkArea relies on that offset.
    ''' </summary>
    Private Const _CONST_AREA_ALL As String = "(전체)"
    ''' <summary>
    ''' Shown for an area whose text is empty or only whitespace.
    ''' </summary>
    Private Const _CONST_AREA_NONAME As String = "(이름 없음)"
#End Region

#Region "Declaration"

    ''' <summary>
    ''' Size of the swatch bitmaps built by GetLineColorImage, plus the height of the colored band
    ''' inside them, all passed through Dpi.ConvertDpi.
    ''' </summary>
    Private _ImageSizeWidth As Integer = Dpi.ConvertDpi(32)
    Private _ImageSizeHeight As Integer = Dpi.ConvertDpi(32)
    Private _ColorBoxHeight As Integer = Dpi.ConvertDpi(6)

#Region "Class Variable"

    '### Design Class Property ###
    Protected _CommandKey As String
    Private _CommandName As String  ' 실행 명령어명

    ''' <summary>
    ''' Name of the drawing that was active when Init ran; IsGoodDocument compares the active
    ''' drawing against it before any run or selection.
    ''' </summary>
    Private _DocumentName As String


    '여러 영역(DB 및 Object, SDB, DNDB, DNTM)을 정보를 취득할 영역으로
    Protected _SolAreaList As List(Of SolAreaBox)

    ''' <summary>
    ''' Read in Init from the 'SOLCAD_ENTRY_FONTHEIGHT' value, and 200 when that value is empty.
    ''' </summary>
    Protected _Entry_TextHeight As Double

#End Region
#Region "UI Class Variable"
    Protected _ImageList As ImageList
    Protected _IsAreaComboReady As Boolean
    ''' <summary>
    ''' Set by mnuRun_Click before CaseRun is raised, so a handler can tell a run-and-close from a
    ''' plain run.
    ''' </summary>
    Protected _IsClose As Boolean       '실행 후 닫기 버튼 눌러서 실행
    ' Auto Select
    Protected _IsSelectAuto As Boolean
    ''' <summary>
    ''' Reloaded by LoadSelectOption: whether to center the view on the object, and what percent of
    ''' the view it should fill. A value of 0 leaves the zoom alone.
    ''' </summary>
    Protected _IsSelectMoveCenter As Boolean
    Protected _SelectItemPercentAtScreen As Double
    ''' <summary>
    ''' Row handled by the last SetSelectItem. LoadGrid resets it to -1 so that the next call acts
    ''' even when the row index has not changed.
    ''' </summary>
    Protected _BeforeRow As Integer
#End Region

    ''' <summary>
    ''' Stays False until the first LoadGrid in Shown, so row changes raised while grdList is first
    ''' filled do not start the selection timer.
    ''' </summary>
    Protected _IsGridLoaded As Boolean

    ''' <summary>
    ''' Last key pressed inside either grid's editor; it is passed to SolGrid.gsGridCellDown after
    ''' an edit.
    ''' </summary>
    Protected _EditVKey As Integer
    ''' <summary>
    ''' Both are set True in the constructor. The first moves the cursor after a grdList edit, and
    ''' the second copies an edited value to every selected row.
    ''' </summary>
    Protected _IsCellDown As Boolean
    Protected _IsMutiEdit As Boolean

    ''' <summary>
    ''' Loaded by LoadOption from the registry, where the default '1' means exclude, and read by
    ''' FilterLayerList.
    ''' </summary>
    Private _IsExcludeOffLayer As Boolean
    Private _IsExcludeFrozenLayer As Boolean
    Private _IsExcludeLockedLayer As Boolean
    Private Const _REG_KEY_COLWIDTH_VAR As String = "ColWidthVar"

#Region "DB 구성"

    Private Const _VARFILE_CAPION As String = "변수사전: "
    Private Const _VARFILE_NOTHING As String = "변수사전이 없습니다"

#Region "변수사전"
    ''' <summary>
    ''' True while Esc was the last editor key in grdVar. In that state BeforeEdit refuses to start
    ''' and AfterEdit restores gBeforeText, and KeyUp clears it again.
    ''' </summary>
    Private _EditCancel As Boolean      '변경 취소

    ''' <summary>
    ''' Becomes False after any reorder, sort or new row in grdVar. psBeforeSave_Var and psSortSeq
    ''' then rewrite 화면순서 and set it back to True.
    ''' </summary>
    Private _IsSorted_Var As Boolean = True

    '공용변수
    Private _IsSharedVarOpened As _OPENENUM = _OPENENUM.NONE
    ''' <summary>
    ''' Shared dictionary database with its 변수 and 목록 recordsets. They are opened in the constructor
    ''' by psOpenSharedVar and only read, by pfIsVarShared.
    ''' </summary>
    Private _SDB As Access.Dao.Database
    Private _SVarRS As Recordset
    Private _SListRS As Recordset
#End Region
#Region "DB"
    ''' <summary>
    ''' Path returned by gfGetVarDicFile; pfOpenDB opens it and stores it again on success.
    ''' </summary>
    Private _DBName As String
    ''' <summary>
    ''' True only between a successful pfOpenDB and psCloseDB. Most dictionary methods return at
    ''' once while it is False, and Shown then closes the form.
    ''' </summary>
    Protected _Opened As Boolean
    Protected _DB As Access.Dao.Database
    ''' <summary>
    ''' Table recordsets on 목록, 변수 and 산식, positioned by setting Index and calling Seek. Every
    ''' method here shares them, so each lookup moves that recordset's current record for all later
    ''' callers.
    ''' </summary>
    Protected _ListRS As Recordset
    Protected _VarRS As Recordset
    Protected _FormulaRS As Recordset
    ''' <summary>
    ''' grdList column that holds the list name. Init sets it to 1 before raising CaseInit, so a
    ''' handler may change it.
    ''' </summary>
    Protected _ListNameCol As Integer
#End Region
#End Region

#End Region
#Region "Event from User Class"
    ''' <summary>
    ''' Hooks for derived forms, each raised at a fixed point in the form's life; a tool need not
    ''' handle those it does not use.
    ''' </summary>
    Protected Event CaseInit As EventHandler

    Protected Event CaseShown As EventHandler

    Protected Event CaseLoadFormSize As EventHandler
    Protected Event CaseSaveFormSize As EventHandler
    Protected Event CaseLoadOption As EventHandler
    Protected Event CaseSaveOption As EventHandler

    Protected Event CaseInitGrid As EventHandler
    Protected Event CaseLoadGrid As EventHandler

    ''' <summary>
    ''' The handler reports success by setting Bool to True. Run returns that value, and the
    ''' run-and-close buttons close the form only then.
    ''' </summary>
    Protected Event CaseRun As EventHandler(Of BoolEventArgs)
    ''' <summary>
    ''' The handler gets the grdList row in Row and sets SelectItem. Leaving SelectItem as Nothing
    ''' means nothing is selected or zoomed.
    ''' </summary>
    Protected Event CaseGetSelectObjectIds As EventHandler(Of SelectItemEventArgs)
    ''' <summary>
    '''  After Edit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Event CaseGridAfterEdit As EventHandler(Of RowColEventArgs)

    ''' <summary>
    ''' Raised unchanged from the mnuEdit_MakeVarValue menu item.
    ''' </summary>
    Protected Event CaseMakeVarValue As EventHandler

#End Region
#Region "CONSTRUCTOR and METHOD"
    ''' <summary>
    ''' Opens only the shared dictionary here; the list dictionary named by gfGetVarDicFile is
    ''' opened later by LoadOption. With no dictionary file the form is closed at once and the rest
    ''' of the setup is skipped.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)

        InitializeComponent()

        Dim varDicFile = gfGetVarDicFile()

        If varDicFile.Length = 0 Then
            Me.Close()
            Exit Sub
        End If

        _DBName = varDicFile

        psOpenSharedVar()

        ' Delay between a grdList row change and the selection of its drawing object.
        tmrSelectItem.Interval = 100


        ' The command key, converted from the class name, is also the registry section used for
        ' the form size and the grdVar column widths.
        _CommandKey = gQACommands.ConvertCommandNameStartWithC(CommandClassName)
        _CommandName = gQACommands.GetCommandText(_CommandKey)

        _IsCellDown = True
        _IsMutiEdit = True


        Me.MinimizeBox = False
        Me.Text = _CommandKey & ":" & _CommandName

    End Sub

    ''' <summary>
    ''' Called from Load after LoadOption, so the dictionary is already open when CaseInit runs.
    ''' </summary>
    Private Sub Init()
        ' 변수 구성 열 지정
        _ListNameCol = 1

        RaiseEvent CaseInit(Me, New System.EventArgs)

        ' Recorded once; every later run and selection compares the active drawing against this
        ' name.
        _DocumentName = Application.DocumentManager.MdiActiveDocument.Editor.Document.Name

        Me.tscWorkArea.DropDownStyle = ComboBoxStyle.DropDownList

        ' 글자 높이
        Dim strHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        ' An empty value falls back to 200, and the text is converted to Double when it is
        ' assigned.
        If strHeight.Length = 0 Then
            strHeight = 200.0
        End If
        _Entry_TextHeight = strHeight

    End Sub

    ' Load 시에는 그리드 정보 뿌리지 않는다
    ' Shown 에서 그리드 뿌리고, 마지막에 선택
    ' 선택 변경시
    ' Grid Load

    Private Sub frmBlockCommandTool_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' 닫혀준다
        psCloseSharedVar()
        ' Both dictionaries are closed before the save events run, so CaseSaveFormSize and
        ' CaseSaveOption handlers find _DB set to Nothing.
        psCloseDB()

        Me.SaveFormSize()
        Me.SaveOption()

    End Sub

    ''' <summary>
    ''' The order matters: options and the dictionary load before Init, and the area combo is filled
    ''' before CaseInitGrid. No grid rows are listed until Shown.
    ''' </summary>
    Private Sub frmBlockIconTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.LoadFormSize()
        Me.LoadOption()
        Me.Init()

        Me.SetWorkAreaCombo()

        RaiseEvent CaseInitGrid(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Fills grdList through CaseLoadGrid, then selects the drawing object for the current row,
    ''' loads its variables and builds the list-name combo. If the dictionary failed to open, the
    ''' form closes only after all of that.
    ''' </summary>
    Private Sub frmBlockIconTest_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RaiseEvent CaseShown(Me, e)

        Me.LoadGrid()
        _IsGridLoaded = True

        Me.SetSelectItem()
        Me.SetComboByListName()


        If Not _Opened Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while SetWorkAreaCombo fills the combo; after that, every area change refills
    ''' grdList.
    ''' </summary>
    Private Sub tscWorkArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscWorkArea.SelectedIndexChanged
        If _IsAreaComboReady Then
            Me.LoadGrid()
        End If

    End Sub

    ''' <summary>
    ''' A layer is skipped when its exclude flag is set and the layer is in that state. With all
    ''' three flags True (the stored default), the result keeps only layers that are on, thawed and unlocked.
    ''' Layer names are the keys and map to True.
    ''' </summary>
    Protected Function FilterLayerList(ByVal Trans As Transaction, ByVal LayerTable As LayerTable) As Dictionary(Of String, Boolean)

        FilterLayerList = New Dictionary(Of String, Boolean)


        For Each layerId As ObjectId In LayerTable
            ' Each layer record is opened for read inside the caller's transaction, which must
            ' still be running.
            Using layerRecord As LayerTableRecord = Trans.GetObject(layerId, OpenMode.ForRead)
                If _IsExcludeOffLayer AndAlso layerRecord.IsOff Then Continue For
                If _IsExcludeFrozenLayer AndAlso layerRecord.IsFrozen Then Continue For
                If _IsExcludeLockedLayer AndAlso layerRecord.IsLocked Then Continue For
                FilterLayerList.Add(layerRecord.Name, True)
            End Using
        Next


    End Function

    ''' <summary>
    ''' Refills grdList through CaseLoadGrid. Resetting _BeforeRow makes the next SetSelectItem
    ''' select again even if the row index has not changed.
    ''' </summary>
    Protected Sub LoadGrid()
        _BeforeRow = -1
        RaiseEvent CaseLoadGrid(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Fills tscWorkArea with the whole-drawing entry and every box from GetDependentBoxList, then
    ''' preselects the area FindMinAreaBox returns for the center of the current view. Example: with
    ''' areas A and B and the view centered only inside B, the items are (전체), A, B and index 2 is
    ''' chosen. With no match, index 0 stays selected. Errors are swallowed, and whatever items were
    ''' already added remain.
    ''' </summary>
    Private Sub SetWorkAreaCombo()
        Dim i As Integer = 0
        Dim set_idx As Integer = 0

        Dim solEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Using Trans As Transaction = solEd.Document.Database.TransactionManager.StartTransaction()
            Try
                ' 작업
                Me.tscWorkArea.Items.Add(_CONST_AREA_ALL)
                Me.tscWorkArea.SelectedIndex = 0
                _SolAreaList = SolAreaBox.GetDependentBoxList(Trans)
                If Not _SolAreaList Is Nothing Then
                    ' 계산 면적 ComboBox 정보 설정
                    Dim solScreenSize As SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(solEd)
                    ' 화면 중앙 위치
                    Dim CenterPoint = GetCenter2d(solScreenSize.MinPoint, solScreenSize.MaxPoint)
                    ' 해당 위치를 포함하는 영역이 있는지 체크
                    Dim FindSolAreaBox As SolAreaBox = SolAreaBox.FindMinAreaBox(_SolAreaList, CenterPoint)

                    Dim IsFinded As Boolean = FindSolAreaBox IsNot Nothing
                    For Each SolAreaBox As SolAreaBox In _SolAreaList
                        i = i + 1
                        Dim BoxText As String
                        If SolAreaBox.Text.Trim.Length = 0 Then
                            BoxText = _CONST_AREA_NONAME
                        Else
                            BoxText = SolAreaBox.Text
                        End If
                        Me.tscWorkArea.Items.Add(BoxText)
                        ' Matched by equal corner points, so if several boxes share those corners
                        ' the last of them is preselected.
                        If IsFinded AndAlso
                            FindSolAreaBox.MinPoint.Equals(SolAreaBox.MinPoint) AndAlso
                            FindSolAreaBox.MaxPoint.Equals(SolAreaBox.MaxPoint) Then
                            set_idx = i
                        End If
                    Next

                End If
                Me.tscWorkArea.SelectedIndex = set_idx
            Catch ex As Exception

            End Try
        End Using

        ' Set last so that the SelectedIndex changes above do not trigger LoadGrid.
        _IsAreaComboReady = True

    End Sub

    Private Sub LoadFormSize()
        RaiseEvent CaseLoadFormSize(Me, New System.EventArgs)
    End Sub

    Private Sub SaveFormSize()
        RaiseEvent CaseSaveFormSize(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Stores the widths of grdVar columns 1 to 7 as seven pipe-separated numbers passed through
    ''' InvertDpi; pfLoadFieldProp_Var reads the same key and applies the numbers with ConvertDpi.
    ''' colInts(7) has indexes 0 to 7, and index 0 is not stored. Errors are ignored.
    ''' </summary>
    Protected Sub SaveColWidthGridVar()
        Try
            Dim colInts(7) As Integer

            For i As Integer = 1 To colInts.Length - 1
                colInts(i) = Dpi.InvertDpi(grdVar.ColWidth(i))
            Next

            Dim Ints As String =
                colInts(1) & "|" & colInts(2) & "|" & colInts(3) & "|" & colInts(4) & "|" & colInts(5) & "|" & colInts(6) & "|" & colInts(7)
            SaveSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH_VAR, Ints)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Reads the selection and layer options, then opens the dictionary and builds the grdVar
    ''' columns before CaseLoadOption, so handlers can already see _Opened.
    ''' </summary>
    Protected Sub LoadOption()
        LoadSelectOption()

        ' Any stored value other than '1' turns the filter off.
        _IsExcludeOffLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", "1") = "1"
        _IsExcludeFrozenLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", "1") = "1"
        _IsExcludeLockedLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", "1") = "1"

        InitVarDic()

        RaiseEvent CaseLoadOption(Me, New System.EventArgs)
    End Sub

    Private Sub LoadSelectOption()

        ' GetSetting returns text. The default True and the stored values are converted to Boolean
        ' on assignment, and Val turns a non-numeric percent into 0.
        _IsSelectAuto = GetSetting("SOLNETAPI", "Config", "SelectAuto", True)
        _IsSelectMoveCenter = GetSetting("SOLNETAPI", "Config", "SelectMoveCenter", True)
        _SelectItemPercentAtScreen = Val(GetSetting("SOLNETAPI", "Config", "SelectItemPercentAtScreen", "30"))
    End Sub

    ''' <summary>
    ''' psInitGridVars empties grdVar first. pfLoadFieldProp_Var then rebuilds the columns only if
    ''' pfOpenDB succeeded, so a failed open leaves a grid with no columns.
    ''' </summary>
    Private Sub InitVarDic()
        Me.pfOpenDB(_DBName)
        Me.psInitGridVars()
        Me.pfLoadFieldProp_Var()
    End Sub

    Private Sub SaveOption()
        RaiseEvent CaseSaveOption(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Fits column 0 of grdList, and the height of every row, to their content.
    ''' </summary>
    Protected Sub AutoResizeGrid()
        'FlexGrid의 열 자동 맞춤
        grdList.AutoSizeCols(0, 0, 0)

        '모든 행 높이 조정
        grdList.AutoSizeRows(0, 0, grdList.Rows - 1, 0, 0, AutoSizeFlags.None)
    End Sub

    ''' <summary>
    ''' Shared by the four run controls. The two run-and-close senders close the form only when Run
    ''' returns True.
    ''' </summary>
    Private Sub mnuRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRun.Click, mnuRunAndClose.Click, tsbRunAndClose.Click, tsbRun.Click

        _IsClose = sender Is mnuRunAndClose OrElse sender Is tsbRunAndClose
        If Me.Run() Then
            If sender Is mnuRunAndClose OrElse sender Is tsbRunAndClose Then
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False without raising CaseRun when the drawing has changed. The run controls are
    ''' disabled while the handler works and re-enabled in Finally, and a handler exception becomes
    ''' a status message and False.
    ''' </summary>
    Private Function Run() As Boolean

        If Not Me.IsGoodDocument Then
            gsStatus(Me, _MSG_DIFFERENT_FILE)
            Return False
        End If

        Try
            mnuRun.Enabled = False
            tsbRun.Enabled = False
            Dim BoolEventArgs As New BoolEventArgs(False)
            RaiseEvent CaseRun(Me, BoolEventArgs)

            Return BoolEventArgs.Bool

        Catch ex As Exception
            gsStatus(Me, ex.Message)
            Return False

        Finally
            mnuRun.Enabled = True
            tsbRun.Enabled = True

        End Try
    End Function

    Private Function IsGoodDocument() As Boolean
        Return _DocumentName = Application.DocumentManager.MdiActiveDocument.Editor.Document.Name
    End Function


    ''' <summary>
    ''' sValue is passed ByRef into CheckListNameAndCopy, so the copy to the selected rows uses the
    ''' normalized name: typing ' wall a' puts 'WALLA' in every selected row. A rejected name
    ''' empties only the edited cell and stops. Redraw stays off while the rows change and
    ''' CaseGridAfterEdit runs.
    ''' </summary>
    Private Sub grdList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.AfterEdit
        Dim sValue As String = grdList.TextMatrix(e.Row, e.Col)
        If e.Col = _ListNameCol Then
            Dim sFieldName = grdList.TextMatrix(0, e.Col)

            If Not Me.CheckListNameAndCopy(e, sFieldName, sValue) Then
                grdList.TextMatrix(e.Row, e.Col) = ""
                Exit Sub
            End If

            ' Reloads grdVar for the list now named in the current row.
            Me.pfLoadVar()

        End If

        grdList.Redraw = RedrawSettings.flexRDNone
        If _IsMutiEdit Then
            Dim i As Integer
            Dim SelectedRow As Integer
            ' The loop also covers the edited row itself, which gets the same value again.
            For i = 0 To grdList.SelectedRows - 1
                SelectedRow = grdList.SelectedRow(i)
                grdList.TextMatrix(SelectedRow, e.Col) = sValue

            Next

        End If
        RaiseEvent CaseGridAfterEdit(sender, e)
        grdList.Redraw = RedrawSettings.flexRDDirect

        If _IsCellDown Then
            SolGrid.gsGridCellDown(grdList, _EditVKey)
        End If


    End Sub

    Private Sub grdList_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdList.AfterRowColChange
        If Me._IsGridLoaded Then
            Me.SetSelectItemLateGo()
        End If
    End Sub

    Private Sub grdList_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdList.KeyDownEdit
        _EditVKey = e.KeyCode
    End Sub

    ''' <summary>
    ''' Allows editing only in the list-name column and in columns whose header text is 두께 or 엔트리.
    ''' </summary>
    Private Sub grdList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.StartEdit

        Dim strListText As String = grdList.Item(0, e.Col)
        If e.Col <> _ListNameCol AndAlso strListText <> _CONST_THICKNESS AndAlso strListText <> _CONST_ENTRY Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' ListName 에 대한 예외처리 및 목록 복사
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="InputName"></param>
    ''' <param name="ListName"></param>
    ''' <returns></returns>
    Private Function CheckListNameAndCopy(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs, ByVal InputName As String, ByRef ListName As String) As Boolean

        ' Spaces are removed and the name is uppercased before any check, and an empty result is
        ' rejected.
        ListName = ListName.Replace(" ", "").ToUpper

        If ListName.Length = 0 Then Return False
        ' 문자열 자르기
        ListName = gfLeftH(ListName, _DB.TableDefs("목록").Fields("명칭").Size)
        ' The name is checked after being cut to the size of the 명칭 field in 목록; names containing
        ' characters from gFAULT_VARDIC_LISTNAME are refused with a message.
        If Prinevik.PrinevikGeneral.gfIsFault_VarDic_ListName(ListName) Then
            MessageBox.Show("목록명칭에 사용할 수 없는 문자가 있는지 확인하세요." & vbCrLf & "제한문자(" & New String(gFAULT_VARDIC_LISTNAME) & ")", "제한문자 사용!")
            Return False
        End If

        ' Without an open dictionary the name is accepted as it is, with no lookup and without
        ' rewriting the cell.
        If Not _Opened Then Return True


        _ListRS.Index = "명칭"
        _ListRS.Seek("=", ListName)
        ' An unknown name becomes a new list. The user picks an existing list to copy from, and
        ' the dialog repeats until that source exists; an empty or cancelled answer returns False
        ' and nothing is created.
        If _ListRS.NoMatch Then

            Dim FormCopy As frmInputBox
            Dim FormListCopy As String

            Do
                FormCopy = New frmInputBox(frmInputBox.ENUM_FORMTYPE.VarListName, _DB)
                With FormCopy
                    .Text = "목록 원본 선택"
                    .lblDescription.Text = ListName & " 목록은 추가해야 합니다" & vbCrLf & "복사 할 목록 원본을 선택하세요"
                End With
                FormCopy.ShowDialog(Me)
                FormListCopy = FormCopy.ReturnText
                If FormListCopy Is Nothing Then FormListCopy = ""
                FormCopy.Dispose()

                FormListCopy = FormListCopy.Replace(" ", "").ToUpper
                If FormListCopy.Length = 0 Then Return False

                _ListRS.Index = "명칭"
                _ListRS.Seek("=", FormListCopy)
                If Not _ListRS.NoMatch Then Exit Do

                MessageBox.Show("복사 할 목록 원본(" & FormListCopy & ")이 없습니다")

            Loop


            ' The new name is added to the combo source so it can be chosen in other rows.
            Me.CopyVarsAndFormulasNewList(FormListCopy, ListName)
            Me.SetComboByListName()

        End If

        ' Writes the normalized name back into the edited cell.
        grdList.TextMatrix(e.Row, e.Col) = ListName
        Return True

    End Function

    ''' <summary>
    ''' Creates a 목록 record in the source's 분류키 class, with 화면순서 one past the number of lists
    ''' already in that class: three lists there give 4. It then copies the source's 변수 and 산식 rows
    ''' to the new list in display order, renumbering 화면순서 from 1; the source rows' 키 values are not
    ''' copied. Nothing changes when the source name is not found.
    ''' </summary>
    Private Sub CopyVarsAndFormulasNewList(ByVal SourceListName As String, ByVal NewListName As String)

        ' Insert List
        _ListRS.Index = "명칭"
        _ListRS.Seek("=", SourceListName)
        If _ListRS.NoMatch Then Exit Sub
        Dim sourceClassKey As Integer = _ListRS.Fields("분류키").Value
        Dim sourceKey As Integer = _ListRS.Fields("키").Value

        Dim strQuery As String = "Select count(*) From 목록 Where 분류키=" & sourceClassKey
        Dim rsTemp As Recordset = _DB.OpenRecordset(strQuery)
        Dim sequence As Integer = rsTemp.Fields(0).Value
        rsTemp.Close()
        rsTemp = Nothing

        _ListRS.AddNew()
        _ListRS.Fields("분류키").Value = sourceClassKey
        _ListRS.Fields("명칭").Value = NewListName
        _ListRS.Fields("화면순서").Value = sequence + 1
        ' Read between AddNew and Update, so the new record's key must already be set when the
        ' record is started.
        Dim targetKey As Integer = _ListRS.Fields("키").Value
        _ListRS.Update()

        strQuery = "Select 변수,명칭,함수,산식 From 변수 Where 목록키=" & sourceKey & " Order By 화면순서"

        rsTemp = _DB.OpenRecordset(strQuery)
        Dim totalCount As Integer = rsTemp.RecordCount

        ' For a query recordset, RecordCount counts only the rows visited so far, so MoveLast
        ' comes before reading it again to get the full count that GetRows needs.
        If totalCount > 0 Then
            rsTemp.MoveLast()
            rsTemp.MoveFirst()
            totalCount = rsTemp.RecordCount
            ' GetRows returns the array indexed as (field, row), with the fields in the SELECT's
            ' order.
            Dim ArrsTemp(,) As Object = rsTemp.GetRows(totalCount)
            rsTemp.Close()
            rsTemp = Nothing

            For i = 0 To totalCount - 1
                _VarRS.AddNew()
                _VarRS.Fields("목록키").Value = targetKey
                _VarRS.Fields("변수").Value = ArrsTemp(0, i)
                _VarRS.Fields("명칭").Value = ArrsTemp(1, i)
                _VarRS.Fields("함수").Value = ArrsTemp(2, i)
                _VarRS.Fields("산식").Value = ArrsTemp(3, i)
                _VarRS.Fields("화면순서").Value = i + 1
                _VarRS.Update()
            Next
        End If


        strQuery = "Select 요소,부위,명칭,산식 From 산식 Where 목록키=" & sourceKey & " Order By 화면순서"
        rsTemp = _DB.OpenRecordset(strQuery)
        totalCount = rsTemp.RecordCount

        If totalCount > 0 Then

            rsTemp.MoveLast()
            rsTemp.MoveFirst()
            totalCount = rsTemp.RecordCount
            Dim ArrsTemp(,) As Object = rsTemp.GetRows(totalCount)
            rsTemp.Close()
            rsTemp = Nothing

            For i = 0 To totalCount - 1
                _FormulaRS.AddNew()
                _FormulaRS.Fields("목록키").Value = targetKey
                _FormulaRS.Fields("요소").Value = ArrsTemp(0, i)
                _FormulaRS.Fields("부위").Value = ArrsTemp(1, i)
                _FormulaRS.Fields("명칭").Value = ArrsTemp(2, i)
                _FormulaRS.Fields("산식").Value = ArrsTemp(3, i)
                _FormulaRS.Fields("화면순서").Value = i + 1
                _FormulaRS.Update()
            Next

        End If

    End Sub

    ''' <summary>
    ''' Draws a swatch the size of the grid images: the background takes grdList's fixed-cell color,
    ''' and a band of the given color, _ColorBoxHeight high, is centered vertically with a thin
    ''' black outline. With the unscaled sizes 32 and 6, the band starts at (32 - 6) / 2 = 13. The
    ''' offset uses the width, which equals the height here.
    ''' </summary>
    Protected Function GetLineColorImage(ByVal Color As Color) As Image

        Dim colorBoxTopOffset = (_ImageSizeWidth - _ColorBoxHeight) / 2
        ' The rectangle is one pixel narrower than the bitmap so the outline's right edge stays
        ' inside it.
        Dim lineRect = New Rectangle(0, colorBoxTopOffset, _ImageSizeWidth - 1, _ColorBoxHeight)

        Dim lineImage As Bitmap = New Bitmap(_ImageSizeWidth, _ImageSizeHeight)

        Dim drawingPen As Pen = New Pen(Drawing.Color.Black, 0)
        Dim g As Graphics = Graphics.FromImage(lineImage)
        g.Clear(Me.grdList.BackColorFixed)

        '사각형 내부 채우기
        Dim drawingBrush As SolidBrush = New SolidBrush(Color)
        g.FillRectangle(drawingBrush, lineRect)

        '사각형 그리기 
        g.DrawRectangle(drawingPen, lineRect)

        ' A copy is returned so the working bitmap, pen and graphics can be disposed here.
        GetLineColorImage = New Bitmap(lineImage)

        '펜, 그래픽 클래스 해제
        g.Dispose()
        lineImage.Dispose()
        drawingPen.Dispose()

    End Function

    ''' <summary>
    ''' After the options dialog closes, the selection settings are read again and applied at once:
    ''' either the current row's object is selected, or the selection is cleared.
    ''' </summary>
    Private Sub mnuOption_SelectAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOption_SelectOption.Click
        Dim Form0 As New frmOptionSelect
        Form0.ShowDialog(Me)
        Form0.Dispose()
        LoadSelectOption()
        If _IsSelectAuto Then
            Me.SetSelectItem()
        Else
            Me.SetUnSelectItem()
        End If
    End Sub


    ''' <summary>
    ''' The timer is not stopped here, so it keeps ticking every 100 ms; the _BeforeRow check in
    ''' SetSelectItem makes repeated ticks on the same row return early.
    ''' </summary>
    Private Sub tmrSelectItem_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSelectItem.Tick
        Me.SetSelectItem()
    End Sub

    ''' <summary>
    ''' Restarts the 100 ms wait on every call, so a burst of row changes leads to a single
    ''' selection once the cursor settles.
    ''' </summary>
    Public Sub SetSelectItemLateGo()
        tmrSelectItem.Stop()
        tmrSelectItem.Enabled = False
        tmrSelectItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Acts once per row change. It calls ClearImpliedSelection and, when auto-select is on, asks
    ''' CaseGetSelectObjectIds for the row's object, optionally centers and zooms on it, and selects
    ''' it; then it reloads grdVar. It returns before touching the drawing when the drawing changed,
    ''' the grid is empty or not loaded, or the row was already handled.
    ''' </summary>
    Protected Sub SetSelectItem()
        If Not Me.IsGoodDocument Then
            gsStatus(Me, _MSG_DIFFERENT_FILE)
            Exit Sub
        End If

        If grdList.Rows = grdList.FixedRows OrElse
            Not _IsGridLoaded Then Exit Sub
        If grdList.Row = _BeforeRow Then Exit Sub
        _BeforeRow = grdList.Row

        Dim solEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Common.AutoCad.Selection.ClearImpliedSelection(solEd)
        Dim RowIndex As Integer = grdList.Row

        If RowIndex < grdList.FixedRows OrElse RowIndex > grdList.Rows - 1 Then Exit Sub

        If _IsSelectAuto Then
            Dim SelectItemEventArgs As New SelectItemEventArgs(RowIndex)
            RaiseEvent CaseGetSelectObjectIds(Me, SelectItemEventArgs)
            If SelectItemEventArgs.SelectItem IsNot Nothing Then

                If _IsSelectMoveCenter Then
                    Dim SelectItem As _SelectItem = SelectItemEventArgs.SelectItem


                    Dim vCenter = SelectItem.Center
                    Common.AutoCad.View.SetViewCenterByPoint(solEd, vCenter)

                    ' The zoom window is the half-size of the object's box divided by percent /
                    ' 100. Example: a 60-unit box at 30 percent gives 30 / 0.3 = 100, so the
                    ' window is 200 units and the object fills 30 percent of it. The box from
                    ' _SelectItem is square, so vx equals vy.
                    If _SelectItemPercentAtScreen <> 0 Then
                        Dim vRateadd As Double = _SelectItemPercentAtScreen / 100
                        Dim vx As Double = ((SelectItem.MaxPoint.X - SelectItem.MinPoint.X) / 2) / vRateadd
                        Dim vy As Double = ((SelectItem.MaxPoint.Y - SelectItem.MinPoint.Y) / 2) / vRateadd
                        Common.AutoCad.View.ZoomWindow(solEd, New Point3d(vCenter.X - vx, vCenter.Y - vy, vCenter.Z), New Point3d(vCenter.X + vx, vCenter.Y + vy, vCenter.Z))
                    End If

                End If
                solEd.SetImpliedSelection(New ObjectId() {SelectItemEventArgs.SelectItem.ObjectId})
                solEd.UpdateScreen()
            End If
        End If

        Me.pfLoadVar()

    End Sub

    ''' <summary>
    ''' Used when auto-select is switched off, so that no object stays selected.
    ''' </summary>
    Private Sub SetUnSelectItem()
        Dim solEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Common.AutoCad.Selection.ClearImpliedSelection(solEd)
        solEd.UpdateScreen()
    End Sub

    ''' <summary>
    ''' Restores position, size and splitter distance from the command's 'FormSize' value, five
    ''' pipe-separated numbers written by psSaveFormSize. The current values act as the default and
    ''' replace a stored value with any other number of parts. A conversion error silently skips the
    ''' remaining assignments.
    ''' </summary>
    Protected Sub psLoadFormSize()
        Dim iLeft As Integer = Dpi.InvertDpi(Me.Left)
        Dim iTop As Integer = Dpi.InvertDpi(Me.Top)
        Dim iWidth As Integer = Dpi.InvertDpi(Me.Width)
        Dim iHeight As Integer = Dpi.InvertDpi(Me.Height)
        Dim iSplitterDistance As Integer = Dpi.InvertDpi(Me.spc.SplitterDistance)

        Dim strDefaultPoint As String = iLeft & "|" & iTop & "|" & iWidth & "|" & iHeight & "|" & iSplitterDistance

        Dim arrSize() As String = GetSetting("SOLNETAPI", Me._CommandKey, "FormSize", strDefaultPoint).Split("|")

        If arrSize.Length <> 5 Then arrSize = strDefaultPoint.Split("|")

        Try
            For i As Integer = 0 To arrSize.Length - 1
                arrSize(i) = Dpi.ConvertDpi(arrSize(i))
            Next
            Me.Location = New System.Drawing.Point(arrSize(0), arrSize(1))
            Me.Size = New System.Drawing.Size(arrSize(2), arrSize(3))
            Me.spc.SplitterDistance = arrSize(4)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores left, top, width, height and splitter distance in the order psLoadFormSize reads them
    ''' back.
    ''' </summary>
    Protected Sub psSaveFormSize()
        Dim iLeft As Integer = Dpi.InvertDpi(Me.Left)
        Dim iTop As Integer = Dpi.InvertDpi(Me.Top)
        Dim iWidth As Integer = Dpi.InvertDpi(Me.Width)
        Dim iHeight As Integer = Dpi.InvertDpi(Me.Height)
        Dim iSplitterDistance As Integer = Dpi.InvertDpi(Me.spc.SplitterDistance)

        Dim strDefaultPoint As String = iLeft & "|" & iTop & "|" & iWidth & "|" & iHeight & "|" & iSplitterDistance

        SaveSetting("SOLNETAPI", Me._CommandKey, "FormSize", strDefaultPoint)

    End Sub

#Region "DB"
    ''' <summary>
    ''' Closes the three recordsets before the database. If any close throws, the remaining
    ''' references are simply dropped, and _Opened ends False either way.
    ''' </summary>
    Private Sub psCloseDB()
        Try
            If _FormulaRS IsNot Nothing Then
                _FormulaRS.Close()
            End If
            _FormulaRS = Nothing

            If _VarRS IsNot Nothing Then
                _VarRS.Close()
            End If
            _VarRS = Nothing

            If _ListRS IsNot Nothing Then
                _ListRS.Close()
            End If
            _ListRS = Nothing

            If _DB IsNot Nothing Then
                _DB.Close()
            End If

            _DB = Nothing
        Catch ex As Exception
            _FormulaRS = Nothing
            _VarRS = Nothing
            _ListRS = Nothing
            _DB = Nothing

        End Try

        _Opened = False

    End Sub

    ''' <summary>
    ''' Opens the dictionary only once its .ldb lock file (same folder and base name) is gone; a
    ''' lock file that cannot be deleted means the file is in use, and the open fails.
    ''' gfUpgradeVarDicDB must accept the file before 목록, 변수 and 산식 are opened as table recordsets,
    ''' which is what allows Index and Seek on them. Any failure closes everything and returns False
    ''' with _Opened False.
    ''' </summary>
    Private Function pfOpenDB(sFile As String) As Boolean
        _Opened = False

        If sFile.Length = 0 Then Return False

        Dim impDBname As String = Path.GetDirectoryName(sFile) & "\" & Path.GetFileNameWithoutExtension(sFile) & ".ldb"

        ' 목록.ldb 존재하면 삭제
        If File.Exists(impDBname) Then
            Try
                File.Delete(impDBname)
            Catch ex As Exception
                MsgBox("'" & sFile & "' 파일이 사용중입니다.", vbInformation, "변수사전 열기")
                Return False
            End Try

            Me.psCloseDB()
            gfAchiveNormalMDB(sFile, "")

        End If

        Try
            'Upgrade 및 복제
            psCloseDB()

            If Not gfUpgradeVarDicDB(sFile) Then
                MessageBox.Show("변수 사전 파일이 아닙니다", "변수사전 열기 오류!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sFile)

            _ListRS = _DB.OpenRecordset("목록")


            _VarRS = _DB.OpenRecordset("변수")

            _FormulaRS = _DB.OpenRecordset("산식")

            _DBName = sFile
            _Opened = True

            Me.lblVarDicFile.Text = _VARFILE_CAPION & sFile

            Return True

        Catch ex As Exception
            psCloseDB()
            MessageBox.Show(ex.Message, "변수사전 열기 오류!")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens 공용변수사전.mdb under gAppPath. A missing file leaves NONE, and a failed upgrade or open
    ''' leaves ERR. A leftover lock file is deleted when possible, and an IOException from that
    ''' delete is ignored.
    ''' </summary>
    Private Sub psOpenSharedVar()
        Dim SharedVarFileName As String = SolGlobal.gAppPath & "\" & "공용변수사전" & "\" & "공용변수사전.mdb"
        If Not File.Exists(SharedVarFileName) Then
            '변수사전 없음
            _IsSharedVarOpened = _OPENENUM.NONE
            Exit Sub
        End If

        Dim impLDBname As String = SolGlobal.gAppPath & "\" & "공용변수사전" & "\" & "공용변수사전" & ".ldb"
        If File.Exists(impLDBname) Then
            Try
                File.Delete(impLDBname)
            Catch ex As IOException
            End Try
        End If

        Try
            If Not gfUpgradeVarDicDB(SharedVarFileName) Then
                _IsSharedVarOpened = _OPENENUM.ERR
                Exit Sub
            End If

            _SDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(SharedVarFileName)
            _SVarRS = _SDB.OpenRecordset("변수")
            _SListRS = _SDB.OpenRecordset("목록")

        Catch ex As Exception
            _IsSharedVarOpened = _OPENENUM.ERR
            Call psCloseSharedVar()
            Exit Sub
        End Try

        _IsSharedVarOpened = _OPENENUM.OPENED

    End Sub
    Private Sub psCloseSharedVar()
        If _SListRS IsNot Nothing Then
            _SListRS.Close()
            _SListRS = Nothing
        End If

        If _SVarRS IsNot Nothing Then
            _SVarRS.Close()
            _SVarRS = Nothing
        End If

        If _SDB IsNot Nothing Then
            _SDB.Close()
            _SDB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A variable is shared when it has the form list&amp;var and the shared dictionary holds that
    ''' variable under that list. For example, 'WALL&amp;H' is looked up as list WALL and variable H
    ''' through the composite 목록키변수 index. Names without &amp; are never shared, and anything after
    ''' a second &amp; is ignored.
    ''' </summary>
    Private Function pfIsVarShared(ByVal Var As String) As Boolean


        If Var.Contains("&") = False Then Return False

        Dim itemArray() As String
        itemArray = Var.Split("&")
        _SListRS.Index = "명칭"
        _SListRS.Seek("=", itemArray(0))
        If _SListRS.NoMatch Then Return False

        _SVarRS.Index = "목록키변수"
        _SVarRS.Seek("=", _SListRS.Fields("키").Value, itemArray(1))
        Return Not _SVarRS.NoMatch

    End Function

#End Region

#End Region
#Region "variant"

#Region "variant control"

#Region "변수 열(column)"
    ' FlexGrid '변수사전' 열 구성
    Private Sub pfLoadFieldProp_Var()
        ' Builds the grdVar columns: column 0 holds the ◎ shared marker, and columns 1 to 7 hold
        ' the 변수 fields listed in iFields. Each header carries the field name both as text and as
        ' cell data, which gfGridCol and the edit handlers use to find columns and fields. A
        ' stored width list of the wrong length is resized to seven entries.
        If Not _Opened Then Exit Sub

        gGridListing = True

        Dim strColinfo() As String = GetSetting("SOLNETAPI", Me._CommandKey, _REG_KEY_COLWIDTH_VAR, "100|100|100|100|100|100|100").Split("|")

        If strColinfo.Length <> 7 Then ReDim Preserve strColinfo(6)


        Dim i As Integer
        Dim vGrid As C1FlexGridClassic = grdVar

        vGrid.BackColor = SystemColors.Window
        Dim iStart As Integer = 1
        ' One column for each 변수 field, plus the marker column.
        vGrid.Cols = _DB.TableDefs("변수").Fields.Count + 1
        vGrid.FixedCols = iStart
        vGrid.Rows = 1
        vGrid.FixedRows = 1
        vGrid.ColWidth(0) = gCOLWIDTH
        vGrid.ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        vGrid.ColDataType(1) = GetType(Integer)
        vGrid.ColDataType(2) = GetType(Integer)
        vGrid.ColDataType(3) = GetType(String)
        vGrid.ColDataType(4) = GetType(String)
        vGrid.ColDataType(5) = GetType(String)
        vGrid.ColDataType(6) = GetType(String)
        vGrid.ColDataType(7) = GetType(Integer)

        Dim iFields As String() = {"목록키", "키", "변수", "명칭", "함수", "산식", "화면순서"}
        ' 목록키, 키 and 화면순서 are hidden but still read for key lookups and reordering.
        Dim iHiddens() As Boolean = {True, True, False, False, False, False, True}
        Dim iAligns() As AlignmentSettings = {AlignmentSettings.flexAlignRightCenter,
                                    AlignmentSettings.flexAlignRightCenter,
                                    AlignmentSettings.flexAlignLeftCenter,
                                    AlignmentSettings.flexAlignLeftCenter,
                                    AlignmentSettings.flexAlignLeftCenter,
                                    AlignmentSettings.flexAlignLeftCenter,
                                    AlignmentSettings.flexAlignRightCenter}
        Dim iFormats() As String = {"", "", "", "", "", "", ""}

        For i = 0 To iFields.Length - 1
            vGrid.Cell(CellPropertySettings.flexcpData, 0, i + iStart) = iFields(i)
            vGrid.TextMatrix(0, i + iStart) = iFields(i)
            vGrid.ColWidth(i + iStart) = Dpi.ConvertDpi(strColinfo(i))
            vGrid.ColHidden(i + iStart) = iHiddens(i)
            vGrid.FixedAlignment(i + iStart) = AlignmentSettings.flexAlignCenterCenter
            vGrid.ColAlignment(i + iStart) = iAligns(i)
            vGrid.ColFormat(i + iStart) = iFormats(i)
        Next
        vGrid = Nothing

        gGridListing = False

    End Sub

#End Region

    ''' <summary>
    ''' Empties grdVar completely, rows and columns, before the columns are rebuilt.
    ''' </summary>
    Private Sub psInitGridVars()
        gGridListing = True

        Dim vGrid As C1FlexGridClassic = grdVar
        vGrid.SuspendLayout()
        vGrid.FontName = "굴림체"

        vGrid.FixedCols = 0
        vGrid.Cols = 0
        vGrid.FixedRows = 0
        vGrid.Rows = 0
        vGrid.ResumeLayout()
        gGridListing = False
    End Sub

    ''' <summary>
    ''' Empties grdVar, then lists the 변수 rows of the list named in the current grdList row, ordered
    ''' by 화면순서, and colors them with psInvestigationVar. It stops with an empty grid when there is
    ''' no data row, no name, an unknown name or no variables.
    ''' </summary>
    Protected Sub pfLoadVar()
        If Not _Opened Then Exit Sub

        gGridListing = True
        grdVar.Rows = grdVar.FixedRows


        gGridListing = False

        If grdList.Row < grdList.FixedRows Then Exit Sub

        Dim sListName As String = grdList.TextMatrix(grdList.Row, _ListNameCol)
        If sListName Is Nothing Then Exit Sub
        If sListName.Length = 0 Then Exit Sub

        _ListRS.Index = "명칭"
        _ListRS.Seek("=", sListName)
        If _ListRS.NoMatch Then Exit Sub
        Dim ListKey As Integer = _ListRS.Fields("키").Value

        ' The field order matches iFields, so array field k lands in grid column k + 1, after the
        ' marker column.
        Dim strSQL As String = "Select 목록키,키,변수,명칭,함수,산식,화면순서 From 변수 Where 목록키=" & ListKey & " Order By 화면순서"


        Dim rsTemp As Recordset = _DB.OpenRecordset(strSQL)
        Dim totalCount As Integer = rsTemp.RecordCount
        If totalCount < 1 Then
            rsTemp.Close()
            rsTemp = Nothing
            Exit Sub
        End If

        rsTemp.MoveLast()
        rsTemp.MoveFirst()

        totalCount = rsTemp.RecordCount
        Dim ArrsTemp(,) As Object = rsTemp.GetRows(totalCount)

        rsTemp.Close()
        rsTemp = Nothing

        gGridListing = True

        With grdVar
            .Redraw = RedrawSettings.flexRDNone
            For i As Integer = 0 To totalCount - 1
                Dim strMark As String = ""
                ' The marker is computed only when the shared dictionary is OPENED.
                If _IsSharedVarOpened = _OPENENUM.OPENED AndAlso pfIsVarShared(ArrsTemp(2, i)) Then
                    strMark = "◎"
                End If
                .AddItem(strMark & vbTab & ArrsTemp(0, i) & vbTab & ArrsTemp(1, i) & vbTab &
                        ArrsTemp(2, i) & vbTab & ArrsTemp(3, i) & vbTab & ArrsTemp(4, i) & vbTab &
                        ArrsTemp(5, i) & vbTab & ArrsTemp(6, i)
                        )
            Next

            Call psInvestigationVar()
            .Redraw = RedrawSettings.flexRDDirect
        End With

        gGridListing = False

    End Sub

    ''' <summary>
    ''' Adds a variable to the current grdList row's list under the first free name among NEWVAR,
    ''' NEWVAR1, NEWVAR2 and so on; the loop puts 'NEWVAR' before the counter, so if NEWVAR and
    ''' NEWVAR1 exist it stops at NEWVAR2. The record gets 화면순서 0 and the grid row goes just below
    ''' the current row. Setting _IsSorted_Var to False makes the order be renumbered later.
    ''' </summary>
    Private Sub psAddVar()
        If grdList.Row < grdList.FixedRows Then Exit Sub

        Dim sListName As String = grdList.TextMatrix(grdList.Row, _ListNameCol)
        If sListName Is Nothing Then Exit Sub
        If sListName.Length = 0 Then Exit Sub

        _ListRS.Index = "명칭"
        _ListRS.Seek("=", sListName)
        If _ListRS.NoMatch Then Exit Sub
        Dim ListKey As Integer = _ListRS.Fields("키").Value

        With grdVar
            _VarRS.Index = "목록키변수"
            Dim sVar As String = ""
            Dim seq As Integer = 0
            Do
                sVar = "NEWVAR" & sVar
                _VarRS.Seek("=", ListKey, sVar)
                If _VarRS.NoMatch Then Exit Do
                seq = seq + 1
                sVar = seq.ToString
            Loop

            Dim key As Integer
            Try
                _VarRS.AddNew()
                _VarRS.Fields("목록키").Value = ListKey
                key = _VarRS.Fields("키").Value
                _VarRS.Fields("변수").Value = sVar
                _VarRS.Fields("명칭").Value = sVar & " 변수"
                _VarRS.Fields("함수").Value = ""
                _VarRS.Fields("산식").Value = ""
                _VarRS.Fields("화면순서").Value = 0
                _VarRS.Update()
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "변수 추가 오류!")
                Exit Sub
            End Try

            gGridListing = True
            ' With no current data row, the new row goes first, under the header.
            Dim rowIndex As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)

            .AddItem(vbTab & ListKey & vbTab & key & vbTab & sVar & vbTab & sVar & " 변수" & vbTab & vbTab & vbTab & 0, rowIndex)
            .Row = rowIndex

            Call psInvestigationVar()
            _IsSorted_Var = False
            gGridListing = False
        End With
    End Sub

    ''' <summary>
    ''' Recolors the 산식 and 함수 cells of every row. A formula is colored gERR_COLOR_CALC when it is
    ''' empty or gCalc reports an error, and yellow when its parentheses are unbalanced; rows whose
    ''' function starts with '=REF' are not checked. A function starting with '=' is marked for
    ''' unbalanced parentheses and then for an unknown name, and the later color wins.
    ''' </summary>
    Private Sub psInvestigationVar()
        With grdVar

            Dim FormulaCol As Integer = gfGridCol(grdVar, "산식")
            Dim FuncCol As Integer = gfGridCol(grdVar, "함수")
            Dim StandTextColor As Color = .BackColor

            For i = .FixedRows To .Rows - 1
                .Cell(CellPropertySettings.flexcpBackColor, i, FormulaCol) = StandTextColor
                .Cell(CellPropertySettings.flexcpBackColor, i, FuncCol) = StandTextColor
            Next


            For i = .FixedRows To .Rows - 1
                Dim Formula As String = .TextMatrix(i, FormulaCol)
                Dim Func As String = .TextMatrix(i, FuncCol)
                If Func.StartsWith("=REF") Then Continue For

                If Formula.Trim.Length = 0 Then
                    .Cell(CellPropertySettings.flexcpBackColor, i, FormulaCol) = gERR_COLOR_CALC
                ElseIf Not RalriLia.RalriLiaGeneral.gfParenthesesOk(Formula) Then
                    .Cell(CellPropertySettings.flexcpBackColor, i, FormulaCol) = Color.Yellow

                Else
                    ' gCalc is shared, so its ErrorMsg is read right after each Evaluate.
                    gCalc.Evaluate(Formula)
                    If gCalc.ErrorMsg.Length > 0 Then
                        .Cell(CellPropertySettings.flexcpBackColor, i, FormulaCol) = gERR_COLOR_CALC
                    End If

                End If

            Next

            For i = .FixedRows To .Rows - 1
                Dim Func As String = .TextMatrix(i, FuncCol)
                If Func.StartsWith("=") Then
                    If Not RalriLia.RalriLiaGeneral.gfParenthesesOk(Func) Then
                        .Cell(CellPropertySettings.flexcpBackColor, i, FuncCol) = gERR_COLOR_PARENTHESES
                    End If
                    If Not Me.pfIsFuncText(Func) Then
                        .Cell(CellPropertySettings.flexcpBackColor, i, FuncCol) = gERR_COLOR_FUNC
                    End If
                End If

            Next

        End With

        Exit Sub

    End Sub

    ''' <summary>
    ''' Drops the leading '=' and takes the text before the first '(' as the function name, so
    ''' '=SUM(A,B)' gives SUM, which is then checked against the basic and reference functions. Text
    ''' with no '(' counts as valid.
    ''' </summary>
    Private Function pfIsFuncText(ByVal sFuncString As String) As Boolean
        Dim sTemp As String = sFuncString.Remove(0, 1)
        Dim iPos As Integer = sTemp.IndexOf("(")
        If iPos = -1 Then Return True
        Dim sFuncName As String = sTemp.Substring(0, iPos)
        If gSolFunc.IsBasicFunc(sFuncName) Then
            Return True
        ElseIf gSolFunc.IsRefFunc(sFuncName) Then
            Return True
        End If
        Return False

    End Function

#End Region
    ''' <summary>
    ''' Saves an edited cell to the 변수 record found through the row's hidden 키. Values of 변수 and 산식,
    ''' and 함수 values starting with '=', lose their spaces and are uppercased. A 변수 name in
    ''' added-variable form or with forbidden characters brings back the old text. Every value is
    ''' cut to the field size, and a failed save also restores gBeforeText, the text saved in
    ''' BeforeEdit.
    ''' </summary>
    Private Sub grdVar_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.AfterEdit

        Dim vGrid As C1FlexGridClassic = grdVar
        If _EditCancel Then
            vGrid.Text = gBeforeText
            Exit Sub
        End If

        Dim iCol As Integer = vGrid.Col
        Dim iRow As Integer = vGrid.Row

        Dim sFieldName As String = vGrid.Cell(CellPropertySettings.flexcpData, 0, iCol)
        Dim KeyCol As Integer = gfGridCol(grdVar, "키")
        Dim iKey As Integer = vGrid.TextMatrix(vGrid.Row, KeyCol)

        Dim sValue As String
        Select Case sFieldName
            Case "변수"
                sValue = vGrid.Text.Replace(" ", "").ToUpper

                If gSolFunc.IsAddVar(sValue) Then
                    vGrid.Text = gBeforeText
                    MessageBox.Show("추가변수 형식의 변수명을 사용할 수 없습니다.", "변수 형식 오류!")
                    Exit Sub
                End If

                If Prinevik.PrinevikGeneral.gfIsFault_VarDic_VarName(sValue) Then
                    vGrid.Text = gBeforeText
                    MessageBox.Show("변수에 사용할 수 없는 문자가 있는지 확인하세요." & vbCrLf & "제한문자(" & New String(gFAULT_VARDIC_VARNAME) & ")", "제한문자 사용!")
                    Exit Sub
                End If

            Case "산식"
                sValue = vGrid.Text.Replace(" ", "").ToUpper
            Case "함수"
                If vGrid.Text.Trim.StartsWith("=") Then
                    sValue = vGrid.Text.Replace(" ", "").ToUpper
                Else
                    sValue = vGrid.Text
                End If
            Case Else
                sValue = vGrid.Text
        End Select

        sValue = gfLeftH(sValue, _DB.TableDefs("변수").Fields(sFieldName).Size)

        If Me.pfRecordEdit(_VarRS, iKey, sFieldName, sValue) Then
            vGrid.TextMatrix(iRow, iCol) = sValue
            ' 명칭, 함수 and 산식 edits are also written to the other selected rows; a 변수 edit applies
            ' to the edited row only.
            If sFieldName = "명칭" OrElse
            sFieldName = "함수" OrElse
            sFieldName = "산식" Then
                Dim i As Integer
                Dim SelectedRow As Integer
                For i = 0 To vGrid.SelectedRows - 1
                    SelectedRow = vGrid.SelectedRow(i)
                    If SelectedRow <> iRow Then
                        iKey = vGrid.TextMatrix(SelectedRow, KeyCol)
                        If Me.pfRecordEdit(_VarRS, iKey, sFieldName, sValue) Then
                            vGrid.TextMatrix(SelectedRow, iCol) = sValue
                        End If
                    End If
                Next
            End If

            ' A renamed variable may gain or lose its shared mark.
            If gfGridCol(grdVar, "변수") = iCol Then
                '공유 상태 갱신
                Me.psRefreshShared()
            End If
            SolGrid.gsGridCellDown(grdVar, _EditVKey)

            psInvestigationVar()

        Else
            vGrid.Text = gBeforeText
        End If
        vGrid = Nothing
    End Sub

    ''' <summary>
    ''' Finds the record by 키 and writes one field. Any error from the edit is shown in the status
    ''' bar and returns False, which the caller treats as a rejected edit.
    ''' </summary>
    Private Function pfRecordEdit(ByRef sRS As Recordset, sKey As Integer, sFieldName As String, sValue As Object) As Boolean
        sRS.Index = "키"
        sRS.Seek("=", sKey)

        Try
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()
            Call gsStatus(Me, "완료!")
        Catch ex As Exception
            Call gsStatus(Me, ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Recomputes the ◎ marker in column 0 for every selected row; without an OPENED shared
    ''' dictionary, the markers are cleared.
    ''' </summary>
    Private Sub psRefreshShared()
        With grdVar

            Dim VarCol As Integer = gfGridCol(grdVar, "변수")
            Dim DefineVar As String = .TextMatrix(.Row, VarCol)
            For i As Integer = 0 To .SelectedRows - 1
                Dim SelectedRow As Integer = .SelectedRow(i)
                DefineVar = .TextMatrix(SelectedRow, VarCol)
                Dim isShared As Boolean = False
                If _IsSharedVarOpened = _OPENENUM.OPENED Then
                    isShared = pfIsVarShared(DefineVar)
                End If

                If isShared Then
                    .TextMatrix(SelectedRow, 0) = "◎"
                Else
                    .TextMatrix(SelectedRow, 0) = ""
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Sorting changes the display order, so 화면순서 must be rewritten on the next save.
    ''' </summary>
    Private Sub grdVar_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdVar.AfterSort
        _IsSorted_Var = False
    End Sub


    ''' <summary>
    ''' Blocks editing right after Esc and in the key and order columns, and keeps the text from
    ''' before the edit so AfterEdit can restore it.
    ''' </summary>
    Private Sub grdVar_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeEdit
        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        Dim vGrid As C1FlexGridClassic = grdVar
        Dim ColName As String = vGrid.Cell(CellPropertySettings.flexcpData, 0, e.Col)
        If ColName = "목록키" OrElse
        ColName = "키" OrElse
        ColName = "화면순서" Then
            e.Cancel = True
            Exit Sub
        End If

        gBeforeText = vGrid.Text

        vGrid = Nothing
    End Sub

    ''' <summary>
    ''' The fixed marker column cannot be resized.
    ''' </summary>
    Private Sub grdDic_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeResizeColumn
        If e.Col < grdVar.FixedCols Then
            e.Cancel = True
        End If
    End Sub
    ' Grid 이동

    Private Sub grdVar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdVar.KeyDown

        ' Alt+Up and Alt+Down move the selected rows; plain arrow keys keep their default
        ' behavior.
        Select Case e.KeyCode
            Case Keys.Up
                If Not e.Alt Then Exit Sub
                e.Handled = True
                psGridMove(grdVar, True)
                _IsSorted_Var = False

            Case Keys.Down
                If Not e.Alt Then Exit Sub
                e.Handled = True
                psGridMove(grdVar, False)
                _IsSorted_Var = False

        End Select

    End Sub

    ''' <summary>
    ''' Moves a contiguous block of selected rows one step by moving the neighboring row to the
    ''' other side of the block. Example: with rows 3-4 selected and moving up, row 2 moves to
    ''' position 4, and the block becomes rows 2-3 and is reselected. It needs at least three rows
    ''' and a block without gaps, and it stops at the first data row (1) or the last row.
    ''' </summary>
    Private Sub psGridMove(ByRef FA As C1FlexGridClassic, ByVal isUP As Boolean)

        With FA

            If .Rows < 3 Then Exit Sub '3줄 이상

            Dim iCol As Integer
            ' 최상위 선택위치
            Dim iMin As Integer = .SelectedRow(0)
            ' 최하위 선택위치
            Dim iMax As Integer = .SelectedRow(.SelectedRows - 1)
            Dim iSel As Integer
            ' iMax - iMin 이 숫자는 같아야
            If iMax - iMin <> .SelectedRows - 1 Then Exit Sub

            iCol = .Col

            If isUP Then
                If iMin = 1 Then Exit Sub
                gGridMoving = True
                .RowPosition(iMin - 1) = iMax
                .Select(iMin - 1, iCol, iMax - 1, iCol)
                iSel = iMin - 1
                If Not .RowIsVisible(iMin - 1) Then
                    .TopRow = .TopRow - 1
                End If
                gGridMoving = False
            Else
                If iMax = .Rows - 1 Then Exit Sub
                gGridMoving = True
                .RowPosition(iMax + 1) = iMin
                .Select(iMin + 1, iCol, iMax + 1, iCol)
                iSel = iMax + 1
                ' Reaching the last row scrolls three rows at once; otherwise the view scrolls one
                ' row when the moved row has left it.
                If iSel = .Rows - 1 Then
                    .TopRow = .TopRow + 3
                ElseIf Not .RowIsVisible(iMax + 1) Then
                    .TopRow = .TopRow + 1
                End If
                gGridMoving = False

            End If

        End With
    End Sub

    ''' <summary>
    ''' Esc in the editor sets _EditCancel, which AfterEdit checks; any other key clears it, and
    ''' KeyUp clears it as well.
    ''' </summary>
    Private Sub grdVar_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdVar.KeyDownEdit
        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select
    End Sub

    ''' <summary>
    ''' Called when grdVar loses focus; it writes 화면순서 only if the order changed since the last
    ''' write.
    ''' </summary>
    Private Sub psBeforeSave_Var()
        If _IsSorted_Var Then Exit Sub

        Call psSortSeq(grdVar, _VarRS)
        _IsSorted_Var = True
    End Sub
    ''' <summary>
    ''' 2) 입력 / 삭제 / 붙여넣기 구현
    ''' 입력 입력문자 체크
    ''' 형식 예외처리
    ''' 필드길이 예외처리
    ''' ASC(Key)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub grdVar_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdVar.KeyPressEdit
        ' While nothing is selected in the editor, the 변수 field behind the column decides on each
        ' typed character; a zero result from gfFieldEditRule drops the key.
        With grdVar
            If .EditSelLength = 0 Then
                If gfFieldEditRule(_DB.TableDefs("변수").Fields(.Cell(CellPropertySettings.flexcpData, 0, e.Col)), Asc(e.KeyChar), .EditText) = 0 Then
                    e.Handled = True
                End If
            End If
        End With

    End Sub

    Private Sub grdVar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdVar.KeyUp
        _EditCancel = False
    End Sub

    Private Sub grdVar_LeaveEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.LeaveEdit
        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    Private Sub grdVar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVar.LostFocus
        Me.psBeforeSave_Var()
    End Sub

    ''' <summary>
    ''' The same column guard as in BeforeEdit.
    ''' </summary>
    Private Sub grdVar_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.StartEdit
        Dim ColName As String = grdVar.Cell(CellPropertySettings.flexcpData, 0, e.Col)
        If ColName = "목록키" OrElse
           ColName = "키" OrElse
           ColName = "화면순서" Then
            e.Cancel = True
            Exit Sub
        End If

        psMenuEnabled_Edit(False)
    End Sub

    Private Sub psMenuEnabled_Edit(ByVal IsActiveEnable As Boolean)

    End Sub

    ''' <summary>
    ''' Writes 화면순서 = 1, 2, 3 and so on in the current grid order, finding each record by its row's
    ''' 키: rows with keys 17, 5 and 9 get 1, 2 and 3. For grdVar it does nothing while _IsSorted_Var
    ''' is True, and otherwise sets the flag True before writing.
    ''' </summary>
    Private Sub psSortSeq(ByRef sGrid As C1FlexGridClassic, ByRef sRS As Recordset)
        If Not _Opened Then Exit Sub
        If sGrid.Rows = sGrid.FixedRows Then Exit Sub

        If sGrid.Name = grdVar.Name Then
            If _IsSorted_Var Then Exit Sub
            _IsSorted_Var = True
        End If

        With sGrid
            Dim iCol As Integer = gfGridCol(sGrid, "키")
            Dim seqCol As Integer = gfGridCol(sGrid, "화면순서")

            sRS.Index = "키"
            Dim Nseq As Integer = 0
            For r As Integer = .FixedRows To sGrid.Rows - 1

                Nseq = Nseq + 1
                Dim key As Integer = .TextMatrix(r, iCol)
                sRS.Seek("=", key)
                sRS.Edit()
                sRS.Fields("화면순서").Value = Nseq
                sRS.Update()

            Next
        End With
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the 변수 record and grid row for each selected row whose key is
    ''' still in the table, counts them for the status bar, and then selects the first data row or
    ''' the current row. The caller closes the gaps in 화면순서 through psSortSeq.
    ''' </summary>
    Private Sub psDeleteVar()
        If grdVar.Rows = grdVar.FixedRows Then Exit Sub
        If MessageBox.Show(
            "선택한 변수 항목을 삭제하시겠습니까?",
            "선택한 변수 항목 삭제", MessageBoxButtons.YesNo,
            MessageBoxIcon.Question,
            MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub
        Dim row As Integer

        gsStatus(Me, "선택한 변수 삭제...")
        With grdVar

            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            _VarRS.Index = "키"
            Dim iCol As Integer = gfGridCol(grdVar, "키")

            For Each SelectedRow As Integer In gfGridSelectedRows(grdVar)
                Dim key As String = .TextMatrix(SelectedRow, iCol)
                _VarRS.Seek("=", key)
                If Not _VarRS.NoMatch Then
                    _VarRS.Delete()
                    .RemoveItem(SelectedRow)

                    row += 1
                End If
            Next
            _IsSorted_Var = False
            .Redraw = RedrawSettings.flexRDDirect
            gGridListing = False

            gsStatus(Me, "변수 삭제(" & row.ToString & " 개)")

            Dim i As Integer = .Row
            If i < .FixedRows Then
                If .Rows > .FixedRows Then
                    '마지막 항목이 아니면
                    .Row = .FixedRows
                    .Select(.Row, .Col)

                End If
            Else
                .Select(i, .Col)

            End If
        End With
    End Sub

    ''' <summary>
    ''' Needs the edit menu enabled and an open dictionary; the new row is focused and scrolled into
    ''' view.
    ''' </summary>
    Private Sub mnuEdit_NewVar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_NewVar.Click
        If Not mnuEdit.Enabled OrElse Not _Opened Then Exit Sub

        Me.psAddVar()

        grdVar.Select()
        grdVar.ShowCell(grdVar.Row, grdVar.Col)

    End Sub


    Private Sub mnuEdit_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_DeleteVar.Click
        If Not mnuEdit.Enabled OrElse Not _Opened Then Exit Sub

        Call psDeleteVar()
        psSortSeq(grdVar, _VarRS)

    End Sub

    ''' <summary>
    ''' Gives grdList's list-name column a drop-down of every 목록 name, sorted by name, with an empty
    ''' first entry; lists A and B give '|A|B'. With no lists, the previous drop-down stays.
    ''' </summary>
    Private Sub SetComboByListName()
        If Not _Opened Then Exit Sub

        Dim strQuery As String = ""
        strQuery = "Select 명칭 From 목록 Order By 명칭"


        Dim rsTemp As Recordset = _DB.OpenRecordset(strQuery)

        Dim totalCount As Integer = rsTemp.RecordCount
        If totalCount < 1 Then
            rsTemp.Close()
            rsTemp = Nothing
            Exit Sub
        End If

        rsTemp.MoveLast()
        rsTemp.MoveFirst()

        totalCount = rsTemp.RecordCount
        Dim ArrsTemp(,) As Object = rsTemp.GetRows(totalCount)

        rsTemp.Close()
        rsTemp = Nothing

        Dim StrBuild As New StringBuilder
        StrBuild.Append("")

        For i = 0 To totalCount - 1
            StrBuild.Append("|")
            StrBuild.Append(ArrsTemp(0, i))
        Next

        grdList.ColComboList(_ListNameCol) = StrBuild.ToString

    End Sub

    Private Sub mnuEdit_MakeVarValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_MakeVarValue.Click
        RaiseEvent CaseMakeVarValue(Me, e)
    End Sub

#End Region

    ''' <summary>
    ''' Rounds X, Y and Z to four decimals, with halves rounded away from zero. Unlike the helpers
    ''' inside the nested classes, it keeps Z.
    ''' </summary>
    Protected Function GetPoint3dRound4(ByVal Point As Point3d) As Point3d
        Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero), _
                           Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), _
                           Math.Round(Point.Z, 4, MidpointRounding.AwayFromZero))
    End Function

#Region "Solnet Object Class (Common)"

    ''' <summary>
    ''' Pairs an object with its position rounded to four decimals. The nested GetPoint3dRound4 is
    ''' the one called here, so Z is set to 0.
    ''' </summary>
    Protected Class _ObjectAndPosition

        Public Property ObjectId As ObjectId

        ''' <summary>
        ''' object의 Position 속성
        ''' TABLE DB, SOLDB 모두 Position을 문자열 좌표로 설정가능
        ''' AutoCAD 수치(cm) 좌표는 소수점 4째자리에서 반올림 처리
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Position As Point3d

        Public Sub New(ObjectId As ObjectId, Position As Point3d)
            Me.ObjectId = ObjectId
            Me.Position = GetPoint3dRound4(Position)
        End Sub
        Public Sub New(DBText As DBText)
            Me.ObjectId = DBText.ObjectId
            Me.Position = GetPoint3dRound4(DBText.Position)
        End Sub
        Private Function GetPoint3dRound4(Point As Point3d) As Point3d
            Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero), _
                               Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), _
                               0)
        End Function

    End Class

    ''' <summary>
    ''' Orders positions in reading order, after rounding to four decimals: higher Y first, then
    ''' smaller X. Example: (3, 12) comes before (0, 10), which comes before (5, 10), and equal
    ''' rounded points compare as 0.
    ''' </summary>
    Protected Class _Point3dSorter

        Implements IComparer(Of _ObjectAndPosition)
        Private Const _Dec As Integer = 4
        Friend Function Compare(ByVal objA As _ObjectAndPosition, ByVal objB As _ObjectAndPosition) As Integer Implements IComparer(Of _ObjectAndPosition).Compare

            Dim PointA As Point3d = GetPoint3dRound4(objA.Position)
            Dim PointB As Point3d = GetPoint3dRound4(objB.Position)

            If PointA.Y > PointB.Y Then
                Return -1
            ElseIf PointA.Y < PointB.Y Then
                Return 1
            Else
                'A와 B의 Y값이 같을 경우
                If PointA.X < PointB.X Then
                    Return -1
                ElseIf PointA.X > PointB.X Then
                    Return 1
                Else
                    Return 0
                End If
            End If

        End Function
        Private Function GetPoint3dRound4(Point As Point3d) As Point3d
            Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero), _
                               Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), _
                               0)
        End Function

    End Class

    ''' <summary>
    ''' Holds the object to select and a square box around the center of its extents, whose
    ''' half-side is the larger half-extent: a 10 × 4 extent gives a 10 × 10 box. SetSelectItem
    ''' centers on Center and zooms using this box.
    ''' </summary>
    Protected Class _SelectItem

        Public ObjectId As ObjectId

        Public Center As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d

        Public Sub New(ObjectId As ObjectId, MinPoint As Point3d, MaxPoint As Point3d)
            Me.ObjectId = ObjectId
            ' 폭
            Dim dZphX As Double = (MaxPoint.X - MinPoint.X) / 2
            Dim dZphY As Double = (MaxPoint.Y - MinPoint.Y) / 2

            Center = GetCenter2d(MinPoint, MaxPoint)
            ' 반지름 
            Dim dZph As Double

            dZph = If(dZphX < dZphY, dZphY, dZphX)

            Me.MinPoint = New Point3d(Center.X - dZph, Center.Y - dZph, Center.Z)
            Me.MaxPoint = New Point3d(Center.X + dZph, Center.Y + dZph, Center.Z)

        End Sub

    End Class

#End Region
#Region "Event Argument"
    ''' <summary>
    ''' Result carrier for CaseRun; Run starts it at False.
    ''' </summary>
    Protected Class BoolEventArgs
        Inherits System.EventArgs

        Public Bool As Boolean
        Public Sub New(Bool As Boolean)
            Me.Bool = Bool
        End Sub
    End Class

    ''' <summary>
    ''' Row is the grdList row; the handler fills in SelectItem.
    ''' </summary>
    Protected Class SelectItemEventArgs
        Inherits System.EventArgs

        Public SelectItem As _SelectItem
        Public Row As Integer
        Public Sub New(Row As Integer)
            Me.Row = Row
        End Sub
    End Class

#End Region
    ''' <summary>
    ''' 계산작업 영역
    ''' 작업영역은 선택되었을 경우 실행 정지 지점검색에 사용되며
    ''' 선택되지 않은 경우 전체도면이 기준으로 하여 실행 정지 지점이 검색된다
    ''' </summary>
    Protected Function GetComboWorkArea() As SolAreaBox
        ' Index 0 is the whole drawing and gives Nothing. Any other index maps to
        ' _SolAreaList(index - 1), returned as a new box with the same corners and empty text.
        If Me.tscWorkArea.SelectedIndex = 0 Then
            Return Nothing
        Else
            Dim solAreaBox = Me._SolAreaList(Me.tscWorkArea.SelectedIndex - 1)
            Return New SolAreaBox(solAreaBox.MinPoint, solAreaBox.MaxPoint, String.Empty)
        End If
    End Function


End Class
End Namespace
