' Opens Sol.frmQA233 as a modeless dialog, passing this class's type name, so Run returns while
' the form stays open.
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Common.AutoCad

Namespace RalriLia
Public Class cQa233 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub

   Public Overrides Sub Run()
      Dim Form As Form = New Sol.frmQA233(Me.GetType.Name)
      Application.ShowModelessDialog(Form)
   End Sub

End Class
End Namespace
