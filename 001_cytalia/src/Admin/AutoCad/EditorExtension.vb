Imports System.Runtime.CompilerServices
Imports ACDB = Autodesk.AutoCAD.DatabaseServices
Imports ACED = Autodesk.AutoCAD.EditorInput

Namespace Admin.AutoCad
''' <summary>
''' The Editor helpers called in instance form on an AutoCAD editor (ed.WriteMessageError(…)).
''' </summary>
Public Module EditorExtension

    <Extension()>
    Public Sub WriteMessageError(ED As ACED.Editor, CommandDescription As String, Ex As Exception)
        Editor.WriteMessageError(ED, CommandDescription, Ex)
    End Sub

    <Extension()>
    Public Sub WriteMessageError(ED As ACED.Editor, Ex As Exception)
        Editor.WriteMessageError(ED, Ex)
    End Sub

    <Extension()>
    Public Sub WriteMessageComplete(ED As ACED.Editor, CommandDescription As String)
        Editor.WriteMessageComplete(ED, CommandDescription)
    End Sub

    <Extension()>
    Public Function GetMonitorObjectId(ED As ACED.Editor, e As ACED.PointMonitorEventArgs) As ACDB.ObjectId
        Return Editor.GetMonitorObjectId(ED, e)
    End Function

End Module
End Namespace
