' Shows a dialog that evaluates a typed formula into a rounded value and writes either that value
' or the formula text as a single DBText at TextPosition in the active drawing's current space.
' Changing the formula, the decimal count or the rounding mode recomputes txtValue through Calc,
' but only once construction has finished. Shown restores the last inputs from the "RALVIVAN"
' registry section for this form, and closing stores them again. TextPosition, CurrentLayer and
' CommandDescription are only read here, so they must be assigned before the form is shown. F4 and
' F5 or the two buttons run Apply, and a successful Apply closes the form.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin
Imports cytalia.Common
Imports AdFormF = cytalia.Common.Windows.Form
Imports CmFormF = cytalia.Common.Windows.Form

Namespace Sol
Public Class frmWriteText
    ' @ Define
    ' -------------------------------------------------------
    Private Enum ApplyKind
        ''' <summary>
        ''' Apply writes the rounded result from txtValue.
        ''' </summary>
        Value
        ''' <summary>
        ''' Apply writes the formula text itself.
        ''' </summary>
        Formula
    End Enum

    ' @ Const
    ' -------------------------------------------------------
    Private Const ERRMSG_NOTVALUE As String = "값이 없습니다"
    Private Const ERRMSG_NOTFORMULA As String = "수식이 없습니다"
    Private Const ERRMSG_NOTHEIGHTVALUE As String = "문자 높이는 Double형 숫자만 가능"

    ''' <summary>
    ''' Registry value names stored under the "RALVIVAN" application section, with the form's Name
    ''' as the section key.
    ''' </summary>
    Private Const RegName_Value As String = "Value"
    Private Const RegName_Formula As String = "Formula"
    Private Const RegName_Dec As String = "Dec"
    Private Const RegName_Dec_Default As String = "3"
    Private Const RegName_FontHeight As String = "FontHeight"
    Private Const RegName_FontHeight_Default As String = "200"
    Private Const RegName_DecKind As String = "DecKind"
    Private Const RegName_DecKind_Default As String = "0"

    ' @ Property
    ' ------------------------------------------------------------------------------
    Property TextPosition As Point3d
    ''' <summary>
    ''' Used as the command label when Apply reports an exception to the editor.
    ''' </summary>
    Property CommandDescription As String
    ''' <summary>
    ''' Used only in the window caption, which LoadOption extends with this layer name.
    ''' </summary>
    Property CurrentLayer As String

    Property Formula As String
        Get
            Return _Formula
        End Get
        Set(ByVal value As String)
            _Formula = value

            ' Setting the box raises TextChanged, so after construction this also recomputes
            ' txtValue.
            Me.txtFormula.Text = _Formula

        End Set
    End Property
    ''' <summary>
    ''' Guards the change handlers so Calc does not run while InitializeComponent and Init fill the
    ''' controls, for example when Init sets cboDec.Text.
    ''' </summary>
    Dim _FormCreated As Boolean ' 폼이 생성되었나..
    Dim _Formula As String

    ' @ Constructor
    ' ------------------------------------------------------------------------------
    Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        AdFormF.LoadFormSizeFixedToolWindow(Me)
        CmFormF.EnsureVisible(Me)
        Init()

        ' Set last so that only user or later programmatic changes trigger Calc.
        _FormCreated = True

    End Sub
    Private Sub Init()

        Dim i As Integer
        ' Offers 0 through 10 decimal places.
        For i = 0 To 10
            cboDec.Items.Add(i.ToString())
        Next
        cboDec.Text = "3"

    End Sub
    Private Sub frmWriteText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close path (buttons, F4/F5, or the window close), so the inputs are always
        ' saved.
        SaveOption()
        AdFormF.SaveFormSizeFixedToolWindow(Me)

    End Sub

    Private Sub frmWriteText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F4 Then
            If Apply(ApplyKind.Value) Then Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            If Apply(ApplyKind.Formula) Then Me.Close()
        End If

    End Sub
    Private Sub frmWriteText_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' _FormCreated is already True here, so a restored formula that differs from the current
        ' text recomputes txtValue and replaces the restored value.
        LoadOption()

        Me.txtFormula.Focus()
        ' Puts the caret at the end with nothing selected, so typing continues the formula.
        Me.txtFormula.SelectionStart = Me.txtFormula.TextLength
        Me.txtFormula.SelectionLength = 0 '선령해제

    End Sub

    Private Sub btnApplyValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyValue.Click
        If Apply(ApplyKind.Value) Then Me.Close()
    End Sub
    Private Sub btnApplyFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyFormula.Click
        If Apply(ApplyKind.Formula) Then Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadOption()

        Me.Text = Me.Text & " (레이어: " & CurrentLayer & ")"

        With Me
            ' GetSetting returns an empty string when no value is stored yet.
            .txtValue.Text = GetSetting("RALVIVAN", Me.Name, RegName_Value)
            .txtFormula.Text = GetSetting("RALVIVAN", Me.Name, RegName_Formula)

            .cboDec.Text = GetSetting("RALVIVAN", Me.Name, RegName_Dec, "3")

            ' The numbers 0, 1 and 2 must match what GetDecKind returns for each RoundMode,
            ' because SaveOption stores that number; any other stored number leaves the radio
            ' buttons as designed.
            Select Case CInt(GetSetting("RALVIVAN", Me.Name, RegName_DecKind, "0"))
                Case 0
                    .optDecDown.Checked = True
                Case 1
                    .optDecRound.Checked = True
                Case 2
                    .optDecUp.Checked = True
            End Select

            .txtFontHeight.Text = GetSetting("RALVIVAN", Me.Name, RegName_FontHeight, RegName_FontHeight_Default)

        End With

    End Sub
    Private Sub SaveOption()

        Dim DecKind As Integer

        With Me

            ' Each input is written back under the same value names that LoadOption reads.
            SaveSetting("RALVIVAN", .Name, RegName_Value, .txtValue.Text)
            SaveSetting("RALVIVAN", .Name, RegName_Formula, .txtFormula.Text)

            SaveSetting("RALVIVAN", .Name, RegName_Dec, .cboDec.Text)

            DecKind = GetDecKind()
            SaveSetting("RALVIVAN", .Name, RegName_DecKind, DecKind.ToString)

            SaveSetting("RALVIVAN", .Name, RegName_FontHeight, .txtFontHeight.Text.ToString)

        End With

    End Sub
    ''' <summary>
    ''' Maps the checked radio button to a MathF.RoundMode value; if neither of the first two is
    ''' checked, round-up is used.
    ''' </summary>
    Private Function GetDecKind() As Integer

        Dim DecKind As Integer

        If optDecDown.Checked Then
            DecKind = MathF.RoundMode.RoundDown
        ElseIf optDecRound.Checked Then
            DecKind = MathF.RoundMode.Normal
        Else
            DecKind = MathF.RoundMode.RoundUp
        End If

        Return DecKind

    End Function

    Private Sub txtFormula_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFormula.TextChanged
        If _FormCreated Then Calc()
    End Sub
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.Enter
        CmFormF.SelectAllForTextBox(Me, sender)
    End Sub
    Private Sub cboDec_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDec.SelectedIndexChanged
        If _FormCreated Then Calc()
    End Sub

    Private Sub Calc()

        Dim DecKind As Integer
        DecKind = GetDecKind()

        ' Evaluates the formula with gCalc, then rounds it to the number of places in cboDec using
        ' the selected mode, and shows the result as text.
        txtValue.Text = MathF.Round(gCalc.Evaluate(txtFormula.Text), cboDec.Text, DecKind).ToString

    End Sub
    Private Sub optDec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDecDown.CheckedChanged, _
                                                                                                   optDecRound.CheckedChanged, _
                                                                                                   optDecUp.CheckedChanged
        ' Switching radio buttons raises CheckedChanged on both the unchecked and the checked
        ' button, so only the newly checked one triggers Calc, to avoid running it twice.
        If _FormCreated Then If CType(sender, RadioButton).Checked Then Calc() '체크 된 경우만

    End Sub

#Region " @ MyMethod "

    ' =====================================================================================================================
    ' 문자 쓰기 적용
    ' =====================================================================================================================
    Private Function Apply(ByVal Kind As ApplyKind) As Boolean

        ' [변수 선언]
        Dim TextString As String

        ' [사전 조건]
        Select Case Kind
            Case ApplyKind.Value
                ' Spaces are removed and the text is uppercased before the emptiness check, so
                ' input made only of blanks is rejected like empty input.
                TextString = txtValue.Text.Replace(" ", "").ToUpper
                If TextString.Length = 0 Then
                    System.Windows.Forms.MessageBox.Show(ERRMSG_NOTVALUE)
                    txtValue.Focus()
                    Return False
                End If
            Case ApplyKind.Formula
                TextString = txtFormula.Text.Replace(" ", "").ToUpper
                If TextString.Length = 0 Then
                    System.Windows.Forms.MessageBox.Show(ERRMSG_NOTFORMULA)
                    txtFormula.Focus()
                    Return False
                End If
            ' Any value other than the two enum members writes nothing.
            Case Else
                Return False
        End Select

        Dim FontHeight As Double
        ' The height is parsed with the current culture; for example, the default "200" yields a
        ' 200-unit text height.
        If Double.TryParse(Me.txtFontHeight.Text.Trim, FontHeight) = False Then
            System.Windows.Forms.MessageBox.Show(ERRMSG_NOTHEIGHTVALUE)
            Me.txtFontHeight.Focus()
            Return False
        End If

        ' [변수 설정]
        Dim acadDoc As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acadEd As Editor = acadDoc.Editor
        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = acadDoc.Database

        ' [코드]
        Using acadDoc.LockDocument()

            ' Start a transaction
            Using acTrans As Transaction = db.TransactionManager.StartTransaction()
                ' Any exception is reported and returns False, which keeps the dialog open; the
                ' transaction is disposed without Commit, so nothing is added.
                Try

                    ' Open the block table record for write
                    Dim acCurSpaceBlkTblRec = CType(acTrans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                    Dim Lays = CType(acTrans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)

                    ' Obtains the text style id from the helper, which is given this transaction
                    ' and the text style table.
                    Dim SolArialId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(acTrans, db.TextStyleTableId)

                    Dim acText = New DBText
                    acText.TextString = TextString
                    acText.Height = FontHeight
                    acText.Position = Me.TextPosition
                    Common.AutoCad.Version.SetTextStyleId(acText, SolArialId)
                    ' The entity must be appended to the space before AddNewlyCreatedDBObject
                    ' registers it with the transaction; Commit then persists both steps.
                    acCurSpaceBlkTblRec.AppendEntity(acText)

                    acTrans.AddNewlyCreatedDBObject(acText, True)

                    ' Save the new object to the database
                    acTrans.Commit()

                    ' Returning inside the Using blocks still disposes the transaction and
                    ' releases the document lock.
                    Return True
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(acadEd, Me.CommandDescription, ex)
                    Return False
                End Try
            End Using
        End Using

    End Function

#End Region

End Class
End Namespace
