' Loads the texts in a drawing selection into a grid laid out by their positions, lets the user
' edit them, and writes the changed strings back to the drawing. The selection comes from DBText
' entities and from texts gathered out of block references. TextSels must be set before the form
' loads, because the Load handler walks it to build _TextList. Each data cell of the grid stores
' an index into that list, and the edit, save and alignment routines reach the text through this
' index. The formula box mirrors the current cell and is evaluated into the value box. OK commits
' the changed strings in one transaction, while the table command instead draws the grid as a new
' table at a picked point.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Windows
Imports C1.Win.C1FlexGrid

Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Windows
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.CFlexGrid
Imports cytalia.Common.Windows
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Block = cytalia.Common.AutoCad.Block

Namespace Prinevik
Public Class frmTextEditor
    ''' <summary>
    ''' Read only by LoadText during Load, so it must be assigned after construction and before the
    ''' form is shown; if it is Nothing, the For Each throws and the error is written to the command
    ''' line.
    ''' </summary>
    Friend TextSels As SelectionSet

    Private Const _WorkName As String = "문자 편집기"
    ''' <summary>
    ''' Filled in selection order by LoadText; a cell's flexcpData holds a position in this list, so
    ''' the list must not be reordered or trimmed after loading.
    ''' </summary>
    Private _TextList As List(Of PointText)
    Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다"
    Private Const _ERRMSG_NOTFORMULA As String = "수식이 없습니다"

    ''' <summary>
    ''' Set from the form caption in Init, so the stored options are keyed by whatever Me.Text holds
    ''' at that moment.
    ''' </summary>
    Private RegSection As String '레지스트리 섹션명 = Form이름 혹은 프로그램명
    Private Const RegName_Formula As String = "Formula" '레지스트리 Key = 변수명
    Private Const RegName_Dec As String = "Dec"
    Private Const RegName_Dec_Default As String = "3"
    Private Const RegName_FontHeight As String = "FontHeight"
    Private Const RegName_FontHeight_Default As String = "200"
    Private Const RegName_ChangeNumOnly As String = "ChangeNumOnly"
    Private Const RegName_DecKind As String = "DecKind"
    Private Const RegName_DecKind_Default As String = "0"

    Public Shared FormName As String = "frmTextEditor"
    ''' <summary>
    ''' Stays False until the constructor ends, so change events raised while Init fills cboDec and
    ''' sets its text do not run Calc before the form is ready.
    ''' </summary>
    Private _FormCreated As Boolean
    ''' <summary>
    ''' Last key pressed inside the cell editor; after an edit, CellDown uses it to decide where the
    ''' cursor moves.
    ''' </summary>
    Private _EditVKey As Integer
    ''' <summary>
    ''' Cell text as it was when editing began; AfterEdit uses it as the base text when only numbers
    ''' are being replaced.
    ''' </summary>
    Private _BeforeText As String

    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        LoadFormSizeFixedToolWindow(Me)
        EnsureVisible(Me)
        Init()
        _FormCreated = True

    End Sub

    Private Sub Init()
        RegSection = Me.Text
        ' Offers 0 to 10 decimal places; Calc parses cboDec.Text with CInt, so the combo text must
        ' stay an integer.
        For i As Integer = 0 To 10
            cboDec.Items.Add(i.ToString)
        Next i

        cboDec.Text = RegName_Dec_Default
    End Sub

    ''' <summary>
    ''' Runs for every way of closing, including OK, Cancel and the Finally block in MakeTable, so
    ''' the options are saved each time.
    ''' </summary>
    Private Sub frmCalcText_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveOption()
        SaveFormSizeFixedToolWindow(Me)
    End Sub

    Private Sub frmCalcText_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' F4 and F5 write the value or formula into the current cell, F8 draws the table and F9
        ' packs the cells of each row to the left.
        If e.KeyCode = Keys.F4 Then
            ApplyValue()
        ElseIf e.KeyCode = Keys.F5 Then
            ApplyFormula()
        ElseIf e.KeyCode = Keys.F8 Then
            MakeTable()
        ElseIf e.KeyCode = Keys.F9 Then
            SetAlignTextLeftCol()
        End If

    End Sub

    Private Sub frmTextEditor_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadText()
    End Sub

    Private Sub frmCalcText_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Options are loaded here, after Load has built the grid, so the restored rounding
        ' settings are in place for later recalculations.
        LoadOption()

        txtFormula.Focus()
        ' Puts the caret at the end of the formula rather than selecting it, so typing appends to
        ' the text.
        txtFormula.SelectionStart = txtFormula.TextLength
        txtFormula.SelectionLength = 0
    End Sub

    Private Sub ApplyValue()
        ' Removes every space and uppercases the text, so " 12.5 " is written as "12.5"; only the
        ' current cell is set, through grdList.Text.
        Dim TestValue As String = txtValue.Text.Replace(" ", "").ToUpper
        If TestValue.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE, _WorkName)
            txtValue.Focus()
            Exit Sub
        End If

        grdList.Text = TestValue
    End Sub

    Private Sub ApplyFormula()
        ' The formula text itself goes into the cell, not its result: "1 + 2" becomes "1+2" in the
        ' cell.
        Dim TestValue As String = txtFormula.Text.Replace(" ", "").ToUpper
        If TestValue.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTFORMULA, _WorkName)
            txtFormula.Focus()
            Exit Sub
        End If

        grdList.Text = TestValue
    End Sub

    Private Sub btnApplyValue_Click(sender As Object, e As EventArgs) Handles btnApplyValue.Click
        ApplyValue()
    End Sub

    Private Sub btnApplyFormula_Click(sender As Object, e As EventArgs) Handles btnApplyFormula.Click
        ApplyFormula()
    End Sub

    Private Sub btnNewTable_Click(sender As Object, e As EventArgs) Handles btnNewTable.Click
        MakeTable()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The form closes only if SaveText returns True; on failure it stays open and keeps the
        ' grid edits.
        If SaveText() Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadOption()
        ' Every option is stored as a string; if a value is missing, the constant defaults "200"
        ' and "3" are used.
        txtFontHeight.Text = GetSetting("SOLNETAPI", RegSection, RegName_FontHeight, RegName_FontHeight_Default)
        cboDec.Text = GetSetting("SOLNETAPI", RegSection, RegName_Dec, RegName_Dec_Default)
        ' The stored codes 0, 1 and 2 match GetDecKind; any other number leaves the radio buttons
        ' as they are, and non-numeric text makes CInt throw.
        Select Case CInt(GetSetting("SOLNETAPI", RegSection, RegName_DecKind, RegName_DecKind_Default))
            Case 0
                optDecDown.Checked = True
            Case 1
                optDecRound.Checked = True
            Case 2
                optDecUp.Checked = True
        End Select

        ' A missing value defaults to the string form of False, which CBool turns back into False.
        chkChangeNumOnly.Checked = CBool(GetSetting("SOLNETAPI", RegSection, RegName_ChangeNumOnly, CStr(False)))

    End Sub

    Private Sub SaveOption()
        SaveSetting("SOLNETAPI", RegSection, RegName_FontHeight, txtFontHeight.Text)
        SaveSetting("SOLNETAPI", RegSection, RegName_Dec, cboDec.Text)

        Dim DecKind As Integer = GetDecKind()
        SaveSetting("SOLNETAPI", RegSection, RegName_DecKind, DecKind.ToString)
        SaveSetting("SOLNETAPI", RegSection, RegName_ChangeNumOnly, CStr(chkChangeNumOnly.Checked))

    End Sub

    ''' <summary>
    ''' Its 0, 1 and 2 are the codes LoadOption reads back and the values Calc casts to
    ''' MathF.RoundMode; 2 is returned whenever neither of the first two buttons is checked.
    ''' </summary>
    Private Function GetDecKind() As Integer
        If optDecDown.Checked Then
            Return 0
        End If
        If optDecRound.Checked Then
            Return 1
        End If
        Return 2
    End Function

    Private Sub txtFormula_TextChanged(sender As Object, e As EventArgs) Handles txtFormula.TextChanged
        If _FormCreated Then
            Calc()
        End If

    End Sub

    Private Sub txt_Enter(sender As Object, e As EventArgs) Handles txtValue.Enter
        SelectAllForTextBox(Me, sender)
    End Sub

    ''' <summary>
    ''' Fails on the first part that IsNumeric rejects, so {"1", ""} fails because of the empty
    ''' entry from "1,".
    ''' </summary>
    Private Function IsNumerics(ByVal NumberStrings As String()) As Boolean
        For Each n As String In NumberStrings
            If Not IsNumeric(n) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Splits on commas, keeping empty entries, and trims each part, so " 3 , 4.5" gives {"3",
    ''' "4.5"} and "1,,2" gives {"1", "", "2"}.
    ''' </summary>
    Private Function SplitNumbersByComma(ByVal NumberString As String) As String()
        Dim Numbers As String() = NumberString.Split({","}, StringSplitOptions.None)
        If Numbers Is Nothing Then
            Return Nothing
        End If

        Dim NumberList As New List(Of String)
        For Each n As String In Numbers
            NumberList.Add(n.Trim)
        Next

        Return NumberList.ToArray
    End Function

    Private Sub grdList_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdList.AfterEdit
        Dim Grid As C1FlexGridClassic = CType(sender, C1FlexGridClassic)
        ' Concatenating with String.Empty turns a Nothing cell text into "".
        Dim TestString As String = String.Empty & Grid.Text

        ' With numbers-only mode on, typed text such as "10,20" that splits into numbers is
        ' passed, along with the pre-edit text, to ReplaceNumberAtSquareBrackets, and the result
        ' becomes the new text; otherwise the typed text is kept as is.
        If chkChangeNumOnly.Checked Then
            Dim Numbers As String() = SplitNumbersByComma(TestString)
            If Not Numbers Is Nothing AndAlso IsNumerics(Numbers) Then
                TestString = ReplaceNumberAtSquareBrackets(_BeforeText, Numbers)
            End If

        End If

        ' Copies the text into the edited column of every selected row, but only where the cell
        ' has a data index, so no text appears in cells without an object.
        For i As Integer = 0 To Grid.SelectedRows - 1
            Dim Row As Integer = Grid.SelectedRow(i)
            If Not Grid.Cell(CellPropertySettings.flexcpData, Row, e.Col) Is Nothing Then
                Grid.TextMatrix(Row, e.Col) = TestString
            End If
        Next
        ' StartEdit cancels edits on cells without data, so the edited cell always has an index
        ' here.
        Dim Index As Integer = CInt(Grid.Cell(CellPropertySettings.flexcpData, e.Row, e.Col))
        Dim TargetObjectId As ObjectId = _TextList(Index).ObjectId
        ' Any other cell whose list entry has the same ObjectId as the edited one gets the same
        ' text, so SaveText sees one consistent value per object.
        For rIndex As Integer = 1 To Grid.Rows - 1
            For cIndex As Integer = 0 To Grid.Cols - 1
                If Not Grid.Cell(CellPropertySettings.flexcpData, rIndex, cIndex) Is Nothing Then
                    Dim TestIndex As Integer = CInt(Grid.Cell(CellPropertySettings.flexcpData, rIndex, cIndex))
                    If TestIndex <> Index Then
                        If _TextList(TestIndex).ObjectId.Equals(TargetObjectId) Then
                            Grid.TextMatrix(rIndex, cIndex) = TestString
                        End If
                    End If
                End If
            Next
        Next
        SetFormulaValue()
        ' The formula box is refreshed before the cursor moves, following the key held in
        ' _EditVKey.
        CellDown(grdList, _EditVKey)
    End Sub

    Private Sub grdList_BeforeEdit(sender As Object, e As RowColEventArgs) Handles grdList.BeforeEdit
        _BeforeText = String.Empty & grdList.Text
    End Sub

    Private Sub grdList_KeyDownEdit(sender As Object, e As KeyEditEventArgs) Handles grdList.KeyDownEdit
        _EditVKey = CInt(e.KeyCode)
    End Sub

    Private Sub SetFormulaValue()
        ' Setting the text raises TextChanged, which runs Calc; an exception from evaluating a
        ' cell that is not a formula is swallowed here instead of escaping into the grid event.
        Try
            txtFormula.Text = grdList.Text
        Catch
        End Try
    End Sub

    Private Sub grdList_EnterCell(sender As Object, e As EventArgs) Handles grdList.EnterCell
        SetFormulaValue()
    End Sub

    Private Sub grdList_StartEdit(sender As Object, e As RowColEventArgs) Handles grdList.StartEdit
        ' Only cells that map to a list entry can be edited; this keeps the CInt of flexcpData in
        ' AfterEdit valid.
        If CType(sender, C1FlexGridClassic).Cell(CellPropertySettings.flexcpData, e.Row, e.Col) Is Nothing Then
            e.Cancel = True
        End If
    End Sub

    Private Sub cboDec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDec.SelectedIndexChanged
        If _FormCreated Then
            Calc()
        End If
    End Sub

    Private Sub Calc()
        Dim DecKind As Integer = GetDecKind()
        ' Evaluates the formula, converts the result to Decimal and rounds it to the number of
        ' places in cboDec, using the mode chosen by the radio buttons.
        txtValue.Text = CStr(MathF.Round(CDec(gCalc.Evaluate(txtFormula.Text)), CInt(cboDec.Text), CType(DecKind, MathF.RoundMode)))
    End Sub

    Private Sub optDec_CheckedChanged(sender As Object, e As EventArgs) Handles optDecDown.CheckedChanged, optDecUp.CheckedChanged, optDecRound.CheckedChanged
        If _FormCreated Then
            ' CheckedChanged fires for both the button being cleared and the one being set, so
            ' only the checked one triggers Calc and each switch recalculates once.
            If CType(sender, RadioButton).Checked Then
                Calc()
            End If
        End If

    End Sub

    Private Sub LoadText()

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' The transaction only reads and is never committed, so disposing it ends it without
        ' changes, and no document lock is taken.
        Using t As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                _TextList = New List(Of PointText)
                For Each SelectedObject As SelectedObject In TextSels
                    Dim e As Entity = CType(t.GetObject(SelectedObject.ObjectId, OpenMode.ForRead), Entity)
                    Select Case True
                        Case TypeOf e Is DBText
                            Dim MyText As DBText = CType(t.GetObject(SelectedObject.ObjectId, OpenMode.ForRead), DBText)
                            ' Null or whitespace-only texts are skipped, so they get no grid cell.
                            If Not MyText.TextString Is Nothing Then
                                If Not MyText.TextString.Trim.Length = 0 Then
                                    _TextList.Add(New PointText(MyText))
                                End If
                            End If
                        Case TypeOf e Is BlockReference
                            ' A block reference adds the texts that Block.GetPointTextList returns
                            ' for it, and these share the grid with plain texts.
                            Dim TextList As List(Of PointText) = Block.GetPointTextList(t, CType(e, BlockReference))
                            If Not TextList.Count = 0 Then
                                _TextList.AddRange(TextList)
                            End If
                        ' Other entity types in the selection are ignored.
                        Case Else 'pass
                    End Select
                Next

                If _TextList.Count = 0 Then
                    Editor.WriteMessage(vbLf & _WorkName & " : 선택한 텍스트가 없습니다")
                Else
                    ' Distinct X and Y values are collected as keys; equality is exact, so X =
                    ' 100.0 and X = 100.0001 become two columns.
                    Dim TextX As New Dictionary(Of Double, Integer)
                    Dim TextY As New Dictionary(Of Double, Integer)
                    For Each OneData As PointText In _TextList
                        If Not TextX.ContainsKey(OneData.X) Then
                            TextX.Add(OneData.X, 0)
                        End If
                        If Not TextY.ContainsKey(OneData.Y) Then
                            TextY.Add(OneData.Y, 0)
                        End If

                    Next

                    Dim XCount As Integer = TextX.Count - 1
                    Dim YCount As Integer = TextY.Count - 1

                    Dim NewXArray(XCount) As Double
                    Dim NewYArray(YCount) As Double
                    TextX.Keys.CopyTo(NewXArray, 0)
                    TextY.Keys.CopyTo(NewYArray, 0)
                    ' X is sorted ascending so columns run left to right, and Y is sorted
                    ' descending so the top grid row holds the highest Y, as in the drawing.
                    Array.Sort(NewXArray, Function(A, B) A.CompareTo(B))
                    Array.Sort(NewYArray, Function(A, B) -A.CompareTo(B))

                    ' The dictionaries are refilled to map each coordinate to its rank: X values
                    ' 50, 10, 30 give 10→0, 30→1, 50→2, which become grid columns 1, 2 and 3 after
                    ' XAdd.
                    TextX.Clear()
                    TextY.Clear()
                    For i As Integer = 0 To XCount
                        TextX.Add(NewXArray(i), i)
                    Next
                    For i As Integer = 0 To YCount
                        TextY.Add(NewYArray(i), i)
                    Next

                    InitGrid()
                    ' The offsets leave row 0 and column 0 for the fixed headers.
                    Dim XAdd As Integer = 1
                    Dim YAdd As Integer = 1
                    ' XCount is the count minus one, so three distinct X values give 2 + 1 + 1 = 4
                    ' columns: one header column and three data columns.
                    grdList.Cols = XCount + XAdd + 1
                    grdList.Rows = YCount + YAdd + 1

                    grdList.FixedCols = 1
                    grdList.FixedRows = 1

                    grdList.FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                    For Index As Integer = 1 To grdList.Cols - 1
                        grdList.TextMatrix(0, Index) = CStr(Index)
                        ' Header cells also get data, but the scans in AfterEdit and SaveText
                        ' start at row 1, so these values are never read as list indexes.
                        grdList.Cell(CellPropertySettings.flexcpData, 0, Index) = CStr(Index)
                        grdList.ColAlignment(Index) = AlignmentSettings.flexAlignLeftCenter
                        grdList.FixedAlignment(Index) = AlignmentSettings.flexAlignLeftCenter
                    Next
                    For Index As Integer = 1 To grdList.Rows - 1
                        grdList.TextMatrix(Index, 0) = CStr(Index)
                    Next

                    ' Two texts at exactly the same X and Y fall into one cell; the later one
                    ' overwrites the text and the index of the earlier one.
                    For i As Integer = 0 To _TextList.Count - 1
                        Dim OneData As PointText = _TextList(i)
                        Dim XIndex As Integer = TextX(OneData.X) + XAdd
                        Dim YIndex As Integer = TextY(OneData.Y) + YAdd
                        grdList.TextMatrix(YIndex, XIndex) = OneData.TextString
                        grdList.Cell(CellPropertySettings.flexcpData, YIndex, XIndex) = i
                    Next

                    For i As Integer = 1 To grdList.Cols - 1
                        grdList.AutoSizeCols(i)
                    Next
                    SetFormulaValue()
                End If
            Catch ex As System.Exception
                ' A loading error is only reported to the command line; the form still opens.
                Editor.WriteMessage(vbLf & "문자 편집기 오류!: " & ex.Message)
            End Try
        End Using
    End Sub

    Private Function SaveText() As Boolean
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' Objects are opened for write, so the document is locked for the whole transaction.
        Using Editor.Document.LockDocument
            Using t As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try

                    ' This is keyed by ObjectId so each object is written once. Since AfterEdit
                    ' keeps duplicate cells in step, the first changed cell's text is the one
                    ' written. The cached texts are left as loaded, so after a failed save the
                    ' next OK still finds the edited cells changed.
                    Dim ModifiedText As New Dictionary(Of ObjectId, String)
                    For rIndex As Integer = 1 To grdList.Rows - 1
                        For cIndex As Integer = 1 To grdList.Cols - 1
                            If Not grdList.Cell(CellPropertySettings.flexcpData, rIndex, cIndex) Is Nothing Then
                                Dim Index As Integer = CInt(grdList.Cell(CellPropertySettings.flexcpData, rIndex, cIndex))
                                Dim OneData As PointText = _TextList(Index)
                                Dim BeforeText As String = grdList.TextMatrix(rIndex, cIndex)

                                ' A cell counts as changed when its text differs from the
                                ' TextString stored in the list entry it points to.
                                If OneData.TextString <> BeforeText Then
                                    If Not ModifiedText.ContainsKey(OneData.ObjectId) Then
                                        ModifiedText.Add(OneData.ObjectId, BeforeText)
                                    End If
                                End If

                            End If
                        Next
                    Next
                    Dim Count As Integer = 0
                    For Each OneData As KeyValuePair(Of ObjectId, String) In ModifiedText
                        Dim MyText As DBText = CType(t.GetObject(OneData.Key, OpenMode.ForWrite), DBText)
                        MyText.TextString = OneData.Value
                        Count += 1
                    Next

                    ' The display is regenerated before the commit so the new strings show on
                    ' screen.
                    Block.Regen(Editor)
                    t.Commit()
                    Editor.WriteMessage(vbLf & "문자 편집기 완료! (" & Count.ToString & " 개)")
                    Return True
                Catch ex As System.Exception
                    Editor.WriteMessage(vbLf & "문자 편집기 오류!: " & ex.Message)
                    ' The transaction is disposed without a commit, so none of the changed strings
                    ' reach the drawing.
                    Return False
                End Try
            End Using
        End Using
    End Function

    Private Sub InitGrid()
        grdList.Editable = EditableSettings.flexEDKbdMouse
        grdList.ExplorerBar = ExplorerBarSettings.flexExNone
        grdList.RowHeightMin = gROWHEIGHTMIN
        grdList.ColWidthMin = gROWHEIGHTMIN
        ' Column width is capped at 90% of the width of the working area of the screen that
        ' contains the form's location.
        grdList.ColWidthMax = CInt(Screen.GetWorkingArea(Me.Location).Width * 0.9)
        grdList.BackColorFixed = Color.Gold

    End Sub

    Private Sub MakeTable()
        ' Val returns 0 for non-numeric text, so "abc" is rejected just like "0".
        If Val(txtFontHeight.Text) <= 0.0 Then
            MessageBox.Show("문자 높이가 0 보다 커야 합니다", btnNewTable.Text)
            Exit Sub
        End If

        Dim Data As New GridData(grdList, String.Empty, Val(txtFontHeight.Text), True, True, Range.All)
        If Data.IsNull Then
            MessageBox.Show("작성할 테이블 문자가 없습니다", btnNewTable.Text)
            Exit Sub
        End If

        If Not Data Is Nothing AndAlso Not Data.IsNull AndAlso Not Data.Datas Is Nothing AndAlso Not Data.ColWidths Is Nothing Then
            ' The form is hidden so the user can pick a point in the drawing; a cancelled pick
            ' shows it again without drawing anything.
            Me.Hide()
            SetFocusToDwgView()
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim PPROptions As New PromptPointOptions("표의 삽입점 : ")
            Dim PPRPoint As PromptPointResult = Editor.GetPoint(PPROptions)
            If Not PPRPoint.Status = PromptStatus.OK Then
                Me.Show()
                Exit Sub
            End If

            Dim ComandName As String = "새 테이블 만들기"
            Dim StartPoint As Point3d = PPRPoint.Value

            Using Editor.Document.LockDocument
                Dim db As Database = Editor.Document.Database
                Using t As Transaction = db.TransactionManager.StartTransaction
                    Try
                        ' The table is written into the database's current space, whatever the
                        ' variable name says.
                        Dim ModelSpace As BlockTableRecord = CType(t.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        Dim LayerTable As LayerTable = CType(t.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)
                        Layer.CreateLayer(t, db, LayerTable, "!임시텍스트", 256)

                        Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(t, db.TextStyleTableId)

                        Dim NewTextLocalApi As New TextBoxGrid
                        NewTextLocalApi.Print(t, ModelSpace, StartPoint, TextStyleId, Data)

                        t.Commit()
                        Editor.WriteMessage(vbLf & ComandName & " 완료!")
                    Catch ex As System.Exception
                        Editor.WriteMessage(vbLf & ComandName & " 오류! " & ex.Message)
                    Finally
                        ' The form closes whether the table was drawn or not; grid edits are not
                        ' written back to the original texts on this path.
                        Me.Close()
                    End Try
                End Using
            End Using
        End If

    End Sub

    Private Sub grdList_KeyDown(sender As Object, e As KeyEventArgs) Handles grdList.KeyDown
        ' 행 이동
        If e.KeyCode = Keys.Up AndAlso e.Alt Then
            ' Marking the key as handled stops the grid's own Alt+arrow handling, so only MoveRow
            ' acts.
            e.Handled = True
            MoveRow(CType(sender, C1FlexGridClassic), True)
        ElseIf e.KeyCode = Keys.Down AndAlso e.Alt Then
            e.Handled = True
            MoveRow(CType(sender, C1FlexGridClassic), False)
        End If
    End Sub


    Private Sub btnMoveColLeftAlign_Click(sender As Object, e As EventArgs) Handles btnMoveColLeftAlign.Click
        SetAlignTextLeftCol()

    End Sub

    ''' <summary>
    ''' Each empty body cell pulls in the nearest non-empty cell to its right: a row "", "A", "",
    ''' "B" ends up as "A", "B", "", "".
    ''' </summary>
    Private Sub SetAlignTextLeftCol()
        For Row As Integer = grdList.FixedRows To grdList.Rows - 1
            For Col As Integer = 1 To grdList.Cols - 1
                If String.IsNullOrEmpty(grdList.TextMatrix(Row, Col)) Then
                    MoveLeftAlignColText(Row, Col)
                End If
            Next
        Next
        For i As Integer = 1 To grdList.Cols - 1
            grdList.AutoSizeCols(i)
        Next

    End Sub

    ''' <summary>
    ''' Moves the text and its data index together so the new cell still points to the same list
    ''' entry, and clears the old cell; it stops after the first non-empty cell it finds.
    ''' </summary>
    Private Sub MoveLeftAlignColText(ByVal Row As Integer, ByVal DestCol As Integer)
        For i As Integer = DestCol + 1 To grdList.Cols - 1
            Dim DataText As String = grdList.TextMatrix(Row, i)
            If Not String.IsNullOrEmpty(DataText) Then
                grdList.TextMatrix(Row, DestCol) = DataText
                Dim DataCellIndex As Integer = CInt(grdList.Cell(CellPropertySettings.flexcpData, Row, i))
                grdList.Cell(CellPropertySettings.flexcpData, Row, DestCol) = DataCellIndex
                grdList.ColAlignment(i) = AlignmentSettings.flexAlignLeftCenter
                grdList.FixedAlignment(i) = AlignmentSettings.flexAlignLeftCenter
                grdList.TextMatrix(Row, i) = String.Empty
                grdList.Cell(CellPropertySettings.flexcpData, Row, i) = Nothing
                Exit Sub
            End If
        Next

    End Sub

End Class
End Namespace
