' Wires numbered buttons on a user control to AutoCAD commands. On construction, each control
' named "btn" plus a number gets a tooltip and a click handler, and a click sends the matching
' "QA" command to the active drawing; btn7 sends "QA7".
Imports cytalia.RalriLia

Friend Class uIconEquip

    Public Sub New()
        InitializeComponent()
        Call Init()
    End Sub

    Private Sub Init()
        Dim i As Integer
        ' Only direct children are scanned, so buttons inside nested containers are skipped.
        For Each ctrl As Control In Me.Controls
            ' The length check leaves a suffix after "btn", and IsNumeric rejects names like
            ' "btnOk".
            If ctrl.Name.Length >= 4 AndAlso
                ctrl.Name.StartsWith("btn") AndAlso
                IsNumeric(ctrl.Name.Remove(0, 3)) Then
                i = CInt(ctrl.Name.Remove(0, 3))
                tt.SetToolTip(ctrl, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText("QA" & i))
                AddHandler ctrl.Click, AddressOf btnClick
            End If
        Next
    End Sub

    Private Sub btnClick(sender As Object, e As EventArgs)
        Dim btn As String = CType(sender, Button).Name
        Dim btnName As String = "QA" & btn.Remove(0, 3)
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
            Autodesk.AutoCAD.ApplicationServices.Core.Application _
             .DocumentManager.MdiActiveDocument
        ' With no drawing open, the click does nothing.
        If doc Is Nothing Then Exit Sub
        ' The trailing line feed ends the command as if Enter were pressed.
        doc.Editor.Document.SendStringToExecute(btnName & vbLf, True, False, True)
    End Sub

End Class
