' Runs a dialog where the user picks one of five box patterns, types dimensions into a grid and
' gets back an array of CAD bounding boxes placed at a given point. Each pattern has a radio
' button showing an icon drawn by a Box, a preview painted by the same Box, and its own grid
' layout. Rows are worked out from top to bottom: a row's value comes either from the user's input
' or from a formula that uses rows above it. The selected pattern is stored under SOLNETAPI
' settings whenever the form closes, and the grid inputs are stored per pattern only when Draw is
' pressed.
Imports cytalia.Admin.AutoCad.AutoDraw
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.MathF
Imports cytalia.Common.Windows.Dpi

Namespace Sol
Public Class frmBoxDrawPattern
    ''' <summary>
    ''' Filled only by the Draw button; after Cancel it keeps whatever value it had before the
    ''' dialog opened.
    ''' </summary>
    Public Property CadBoxs() As Admin.AutoCad.BoundingBox2D()
        Get
            Return _CadBoxs
        End Get
        Set(ByVal value As Admin.AutoCad.BoundingBox2D())
            _CadBoxs = value
        End Set
    End Property
    Private _CadBoxs() As Admin.AutoCad.BoundingBox2D

    ''' <summary>
    ''' Passed unchanged to GetCadBoxs as the placement point, so the caller must set it before Draw
    ''' is pressed.
    ''' </summary>
    Public Property CadPoint() As yaong.Drawing.Point2D
        Get
            Return _CadPoint
        End Get
        Set(ByVal value As yaong.Drawing.Point2D)
            _CadPoint = value
        End Set
    End Property
    Private _CadPoint As yaong.Drawing.Point2D

    Private Const _RegKeyDrawType As String = "DrawType"

    Private _BoxDraw As Box
    ''' <summary>
    ''' Stays False until Init finishes, so paint and radio events raised during setup do nothing.
    ''' </summary>
    Private _Ready As Boolean
    Private _IconSize As Integer = ConvertDpi(54)
    Private _IconBackColor As Color = Color.Black
    ''' <summary>
    ''' The grid's fixed-cell colour, also given to input cells that must not be edited; StartEdit
    ''' cancels edits on any cell with this colour.
    ''' </summary>
    Private _FixedColor As Color
    ''' <summary>
    ''' Selected pattern, 1 to 5; any other value makes every Select Case on it do nothing.
    ''' </summary>
    Private _Index As Integer

    Public Sub New()
        InitializeComponent()
        Init()
    End Sub

    Private Sub Init()
        ' Must exist before the icons below, because GetImageType draws through it.
        _BoxDraw = New Box
        optType1.Image = GetImageType(1)
        optType2.Image = GetImageType(2)
        optType3.Image = GetImageType(3)
        optType4.Image = GetImageType(4)
        optType5.Image = GetImageType(5)

        ' Read before any cell is recoloured, so it holds the grid's own fixed colour.
        _FixedColor = grdValue.BackColorFixed
        InitGrid()
        ' Checking a radio button here raises CheckedChanged, but _Ready is still False, so the
        ' grid is built by the explicit psGridSet call below.
        LoadConfig()

        picView.BackColor = Color.Black

        _Ready = True

        psGridSet()
    End Sub

    Private Sub InitGrid()
        With grdValue
            .Clear()
            ' Column 0 holds the variable name, 1 the computed value, 2 the formula and 3 the user
            ' input, which is the only editable column.
            .Cols = 4
            .FixedCols = 3
            .TextMatrix(0, 0) = "변수"
            .TextMatrix(0, 1) = "값"
            .TextMatrix(0, 2) = "수식"
            .TextMatrix(0, 3) = "입력"

            .ColWidth(0) = ConvertDpi(30)
            .ColWidth(1) = ConvertDpi(60)
            .ColWidth(2) = ConvertDpi(40)
            .ColWidth(3) = ConvertDpi(1)

            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter

            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = AlignmentSettings.flexAlignRightCenter
            .ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(3) = AlignmentSettings.flexAlignLeftCenter
        End With
    End Sub

    Private Sub frmBoxDrawPattern_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveConfig()
    End Sub

    Private Sub btnDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDraw.Click
        CadBoxs = GetBoxs()

        SaveInputData()

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub picView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picView.Paint
        If _Ready Then
            psDrawBoxPaintEvent(e.Graphics)
        End If
    End Sub

    Private Sub psDrawBoxPaintEvent(ByVal g As Graphics)
        Dim iSize As Integer = ConvertDpi(54)
        Dim aPoint As Point = New Point(iSize, iSize)

        Select Case _Index
            Case 1 : _BoxDraw.DrawView1(g, aPoint)
            Case 2 : _BoxDraw.DrawView2(g, aPoint)
            Case 3 : _BoxDraw.DrawView3(g, aPoint)
            Case 4 : _BoxDraw.DrawView4(g, aPoint)
            Case 5 : _BoxDraw.DrawView5(g, aPoint)
        End Select
    End Sub

    ''' <summary>
    ''' Order matters: the layout must exist before saved inputs are loaded into column 3, and
    ''' CalcVar needs both.
    ''' </summary>
    Private Sub psGridSet()
        InitGrid()

        Select Case _Index
            Case 1 : psGridSet1()
            Case 2 : psGridSet2()
            Case 3 : psGridSet3()
            Case 4 : psGridSet4()
            Case 5 : psGridSet5()
        End Select

        LoadInputData()

        CalcVar()
    End Sub

    Private Sub psGridSet1()
        With grdValue
            .Rows = 4
            .TextMatrix(1, 0) = "A"
            .TextMatrix(2, 0) = "B"
            .TextMatrix(3, 0) = "C"
        End With
    End Sub

    Private Sub psGridSet2()
        With grdValue
            .Rows = 12
            .TextMatrix(1, 0) = "A"

            .TextMatrix(2, 0) = "B"
            ' The % sign stands for the row's input read as a percentage, e.g. A = 200 and input
            ' 10 give "200 * 0.1" = 20.
            .TextMatrix(2, 2) = "A * %"

            .TextMatrix(3, 0) = "C"
            .TextMatrix(3, 2) = "A * %"

            .TextMatrix(4, 0) = "D"
            .TextMatrix(4, 2) = "A * %"

            .TextMatrix(5, 0) = "E"

            .TextMatrix(6, 0) = "F"
            .TextMatrix(6, 2) = "A * %"


            .TextMatrix(7, 0) = "G"
            .TextMatrix(8, 0) = "H"
            .TextMatrix(9, 0) = "I"
            ' Brackets mark optional rows, which may stay at zero without disabling Draw.
            .TextMatrix(10, 0) = "[J]"
            .TextMatrix(11, 0) = "[K]"
        End With
    End Sub

    Private Sub psGridSet3()
        With grdValue
            .Rows = 6
            .TextMatrix(1, 0) = "A"

            .TextMatrix(2, 0) = "B"

            .TextMatrix(3, 0) = "C"
            .TextMatrix(3, 2) = "A / 4"
            ' Rows computed from other rows get a fixed-coloured input cell, so they can only take
            ' their value from the formula.
            .Cell(CellPropertySettings.flexcpBackColor, 3, 3) = _FixedColor

            .TextMatrix(4, 0) = "D"
            .TextMatrix(4, 2) = "A / 2"
            .Cell(CellPropertySettings.flexcpBackColor, 4, 3) = _FixedColor

            .TextMatrix(5, 0) = "E"
            .TextMatrix(5, 2) = "B - A"
            .Cell(CellPropertySettings.flexcpBackColor, 5, 3) = _FixedColor
        End With
    End Sub

    Private Sub psGridSet4()
        With grdValue
            .Rows = 4
            .TextMatrix(1, 0) = "A"

            .TextMatrix(2, 0) = "B"

            .TextMatrix(3, 0) = "C"
            .TextMatrix(3, 2) = "A / 4"
            .Cell(CellPropertySettings.flexcpBackColor, 3, 3) = _FixedColor
        End With
    End Sub

    Private Sub psGridSet5()
        With grdValue
            .Rows = 7
            .TextMatrix(1, 0) = "A"
            .TextMatrix(2, 0) = "B"
            .TextMatrix(3, 0) = "[C]"
            .TextMatrix(4, 0) = "[D]"
            .TextMatrix(5, 0) = "[E]"
            .TextMatrix(6, 0) = "[F]"
        End With
    End Sub

    Private Function GetBoxs() As Admin.AutoCad.BoundingBox2D()
        Dim lst As New List(Of Double)

        With grdValue
            ' Column 1 values are collected in row order, so GetCadBoxs receives A, B, C… by
            ' position; Val turns a blank value cell into 0.
            For i As Integer = .FixedRows To .Rows - .FixedRows
                lst.Add(Val(.TextMatrix(i, 1)))
            Next
        End With

        Return _BoxDraw.GetCadBoxs(_Index, CadPoint, lst.ToArray)
    End Function

    Private Function GetImageType(ByVal Index As Integer) As Image
        Dim iSize As Integer = ConvertDpi(2)
        Dim aPoint As Point = New Point(iSize, iSize)

        Dim img As Image
        ' The icon is drawn on a temporary bitmap and copied into a new Bitmap, so the temporary
        ' one can be disposed after the Graphics is released.
        Dim bmp As New Bitmap(_IconSize, _IconSize)
        Dim aPen As New Pen(Color.Black, 0)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(_IconBackColor)

            Select Case Index
                Case 1 : _BoxDraw.DrawIcon1(g, aPoint)
                Case 2 : _BoxDraw.DrawIcon2(g, aPoint)
                Case 3 : _BoxDraw.DrawIcon3(g, aPoint)
                Case 4 : _BoxDraw.DrawIcon4(g, aPoint)
                Case 5 : _BoxDraw.DrawIcon5(g, aPoint)
            End Select

            'set the bitmap as the new bitmap
            img = New Bitmap(bmp)
        End Using

        bmp.Dispose()
        aPen.Dispose()

        Return img
    End Function

    Private Sub optType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optType1.CheckedChanged, optType2.CheckedChanged, optType3.CheckedChanged, optType4.CheckedChanged, optType5.CheckedChanged
        ' Ignores the events raised by LoadConfig during Init.
        If _Ready = False Then Exit Sub

        With DirectCast(sender, RadioButton)
            ' CheckedChanged also fires for the button being unchecked; only the newly checked one
            ' changes the pattern.
            If .Checked Then
                picView.Invalidate()

                Select Case .Name
                    Case optType1.Name : _Index = 1
                    Case optType2.Name : _Index = 2
                    Case optType3.Name : _Index = 3
                    Case optType4.Name : _Index = 4
                    Case optType5.Name : _Index = 5
                End Select

                psGridSet()
            End If
        End With
    End Sub

    Private Sub grdValue_AfterEdit(ByVal sender As System.Object, ByVal e As RowColEventArgs) Handles grdValue.AfterEdit
        CalcVar()
    End Sub

    Private Sub grdValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdValue.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Clears the current cell and recomputes at once, because this path raises no
            ' AfterEdit.
            grdValue.Text = ""
            CalcVar()
        End If
    End Sub

    Private Sub grdValue_StartEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles grdValue.StartEdit
        If CType(grdValue.Cell(CellPropertySettings.flexcpBackColor, e.Row, e.Col), Color) = _FixedColor Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' A row without a formula takes its evaluated input. Otherwise % and the names of earlier rows
    ''' are replaced in the formula text before it is evaluated. Only rows above with a nonzero
    ''' value are in dic, so a formula that refers to a zero row keeps that letter unreplaced.
    ''' </summary>
    Private Sub CalcVar()
        Dim IsReady As Boolean = True
        Dim dic As New Dictionary(Of String, Double)

        With grdValue
            For i As Integer = .FixedRows To .Rows - 1
                Dim varName As String = .TextMatrix(i, 0)
                Dim varNormal As String = varName.Replace("[", "").Replace("]", "")
                Dim IsMinor As Boolean = varName.StartsWith("[")
                Dim varFormula As String = .TextMatrix(i, 2)
                Dim varText As Double = gCalc.Evaluate(.TextMatrix(i, 3))
                Dim varValue As Double

                If varFormula Is Nothing OrElse varFormula.Length = 0 Then
                    varValue = varText
                Else
                    ' % is substituted only for a positive input, e.g. 10 becomes 0.1.
                    If varText > 0 Then varFormula = varFormula.Replace("%", varText * 0.01)
                    For Each key2value As KeyValuePair(Of String, Double) In dic
                        ' Plain text replacement, which works because the names are single letters
                        ' that do not occur elsewhere in the formulas.
                        varFormula = varFormula.Replace(key2value.Key, key2value.Value)
                    Next
                    varValue = gCalc.Evaluate(varFormula)
                End If

                ' A zero result leaves the value cell blank and keeps the row out of dic.
                If varValue = 0 Then
                    .TextMatrix(i, 1) = String.Empty
                Else
                    varValue = Round(CDec(varValue), 3, RoundMode.RoundUp)
                    .TextMatrix(i, 1) = varValue
                    ' Add throws on a repeated key, so names must stay unique within a layout even
                    ' after brackets are stripped.
                    dic.Add(varNormal, varValue)
                End If

                ' Draw stays enabled only while every row without brackets has a positive value.
                If IsMinor = False AndAlso varValue <= 0 Then
                    IsReady = False
                End If
            Next
        End With

        btnDraw.Enabled = IsReady
    End Sub

    Private Sub LoadInputData()
        Dim pExt As String = _Index.ToString

        With grdValue
            For i As Integer = .FixedRows To .Rows - 1
                Dim varNormal As String = .TextMatrix(i, 0).Replace("[", "").Replace("]", "")

                ' Keys have the form "<pattern>|<name>", e.g. "2|B", so each pattern remembers its
                ' own inputs; names are stored without brackets and default to empty.
                .TextMatrix(i, 3) = GetSetting("SOLNETAPI", Me.Name, pExt & "|" & varNormal, "")
            Next
        End With
    End Sub

    Private Sub SaveInputData()
        Dim pExt As String = _Index.ToString

        With grdValue
            For i As Integer = .FixedRows To .Rows - 1
                Dim varNormal As String = .TextMatrix(i, 0).Replace("[", "").Replace("]", "")

                ' Appending "" turns a Nothing cell into an empty string before saving.
                SaveSetting("SOLNETAPI", Me.Name, pExt & "|" & varNormal, .TextMatrix(i, 3) & "")
            Next
        End With
    End Sub

    Private Sub LoadConfig()
        ' Defaults to pattern 1; a stored value outside 1 to 5 leaves every button unchecked.
        _Index = CInt(GetSetting("SOLNETAPI", Me.Name, _RegKeyDrawType, CStr(1)))

        Select Case _Index
            Case Is = 1 : optType1.Checked = True
            Case Is = 2 : optType2.Checked = True
            Case Is = 3 : optType3.Checked = True
            Case Is = 4 : optType4.Checked = True
            Case Is = 5 : optType5.Checked = True
        End Select
    End Sub

    Private Sub SaveConfig()
        ' Runs on every close, Cancel included, while the grid inputs are saved only by Draw.
        SaveSetting("SOLNETAPI", Me.Name, _RegKeyDrawType, _Index.ToString)
    End Sub

End Class
End Namespace
