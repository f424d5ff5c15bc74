' Runs the lifecycle of the calculation-dictionary editor form. The constructor prepares controls,
' resources, clip state, the current-file label and the saved size. The first Activated event sets
' up the three grids, loads data, and opens the sub, work and variable databases if their registry
' flags allow it. FormClosing clears the clip, commits grid edits, saves layout and data, then
' closes every database. The New menu creates a new .mdb dictionary and reloads the form.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.Windows
Imports cytalia.Sol.SolFormulaEvaluator


Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    Public WithEvents cmsList_Sep2 As ToolStripSeparator
    Public WithEvents cmsClass As ContextMenuStrip
    Public WithEvents cmsClass_NewClass As ToolStripMenuItem
    Public WithEvents cmsClass_Sep1 As ToolStripSeparator
    Public WithEvents cmsClass_Del As ToolStripMenuItem
    Public WithEvents mnuEdit_NewClass As ToolStripMenuItem
    Public WithEvents mnuTool_PickupItemFromMain As ToolStripMenuItem
    Public WithEvents mnuTool_PickupSanFromMainSub As ToolStripMenuItem
    Public WithEvents mnuTool_PickupItemFromMainSub As ToolStripMenuItem

    ''' <summary>
    ''' Both properties only wrap their backing fields, with no checks or side effects.
    ''' </summary>
    Public Property ReplaceSource() As String
        Get
            Return _ReplaceSource
        End Get
        Set(ByVal value As String)
            _ReplaceSource = value
        End Set
    End Property
    Public Property ReplaceField() As String
        Get
            Return _ReplaceField
        End Get
        Set(ByVal value As String)
            _ReplaceField = value
        End Set
    End Property

    Private _AppPath As String = SolGlobal.gAppPath    'Application경로

    ''' <summary>
    ''' Activated fires on every activation, so this flag makes sure the one-time setup in Activated
    ''' runs only once.
    ''' </summary>
    Private _Loaded As Boolean = False  'Form_Load()이벤트와 첫번째 Activated()이벤트 순서차이로 인하여

    Private _IsSorted_Class As Boolean = True
    Private _IsSorted_List As Boolean = True
    Public _IsSorted_Dic As Boolean = True


    '클립보드


    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)

        psInitControl()

        'Resource 초기화
        gsResourceLoad()

        'ImageList 설정
        gsImageListSet(Me)

        '클립변수 초기화
        psInitClip()

        lblCurrSanDicFile.Tag = ""
        lblCurrSanDicFile.Text = "현재 도면의 산출사전: (없음)"

        psLoadFormSize()

        'CAD가 멀티모니터일 경우 폼이 화면 밖에 생성되므로 화면 안으로 설정
        Form.EnsureVisible(Me)

    End Sub


    Private Sub psInitControl()
        Try
            Dim Bound As Rectangle = mnuTool.Bounds
            ' Puts the splitter just right of mnuTool's right edge plus 3 DPI-scaled pixels. Any
            ' exception is ignored, which leaves the designer's distance in place.
            spcMenu.SplitterDistance = Bound.Left + Bound.Width + Dpi.ConvertDpi(3)
        Catch
        End Try
    End Sub


    Private Sub frmSanEntityDic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If (Not _Loaded) Then
            _Loaded = True

            Dim strValue As String

            psInitGrid(grdClass)
            psInitGrid(grdList)
            psInitGrid(grdDic)

            psLoadFileName()
            psLoad()

            psColorIsCADMDBFile()

            ' Each flag defaults to "1", so binding is on unless the registry holds some other
            ' value. For example, a stored "0" makes the flag False and skips that database's open
            ' call.
            strValue = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectSubDicBindName", "1")
            _IsSubDBBindName = (strValue = "1")

            strValue = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectWorkFileBindName", "1")
            _IsWorkDBBindName = (strValue = "1")

            strValue = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectVarDicBindName", "1")
            _IsVarDBBindName = (strValue = "1")

            If _IsSubDBBindName Then
                psOpenSubDB()
            End If


            If _IsWorkDBBindName Then
                psOpenWorkDB()
            End If

            If _IsVarDBBindName Then
                psOpenVarDB()
            End If

        End If
    End Sub

    Private Sub frmSanEntityDic_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Dispose runs after the form has closed, once FormClosing has finished its save and close
        ' steps.
        Dispose()
    End Sub

    Private Sub frmSanEntityDic_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties the clip list before both references are dropped.
        If (_Clip.List IsNot Nothing) Then
            _Clip.List.Clear()
        End If

        _Clip.List = Nothing
        _Clip = Nothing

        ' Commits any cell still being edited so the pre-save steps below see the final values.
        grdList.FinishEditing()
        grdDic.FinishEditing()

        psSaveColWidth()
        psSaveFileName()
        psSaveFormSize()

        psBeforeSave_List()
        psBeforeSave_Dic()

        ' The databases are closed last, after the pre-save steps that run against the loaded
        ' data.
        psCloseDB()
        psCloseSubDB()
        psCloseWorkDB()
        psCloseVarDB()


    End Sub


#Region " '산출사전' 메뉴 "

    Private Sub mnuFile_NewDic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_NewDic.Click
        Dim strName As String = InputBox("산출사전 이름을 지정하세요!", "새 산출사전 만들기")

        ' InputBox returns an empty string on Cancel, so Cancel and blank names both stop here.
        If (strName.Trim.Length = 0) Then
            Exit Sub
        End If

        ' Rejects a name whose .mdb already exists under the application's 산출사전 folder, so no
        ' existing dictionary is overwritten.
        If (IO.File.Exists(_AppPath & "\산출사전" & "\" & strName & ".mdb")) Then
            MsgBox("산출사전 '" & strName & "'이(가) 있습니다.", vbInformation, "새 산출사전")
            Exit Sub
        End If

        ' If creation fails, the field properties of all three grids are reloaded and nothing is
        ' loaded. Only on success does psLoad run.
        If (Not pfCreateNewDB(strName)) Then
            pfLoadFieldProp_Class()
            pfLoadFieldProp_List()
            pfLoadFieldProp_Dic()
            Exit Sub
        End If

        psLoad()

    End Sub

#End Region

End Class
End Namespace
