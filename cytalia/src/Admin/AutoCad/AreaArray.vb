' Builds one coordinate record per area box, setting X to the box's left edge and Y to its bottom
' edge.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports err = AcadErr
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common.Parse
Imports cytalia.Common.AutoCad.Geometry
Namespace Admin.AutoCad


Partial Class AreaArray
    Private Structure TRTYPE
        Dim X As Double
        Dim Y As Double
        Dim Items As String
    End Structure
    ''' <summary>
    ''' Output order follows AreaBoxes, so element i describes AreaBoxes(i); an empty list gives an
    ''' empty array.
    ''' </summary>
    Private Function GetXYTable(AreaBoxes As List(Of SolAreaBox), Degree As Double, Rows As Integer, Columns As Integer, Area As SolAreaBox, BaseSels As SelectionSet) As TRTYPE()
        Dim tmp As New List(Of TRTYPE)
        For Each o As SolAreaBox In AreaBoxes
            Dim tr As New TRTYPE
            tr.X = o.Left
            tr.Y = o.Bottom
            tmp.Add(tr)
        Next
        Return tmp.ToArray
    End Function
End Class
End Namespace
