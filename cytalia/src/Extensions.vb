Imports System.Runtime.CompilerServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports ACED = Autodesk.AutoCAD.EditorInput

''' <summary>
''' The shared helpers of Admin.AutoCad / Common.AutoCad / Common.Windows that callers use in
''' instance form (ed.WriteMessageError(…), text.SetTextStyleId(…), value.InvertDpi …).
''' </summary>
Friend Module Extensions

    ''' <summary>
    ''' Each member forwards unchanged to the shared helper of the same name, so argument checks,
    ''' exceptions and results all come from that target; the extension only enables the
    ''' instance-call form.
    ''' </summary>
    <Extension()>
    Public Sub WriteMessageError(ED As ACED.Editor, CommandDescription As String, Ex As Exception)
        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, Ex)
    End Sub

    ''' <summary>
    ''' Overload without a command description, for callers that have only the exception.
    ''' </summary>
    <Extension()>
    Public Sub WriteMessageError(ED As ACED.Editor, Ex As Exception)
        Admin.AutoCad.Editor.WriteMessageError(ED, Ex)
    End Sub

    <Extension()>
    Public Sub WriteMessageComplete(ED As ACED.Editor, CommandDescription As String)
        Admin.AutoCad.Editor.WriteMessageComplete(ED, CommandDescription)
    End Sub

    <Extension()>
    Public Function GetMonitorObjectId(ED As ACED.Editor, e As ACED.PointMonitorEventArgs) As ObjectId
        Return Admin.AutoCad.Editor.GetMonitorObjectId(ED, e)
    End Function

    ''' <summary>
    ''' DBText and MText are distinct types, so each needs its own overload; both forward to
    ''' Common.AutoCad.Version.SetTextStyleId.
    ''' </summary>
    <Extension()>
    Public Sub SetTextStyleId(Text As DBText, TextStyleId As ObjectId)
        Common.AutoCad.Version.SetTextStyleId(Text, TextStyleId)
    End Sub

    <Extension()>
    Public Sub SetTextStyleId(Text As MText, TextStyleId As ObjectId)
        Common.AutoCad.Version.SetTextStyleId(Text, TextStyleId)
    End Sub

    <Extension()>
    Public Sub SetLayerDescription(Layer As LayerTableRecord, Description As String)
        Common.AutoCad.Version.SetLayerDescription(Layer, Description)
    End Sub

    ''' <summary>
    ''' ConvertDpi and InvertDpi extend every Integer in the project; ConvertDpi turns
    ''' DPI-independent values into current ones and InvertDpi reverses it, the pair the
    ''' form-position code saves and loads with.
    ''' </summary>
    <Extension()>
    Public Function ConvertDpi(Value As Integer) As Integer
        Return Common.Windows.Dpi.ConvertDpi(Value)
    End Function

    <Extension()>
    Public Function InvertDpi(Value As Integer) As Integer
        Return Common.Windows.Dpi.InvertDpi(Value)
    End Function

    ''' <summary>
    ''' Extends only dictionaries keyed by String with Admin.AutoCad.ExtDict.KeyValue values,
    ''' returning the helper's String for the key Var.
    ''' </summary>
    <Extension()>
    Public Function GetValue(KeyValueDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue), Var As String) As String
        Return Admin.AutoCad.ExtDict.GetValue(KeyValueDict, Var)
    End Function

    <Extension()>
    Public Function MakePolyline(AreaBox As Admin.AutoCad.SolAreaBox) As Polyline
        Return Admin.AutoCad.Geometry.MakePolyline(AreaBox)
    End Function

    ''' <summary>
    ''' These four extend plain Integer and String, so any integer or string shows them;
    ''' number-to-name and name-to-number forward to matching Admin.AutoCad.Layer helpers.
    ''' </summary>
    <Extension()>
    Public Function GetLayerColorForSolType(LayerNumber As Integer) As Autodesk.AutoCAD.Colors.Color
        Return Admin.AutoCad.Layer.GetLayerColorForSolType(LayerNumber)
    End Function

    <Extension()>
    Public Function GetSolTypeLayerNameByNumber(LayerNumber As Integer) As String
        Return Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(LayerNumber)
    End Function

    <Extension()>
    Public Function GetNumberBySolTypeLayerName(LayerName As String) As Integer
        Return Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(LayerName)
    End Function

    <Extension()>
    Public Function IsSolTypeLayer(LayerName As String) As Boolean
        Return Admin.AutoCad.Layer.IsSolTypeLayer(LayerName)
    End Function

    ''' <summary>
    ''' Called as Point1.GetCenter2d(Point2), with the receiver as the first point; both point
    ''' helpers live in Common.AutoCad.Geometry.
    ''' </summary>
    <Extension()>
    Public Function GetCenter2d(Point1 As Point3d, Point2 As Point3d) As Point3d
        Return Common.AutoCad.Geometry.GetCenter2d(Point1, Point2)
    End Function

    <Extension()>
    Public Function GetLineLength2d(Point1 As Point3d, Point2 As Point3d) As Double
        Return Common.AutoCad.Geometry.GetLineLength2d(Point1, Point2)
    End Function

End Module
