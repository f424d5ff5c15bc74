' A modal input dialog whose layout, saved options and input sources depend on the form type given
' to the constructor. That type drives SetType, which sets control visibility and the DPI-scaled
' height, and LoadOption and SaveOption, which read a per-form registry setting on construction
' and write it on closing. In Code mode a separate code-list dialog can fill the combo box. In the
' two variable-list modes, the DAO database passed to the second constructor fills the combo's
' items and autocomplete list. Callers read ReturnText after the form closes; it stays empty
' unless OK is clicked.
Imports Microsoft.Office.Interop.Access.Dao

Imports cytalia.Legacy
Imports cytalia.Admin.AutoCad

Namespace Sol
Public Class frmInputBox
    ''' <summary>
    ''' Set to the combo text by OK and to empty by Cancel. The constructor starts it empty, so
    ''' closing the form any other way also yields an empty string.
    ''' </summary>
    Public ReturnText As String
    ''' <summary>
    ''' Only the second constructor sets this. Both list loaders return False while it is Nothing,
    ''' and FormClosing drops the reference.
    ''' </summary>
    Public DB As Microsoft.Office.Interop.Access.Dao.Database

    ''' <summary>
    ''' Unscaled form heights for each type, passed through ConvertDpi in SetType. The member names
    ''' mirror ENUM_FORMTYPE.
    ''' </summary>
    Public Enum ENUM_FORMHEIGHT
        Normal = 130
        Code = 185
        VarListNameAndVar = 160
        VarListName = 130
    End Enum

    Public Enum ENUM_FORMTYPE
        Normal = 0
        Code = 1
        VarListNameAndVar = 2
        VarListName = 3
    End Enum

    Private FormType As ENUM_FORMTYPE

    ''' <summary>
    ''' Which option button was checked in Code mode, kept in the registry as its integer written as
    ''' a string.
    ''' </summary>
    Private Enum FileKindEnum
        WorkFile = 0
        MainFile = 1
        MainSubFile = 2
    End Enum

    Private Const FILEKIND_NAME = "filekind"
    Private Const FILEKIND_DEFAULT = 0

    Private Const REGNAME_VARLISTPARAM As String = "VarListParam"
    Private Const REGNAME_VARLISTPARAM_DEFAULT As String = "TYPE"

    Public Sub New(FormType As ENUM_FORMTYPE)
        MyBase.New()
        InitializeComponent()
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
        ' Must be assigned before LoadOption, which switches on this field. Otherwise LoadOption
        ' would see the default Normal and load nothing.
        Me.FormType = FormType

        'Registry Load
        LoadOption()
        SetType(FormType)

        ReturnText = ""
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    ''' <summary>
    ''' Runs the first constructor before anything else, so txtVarListParam already holds the saved
    ''' registry value when ResetVarListNameAndVarCombo splits it.
    ''' </summary>
    Public Sub New(FormType As ENUM_FORMTYPE, ByRef DB As Microsoft.Office.Interop.Access.Dao.Database)
        Me.New(FormType)
        Me.DB = DB

        Select Case FormType
            Case ENUM_FORMTYPE.VarListNameAndVar
                ResetVarListNameAndVarCombo()   '변수 콤보리셋
            Case ENUM_FORMTYPE.VarListName
                ResetVarListName()   '변수 콤보리셋
        End Select
    End Sub

    Private Sub SetType(FormType As ENUM_FORMTYPE)
        Select Case FormType
            Case ENUM_FORMTYPE.Normal
                btnView.Visible = False
                btnVarListRefresh.Visible = False
                btnOk.Visible = True
                gbFileKind.Visible = False
                lblVarListParam.Visible = False
                txtVarListParam.Visible = False
                Me.Height = Common.Windows.Dpi.ConvertDpi(ENUM_FORMHEIGHT.Normal)
            Case ENUM_FORMTYPE.Code
                btnView.Visible = True
                btnVarListRefresh.Visible = False
                btnOk.Visible = True
                gbFileKind.Visible = True
                lblVarListParam.Visible = False
                txtVarListParam.Visible = False
                Me.Height = Common.Windows.Dpi.ConvertDpi(ENUM_FORMHEIGHT.Code)
            Case ENUM_FORMTYPE.VarListNameAndVar
                btnView.Visible = False
                btnVarListRefresh.Visible = True
                btnOk.Visible = False
                gbFileKind.Visible = False
                ' Moves the parameter label and text box into the place of the hidden file-kind
                ' group. The label sits 3 pixels lower so it lines up with the box.
                lblVarListParam.Location = New Point(gbFileKind.Location.X, gbFileKind.Location.Y + 3)
                lblVarListParam.Visible = True
                txtVarListParam.Location = New Point(txtVarListParam.Location.X, gbFileKind.Location.Y)
                txtVarListParam.Visible = True
                Me.Height = Common.Windows.Dpi.ConvertDpi(ENUM_FORMHEIGHT.VarListNameAndVar)
            Case ENUM_FORMTYPE.VarListName
                btnView.Visible = False
                btnVarListRefresh.Visible = False
                btnOk.Visible = True
                gbFileKind.Visible = False
                lblVarListParam.Visible = False
                txtVarListParam.Visible = False
                Me.Height = Common.Windows.Dpi.ConvertDpi(ENUM_FORMHEIGHT.VarListName)
        End Select
    End Sub


    ''' <summary>
    ''' Reads the file value that matches the checked option and shows the code list modally through
    ''' AutoCAD. A non-empty ReturnCode is copied back; Nothing or an empty result leaves the combo
    ''' text unchanged.
    ''' </summary>
    Private Sub btnView_Click(sender As System.Object, e As System.EventArgs) Handles btnView.Click
        Dim strWorkFile As String
        If optWorkFile.Checked Then
            strWorkFile = ExtDict.GetFileValue("SOLCAD_FILE_WORK")
        ElseIf optMainFile.Checked Then
            strWorkFile = ExtDict.GetFileValue("SOLCAD_FILE_MAIN")
        Else
            strWorkFile = ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")
        End If
        Dim frmView As New frmViewCodeList
        frmView.WorkFile = strWorkFile
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Me, frmView)
        Dim strReturnCode As String
        strReturnCode = frmView.ReturnCode
        If strReturnCode Is Nothing Then strReturnCode = ""
        If strReturnCode.Length > 0 Then
            cboInput.Text = strReturnCode
        End If
        frmView.Dispose()
        frmView = Nothing
    End Sub

    Private Sub btnVarListRefresh_Click(sender As Object, e As EventArgs) Handles btnVarListRefresh.Click
        ResetVarListNameAndVarCombo()
    End Sub

    Private Sub ResetVarListNameAndVarCombo()
        ' Trim applies only to the whole string, so "type, len" splits into "TYPE" and " LEN". An
        ' empty text gives a single empty name.
        Dim varnames As String() = txtVarListParam.Text.Trim.ToUpper.Split(",")
        ResetVarListNameAndVar(varnames)
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Me.ReturnText = cboInput.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.ReturnText = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' SaveOption runs on every close path, including Cancel and the window's close box.
    ''' </summary>
    Private Sub frmInputBox_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveOption()
        Me.DB = Nothing
    End Sub

    Private Sub frmInputBox_Load(sender As Object, e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub frmInputBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    Private Sub LoadOption()
        Select Case Me.FormType
            Case ENUM_FORMTYPE.Code
                ' A stored value outside 0 to 2 falls to Case Else and selects the work file.
                Select Case CType(GetSetting("SOLNETAPI", Me.Name, FILEKIND_NAME, CStr(FILEKIND_DEFAULT)), FileKindEnum)
                    Case FileKindEnum.WorkFile
                        optWorkFile.Checked = True
                    Case FileKindEnum.MainFile
                        optMainFile.Checked = True
                    Case FileKindEnum.MainSubFile
                        optMainSubFile.Checked = True
                    Case Else
                        optWorkFile.Checked = True
                End Select

            Case ENUM_FORMTYPE.VarListNameAndVar
                txtVarListParam.Text = GetSetting("SOLNETAPI", Me.Name, REGNAME_VARLISTPARAM, REGNAME_VARLISTPARAM_DEFAULT)
        End Select
    End Sub

    Private Sub SaveOption()
        Select Case Me.FormType
            Case ENUM_FORMTYPE.Code
                'Code
                Dim FileKind As FileKindEnum
                If optWorkFile.Checked Then
                    FileKind = FileKindEnum.WorkFile
                ElseIf optMainFile.Checked Then
                    FileKind = FileKindEnum.MainFile
                Else
                    FileKind = FileKindEnum.MainSubFile
                End If
                SaveSetting("SOLNETAPI", Me.Name, FILEKIND_NAME, CStr(FileKind))
            Case ENUM_FORMTYPE.VarListNameAndVar
                ' Stored upper-cased with every space removed, so "type, len" is saved as
                ' "TYPE,LEN".
                SaveSetting("SOLNETAPI", Me.Name, REGNAME_VARLISTPARAM, txtVarListParam.Text.ToUpper.Replace(" ", ""))
        End Select
    End Sub

    Private Sub cboInput_GotFocus(sender As Object, e As EventArgs) Handles cboInput.GotFocus
        ' Enter submits through OK only while the combo has focus; LostFocus removes the accept
        ' button again.
        Me.AcceptButton = Me.btnOk
    End Sub

    Private Sub cboInput_LostFocus(sender As Object, e As EventArgs) Handles cboInput.LostFocus
        Me.AcceptButton = Nothing
    End Sub

    Private Sub cboInput_TextChanged(sender As Object, e As EventArgs) Handles cboInput.TextChanged
        ' Disables OK whenever the text becomes empty, so OK does not return an empty string once
        ' the user has typed.
        btnOk.Enabled = cboInput.Text.Length > 0
    End Sub

    ''' <summary>
    ''' Builds one combo entry per row of 목록, sorted by 명칭. Each entry is the list name followed by
    ''' a ", " part for every requested variable, looked up with Seek on the 목록키변수 index of 변수 using
    ''' the key and the variable name. Returns False without touching the combo when DB is Nothing
    ''' or 목록 has no rows.
    ''' </summary>
    Private Function ResetVarListNameAndVar(VarNames As String()) As Boolean
        If DB Is Nothing Then Return False

        Dim strSQL As String
        Dim rs As Recordset
        Dim RecordCount As Integer
        Dim KeysValues(,) As Object
        Dim Keys() As String

        strSQL = "Select 키,명칭 From 목록 Order By 명칭"
        rs = DB.OpenRecordset(strSQL)

        If Common.Database.MDB.NoRecord(rs) Then
            rs.Close()
            rs = Nothing
            Return False
        End If

        ' MoveLast makes DAO fill in RecordCount, and MoveFirst rewinds so that GetRows reads from
        ' the first row.
        rs.MoveLast()
        rs.MoveFirst()
        ' GetRows returns a field-by-row array, so for row i column 0 is 키 and column 1 is 명칭.
        KeysValues = rs.GetRows(rs.RecordCount)
        RecordCount = rs.RecordCount
        rs.Close()
        rs = Nothing

        ReDim Keys(RecordCount - 1)
        '목록 정보
        Dim rsVarList As Recordset
        rsVarList = DB.OpenRecordset("변수")
        rsVarList.Index = "목록키변수"  '목록키,변수 오름차순 인덱스
        '목록 정보 루프
        For i As Integer = 0 To RecordCount - 1
            Dim KeyValue As Integer = CType(KeysValues(0, i), Integer)
            Dim ListName As String = CType(KeysValues(1, i), String)
            '변수 순서대로 로드
            For Each VarName As String In VarNames
                ' Empty and unmatched names still add ", ", so every entry keeps one slot per
                ' requested variable, in order.
                If VarName.Length = 0 Then
                    ListName &= ", "
                Else
                    rsVarList.Seek("=", KeyValue, VarName)
                    If rsVarList.NoMatch Then ListName &= ", " : Continue For
                    Dim Formula As String = "" & rsVarList.Fields("산식").Value
                    Formula = Formula.Trim
                    ' A blank or "0" 산식 shows only the variable's 명칭. Example: for list "Box",
                    ' with TYPE matched to 명칭 "Kind" and 산식 "0", and LEN unmatched, the entry is
                    ' "Box, Kind, ". A 산식 of "A*2" would give "Box, Kind(A*2), " instead.
                    If Formula.Length = 0 OrElse Formula = "0" Then
                        ListName &= ", " & rsVarList.Fields("명칭").Value
                    Else
                        ListName &= ", " & rsVarList.Fields("명칭").Value & "(" & rsVarList.Fields("산식").Value & ")"
                    End If
                End If
            Next
            Keys(i) = ListName
        Next

        rsVarList.Close()
        rsVarList = Nothing


        KeysValues = Nothing
        ' Items and the autocomplete source are cleared and refilled together, so both hold the
        ' same strings.
        cboInput.Items.Clear()
        cboInput.AutoCompleteCustomSource.Clear()
        cboInput.AutoCompleteCustomSource.AddRange(Keys)
        cboInput.Items.AddRange(Keys)
        KeysValues = Nothing
        Keys = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Follows the same loading steps as ResetVarListNameAndVar but selects only 명칭, so each combo
    ''' entry is a bare list name.
    ''' </summary>
    Private Function ResetVarListName() As Boolean
        If DB Is Nothing Then Return False

        Dim strSQL As String
        Dim rs As Recordset
        Dim RecordCount As Integer
        Dim KeysValues(,) As Object
        Dim Keys() As String

        strSQL = "Select 명칭 From 목록 Order By 명칭"
        rs = DB.OpenRecordset(strSQL)

        If Common.Database.MDB.NoRecord(rs) Then
            rs.Close()
            rs = Nothing
            Return False
        End If

        rs.MoveLast()
        rs.MoveFirst()
        KeysValues = rs.GetRows(rs.RecordCount)
        RecordCount = rs.RecordCount
        rs.Close()
        rs = Nothing

        ReDim Keys(RecordCount - 1)
        '목록 정보 루프
        For i As Integer = 0 To RecordCount - 1
            Keys(i) = CType(KeysValues(0, i), String)
        Next

        cboInput.Items.Clear()
        cboInput.AutoCompleteCustomSource.Clear()
        cboInput.AutoCompleteCustomSource.AddRange(Keys)
        cboInput.Items.AddRange(Keys)
        KeysValues = Nothing
        Keys = Nothing
        Return True
    End Function

End Class
End Namespace
