' WinForms helpers that pull an off-screen form back into view, filter typed characters, and
' select a text box's contents.
Imports System.Windows.Forms

Namespace Common.Windows
Public Class Form
    Public Shared Sub EnsureVisible(Form As System.Windows.Forms.Form)
        For Each Screen As Screen In Screen.AllScreens
            ' Overlapping any monitor by even one pixel counts as visible. Only a form that lies
            ' fully outside every screen is moved to the origin.
            If Screen.Bounds.IntersectsWith(Form.Bounds) Then Exit Sub
        Next
        Form.Location = New Point(0, 0)
    End Sub

    Public Shared Function IsNumericKeyChar(KeyChar As Char) As Boolean
        ' Control characters let Backspace through. The dot is allowed any number of times.
        Return (Char.IsDigit(KeyChar) OrElse Char.IsControl(KeyChar) OrElse KeyChar = ".")
    End Function

    Public Shared Function IsNumericOnlyKeyChar(KeyChar As Char) As Boolean
        Return Char.IsDigit(KeyChar)
    End Function

    ''' <summary>
    ''' BeginInvoke queues SelectAll on the form's UI thread, so it runs after the current event,
    ''' such as a focus change, has finished. TBox is late-bound.
    ''' </summary>
    Public Shared Sub SelectAllForTextBox(TForm As System.Windows.Forms.Form, TBox As Object)
        Dim Method As Action = Sub() TBox.SelectAll()
        TForm.BeginInvoke(Method)
    End Sub

End Class
End Namespace
