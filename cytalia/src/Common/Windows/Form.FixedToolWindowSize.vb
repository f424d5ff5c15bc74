Imports System.Windows.Forms

Namespace Common.Windows
Partial Public Class Form
    ''' <summary>
    ''' 크기 고정 도구창의 위치(DPI 무관 단위 left|top)를 레지스트리(SOLNETAPI\폼이름\FormSize)에서 읽는다.
    ''' 값이 없거나 잘못되었으면 현재 위치 그대로.
    ''' </summary>
    Public Shared Sub LoadFormSizeFixedToolWindow(TForm As System.Windows.Forms.Form)
        ' The current position, converted to DPI-independent units, is the default, so a missing
        ' setting keeps the form where it is.
        Dim Default_ As String = Dpi.InvertDpi(TForm.Left) & "|" & Dpi.InvertDpi(TForm.Top)
        Dim Values() As String = GetSetting("SOLNETAPI", TForm.Name, "FormSize", Default_).Split("|"c)
        ' A value not shaped like left|top is ignored; a non-numeric part makes CInt throw after
        ' StartPosition is already Manual, and the Catch leaves the location unchanged.
        If Values.Length <> 2 Then Exit Sub
        Try
            TForm.StartPosition = FormStartPosition.Manual
            TForm.Location = New System.Drawing.Point(Dpi.ConvertDpi(CInt(Values(0))), Dpi.ConvertDpi(CInt(Values(1))))
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SaveFormSizeFixedToolWindow(TForm As System.Windows.Forms.Form)
        ' 최소화된 상태의 위치는 저장하지 않는다
        If TForm.WindowState <> FormWindowState.Normal Then Exit Sub
        ' Only the position is stored, in DPI-independent units that LoadFormSizeFixedToolWindow
        ' scales back for the current DPI.
        SaveSetting("SOLNETAPI", TForm.Name, "FormSize", Dpi.InvertDpi(TForm.Left) & "|" & Dpi.InvertDpi(TForm.Top))
    End Sub

    ''' <summary>LoadFormSizeFixedToolWindow 에 분할창(Split)의 분할 위치(SplitterDistance)를 더한다</summary>
    Public Shared Sub LoadFormSizeFixedToolWindowSplit1(TForm As System.Windows.Forms.Form, Split As SplitContainer)
        LoadFormSizeFixedToolWindow(TForm)
        Try
            ' The saved distance is rescaled for the current DPI; a non-numeric value, or one the
            ' SplitContainer rejects, is swallowed by the Catch.
            Split.SplitterDistance = Dpi.ConvertDpi(CInt(GetSetting("SOLNETAPI", TForm.Name, "SplitterDistance1", CStr(Dpi.InvertDpi(Split.SplitterDistance)))))
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SaveFormSizeFixedToolWindowSplit1(TForm As System.Windows.Forms.Form, Split As SplitContainer)
        SaveFormSizeFixedToolWindow(TForm)
        SaveSetting("SOLNETAPI", TForm.Name, "SplitterDistance1", CStr(Dpi.InvertDpi(Split.SplitterDistance)))
    End Sub
End Class
End Namespace
