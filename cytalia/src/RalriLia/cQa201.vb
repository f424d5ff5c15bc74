' Opens a new frmQAToolTraceMap form modelessly, passing this class's name to its constructor; the
' command returns while the form stays open.
Namespace RalriLia
    Public Class cQa201 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New Sol.frmQAToolTraceMap(Me.GetType.Name))
        End Sub
    End Class
End Namespace
