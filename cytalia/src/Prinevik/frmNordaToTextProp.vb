' Edits an AutoCAD DBText entity whose text has the form "<section>entry[formula]", using three
' input boxes. When the form is shown, the entity named by _ObjectId is read and its text is split
' into the three boxes. Each edit rebuilds the preview, and an edit to the formula also
' re-evaluates it. OK checks the fields, then writes the rebuilt text and the entry value in one
' transaction, and the form closes only if that succeeds.
Imports System.ComponentModel
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Imports cytalia.Admin.AutoCad
Imports cytalia.Common.MathF
Imports cytalia.Common.Windows
Imports cytalia.RalriLia.mRalriLiaAutoCAD
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace Prinevik
Public Class frmNordaToTextProp

    ''' <summary>
    ''' Must be set before the form is shown, because load and save both open this id and cast it to
    ''' DBText.
    ''' </summary>
    Public _ObjectId As ObjectId

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If pfSave Then Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmNordaToTextProp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmNordaToTextProp_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        psLoad()
    End Sub

    ''' <summary>
    ''' One handler serves all three boxes, so the sender's name decides whether the formula is
    ''' recalculated.
    ''' </summary>
    Private Sub txtSection_TextChanged(sender As Object, e As EventArgs) Handles txtSection.TextChanged, txtEntry.TextChanged, txtFormula.TextChanged

        txtFullText.Text = pfGetFullText()

        '입력란 변경 시 수식 분리 및 값 계산


        If CType(sender, TextBox).Name = txtFormula.Name Then
            psDisplayCalcResult()
        End If
    End Sub
    Private Sub psDisplayCalcResult()
        Dim lpStrTempFormula = txtFormula.Text.Trim.ToUpper
        ' The result is rounded to four decimals with RoundMode.RoundDown and formatted with a
        ' thousands separator. For example, 2.5 becomes "2.5000", and the next line trims it to
        ' "2.5"; 3 becomes "3.0000" and then "3".
        Dim lpStrValueCal As String = Format(Round(CDec(gCalc.Evaluate(lpStrTempFormula)), 4, RoundMode.RoundDown), "#,##0.0000")
        ' The Contains guard stops the zero trimming from cutting digits off a whole number such
        ' as "100".
        If lpStrValueCal.Contains(".") Then lpStrValueCal = lpStrValueCal.TrimEnd("0"c).TrimEnd("."c)
        lblResult.Text = lpStrValueCal
    End Sub

    Private Sub psLoad()
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using bTransaction As Transaction = ed.Document.Database.TransactionManager.StartTransaction
            Dim dbText = CType(bTransaction.GetObject(_ObjectId, OpenMode.ForRead), DBText)
            Dim lvFromula As gElementEntryFormulaStru = Nothing
            ' If the text cannot be parsed, the boxes stay empty; leaving the Using block disposes
            ' the transaction without a commit.
            If gfElementEntryFormulaAtDictionary(bTransaction, dbText.TextString, dbText, lvFromula) = False Then Exit Sub


            ' Setting these boxes raises TextChanged, so the preview is refreshed, and the formula
            ' box also computes the result.
            txtSection.Text = lvFromula.Element.Trim.ToUpper
            txtEntry.Text = lvFromula.LayerEntry.Trim.ToUpper
            txtFormula.Text = lvFromula.Formula.Trim.ToUpper
        End Using
    End Sub
    ''' <summary>
    ''' Fields are checked in the order section, entry, formula, and the first empty one gets focus.
    ''' Returning False keeps the form open.
    ''' </summary>
    Private Function pfSave() As Boolean
        If txtSection.Text.Trim.ToUpper.Length = 0 Then
            MessageBox.Show("부호^부위가 없습니다.", "필수입력 사항!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtSection.Focus()
            Return False
        End If

        Dim bLayerText As String = txtEntry.Text.Trim.ToUpper
        If bLayerText.Length = 0 Then
            MessageBox.Show("요소가 없습니다.", "필수입력 사항!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtEntry.Focus()
            Return False
        End If

        If txtFormula.Text.Trim.ToUpper.Length = 0 Then
            MessageBox.Show("식이 없습니다.", "필수입력 사항!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtFormula.Focus()
            Return False
        End If

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Using bTransaction As Transaction = ed.Document.Database.TransactionManager.StartTransaction
            Try
                Dim dbText = CType(bTransaction.GetObject(_ObjectId, OpenMode.ForWrite), DBText)
                dbText.TextString = pfGetFullText()
                ExtDict.SetEntityEntryValue(bTransaction, dbText, bLayerText)
                ' Commit is reached only after both the text and the entry value are written. If
                ' either step throws, the uncommitted transaction is disposed and neither change
                ' is kept.
                bTransaction.Commit()

                ed.WriteMessage(vbLf & "-Prinevik-BIM 저장 완료!")
                Return True
            Catch ex As Exception
                ed.WriteMessage(vbLf & "-Prinevik-BIM 저장 오류! " & ex.Message)
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' For example, section "a1", entry "wall" and formula "2*3" give "&lt;A1&gt;WALL[2*3]".
    ''' </summary>
    Private Function pfGetFullText() As String
        Return "<" & txtSection.Text.Trim.ToUpper & ">" & txtEntry.Text.Trim.ToUpper & "[" & txtFormula.Text.Trim.ToUpper & "]"
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetImageSizeScale(Controls)
        Common.Windows.Form.EnsureVisible(Me)

    End Sub
End Class
End Namespace
