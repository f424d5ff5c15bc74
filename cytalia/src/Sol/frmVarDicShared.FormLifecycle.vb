' Sets up a form with three grids: the constructor scales images, loads resources and image lists,
' resets the clipboard state and restores the saved form size. Grid setup and data loading wait
' for the first activation. On closing, the form commits pending grid edits, saves column widths
' and form size, runs each grid's pre-save step, closes the database and then archives it, showing
' status text around the archive.
Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    Public WithEvents cmsList_Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsVar_Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit_NewClass As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsClass As System.Windows.Forms.ContextMenuStrip
    Public WithEvents cmsClass_NewClass As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsClass_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents cmsClass_Del As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit_Find As ToolStripMenuItem


    ''' <summary>
    ''' The Activated event fires each time the form regains focus, so this flag limits grid setup
    ''' and loading to the first activation.
    ''' </summary>
    Private _Loaded As Boolean = False
    Private _IsSorted_Class As Boolean = True
    Private _IsSorted_List As Boolean = True
    Private _IsSorted_Var As Boolean = True

    Public Property ReplaceSource() As String
        Get
            ReplaceSource = _ReplaceSource
        End Get
        Set(ByVal Value As String)
            _ReplaceSource = Value
        End Set
    End Property

    Public Property ReplaceField() As String
        Get
            ReplaceField = _ReplaceField
        End Get
        Set(ByVal Value As String)
            _ReplaceField = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the cut/copy clipboard: a parent key, a kind, a cut flag and a list of integer keys.
    ''' </summary>
    Private _Clip As New _CLIPSTRU

    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Prinevik.PrinevikGeneral.SetImageSizeScale(MyBase.Controls)

        Prinevik.PrinevikGeneral.gsResourceLoad()
        Prinevik.PrinevikGeneral.gsImageListSet(Me)

        psInitClip()
        psLoadFormSize()

        cytalia.Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub psInitClip()
        ' A key of -1 and KIND_NONE mark the clipboard as empty.
        _Clip.ParentKey = -1
        _Clip.Kind = _KINDENUM.KIND_NONE
        _Clip.IsCut = False
        If (_Clip.List IsNot Nothing) Then _Clip.List.Clear()
        _Clip.List = Nothing
        _Clip.List = New List(Of Integer)
    End Sub

    Private Sub frmVarDic_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If _Loaded = False Then
            _Loaded = True
            psInitGrid(grdClass)

            psInitGrid(grdList)

            psInitGrid(grdVar)
            psLoad()
        End If
    End Sub

    Private Sub frmVarDic_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmVarDic_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (_Clip.List IsNot Nothing) Then _Clip.List.Clear()
        _Clip.List = Nothing
        ' The clipboard is set to Nothing here, so no later closing step may use it.
        _Clip = Nothing

        ' Pending cell edits are committed before widths and data are saved.
        grdClass.FinishEditing()
        grdList.FinishEditing()
        grdVar.FinishEditing()

        psSaveColWidth()
        psSaveFormSize()

        psBeforeSave_Class()
        psBeforeSave_List()
        psBeforeSave_Var()

        ' The database is closed before the archive call runs on it.
        psCloseDB()

        Prinevik.PrinevikGeneral.gsStatus(Me, "저장/압축...")
        SolDatabase.gfAchiveNormalMDB(_DBName, "")
        Prinevik.PrinevikGeneral.gsStatus(Me, "완료!")

    End Sub

End Class
End Namespace
