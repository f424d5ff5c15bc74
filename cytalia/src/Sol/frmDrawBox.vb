' Draws a closed rectangular polyline in the current space of the active AutoCAD drawing from a
' width and height typed into a tool-window dialog. The caller sets DrawPoint and
' CommandDescription before showing it. On Shown the last lengths and formulas are read from
' per-user settings, and on closing they are written back. Editing a formula box recomputes its
' length box. OK validates both lengths and adds the rectangle, while Cancel only reports the
' cancellation.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.MathF
Imports cytalia.Common.Windows
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace Sol
Public Class frmDrawBox

    Public Property CommandDescription As String

    ''' <summary>
    ''' Top-left corner of the rectangle. Width extends toward +X and height toward -Y, and only X
    ''' and Y are used.
    ''' </summary>
    Public Property DrawPoint As Point3d

    Private Const _ERRMSG_NOTVALUE As String = "길이가 없습니다"

    Private Const RegName_HoriLength As String = "HoriLength"
    Private Const RegName_HoriLength_Default As String = "100"
    Private Const RegName_VertLength As String = "VertLength"
    Private Const RegName_VertLength_Default As String = "100"
    Private Const RegName_HoriFormula As String = "HoriFormula"
    Private Const RegName_VertFormula As String = "VertFormula"

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' FormLoad 이벤트 코드에 초기화 코드를 추가하세요.
        Common.Windows.Form.LoadFormSizeFixedToolWindow(Me)
        Call Common.Windows.Form.EnsureVisible(Me)
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel and the window's close button, so whatever the boxes
    ''' hold at that moment is saved, even text that would fail validation.
    ''' </summary>
    Private Sub frmConfigRoomInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call SaveOption()
        Call Common.Windows.Form.SaveFormSizeFixedToolWindow(Me)
    End Sub

    Private Sub frmConfigRoomInfo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call LoadOption()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' A False result keeps the dialog open so the user can correct the focused box. A drawing
        ' error is caught inside pfOk, which still returns True, so the dialog closes after
        ' reporting it.
        If pfOk() Then Me.Close()
    End Sub

    Private Function pfOk() As Boolean


        Dim oEd As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' 가로 길이
        Dim strHorizontalLength As String = txtHoriLength.Text.Replace(" ", "").ToUpper
        ' Spaces are stripped before Val reads the leading number, so "1 00" gives 100, "12mm"
        ' gives 12 and "abc" gives 0, which is rejected. A negative value passes and draws the
        ' side in the opposite direction.
        If strHorizontalLength.Length = 0 OrElse Val(strHorizontalLength) = 0 Then
            MessageBox.Show("가로 길이가 없습니다")
            txtHoriLength.Focus()
            Return False
        End If

        ' 세로 길이
        Dim strVerticalLength As String = txtVertLength.Text.Replace(" ", "").ToUpper
        If strVerticalLength.Length = 0 OrElse Val(strVerticalLength) = 0 Then
            MessageBox.Show("세로 길이가 없습니다")
            txtVertLength.Focus()
            Return False
        End If

        ' When the dialog is modeless, a trailing line feed is added so the command-line message
        ' ends on its own line.
        Dim strAddMsg As String = If(Me.Modal, String.Empty, ControlChars.Lf)


        ' Extract the numeric values using Val
        strHorizontalLength = Val(strHorizontalLength)
        strVerticalLength = Val(strVerticalLength)

        ' The document must be locked because the form can write to the database outside a command
        ' context.
        Using oEd.Document.LockDocument

            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = oEd.Document.Database

            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Try
                    Dim bt As BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    Dim lt As LayerTable = DirectCast(tr.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)
                    ' Makes sure the layer exists, with colour 255, before the polyline is placed
                    ' on it.
                    Layer.CreateLayer(tr, db, lt, "!임시텍스트", 255)

                    Dim ptStart As Point3d = Me.DrawPoint()

                    Dim pl As New Polyline()
                    With pl
                        .SetDatabaseDefaults()

                        ' Example: start (10,20) with width 100 and height 50 gives vertices
                        ' (10,20), (110,20), (110,-30) and (10,-30), and Closed adds the fourth
                        ' side.
                        .AddVertexAt(0, New Point2d(ptStart.X, ptStart.Y), 0, 0, 0)
                        .AddVertexAt(1, New Point2d(ptStart.X + strHorizontalLength, ptStart.Y), 0, 0, 0)
                        .AddVertexAt(2, New Point2d(ptStart.X + strHorizontalLength, ptStart.Y - strVerticalLength), 0, 0, 0)
                        .AddVertexAt(3, New Point2d(ptStart.X, ptStart.Y - strVerticalLength), 0, 0, 0)

                        .Layer = "!임시텍스트"
                        .Closed = True
                    End With

                    bt.AppendEntity(pl)
                    tr.AddNewlyCreatedDBObject(pl, True)

                    tr.Commit()
                    Call oEd.WriteMessage(ControlChars.Lf & Me.CommandDescription & " 완료!" & strAddMsg)

                Catch ex As Exception
                    Call oEd.WriteMessage(ControlChars.Lf & Me.CommandDescription & " 오류! " & ex.Message & strAddMsg)
                End Try
            End Using

        End Using


        Return True
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Core.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(ControlChars.Lf & Me.CommandDescription & " 취소")
        Me.Close()
    End Sub

    Private Sub LoadOption()

        ' Values are stored under "SOLNETAPI", in a section named after the form. Lengths default
        ' to 100 and formulas to empty.
        txtHoriLength.Text = GetSetting("SOLNETAPI", Me.Name, RegName_HoriLength, RegName_HoriLength_Default)
        txtVertLength.Text = GetSetting("SOLNETAPI", Me.Name, RegName_VertLength, RegName_VertLength_Default)
        ' Setting a formula fires its TextChanged handler, so a saved formula replaces the length
        ' that was just loaded.
        txtHoriFormula.Text = GetSetting("SOLNETAPI", Me.Name, RegName_HoriFormula, String.Empty)
        txtVertFormula.Text = GetSetting("SOLNETAPI", Me.Name, RegName_VertFormula, String.Empty)

    End Sub

    Private Sub SaveOption()

        SaveSetting("SOLNETAPI", Me.Name, RegName_HoriLength, txtHoriLength.Text)
        SaveSetting("SOLNETAPI", Me.Name, RegName_VertLength, txtVertLength.Text)
        SaveSetting("SOLNETAPI", Me.Name, RegName_HoriFormula, txtHoriFormula.Text)
        SaveSetting("SOLNETAPI", Me.Name, RegName_VertFormula, txtVertFormula.Text)

    End Sub

    ''' <summary>
    ''' The formula result is rounded to three decimals in RoundUp mode and written as the length.
    ''' Editing the length box afterwards does not change the formula.
    ''' </summary>
    Private Sub txtHoriFormula_TextChanged(sender As Object, e As EventArgs) Handles txtHoriFormula.TextChanged
        ' 가로 길이
        txtHoriLength.Text = Round(CDec(SolGlobal.gCalc.Evaluate(txtHoriFormula.Text)), 3, RoundMode.RoundUp)
    End Sub

    Private Sub txtVertFormula_TextChanged(sender As Object, e As EventArgs) Handles txtVertFormula.TextChanged
        ' 세로 길이
        txtVertLength.Text = Round(CDec(SolGlobal.gCalc.Evaluate(txtVertFormula.Text)), 3, RoundMode.RoundUp)
    End Sub

    ''' <summary>
    ''' All four boxes share this handler, so entering any of them selects its existing text.
    ''' </summary>
    Private Sub txt_Enter(sender As Object, e As EventArgs) Handles txtHoriLength.Enter,
                                                                    txtHoriFormula.Enter,
                                                                    txtVertLength.Enter,
                                                                    txtVertFormula.Enter
        Call SelectAllForTextBox(Me, sender)
    End Sub
End Class
End Namespace
