Namespace RalriLia
Public Class cQa379 '-- 선/호/폴리선 선택
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        ' Passes this command's text to cCmd_Select, which does the picking.
        Dim myCmd As New cCmd_Select
        myCmd.Select_LineArcPolyline(gQACommands.GetCommandText(Me.GetType.Name))
    End Sub
End Class

Public Class cQa380 '-- 블록만 보기
    Inherits MelteLorCommand
    ''' <summary>
    ''' cQa380 and cQa381 both use cCmd_LayerOnOff and differ only in the method they call.
    ''' </summary>
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_LayerOnOff
        myCmd.OnBlockLayerOnly()
    End Sub
End Class

Public Class cQa381 '-- 블록 객체만 보기
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_LayerOnOff
        myCmd.VisibleBlockOnly()
    End Sub
End Class
End Namespace
