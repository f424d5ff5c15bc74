' A grid editor that writes values into the variable dictionary database through DAO. Row 0 of the
' grid holds variable names and column 0 holds list names, and each other cell holds a value for
' that list and variable. Each save button opens the database and its three recordsets with
' pfVarDicOpen, runs psSave or psSaveRef, and always closes them again in psVarDicClose. psSave
' creates missing lists and variables under a class that is created once per form instance, while
' psSaveRef only updates existing variables whose 명칭 starts with the bracketed column header. The
' grid edit events validate names, restore rejected text, and copy accepted values to the other
' selected rows.
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Database
Imports cytalia.Common.Windows
Imports cytalia.RalriLia
Imports cytalia.Common.Function
Imports cytalia.Prinevik.Cad

Namespace Sol
Public Class frmVarDicWrite

    Private Const _NOTHING As String = "작업 없음"

    Private _ConfigText As String() = Nothing

    ''' <summary>
    ''' Set when Escape is pressed inside the editor and cleared on any key-up, so that BeforeEdit
    ''' cancels the edit that Escape would otherwise trigger.
    ''' </summary>
    Private _EditCancel As Boolean

    ''' <summary>
    ''' These are opened only for the length of one button click by pfVarDicOpen and released by
    ''' psVarDicClose, so every method that uses them must run between those two calls.
    ''' </summary>
    Private _DB As Microsoft.Office.Interop.Access.Dao.Database
    Private _ClassRS As Recordset
    Private _ListRS As Recordset
    Private _VarRS As Recordset
    ''' <summary>
    ''' -1 means psSave has not yet created a class. After psAddClass succeeds, the key is kept for
    ''' the life of the form, so later saves add their lists to that same class.
    ''' </summary>
    Private _ClassKey As Integer = -1
    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        SetImageSizeScale(Controls)

        ' Sets up the one-cell grid before any edit event can fire.
        Call psInitGrid()

        EnsureVisible(Me)

    End Sub

    ''' <summary>
    ''' The Finally block still runs when pfVarDicOpen returns False and exits early. psVarDicClose
    ''' copes with recordsets that were never opened because it checks each one for Nothing.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If pfVarDicOpen() = False Then Exit Sub

            Call psSave()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "변수사전 저장", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Call psVarDicClose()
        End Try
    End Sub

    Private Sub btnSaveRef_Click(sender As Object, e As EventArgs) Handles btnSaveRef.Click
        Try
            If pfVarDicOpen() = False Then Exit Sub

            Call psSaveRef()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "변수사전 저장", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            Call psVarDicClose()
        End Try
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        ' Rows >= 2 means there is at least one list row below the header row.
        If grdWriteList.Rows >= 2 Then Call New GridOutput(grdWriteList).Output_Excel_Default("변수값")
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False with nothing left open when no file name is chosen or the upgrade step fails.
    ''' Otherwise it leaves _DB and the three recordsets open, with the list and variable indexes
    ''' set so that Seek can be used on them.
    ''' </summary>
    Private Function pfVarDicOpen() As Boolean
        Dim DicFileName As String = gfGetVarDicFile()
        If DicFileName.Length = 0 Then Return False

        Try
            If gfUpgradeVarDicDB(DicFileName) = False Then Return False

            _DB = MDB.DaoDBEngine.OpenDatabase(DicFileName)
            _ClassRS = _DB.OpenRecordset("분류")
            _ListRS = _DB.OpenRecordset("목록")
            _VarRS = _DB.OpenRecordset("변수")
            ' Seek needs a current index. 명칭 lets a list be found by name, and 목록키변수 lets a
            ' variable be found by the pair (list key, variable name).
            _ListRS.Index = "명칭"
            _VarRS.Index = "목록키변수"

            Return True
        Catch ex As Exception
            ' If the open fails partway, whatever was already opened is closed in reverse order so
            ' that no partial state survives to the next click.
            If _VarRS IsNot Nothing Then
                _VarRS.Close()
                _VarRS = Nothing
            End If
            If _ListRS IsNot Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If _ClassRS IsNot Nothing Then
                _ClassRS.Close()
                _ClassRS = Nothing
            End If
            If _DB IsNot Nothing Then
                _DB.Close()
                _DB = Nothing
            End If

            MessageBox.Show(ex.Message, "변수사전 열기", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try
    End Function

    Private Sub psVarDicClose()
        If _VarRS IsNot Nothing Then
            _VarRS.Close()
            _VarRS = Nothing
        End If
        If _ListRS IsNot Nothing Then
            _ListRS.Close()
            _ListRS = Nothing
        End If
        If _ClassRS IsNot Nothing Then
            _ClassRS.Close()
            _ClassRS = Nothing
        End If
        If _DB IsNot Nothing Then
            _DB.Close()
            _DB = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Writes each non-blank value cell to the 산식 field, creating the list and variable records
    ''' when they do not exist yet. Blank cells are skipped, so they leave any stored value
    ''' untouched.
    ''' </summary>
    Private Sub psSave()
        Dim WriteRowList As Integer() = GetWriteRowList()
        ' GetWriteRowList and GetWriteColList return Nothing rather than an empty array, so these
        ' checks are the empty-grid guards.
        If WriteRowList Is Nothing Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "저장할 내용이 없음"

            Exit Sub
        End If

        Dim WriteColList As Integer() = GetWriteColList()
        If WriteColList Is Nothing Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "저장할 내용이 없음"

            Exit Sub
        End If
        ' These are upper bounds for the loops, not counts. One selected column gives
        ' WriteColCount = 0.
        Dim WriteColCount As Integer = WriteColList.Length - 1
        Dim WriteRowCount As Integer = WriteRowList.Length - 1

        '분류

        If _ClassKey = -1 Then
            ' If psAddClass fails it leaves _ClassKey at -1 and sets its own error status, so the
            ' save stops here without writing anything.
            Call psAddClass()
            If _ClassKey = -1 Then
                '분류키 생성 오류
                Exit Sub
            End If
        End If

        If WriteColList IsNot Nothing Then
            Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdWriteList
            For i As Integer = 0 To WriteRowCount
                Dim j As Integer = WriteRowList(i)
                Dim ListName As String
                Dim VarName As String
                Dim WriteValue As String

                '목록명
                ListName = grid.TextMatrix(j, 0)

                '목록
                _ListRS.Seek("=", ListName)
                Dim ListKey As Integer
                If _ListRS.NoMatch = True Then
                    Dim Seq As Integer = GetListSeq()
                    _ListRS.AddNew()
                    _ListRS.Fields("분류키").Value = _ClassKey
                    ' The key is read from the pending new record between AddNew and Update, so
                    ' the new list's key is known without seeking again.
                    ListKey = _ListRS.Fields("키").Value
                    _ListRS.Fields("명칭").Value = ListName
                    _ListRS.Fields("화면순서").Value = Seq
                    _ListRS.Update()
                Else
                    ListKey = _ListRS.Fields("키").Value
                End If

                '변수
                For c As Integer = 0 To WriteColCount
                    ' The header text is used as the variable name exactly as it appears in the
                    ' grid cell, while the value is trimmed and uppercased. For example, " 12a "
                    ' is stored as "12A".
                    Dim k As Integer = WriteColList(c)
                    VarName = grid.TextMatrix(0, k)
                    WriteValue = grid.TextMatrix(j, k)
                    If WriteValue Is Nothing Then
                        WriteValue = ""
                    End If
                    WriteValue = WriteValue.Trim.ToUpper
                    If WriteValue.Length = 0 Then Continue For

                    ' Seeks on the compound index with the list key and the variable name. When
                    ' the variable exists, only 산식 is overwritten and its name and screen order
                    ' are kept.
                    _VarRS.Seek("=", ListKey, VarName)
                    If _VarRS.NoMatch = True Then
                        Dim Seq As Integer = GetVarSeq(ListKey)
                        _VarRS.AddNew()
                        _VarRS.Fields("목록키").Value = ListKey
                        _VarRS.Fields("변수").Value = VarName
                        ' A new variable gets empty 명칭 and 함수 fields, and its screen order is
                        ' placed after the variables already in the list.
                        _VarRS.Fields("명칭").Value = ""
                        _VarRS.Fields("함수").Value = ""
                        _VarRS.Fields("산식").Value = WriteValue
                        _VarRS.Fields("화면순서").Value = Seq
                        _VarRS.Update()
                    Else
                        _VarRS.Edit()
                        _VarRS.Fields("산식").Value = WriteValue
                        _VarRS.Update()
                    End If
                Next
            Next
            grid = Nothing
        End If

        lblStatus.ForeColor = Color.Blue
        lblStatus.Text = "저장 완료!"
    End Sub

    ''' <summary>
    ''' Updates existing variables only. Lists that are not found are skipped, and no class, list or
    ''' variable records are created.
    ''' </summary>
    Private Sub psSaveRef()
        Dim WriteRowList As Integer() = GetWriteRowList()
        If WriteRowList Is Nothing Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "저장할 내용이 없음"

            Exit Sub
        End If

        Dim WriteColList As Integer() = GetWriteColList()
        If WriteColList Is Nothing Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "저장할 내용이 없음"

            Exit Sub
        End If
        Dim WriteColCount As Integer = WriteColList.Length - 1
        Dim WriteRowCount As Integer = WriteRowList.Length - 1
        Dim SetCount As Integer

        If WriteColList IsNot Nothing Then
            Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdWriteList
            For i As Integer = 0 To WriteRowCount
                Dim j As Integer = WriteRowList(i)
                Dim ListName As String
                Dim VarName As String
                Dim WriteValue As String
                Dim GridText As String

                '목록명
                ListName = grid.TextMatrix(j, 0)

                '목록
                _ListRS.Seek("=", ListName)
                If _ListRS.NoMatch = True Then Continue For
                Dim ListKey As Integer = _ListRS.Fields("키").Value

                '변수
                For c As Integer = 0 To WriteColCount
                    Dim k As Integer = WriteColList(c)
                    GridText = grid.TextMatrix(0, k)
                    ' A header "A" becomes the prefix "(A)". Every variable in the list whose 명칭
                    ' starts with that prefix, ignoring case, receives the value, so one column
                    ' can update several records.
                    VarName = "(" & GridText & ")"
                    WriteValue = grid.TextMatrix(j, k)
                    If WriteValue Is Nothing Then
                        WriteValue = ""
                    End If
                    WriteValue = WriteValue.Trim.ToUpper
                    If WriteValue.Length = 0 Then Continue For

                    ' Seeking ">=" with an empty name lands on the first index entry for this list
                    ' key. When the list has no variables, the seek can land on the next list's
                    ' first entry, and the key check inside the loop ends the scan.
                    _VarRS.Seek(">=", ListKey, "")
                    If _VarRS.NoMatch = True Then Continue For

                    Do
                        ' Because the index is ordered by list key first, the first record with a
                        ' different key marks the end of this list's variables.
                        If _VarRS.Fields("목록키").Value <> ListKey Then Exit Do

                        If CStr("" & _VarRS.Fields("명칭").Value).StartsWith(VarName, StringComparison.CurrentCultureIgnoreCase) = True Then
                            _VarRS.Edit()
                            _VarRS.Fields("산식").Value = WriteValue
                            _VarRS.Update()

                            SetCount += 1
                        End If

                        _VarRS.MoveNext()
                    Loop Until _VarRS.EOF
                Next
            Next
            grid = Nothing
        End If

        ' SetCount totals the updated records across all rows and columns, which can exceed the
        ' number of non-blank cells when prefixes match several variables.
        lblStatus.ForeColor = Color.Blue
        lblStatus.Text = "저장 완료! (변수값: " & SetCount & " 개)"
    End Sub

    ''' <summary>
    ''' The first call counts the lists in the current class and returns count + 1, and later calls
    ''' only add 1. For example, with 3 existing lists it returns 4, then 5. The static counter
    ''' lasts for the form instance and is never reset.
    ''' </summary>
    Private Function GetListSeq() As Integer
        Static SEQ As Integer

        If SEQ > 0 Then
            SEQ += 1
            Return SEQ
        End If

        Dim sql As String = "Select Count(*) From 목록 Where 분류키=" & CStr(_ClassKey)
        Dim rs As Recordset = _DB.OpenRecordset(sql)

        SEQ = rs.Fields(0).Value + 1

        rs.Close()
        rs = Nothing

        Return SEQ
    End Function
    Private Function GetVarSeq(ListKey As Integer) As Integer
        ' Static keeps the counter per form instance. Rows are counted on the first call and
        ' whenever ListKey differs from the previous call; otherwise the counter just adds 1.
        Static SEQ As Integer
        Static SEQListKey As Integer

        If SEQ > 0 AndAlso SEQListKey = ListKey Then
            SEQ += 1
            Return SEQ
        End If

        SEQListKey = ListKey
        Dim sql As String = "Select Count(*) From 변수 Where 목록키=" & CStr(ListKey)
        Dim rs As Recordset = _DB.OpenRecordset(sql)

        ' Example: list key 7 already has 2 variables, so the first call returns 3. A second call
        ' with key 7 returns 4 without querying, and a call with a different key queries again.
        SEQ = rs.Fields(0).Value + 1

        rs.Close()
        rs = Nothing

        Return SEQ
    End Function
    ''' <summary>
    ''' Creates a class named "새분류", or "새분류1", "새분류2" and so on when earlier names are taken. Its
    ''' screen order follows the existing classes, and on success its key is stored in _ClassKey.
    ''' </summary>
    Private Sub psAddClass()
        _ClassRS.Index = "명칭"

        Dim ClassKey As Integer
        Dim ClassName As String

        Dim ClassSuffix As String = ""
        Dim Suffix As Integer = 0
        ' The loop ends on the first name that Seek on the 명칭 index does not find. For example, if
        ' "새분류" and "새분류1" exist, the name is "새분류2".
        Do
            ClassName = "새분류" & ClassSuffix
            _ClassRS.Seek("=", ClassName)
            If _ClassRS.NoMatch = True Then Exit Do

            Suffix += 1
            ClassSuffix = Suffix.ToString
        Loop

        Dim Seq As Integer = 0

        ' The order comes from the record count taken after MoveLast. With 5 classes, the new
        ' class gets 6.
        If MDB.HasRecord(_ClassRS) = True Then
            _ClassRS.MoveLast()
            Seq = _ClassRS.RecordCount + 1
        Else
            Seq = 1
        End If

        Try
            _ClassRS.AddNew()
            ClassKey = _ClassRS.Fields("키").Value
            _ClassRS.Fields("명칭").Value = ClassName
            _ClassRS.Fields("화면순서").Value = Seq
            _ClassRS.Update()
            ' _ClassKey is assigned only after Update succeeds, so an exception leaves it at -1
            ' for psSave to detect.
            _ClassKey = ClassKey
        Catch ex As Exception
            lblStatus.Text = "새 분류 추가 오류!"
            lblStatus.ForeColor = Color.Red
        End Try
    End Sub
    ''' <summary>
    ''' Returns the row-0 header texts for the given column indexes, in the same order as the
    ''' indexes.
    ''' </summary>
    Private Function GetVars(ByRef Cols As Integer()) As String()
        Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdWriteList

        Dim ReturnTexts(Cols.Length - 1) As String
        For i As Integer = 0 To Cols.Length - 1
            Dim j As Integer = Cols(i)
            ReturnTexts(i) = grid.TextMatrix(0, j)
        Next

        grid = Nothing

        Return ReturnTexts
    End Function

    ''' <summary>
    ''' Collects the columns from 1 onward whose header is not blank after spaces are removed. For
    ''' example, headers "", " A ", "B" in columns 1 to 3 give {2, 3}.
    ''' </summary>
    Private Function GetWriteColList() As Integer()
        Dim List As New List(Of Integer)
        Dim ReturnIntegers As Integer()

        Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdWriteList
        Dim VarName As String
        For i As Integer = 1 To grid.Cols - 1
            VarName = grid.TextMatrix(0, i)
            If VarName Is Nothing Then Continue For
            VarName = VarName.Trim.Replace(" ", "").ToUpper
            If VarName.Length = 0 Then Continue For

            List.Add(i)
        Next
        grid = Nothing

        If List.Count = 0 Then
            Return Nothing
        Else
            ReDim ReturnIntegers(List.Count - 1)
            List.CopyTo(ReturnIntegers)
            Return ReturnIntegers
        End If
    End Function
    ''' <summary>
    ''' Collects the rows from 1 onward whose column-0 list name is not blank after spaces are
    ''' removed. Row 0 is skipped because it holds the variable names.
    ''' </summary>
    Private Function GetWriteRowList() As Integer()
        Dim List As New List(Of Integer)
        Dim ReturnIntegers As Integer()

        Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdWriteList
        Dim Name As String
        For i As Integer = 1 To grid.Rows - 1
            Name = grid.TextMatrix(i, 0)
            If Name Is Nothing Then Continue For
            Name = Name.Trim.Replace(" ", "").ToUpper
            If Name.Length = 0 Then Continue For

            List.Add(i)
        Next
        grid = Nothing

        If List.Count = 0 Then
            Return Nothing
        Else
            ReDim ReturnIntegers(List.Count - 1)
            List.CopyTo(ReturnIntegers)
            Return ReturnIntegers
        End If
    End Function

    Private Sub psInitGrid()
        With grdWriteList
            .Rows = 1
            .Cols = 1

            ' With no fixed rows or columns, the header row and the name column stay ordinary
            ' editable cells. StartEdit blocks only the corner cell, which holds the label.
            .FixedRows = 0
            .FixedCols = 0

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .TextMatrix(0, 0) = "목록명＼변수명"
            .ColWidth(0) = ConvertDpi(100)
        End With
    End Sub

    ''' <summary>
    ''' When a cell is rejected, the text saved in BeforeEdit is restored. Redraw is switched back
    ''' on before each exit because it is turned off for the whole handler.
    ''' </summary>
    Private Sub grdWriteList_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWriteList.AfterEdit
        Dim VarName As String = grdWriteList.Text
        VarName = VarName.Replace(" ", "").ToUpper
        If VarName.Length = 0 Then Exit Sub

        With grdWriteList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            Dim cols As Integer = e.Col
            Dim rows As Integer = e.Row

            ' Column 0 holds list names, which are only validated. Values entered in this column
            ' are never copied to other selected rows.
            If cols = 0 Then
                If gfIsFault_VarDic_ListName(VarName) = True Then
                    .Text = gBeforeText
                    MessageBox.Show("목록명칭에 사용할 수 없는 문자가 있는지 확인하세요." & ControlChars.CrLf & "제한문자(" & CType(gFAULT_VARDIC_LISTNAME, String) & ")",
                                    "제한문자 사용!")
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                    Exit Sub
                End If
            Else
                If rows = 0 Then
                    If gSolFunc.IsAddVar(VarName) = True Then
                        .Text = gBeforeText
                        MessageBox.Show("추가변수 형식의 변수명을 사용할 수 없습니다.",
                                        "변수 형식 오류!")
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                        Exit Sub
                    End If

                    If gfIsFault_VarDic_VarName(VarName) = True Then
                        .Text = gBeforeText
                        MessageBox.Show("변수에 사용할 수 없는 문자가 있는지 확인하세요." & ControlChars.CrLf & "제한문자(" & CType(gFAULT_VARDIC_VARNAME, String) & ")",
                                        "제한문자 사용!")
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                        Exit Sub
                    End If
                End If

                ' When the edited row is one of the selected rows, nothing is copied. When it lies
                ' outside the selection, every selected row in this column receives the spaceless,
                ' uppercased text, while the edited cell keeps its raw text.
                Dim SelfSet As Boolean = False
                For i As Integer = 0 To .SelectedRows - 1
                    If e.Row = .SelectedRow(i) Then
                        SelfSet = True
                        Exit For
                    End If
                Next

                If SelfSet = False Then
                    For i As Integer = 0 To .SelectedRows - 1
                        Dim Ro As Integer = .SelectedRow(i)
                        .TextMatrix(Ro, cols) = VarName
                    Next
                End If
            End If
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    ''' <summary>
    ''' Stores the cell text before editing so that AfterEdit can restore it when validation fails.
    ''' </summary>
    Private Sub grdWriteList_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWriteList.BeforeEdit
        If _EditCancel = True Then
            e.Cancel = True
            Exit Sub
        End If
        gBeforeText = grdWriteList.Text
    End Sub

    ''' <summary>
    ''' Escape marks the next BeforeEdit for cancellation, and any other key clears the mark.
    ''' </summary>
    Private Sub grdWriteList_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdWriteList.KeyDownEdit
        With e
            Select Case .KeyCode
                Case Keys.Escape
                    _EditCancel = True
                Case Else
                    _EditCancel = False
            End Select
        End With
    End Sub
    Private Sub grdWriteList_KeyUp(sender As Object, e As KeyEventArgs) Handles grdWriteList.KeyUp
        _EditCancel = False
    End Sub

    ''' <summary>
    ''' Blocks edits to the corner cell, whose label is set in psInitGrid.
    ''' </summary>
    Private Sub grdWriteList_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdWriteList.StartEdit
        If e.Col = 0 AndAlso e.Row = 0 Then e.Cancel = True
    End Sub
End Class
End Namespace
