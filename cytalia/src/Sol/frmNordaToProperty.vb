' Lets the user edit the layer, color index, thickness, entry and extended key/name/value rows
' shared by the entities described in a SolEntityProp. A placeholder item stands for values that
' differ across those entities. The constructor fills the combo boxes and the grid from the passed
' object. Save parses the controls into a new SolEntityProp, builds a dictionary of keys ticked
' for deletion, and closes with DialogResult OK. Closing by either button saves the window layout
' and the grid view settings under the SOLNETAPI registry section, keyed by the form's Name.
Imports cytalia.Common.Windows
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Windows
Namespace Sol
Public Class frmNordaToProperty

    Private Const _Name_Entry = "엔트리"

    Private Const _NordaToPropertyTitle = "솔 속성"

    Private Const _RegKeyViewDeleteField = "ViewDeleteField"
    Private Const _RegKeyGridColWidth = "ColWidth"

    ''' <summary>
    ''' Stays Nothing until Save is clicked, so callers should read SolProp only after an OK result.
    ''' </summary>
    Private _SolProp As SolEntityProp
    Public ReadOnly Property SolProp As SolEntityProp
        Get
            Return _SolProp
        End Get
    End Property


    ''' <summary>
    ''' Filled at Save with only the keys whose delete box is ticked, each mapped to True; unticked
    ''' keys are absent.
    ''' </summary>
    Private _SolPropDeleteKeyDict As Dictionary(Of String, Boolean)
    Public Property SolPropDeleteKeyDict() As Dictionary(Of String, Boolean)
        Set(value As Dictionary(Of String, Boolean))
            _SolPropDeleteKeyDict = value
        End Set
        Get
            Return _SolPropDeleteKeyDict
        End Get
    End Property

    Public Sub New(ByVal Prop As SolEntityProp)
        InitializeComponent()

        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)

        LoadFormSizeFixedToolWindow(Me)
        EnsureVisible(Me)

        ' Init must run before the item loops below so the placeholder is the first entry in each
        ' combo list. LoadConfig sets column widths and the delete column's visibility before
        ' SetGrid fills rows.
        Init()
        InitGrid()
        LoadConfig()

        If Prop.LayerName = "*다양함*" Then
            cboLayerName.Text = "*다양함*"
        Else
            cboLayerName.Text = Prop.LayerName
        End If

        ' -1 is the mixed-value sentinel for color index and thickness; btnSave turns the
        ' placeholder or empty text back into the same -1.
        If Prop.ColorIndex = -1 Then
            cboColorIndex.Text = "*다양함*"
        Else
            cboColorIndex.Text = Prop.ColorIndex
        End If

        If Prop.Thickness = -1 Then
            cboThickness.Text = "*다양함*"
        Else
            cboThickness.Text = Prop.Thickness
        End If

        If Prop.Entry = "*다양함*" Then
            cboEntry.Text = "*다양함*"
        Else
            cboEntry.Text = Prop.Entry
        End If

        ' A Nothing list leaves only the placeholder item in that combo box.
        If Not Prop.LayerNames Is Nothing Then
            For Each LayerName As String In Prop.LayerNames
                cboLayerName.Items.Add(LayerName)
            Next
        End If
        If Not Prop.ColorIndices Is Nothing Then
            For Each ColorIndex As Integer In Prop.ColorIndices
                cboColorIndex.Items.Add(ColorIndex)
            Next
        End If
        If Not Prop.Thicknesses Is Nothing Then
            For Each Thickness As Double In Prop.Thicknesses
                cboThickness.Items.Add(Thickness)
            Next
        End If
        If Not Prop.Entries Is Nothing Then
            For Each Entry As String In Prop.Entries
                cboEntry.Items.Add(Entry)
            Next
        End If

        SetGrid(Prop)
        Me.Text = _NordaToPropertyTitle & ": " & Prop.TypeName
    End Sub

    Private Sub Init()
        cboLayerName.Items.Add("*다양함*")
        cboColorIndex.Items.Add("*다양함*")
        cboThickness.Items.Add("*다양함*")
        cboEntry.Items.Add("*다양함*")
    End Sub

    Private Sub InitGrid()
        ' Column layout is 0 key (fixed), 1 delete flag, 2 name, 3 value; GetGrid,
        ' GetDeleteKeyDict and IsThereKey read cells by these indexes.
        grdPropExt.Cols = 4
        grdPropExt.FixedCols = 1
        grdPropExt.Rows = 1
        grdPropExt.FixedRows = 1
        grdPropExt.ExtendLastCol = True
        grdPropExt.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow

        grdPropExt.TextMatrix(0, 0) = "변수"
        grdPropExt.TextMatrix(0, 1) = "삭제"
        grdPropExt.TextMatrix(0, 2) = "명칭"
        grdPropExt.TextMatrix(0, 3) = "값"

        ' In C1FlexGrid a list starting with "|" gives an editable combo, so users may type names
        ' or values not in the list.
        grdPropExt.ColComboList(2) = "|*다양함*"
        grdPropExt.ColComboList(3) = "|*다양함*"
        ' Boolean data type shows column 1 as check boxes; its cell text is parsed back with
        ' Boolean.Parse in GetDeleteKeyDict.
        grdPropExt.ColDataType(1) = GetType(Boolean)

        grdPropExt.FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdPropExt.FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdPropExt.FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdPropExt.FixedAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
    End Sub

    Private Sub SetGrid(ByVal Prop As SolEntityProp)
        ' Drawing is suspended while rows are filled; the Finally block restores it even when the
        ' Exit Sub below leaves early.
        grdPropExt.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Try

            If Prop.KeyValueDict Is Nothing Then
                Exit Sub
            End If

            ' Rows are sized once, e.g. 3 entries plus 1 fixed row gives 4 rows, filled as rows 1
            ' to 3 in the dictionary's value order.
            grdPropExt.Rows = Prop.KeyValueDict.Count + grdPropExt.FixedRows

            Dim Row As Integer = grdPropExt.FixedRows - 1
            For Each KeyValue As ExtDict.KeyValue In Prop.KeyValueDict.Values
                Row += 1
                grdPropExt.TextMatrix(Row, 0) = KeyValue.Key
                grdPropExt.TextMatrix(Row, 1) = False
                grdPropExt.TextMatrix(Row, 2) = KeyValue.Name
                grdPropExt.TextMatrix(Row, 3) = KeyValue.Value
            Next

            ' With KeyNames {"A","B"} the list becomes "|*다양함*|A|B", keeping the placeholder
            ' first.
            If Not Prop.KeyNames Is Nothing Then
                Dim KeyNamesItems As New System.Text.StringBuilder
                KeyNamesItems.Append("|")
                KeyNamesItems.Append("*다양함*")
                For Each KeyName As String In Prop.KeyNames
                    KeyNamesItems.Append("|")
                    KeyNamesItems.Append(KeyName)
                Next
                grdPropExt.ColComboList(2) = KeyNamesItems.ToString
            End If

            If Not Prop.KeyValues Is Nothing Then
                Dim KeyValuesItems As New System.Text.StringBuilder
                KeyValuesItems.Append("|")
                KeyValuesItems.Append("*다양함*")
                For Each KeyValue As String In Prop.KeyValues
                    KeyValuesItems.Append("|")
                    KeyValuesItems.Append(KeyValue)
                Next
                grdPropExt.ColComboList(3) = KeyValuesItems.ToString
            End If
        Catch ex As Exception
            ' Errors are shown rather than propagated, so the constructor still completes with
            ' whatever rows were filled.
            MessageBox.Show(ex.Message, "LoadGrid")
        Finally
            ResizeGridAuto()
            grdPropExt.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End Try
    End Sub

    Private Function GetGrid() As Dictionary(Of String, ExtDict.KeyValue)
        Dim KeyValueDict As New Dictionary(Of String, ExtDict.KeyValue)
        ' With one fixed row this runs from row 1 to the last row. Dictionary.Add throws
        ' ArgumentException if two rows share a key. The constructor takes key, value, name in
        ' that order.
        For I As Integer = grdPropExt.FixedRows To grdPropExt.Rows - grdPropExt.FixedRows
            Dim Key As String = grdPropExt.TextMatrix(I, 0)
            Dim Name As String = grdPropExt.TextMatrix(I, 2)
            Dim Value As String = grdPropExt.TextMatrix(I, 3)
            KeyValueDict.Add(Key, New ExtDict.KeyValue(Key, Value, Name))
        Next
        Return KeyValueDict
    End Function

    Private Function GetDeleteKeyDict() As Dictionary(Of String, Boolean)
        Dim DeleteKeyDict As New Dictionary(Of String, Boolean)
        For I As Integer = grdPropExt.FixedRows To grdPropExt.Rows - grdPropExt.FixedRows
            ' Cells hold "True" or "False" from SetGrid, AddItem or the check box; any other text
            ' makes Boolean.Parse throw.
            Dim Delete As Boolean = Boolean.Parse(grdPropExt.TextMatrix(I, 1))
            If Delete = True Then
                Dim Key As String = grdPropExt.TextMatrix(I, 0)
                DeleteKeyDict.Add(grdPropExt.TextMatrix(I, 0), True)
            End If
        Next
        Return DeleteKeyDict
    End Function

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim LayerName As String
        ' An empty layer name or entry is kept as an empty string, unlike color index and
        ' thickness, which map empty text to -1.
        Dim TextLayerName As String = cboLayerName.Text.Trim
        If TextLayerName = "*다양함*" Then
            LayerName = "*다양함*"
        Else
            LayerName = TextLayerName
        End If

        Dim ColorIndex As Integer
        Dim TextColorIndex As String = cboColorIndex.Text.Trim
        If TextColorIndex = "*다양함*" OrElse TextColorIndex.Length = 0 Then
            ColorIndex = -1
        Else
            ' The text must be the placeholder, empty or a valid Integer. Other text throws
            ' FormatException out of this handler.
            ColorIndex = Integer.Parse(TextColorIndex)
        End If

        Dim Thickness As Double
        Dim TextThickness As String = cboThickness.Text.Trim
        If TextThickness = "*다양함*" OrElse TextThickness.Length = 0 Then
            Thickness = -1
        Else
            ' Double.Parse uses the current culture, so the decimal separator must match it;
            ' non-numeric text throws FormatException.
            Thickness = Double.Parse(TextThickness)
        End If

        Dim Entry As String
        Dim TextEntry As String = cboEntry.Text.Trim
        If TextEntry = "*다양함*" Then
            Entry = "*다양함*"
        Else
            Entry = TextEntry
        End If

        ' GetGrid is called here without parentheses; its dictionary becomes the extended
        ' properties of the new object.
        _SolProp = New SolEntityProp(LayerName, ColorIndex, Thickness, Entry, GetGrid)
        SolPropDeleteKeyDict = GetDeleteKeyDict()

        ' Setting DialogResult before Close lets a caller using ShowDialog tell Save from Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' While False, FormClosing saves the window layout through SaveFormSizeFixedToolWindow.
    ''' </summary>
    Private _IsMoveForm As Boolean

    Private Sub frmNordaToProperty_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _IsMoveForm = False Then
            SaveFormSizeFixedToolWindow(Me)
        End If

        ' Runs on every close, Save or Cancel, so column widths and the delete column setting
        ' persist either way.
        SaveConfig()
    End Sub

    ''' <summary>
    ''' Selecting all text on focus makes the first keystroke replace the whole value.
    ''' </summary>
    Private Sub cbo_GotFocus(sender As System.Object, e As System.EventArgs) Handles cboThickness.GotFocus, cboColorIndex.GotFocus
        Dim Box As ComboBox = sender
        Box.SelectionStart = 0
        Box.SelectionLength = Box.Text.Length
    End Sub

    Private Sub cbo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboColorIndex.KeyPress, cboThickness.KeyPress
        ' Handled True discards the key; only typed characters are filtered, not pasted text.
        e.Handled = IsNumericKeyChar(e.KeyChar) = False
    End Sub

    Private Sub mnuPropAdd_Click(sender As System.Object, e As System.EventArgs) Handles mnuPropAdd.Click
        Dim PropKeyText As String
        ' Re-prompts until the key is new; blank input, which InputBox also returns on Cancel,
        ' exits without adding a row.
        While True
            PropKeyText = InputBox("변수를 입력하세요", "변수 추가")
            If PropKeyText.Trim.Length = 0 Then
                Exit Sub
            End If
            ' Keys are trimmed and upper-cased, so "abc" is checked and added as "ABC".
            PropKeyText = PropKeyText.Trim.ToUpper
            If IsThereKey(PropKeyText) = False Then
                Exit While
            End If
            MessageBox.Show("'" & PropKeyText & "' 변수가 이미 존재합니다", "변수 중복", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End While
        ' Tab-separated fields fill the four columns: key, unticked delete flag, empty name, empty
        ' value.
        grdPropExt.AddItem(PropKeyText & vbTab & False & vbTab & String.Empty & vbTab & String.Empty)
    End Sub

    Private Function IsThereKey(ByVal Key As String) As Boolean
        For I As Integer = grdPropExt.FixedRows To grdPropExt.Rows - grdPropExt.FixedRows
            If grdPropExt.TextMatrix(I, 0) = Key Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub grdPropExt_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPropExt.AfterEdit
        ResizeGridAuto()
    End Sub

    Private Sub mnuView_DeleteField_Click(sender As Object, e As EventArgs) Handles mnuView_DeleteField.Click
        ViewDeleteFieldClick()
    End Sub

    Private Sub ViewDeleteFieldClick()
        ' The delete column is hidden while the menu item is unchecked; when shown it is
        ' auto-sized with a scaled padding of 3.
        grdPropExt.ColHidden(1) = Not mnuView_DeleteField.Checked
        If grdPropExt.ColHidden(1) = False Then
            grdPropExt.AutoSizeCols(1, 1, ConvertDpi(3))
        End If
    End Sub

    Private Sub LoadConfig()
        ' The stored value "1" means show the delete column; the default "0" hides it.
        mnuView_DeleteField.Checked = GetSetting("SOLNETAPI", Name, _RegKeyViewDeleteField, "0") = "1"
        ViewDeleteFieldClick()

        ' Widths are stored in unscaled units: defaults 26, 26 and 70 are scaled and unscaled
        ' here, and ConvertDpi scales them on load.
        Dim DefaultColWidth = InvertDpi(ConvertDpi(26)) & "|" & InvertDpi(ConvertDpi(26)) & "|" & InvertDpi(ConvertDpi(70))
        ' The stored string must split into at least three integer parts, or the indexing or CInt
        ' below throws.
        Dim ColWidth = GetSetting("SOLNETAPI", Name, _RegKeyGridColWidth, DefaultColWidth).Split("|")

        grdPropExt.ColWidth(0) = ConvertDpi(CInt(ColWidth(0)))
        grdPropExt.ColWidth(1) = ConvertDpi(CInt(ColWidth(1)))
        grdPropExt.ColWidth(2) = ConvertDpi(CInt(ColWidth(2)))
        ' Column 3 gets a minimal width because ExtendLastCol stretches it to fill the remaining
        ' grid width.
        grdPropExt.ColWidth(3) = 1
    End Sub

    Private Sub SaveConfig()
        SaveSetting("SOLNETAPI", Name, _RegKeyViewDeleteField, If(mnuView_DeleteField.Checked = True, "1", "0"))

        ' Widths are unscaled before saving so they reload at the right size under a different DPI
        ' setting.
        Dim ColWidth0 As Integer = InvertDpi(grdPropExt.ColWidth(0))
        Dim ColWidth1 As Integer = InvertDpi(grdPropExt.ColWidth(1))
        Dim ColWidth2 As Integer = InvertDpi(grdPropExt.ColWidth(2))
        Dim ColWidthStr As String = ColWidth0 & "|" & ColWidth1 & "|" & ColWidth2
        SaveSetting("SOLNETAPI", Name, _RegKeyGridColWidth, ColWidthStr)
    End Sub

    Private Sub ResizeGridAuto()
    End Sub

End Class
End Namespace
