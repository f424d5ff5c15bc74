' Holds the shared QAFormWorkLock flag only while frmQA206 is built and shown modelessly; Finally
' clears it once the call returns, and any error becomes an alert dialog instead of an exception.
Namespace RalriLia
    Public Class cQa206 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Try
                Admin.AutoCad.Global.QAFormWorkLock = True
                Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New Sol.frmQA206(Me.GetType.Name))
            Catch ex As Exception
                Autodesk.AutoCAD.ApplicationServices.Application.ShowAlertDialog(ex.Message)

            Finally
                Admin.AutoCad.Global.QAFormWorkLock = False
            End Try
        End Sub
    End Class
End Namespace
