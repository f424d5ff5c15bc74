' Manages the variable-dictionary form from construction to close. The constructor prepares
' controls, the error table and the clip state, restores the saved size, and opens the shared
' variable database and the SanDic database. The first Activated event then sets up the four grids
' and loads data. FormClosing runs in a fixed order: it commits grid edits, stores bookmarks,
' column widths, file name and size, closes both auxiliary databases, runs the per-grid
' before-save steps, closes the main database and compacts it. An edit option is kept as a
' property of the main database.
Imports System.IO
Imports cytalia.Common
Imports cytalia.Common.Database
Imports cytalia.RalriLia
Imports cytalia.Sol.Draw
Imports Microsoft.Office.Interop.Access
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CType on a String yields its characters, so this array holds the eight bracket and operator
    ''' characters in the literal.
    ''' </summary>
    Private _CheckReplaceChar() As Char = CType("()+-*/[]", Char())

#Region "DECLAREs"

    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits grid setup and
    ''' loading to the first activation.
    ''' </summary>
    Private _Loaded As Boolean = False
    Private _IsSorted_Class As Boolean = True
    Private _IsSorted_Formula As Boolean = True

    Private Const _BOOKMARK_LISTNAME As String = "BOOKMARK_LISTNAME"
    Private Const _BOOKMARK_CLASSNAME As String = "BOOKMARK_CLASSNAME"
    Private Const _FLDNAME_CLASS_NAME As String = "명칭"
    Private Const _FLDNAME_LIST_NAME As String = "명칭"
    ''' <summary>
    ''' Set to NONE when the file is absent, ERR when the upgrade or open fails, and OPENED only
    ''' after the database and both recordsets are open.
    ''' </summary>
    Private _IsSharedVarOpened As _OPENENUM = _OPENENUM.NONE


#End Region

#Region "LOADs"

    Public Sub New()
        InitializeComponent()
        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)
        psInitControl()
        psInitErrorGraph()
        Prinevik.PrinevikGeneral.gsResourceLoad()
        Prinevik.PrinevikGeneral.gsImageListSet(Me)
        psInitClip()
        lblCurrVarFile.Tag = ""
        lblCurrVarFile.Text = "현재 도면의 변수사전: (없음)"
        psLoadFormSize()
        ' Runs after psLoadFormSize, so the visibility check applies to the restored bounds.
        Windows.Form.EnsureVisible(Me)
        psOpenSharedVar()
        psOpenSanDic()
    End Sub

    Private Sub psInitControl()
        Try
            With mnuQA
                Dim rc As Rectangle = .Bounds
                ' Puts the splitter just past the right edge of mnuQA plus a 3-pixel gap scaled
                ' for DPI. If the menu has Left 10 and Width 100, the distance is 110 plus the
                ' scaled gap. Any exception is swallowed and leaves the designer's splitter
                ' distance.
                spcMenu.SplitterDistance = rc.Left + rc.Width + Windows.Dpi.ConvertDpi(3)
            End With
        Catch
        End Try
    End Sub
#End Region
    Private Sub psInitErrorGraph()
        _ErrorGraph = New VarDicErrorTable()
    End Sub
#Region "ETC-PROPs"
    Private Sub psLoadOption()
        If _Opened = False Then
            Return
        End If
        ' The first read on a database that lacks the property creates it with value 2, so option
        ' 2 is checked.
        If gfIsThere(_DB.Properties, "FormulaEntryEditOption") = False Then
            _DB.Properties.Append(_DB.CreateProperty("FormulaEntryEditOption", Dao.DataTypeEnum.dbInteger, 2I))
        End If
        Dim Val As Integer = _DB.Properties("FormulaEntryEditOption").Value
        ' All four items are cleared first so that at most one stays checked. A stored value
        ' outside 0 to 3 leaves none checked, but it is still copied into
        ' _FormulaEntry_EditOption.
        mnuOption_EntryEditOption_None.Checked = False
        mnuOption_EntryEditOption_1.Checked = False
        mnuOption_EntryEditOption_2.Checked = False
        mnuOption_EntryEditOption_3.Checked = False

        _FormulaEntry_EditOption = Val
        Select Case Val
            Case 0
                mnuOption_EntryEditOption_None.Checked = True
            Case 1
                mnuOption_EntryEditOption_1.Checked = True
            Case 2
                mnuOption_EntryEditOption_2.Checked = True
            Case 3
                mnuOption_EntryEditOption_3.Checked = True
        End Select
    End Sub
    Private Sub psSaveOption()
        If _Opened = False Then
            Return
        End If
        ' Relies on psLoadOption having already created the property on this database.
        _DB.Properties("FormulaEntryEditOption").Value = _FormulaEntry_EditOption
    End Sub
#End Region

#Region "SanDIC"

    Private Sub psOpenSanDic()
        ' Releases any earlier handles first, so the method can be called again to reopen.
        psCloseSanDic()
        Dim FileName As String
        FileName = gfGetSanDicMDBFile()
        If File.Exists(FileName) = False Then
            _IsSanDicOpened = _OPENENUM.NONE
            Return
        End If
        ' A leftover Access lock file is deleted before opening. A lock file still in use by
        ' another process is left in place.
        Dim LDBFile As String = Path.GetDirectoryName(FileName) & "\" & Path.GetFileNameWithoutExtension(FileName) & ".ldb"
        If File.Exists(LDBFile) Then
            Try
                File.Delete(LDBFile)
            Catch ex As IOException
            End Try
        End If
        Try
            _SanDicDB = MDB.DaoDBEngine.OpenDatabase(FileName)
            _SanDicRS = _SanDicDB.OpenRecordset("사전")
        Catch Ex As Exception
            ' Closes whichever of the two objects did open and sets both to Nothing. A later
            ' psCloseSanDic then has nothing to close.
            _IsSanDicOpened = _OPENENUM.ERR
            If _SanDicRS Is Nothing = False Then
                _SanDicRS.Close()
            End If
            _SanDicRS = Nothing
            If _SanDicDB Is Nothing = False Then
                _SanDicDB.Close()
            End If
            _SanDicDB = Nothing
            Return
        End Try
        _IsSanDicOpened = _OPENENUM.OPENED
    End Sub

    Private Sub psCloseSanDic()
        If _SanDicRS Is Nothing = False Then
            _SanDicRS.Close()
        End If
        _SanDicRS = Nothing
        If _SanDicDB Is Nothing = False Then
            _SanDicDB.Close()
        End If
        _SanDicDB = Nothing

    End Sub
#End Region

#Region "SHAREDVAR"

    Private Sub psOpenSharedVar()
        psCloseSharedVar()
        Dim FileName As String = gAppPath & "\공용변수사전\공용변수사전.mdb"

        If File.Exists(FileName) = False Then
            _IsSharedVarOpened = _OPENENUM.NONE
            Return
        End If
        Dim LDBFile As String = gAppPath & "\공용변수사전\공용변수사전.ldb"
        If File.Exists(LDBFile) Then
            Try
                File.Delete(LDBFile)
            Catch ex As IOException
            End Try
        End If
        Try
            ' The upgrade runs on the file before it is opened. A False result marks ERR without
            ' opening anything.
            If gfUpgradeVarDicDB(FileName) = False Then
                _IsSharedVarOpened = _OPENENUM.ERR
                Return
            End If
            _SDB = MDB.DaoDBEngine.OpenDatabase(FileName)
            _SVarRS = _SDB.OpenRecordset("변수")
            _SListRS = _SDB.OpenRecordset("목록")
        Catch Ex As Exception
            _IsSharedVarOpened = _OPENENUM.ERR
            ' Reuses the close routine to release any database or recordset opened before the
            ' failure.
            psCloseSharedVar()
            Return
        End Try
        _IsSharedVarOpened = _OPENENUM.OPENED
    End Sub

    ''' <summary>
    ''' Recordsets are closed before the database that owns them. Each reference is set to Nothing,
    ''' so repeated calls are harmless.
    ''' </summary>
    Private Sub psCloseSharedVar()
        If _SListRS Is Nothing = False Then
            _SListRS.Close()
            _SListRS = Nothing
        End If
        If _SVarRS Is Nothing = False Then
            _SVarRS.Close()
            _SVarRS = Nothing
        End If
        If _SDB Is Nothing = False Then
            _SDB.Close()
            _SDB = Nothing
        End If
    End Sub

#End Region

#Region "CLIP"
    Private Sub psInitClip()
        _Clip.Kind = _KINDENUM.KIND_NONE
        _Clip.File = ""
        If _Clip.List Is Nothing = False Then
            _Clip.List.Clear()
        End If
        _Clip.List = Nothing
        ' Whatever list was held before is emptied and replaced, so the clip always starts with an
        ' empty list and no kind or file.
        _Clip.List = New List(Of Integer)()

    End Sub

#End Region

    Private Sub frmVarDic_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        If _Loaded Then Return
        _Loaded = True
        psInitGrid(grdClass)
        psInitGrid(grdList)
        psInitGrid(grdVar)
        psInitGrid(grdFormula)
        psLoadFileName()
        psLoad()
        psColorIsCADMDBFile()
    End Sub

    Private Sub frmVarDic_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dispose()
    End Sub

    Private Sub frmVarDic_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Commits any cell still being edited, so the bookmark and before-save steps below see the
        ' edited values.
        grdClass.FinishEditing()
        grdList.FinishEditing()
        grdVar.FinishEditing()
        grdFormula.FinishEditing()

        psSaveBookmarkListName()
        psSaveColWidth()
        psSaveFileName()
        psSaveFormSize()

        ' The auxiliary databases are released before the main database is saved and closed.
        psCloseSharedVar()
        psCloseSanDic()

        psBeforeSave_Class()
        psBeforeSave_List()
        psBeforeSave_Var()
        psBeforeSave_Formula()

        ' The main database must be closed before gfAchiveNormalMDB works on the file named by
        ' _DBName. The status text brackets that step.
        psCloseDB()
        gsStatus(Me, "저장/압축...")
        gfAchiveNormalMDB(_DBName, "")
        gsStatus(Me, "완료!")

        If _Clip.List Is Nothing = False Then
            _Clip.List.Clear()
        End If
        _Clip.List = Nothing
        _Clip = Nothing

    End Sub

#Region "CloseDb"
    ''' <summary>
    ''' Stores the name in the first selected row of grdClass and of grdList as database properties.
    ''' A single space is written when no row is selected or the name cell is empty. For example,
    ''' with no class row selected the class bookmark becomes " ".
    ''' </summary>
    Private Sub psSaveBookmarkListName()
        If _Opened = False Then
            Return
        End If
        Dim ClassName As String
        Dim ListName As String
        If grdClass.SelectedRows = 0 Then
            ClassName = " "
        Else
            Dim NameCol As Integer = gfGridCol(grdClass, _FLDNAME_CLASS_NAME)
            Dim R As Integer
            R = grdClass.SelectedRow(0)
            ClassName = grdClass.TextMatrix(R, NameCol)
            If ClassName.Length = 0 Then
                ClassName = " "
            End If
        End If
        ' Updates the property in place if it exists, otherwise creates it as a text property.
        If gfIsThere(_DB.Properties, _BOOKMARK_CLASSNAME) Then
            _DB.Properties(_BOOKMARK_CLASSNAME).Value = ClassName
        Else
            _DB.Properties.Append(_DB.CreateProperty(_BOOKMARK_CLASSNAME, Dao.DataTypeEnum.dbText, ClassName))
        End If

        If grdList.SelectedRows = 0 Then
            ListName = " "
        Else
            Dim NameCol As Integer = gfGridCol(grdList, _FLDNAME_LIST_NAME)
            Dim R As Integer
            R = grdList.SelectedRow(0)
            ListName = grdList.TextMatrix(R, NameCol)
            If ListName.Length = 0 Then
                ListName = " "
            End If
        End If
        If gfIsThere(_DB.Properties, _BOOKMARK_LISTNAME) Then
            _DB.Properties(_BOOKMARK_LISTNAME).Value = ListName
        Else
            _DB.Properties.Append(_DB.CreateProperty(_BOOKMARK_LISTNAME, Dao.DataTypeEnum.dbText, ListName))
        End If
    End Sub
#End Region

    Private Sub mnuFile_NewVarDic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_NewDic.Click
        Dim FileName As String
        FileName = InputBox("변수사전 이름을 지정하세요!", "새 변수사전 만들기", "")
        ' InputBox returns an empty string on Cancel, so cancelling and entering only blanks both
        ' end here.
        If FileName.Trim.Length = 0 Then
            Return
        End If
        ' The check uses the untrimmed name, so a name with leading or trailing spaces is tested
        ' exactly as typed.
        If File.Exists(_AppPath & "\변수사전" & "\" & FileName & ".mdb") Then
            MsgBox("변수사전 '" & FileName & "'이(가) 있습니다.", MsgBoxStyle.Information, "새 변수사전")
            Return
        End If
        ' On failure only the field properties of the four grids are reloaded. psLoad runs only
        ' after a successful creation.
        If pfCreateNewDB(FileName) = False Then
            psLoadFieldProp_Class()
            psLoadFieldProp_List()
            psLoadFieldProp_Var()
            pfLoadFieldProp_Formula()
            Return
        End If
        psLoad()

    End Sub


End Class
End Namespace
