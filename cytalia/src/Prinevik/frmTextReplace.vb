' Loads the selected AutoCAD single-line texts into a grid whose columns and rows follow the
' texts' rounded X and Y positions. Each text is split into tokens at arithmetic and bracket
' characters. The distinct non-separator tokens are listed in a find/replace grid. Editing a
' replacement rewrites that token in every text that contains it and refreshes the list grid. The
' text of the current list cell is copied into the formula box, which is evaluated and rounded
' live. OK writes every changed text back to the drawing in one transaction. TextSels must be set
' before the form loads, because the Load handler reads it.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Prinevik
Public Class frmTextReplace
#Region "    Value"
    '문자열 파싱!
    Public TextSels As SelectionSet
    Private Const _WorkName As String = "문자 편집기"
    ''' <summary>
    ''' One drawing text together with its tokenised form. ParseStrings keeps the original tokens
    ''' for matching, while ParseStringValues holds the current replacements at the same indexes.
    ''' </summary>
    Private Class _TextForReplace
        Public ObjectId As ObjectId, TextString As String
        Public ParseStrings() As String '문자열을 파싱한 배열!
        Public ParseStringValues() As String '파싱한 문자열을 이용해서 만든 현재 텍스트 배열!
        Public X As Double, Y As Double
        ''' <summary>
        ''' Rounds the anchor to whole units so that texts placed almost at the same spot share a
        ''' grid column or row. For example, X 12.5 becomes 13 and 12.4 becomes 12. Aligned texts
        ''' use AlignmentPoint.X, but Y always comes from Position.
        ''' </summary>
        Public Sub New(ByVal Text As DBText)
            Me.ObjectId = Text.ObjectId
            Me.TextString = Text.TextString
            Me.ParseStrings = GetParseStrings(Me.TextString)
            ' ParseStrings is Nothing only for an empty string, and LoadText never builds this
            ' object from blank text.
            If Me.ParseStrings Is Nothing = False Then
                ReDim Me.ParseStringValues(Me.ParseStrings.Length - 1)
                Me.ParseStrings.CopyTo(Me.ParseStringValues, 0)
            End If
            If Text.IsDefaultAlignment Then
                Me.X = Math.Round(Text.Position.X, 0, MidpointRounding.AwayFromZero)
            Else
                Me.X = Math.Round(Text.AlignmentPoint.X, 0, MidpointRounding.AwayFromZero)
            End If
            Me.Y = Math.Round(Text.Position.Y, 0, MidpointRounding.AwayFromZero)
        End Sub
        ''' <summary>
        ''' Only TextString changes here; the token arrays are kept. Later replacements therefore
        ''' still match the original tokens, and SaveText still compares against this updated text.
        ''' </summary>
        Public Sub ChangeText(ByVal NewText As String)
            Me.TextString = NewText
        End Sub
        ''' <summary>
        ''' Matches against the original token, not the current value, so a token that was already
        ''' replaced is still found by its first spelling. Returns how many positions actually
        ''' changed, which is 0 when the value already equals ReplaceString.
        ''' </summary>
        Public Function Replace(ByVal FindString As String, ByVal ReplaceString As String) As Integer
            For I As Integer = 0 To Me.ParseStrings.Length - 1
                If Me.ParseStrings(I) = FindString Then
                    If Me.ParseStringValues(I) <> ReplaceString Then
                        Me.ParseStringValues(I) = ReplaceString
                        Replace += 1
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Separators are kept as tokens, so joining without a delimiter rebuilds the whole text.
        ''' For example, "A+B*2" with B replaced by C gives "A+C*2".
        ''' </summary>
        Public Function GetReplacedTextString() As String
            Return Join(Me.ParseStringValues, String.Empty)
        End Function
    End Class
    Private _TextList As List(Of _TextForReplace)
    Private _Formula As String
    ''' <summary>
    ''' Shared, and assigned in Init. SetSplitter copies it into _SplitterDict once, so
    ''' GetParseStrings needs Init to have run first.
    ''' </summary>
    Private Shared _Splitters() As Char
    Private Shared _SplitterDict As Dictionary(Of Char, Boolean)
    ''' <summary>
    ''' Holds the cell text captured by grdEdit_BeforeEdit, so a blank edit can be undone.
    ''' </summary>
    Private _BeforeText As String

    Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다"
    Private Const _ERRMSG_NOTFORMULA As String = "수식이 없습니다"
    Private Const RegName_Formula As String = "Formula"
    Private Const RegName_Dec As String = "Dec"
    Private Const RegName_Dec_Default As String = "3"
    Private Const RegName_DecKind As String = "DecKind"
    Private Const RegName_DecKind_Default As String = "0"
    ''' <summary>
    ''' Stays False until the constructor ends, so control events fired during setup do not call
    ''' Calc.
    ''' </summary>
    Private _FormCreated As Boolean
    Public Property Formula() As String
        Get
            Return _Formula
        End Get
        Set(ByVal value As String)
            _Formula = value
            Me.txtFormula.Text = _Formula
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Common.Windows.Form.LoadFormSizeFixedToolWindowSplit1(Me, Me.spc)
        Common.Windows.Form.EnsureVisible(Me)
        ' Init must come before LoadText, which runs on Load, because the token parser depends on
        ' _Splitters.
        Me.Init()
        Me.InitGrid()
        Me._FormCreated = True
    End Sub
#Region "    Event"
    Private Sub Init()
        _Splitters = {"+"c, "-"c, "*"c, "/"c, "("c, ")"c, "{"c, "}"c, "["c, "]"c}

        ' Offers 0 to 10 decimal places. Calc passes the chosen number to the rounding call
        ' through CInt.
        For I As Integer = 0 To 10
            Me.cboDec.Items.Add(I.ToString)
        Next
        Me.cboDec.Text = RegName_Dec_Default
    End Sub


    Private Sub frmCalcText_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveOption()
        Common.Windows.Form.SaveFormSizeFixedToolWindowSplit1(Me, Me.spc)
    End Sub
    Private Sub frmTextEditor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.LoadText()
    End Sub
    ''' <summary>
    ''' Options are restored only after _FormCreated is True, so changing the decimal settings here
    ''' can trigger Calc.
    ''' </summary>
    Private Sub frmCalcText_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Me.LoadOption()
        Me.txtFormula.Focus()
        Me.txtFormula.SelectionStart = Me.txtFormula.TextLength
        Me.txtFormula.SelectionLength = 0
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' The form stays open when saving fails, so the user can retry or cancel.
        If Me.SaveText Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "    Option"
    Private Sub LoadOption()
        Me.cboDec.Text = GetSetting("SOLNETAPI", Me.Name, RegName_Dec, RegName_Dec_Default)
        ' Any stored value other than 0, 1 or 2 leaves the option buttons as they are.
        Select Case CInt(GetSetting("SOLNETAPI", Me.Name, RegName_DecKind, RegName_DecKind_Default))
            Case 0
                Me.optDecDown.Checked = True
            Case 1
                Me.optDecRound.Checked = True
            Case 2
                Me.optDecUp.Checked = True
        End Select
    End Sub
    Private Sub SaveOption()
        SaveSetting("SOLNETAPI", Me.Name, RegName_Dec, Me.cboDec.Text)
        Dim DecKind As Integer = Me.GetDecKind
        SaveSetting("SOLNETAPI", Me.Name, RegName_DecKind, DecKind.ToString)
    End Sub

    ''' <summary>
    ''' Maps the option buttons to 0, 1 or 2. Calc casts this number to the rounding mode, and
    ''' SaveOption stores it.
    ''' </summary>
    Private Function GetDecKind() As Integer
        Dim DecKind As Integer
        If Me.optDecDown.Checked Then
            DecKind = 0
        ElseIf Me.optDecRound.Checked Then
            DecKind = 1
        Else
            DecKind = 2
        End If
        Return DecKind
    End Function
#End Region

#Region "    Formula"


    Private Sub txtFormula_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFormula.TextChanged
        ' Every change to the formula box, including one made by SetFormulaValue, re-evaluates the
        ' value.
        If Me._FormCreated Then Me.Calc()
    End Sub
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtValue.Enter
        Common.Windows.Form.SelectAllForTextBox(Me, sender)
    End Sub


    Private Sub grdList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.AfterEdit
        ' Copies the edited text to the same column of every selected row, skipping cells that
        ' hold no text index.
        Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = sender, C As Integer = e.Col
        Dim NewText As String = g.Text, SelRows As Integer = g.SelectedRows
        For ItemSel As Integer = 0 To SelRows - 1
            Dim R As Integer = g.SelectedRow(ItemSel)
            If g.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, R, C) Is Nothing = False Then
                g.TextMatrix(R, C) = NewText
            End If
        Next
    End Sub
    Private Sub grdList_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles grdList.EnterCell
        Me.SetFormulaValue()
    End Sub
    Private Sub grdList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.StartEdit
        ' Cells with no text index in flexcpData hold no drawing text, so editing them is blocked.
        If CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic).Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, e.Row, e.Col) Is Nothing Then
            e.Cancel = True
        End If
    End Sub


    Private Sub cboDec_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDec.SelectedIndexChanged
        If Me._FormCreated Then Me.Calc()
    End Sub

    Private Sub Calc()
        Dim DecKind As Integer = Me.GetDecKind
        ' Evaluates the formula text, converts it to Decimal, then rounds it to the chosen number
        ' of places in the chosen mode.
        Dim Value As Decimal = Common.MathF.Round(CDec(Sol.SolGlobal.gCalc.Evaluate(Me.txtFormula.Text)), CInt(Me.cboDec.Text), CType(DecKind, Common.MathF.RoundMode))
        Me.txtValue.Text = Value
    End Sub
    Private Sub optDec_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optDecDown.CheckedChanged, optDecRound.CheckedChanged, optDecUp.CheckedChanged
        ' Each radio change raises CheckedChanged on both the old and the new button. Checking
        ' Checked makes Calc run only once.
        If Me._FormCreated AndAlso CType(sender, RadioButton).Checked Then Me.Calc()
    End Sub
#End Region

#Region "    Load/Save Text"
    Private Sub LoadText()
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

        ' Only reads from the drawing, so the transaction is disposed without a commit.
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Try
                _TextList = New List(Of _TextForReplace)
                For Each ObjId As SelectedObject In Me.TextSels
                    Dim Text As DBText = CType(tr.GetObject(ObjId.ObjectId, OpenMode.ForRead), DBText)
                    ' Blank or whitespace-only texts are skipped. This keeps every listed item
                    ' with at least one token.
                    If Text.TextString IsNot Nothing AndAlso Text.TextString.Trim.Length > 0 Then
                        Me._TextList.Add(New _TextForReplace(Text))
                    End If
                Next
                If Me._TextList.Count = 0 Then
                    ed.WriteMessage(Constants.vbLf & _WorkName & " : 선택한 텍스트가 없습니다")
                    Exit Sub
                End If

                ' At first these only collect the distinct rounded coordinates. After sorting,
                ' they are refilled to map each coordinate to a zero-based grid index.
                Dim _PosX As New Dictionary(Of Double, Integer)
                Dim _PosY As New Dictionary(Of Double, Integer)
                For Each TextItem As _TextForReplace In Me._TextList
                    If _PosX.ContainsKey(TextItem.X) = False Then
                        _PosX.Add(TextItem.X, 0)
                    End If
                    If _PosY.ContainsKey(TextItem.Y) = False Then
                        _PosY.Add(TextItem.Y, 0)
                    End If
                Next
                '정렬을 해서..

                Dim ColIndex, RowIndex As Integer
                ColIndex = _PosX.Count - 1
                RowIndex = _PosY.Count - 1

                Dim XKeys(ColIndex), YKeys(RowIndex) As Double
                _PosX.Keys.CopyTo(XKeys, 0)
                _PosY.Keys.CopyTo(YKeys, 0)

                Array.Sort(XKeys, Function(A As Double, B As Double) A.CompareTo(B))
                ' X is sorted ascending so columns run left to right. Y is sorted descending so
                ' the topmost text is in the first row. For example, Y values 10, 30 and 20 become
                ' rows for 30, 20 and 10.
                Array.Sort(YKeys, Function(A As Double, B As Double) -A.CompareTo(B))

                _PosX.Clear()
                _PosY.Clear()
                For I As Integer = 0 To ColIndex
                    _PosX.Add(XKeys(I), I)
                Next
                For I As Integer = 0 To RowIndex
                    _PosY.Add(YKeys(I), I)
                Next

                Dim UsingSplitters As New Dictionary(Of String, Boolean)
                Dim FixedCols As Integer = 1, FixedRow As Integer = 1
                ' One column per distinct X and one row per distinct Y, plus the header column and
                ' header row.
                Me.grdList.Cols = ColIndex + FixedCols + 1
                Me.grdList.Rows = RowIndex + FixedRow + 1
                Me.grdList.FixedCols = FixedCols
                Me.grdList.FixedRows = FixedRow
                Me.grdList.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                For I As Integer = 1 To Me.grdList.Cols - 1
                    ' The header row and header column show 1-based positions.
                    Me.grdList.TextMatrix(0, I) = I
                    Me.grdList.ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                    Me.grdList.FixedAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Next
                For J As Integer = 1 To Me.grdList.Rows - 1
                    Me.grdList.TextMatrix(J, 0) = J
                Next
                'grid 의 값을 셋팅한다!
                For I As Integer = 0 To Me._TextList.Count - 1
                    Dim TextItem As _TextForReplace = Me._TextList(I)
                    Dim Col As Integer = _PosX(TextItem.X) + FixedCols
                    Dim Row As Integer = _PosY(TextItem.Y) + FixedRow
                    ' If two texts round to the same X and Y, the later one in the list takes the
                    ' cell and its index.
                    Me.grdList.TextMatrix(Row, Col) = TextItem.TextString
                    ' The index into _TextList stored in the cell is how SaveText, the edit
                    ' handlers and the replacement code find the text behind a cell.
                    Me.grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, Row, Col) = I
                    ' Splitting with RemoveEmptyEntries drops the separator characters. As a
                    ' result, only non-separator tokens become find/replace rows.
                    Dim ParseStrings() As String = TextItem.TextString.Split(_Splitters, StringSplitOptions.RemoveEmptyEntries)
                    If ParseStrings IsNot Nothing Then
                        For Each S As String In ParseStrings
                            If UsingSplitters.ContainsKey(S) = False Then
                                UsingSplitters.Add(S, True)
                            End If
                        Next
                    End If
                Next
                Me.grdList.AutoSizeCols(0, Me.grdList.Cols - 1, 0)

                '변환 리스트를 만든다!
                Me.grdEdit.Cols = 3
                ' One editable row per distinct token. Column 1 holds the token to find, and
                ' column 2 holds its replacement, which starts out equal to the token.
                Me.grdEdit.Rows = UsingSplitters.Keys.Count + FixedRow
                Me.grdEdit.FixedCols = 2
                Me.grdEdit.FixedRows = FixedRow
                Me.grdEdit.TextMatrix(0, 1) = "찾을 문자"
                Me.grdEdit.TextMatrix(0, 2) = "바꿀 문자"
                Me.grdEdit.FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Me.grdEdit.FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Me.grdEdit.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Me.grdEdit.ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Me.grdEdit.ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                Dim Keys(UsingSplitters.Keys.Count - 1) As String
                UsingSplitters.Keys.CopyTo(Keys, 0)
                ' Ordinal order keeps the token list stable regardless of where texts appear in
                ' the drawing.
                Array.Sort(Keys)
                Dim RowIndex2 As Integer = FixedRow - 1
                For Each S As String In Keys
                    RowIndex2 += 1
                    Me.grdEdit.TextMatrix(RowIndex2, 0) = RowIndex2
                    Me.grdEdit.TextMatrix(RowIndex2, 1) = S
                    Me.grdEdit.TextMatrix(RowIndex2, 2) = S
                Next
                For I As Integer = 1 To Me.grdEdit.Cols - 1
                    Me.grdEdit.AutoSizeCols(I)
                Next
                ' Fills the formula box from the current list cell. This runs Calc, because the
                ' constructor has already set _FormCreated.
                Me.SetFormulaValue()

            Catch ex As System.Exception
                ed.WriteMessage(Constants.vbLf & _WorkName & " 오류!: " & ex.Message)
                Return
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' The grid can have no valid current cell, so any exception is ignored and the formula box
    ''' keeps its text.
    ''' </summary>
    Private Sub SetFormulaValue()
        Try
            Me.txtFormula.Text = Me.grdList.Text
        Catch ex As System.Exception
        End Try
    End Sub
    Private Function SaveText() As Boolean
        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        ' A modal form ends the command-line message without a trailing line feed. A modeless form
        ' adds one.
        Dim ei As String = If(Me.Modal, String.Empty, Constants.vbLf)
        ' Writing to the drawing from a modeless window requires a document lock.
        Using ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim ChangedTexts As New Dictionary(Of _TextForReplace, String)
                    For RowIndex As Integer = 1 To Me.grdList.Rows - 1
                        For ColIndex As Integer = 1 To Me.grdList.Cols - 1
                            If Me.grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowIndex, ColIndex) Is Nothing = False Then
                                Dim TextIndex As Integer = Me.grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowIndex, ColIndex)
                                Dim TextForReplace As _TextForReplace = Me._TextList(TextIndex)
                                Dim Text As String = Me.grdList.TextMatrix(RowIndex, ColIndex)
                                ' Only cells whose text differs from the last saved text are
                                ' written. After a successful commit ChangeText records the new
                                ' text, so saving again writes nothing new.
                                If TextForReplace.TextString <> Text Then
                                    ChangedTexts.Add(TextForReplace, Text)
                                End If
                            End If
                        Next
                    Next
                    Dim Count As Integer
                    For Each Text As KeyValuePair(Of _TextForReplace, String) In ChangedTexts
                        Dim DBText As DBText = tr.GetObject(Text.Key.ObjectId, OpenMode.ForWrite)
                        DBText.TextString = Text.Value
                        Count += 1
                    Next
                    ' The in-memory texts are updated only after the commit succeeds. A failed
                    ' write leaves them matching the drawing.
                    tr.Commit()
                    For Each Text As KeyValuePair(Of _TextForReplace, String) In ChangedTexts
                        Text.Key.ChangeText(Text.Value)
                    Next
                    ' Count is the number of texts rewritten. It is 0 when no cell differs from
                    ' its saved text.
                    ed.WriteMessage(Constants.vbLf & _WorkName & " 완료! (" & Count.ToString & " 개)" & ei)
                    Return True
                Catch ex As System.Exception
                    ed.WriteMessage(Constants.vbLf & _WorkName & " 오류!: " & ex.Message & ei)
                    Return False
                End Try
            End Using
        End Using
    End Function

    Private Sub InitGrid()
        Me.grdEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdEdit.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.grdEdit.RowHeightMin = Sol.SolGlobal.gROWHEIGHTMIN
        Me.grdEdit.ColWidthMin = Sol.SolGlobal.gROWHEIGHTMIN
        Me.grdEdit.BackColorFixed = Color.Gold
        Me.grdEdit.ExtendLastCol = True



        ' The list grid is display-only. Text changes reach it through grdEdit_AfterEdit.
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.grdList.RowHeightMin = Sol.SolGlobal.gROWHEIGHTMIN
        Me.grdList.ColWidthMin = Sol.SolGlobal.gROWHEIGHTMIN
        Dim R As Rectangle = Screen.GetWorkingArea(Me.Location)
        ' Limits a column to 90% of the screen's working width that is left beside the edit grid.
        Me.grdList.ColWidthMax = CInt((R.Width - Me.grdEdit.Width) * 0.9) '화면에 걸리지 않도록!!
        Me.grdList.BackColorFixed = Color.Gold
    End Sub


    '문자열을 분리한다
    Private Shared Function GetParseStrings(ByVal Text As String) As String()
        SetSplitter()
        Dim ReturnValue As String()
        Dim Tokens As New List(Of String)
        Dim Index As Integer = -1
        Dim Buffer As New System.Text.StringBuilder
        For Each C As Char In Text
            Index += 1
            If _SplitterDict.ContainsKey(C) Then
                If Buffer.Length > 0 Then
                    Tokens.Add(Buffer.ToString)
                    Buffer.Length = 0
                End If
                Tokens.Add(C)
            Else
                Buffer.Append(C)
            End If
        Next
        If Buffer.Length > 0 Then
            Tokens.Add(Buffer.ToString)
        End If
        If Tokens.Count = 0 Then
            ReturnValue = Nothing
        Else
            Dim S(Tokens.Count - 1) As String
            Tokens.CopyTo(S)
            ReturnValue = S
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Builds the lookup only once. Later changes to _Splitters are not reflected in it.
    ''' </summary>
    Private Shared Sub SetSplitter()
        If _SplitterDict Is Nothing Then
            _SplitterDict = New Dictionary(Of Char, Boolean)
            For Each C As Char In _Splitters
                _SplitterDict.Add(C, True)
            Next
        End If
    End Sub

    Private Sub grdEdit_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEdit.AfterEdit
        Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = sender
        ' A blank replacement is rejected and the previous cell text is restored.
        If g.Text.Trim.Length = 0 Then
            g.Text = Me._BeforeText
            Exit Sub
        End If
        '값 변경!
        Dim rowStart As Integer = Me.grdList.FixedRows
        Dim colStart As Integer = Me.grdList.FixedRows
        Dim rowMax As Integer = Me.grdList.Rows - 1
        Dim colMax As Integer = Me.grdList.Cols - 1
        Dim ReplaceString As String = g.Text
        Dim IsReplaced As Boolean
        Dim IsFirst As Boolean = True
        ' Applies the same replacement to every selected row of the token grid. Each row uses its
        ' own find token from column 1.
        For ItemSel As Integer = 0 To g.SelectedRows - 1
            Dim R As Integer = g.SelectedRow(ItemSel)
            g.TextMatrix(R, e.Col) = ReplaceString

            '값 변경!
            Dim FindString As String = g.TextMatrix(R, 1)
            ' Scans every list cell that has a text index. Each cell whose text actually changed
            ' is redrawn from the rebuilt token string.
            For RowIndex As Integer = rowStart To rowMax
                For ColIndex As Integer = colStart To colMax
                    If Me.grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowIndex, ColIndex) Is Nothing = False Then
                        Dim TextIndex As Integer = Me.grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowIndex, ColIndex)
                        Dim TextForReplace As _TextForReplace = Me._TextList(TextIndex)

                        Dim ReplacedCount As Integer = TextForReplace.Replace(FindString, ReplaceString)
                        If ReplacedCount Then
                            Me.grdList.TextMatrix(RowIndex, ColIndex) = TextForReplace.GetReplacedTextString()
                            IsReplaced = True
                            ' Selects the first changed cell and shows it in the formula box.
                            ' Later matches leave the selection alone.
                            If IsFirst Then
                                IsFirst = False
                                Me.grdList.Select(RowIndex, ColIndex)
                                Me.SetFormulaValue()
                            End If
                        End If
                    End If
                Next
            Next
        Next
        ' Column widths are refitted only when some text changed.
        If IsReplaced Then
            Me.grdList.AutoSizeCols(0, Me.grdList.Cols - 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Stores the text before editing so AfterEdit can restore it when the edit is left blank.
    ''' </summary>
    Private Sub grdEdit_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdEdit.BeforeEdit
        Me._BeforeText = CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic).Text
    End Sub

#End Region
End Class
End Namespace
