' Finds geometry inside a rectangular area. GetSelection picks arcs, circles, lines and
' lightweight polylines in window mode over the area. Search takes such a selection and, for each
' selected entity, asks SolSelect for entities with the same symbol within that area. All lookups
' share one transaction on the active document, and Search returns 0 after committing or -1 after
' writing the error to the editor.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports cadapi2023x64
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Common.AutoCad
Namespace Admin.AutoCad

Public Class SearchPattern
    Private Structure TRTYPE
        Dim X As Double
        Dim Y As Double
        Dim Items As String
    End Structure
    Private Class Item
        Public Entity As Autodesk.AutoCAD.DatabaseServices.Entity
        Public X As Integer
        Public Y As Integer
        Public Items As String

        Public Sub New()
        End Sub
    End Class
    Public Function Search(Area As SolAreaBox, BaseSels As SelectionSet) As Integer
        Const FuncBaseName As String = "SearchPattern.Search"
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Dim db As Database = ed.Document.Database
        ' Using disposes the transaction on both paths, so the catch branch that returns -1 ends
        ' it without a commit.
        Using acTrans As Transaction = acApp.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
            Try
                Dim ItemList As New List(Of Item)
                Dim Select0 As New SolSelect
                For Each SelectedID As ObjectId In BaseSels
                    ' Opened read-only; a selected ID that is not an Entity makes the cast throw,
                    ' which the catch turns into -1.
                    Dim ent As Autodesk.AutoCAD.DatabaseServices.Entity = CType(acTrans.GetObject(SelectedID, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                    Select0.GetSameSymbolEntityList(ed, acTrans, Area, ent)
                Next

                acTrans.Commit()
                Return 0
            Catch ex As Exception
                ed.WriteMessageError(FuncBaseName, ex)
                Return -1
            End Try
        End Using
    End Function

    Public Function GetSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Area As SolAreaBox) As SelectionSet
        ' The <or ... or> operator pair lets an entity pass when its type name in group 0 matches
        ' any one of the four names.
        Dim f1 As New List(Of TypedValue) From {
            New TypedValue(CInt(DxfCode.Operator), "<or"),
            New TypedValue(CInt(DxfCode.Start), "Arc"),
            New TypedValue(CInt(DxfCode.Start), "Circle"),
            New TypedValue(CInt(DxfCode.Start), "Line"),
            New TypedValue(CInt(DxfCode.Start), "LWPolyline"),
            New TypedValue(CInt(DxfCode.Operator), "or>")
            }
        Dim res4 As PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Selection.PolygonSelectionMode.Window, f1.ToArray)
        ' Any status other than OK, such as a cancel, gives Nothing, so callers must check for it.
        If res4.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            Return res4.Value
        End If
    End Function



End Class
End Namespace
