' Collects open lightweight polylines picked by the user on matching layers and turns each into a
' Girder record. Each record holds the layer, the length, width and thickness scaled to drawing
' units and rounded, and the Entry value from the polyline's extension dictionary. GetList prompts
' through GetUserSelection and returns an empty list when nothing usable is picked. Otherwise it
' converts each qualifying polyline through the constructor and sorts the result by layer, then
' Entry, then longest first.
Namespace Admin.AutoCad.AutoDraw
Friend Class Girder
    Public ReadOnly Property Layer As String
    Public ReadOnly Property Length As Decimal
    Public ReadOnly Property ConstantWidth As Decimal
    Public ReadOnly Property Thickness As Decimal
    Public ReadOnly Property Entry As String

    ''' <summary>
    ''' Extension-dictionary values of the polyline other than Entry, filled once in the constructor
    ''' and read only through GetValue.
    ''' </summary>
    Private ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

    ''' <summary>
    ''' Each measure is divided by the shared length unit and rounded to DecPoint places away from
    ''' zero, so a scaled value of 2.5 with DecPoint 0 becomes 3 rather than the banker's 2.
    ''' </summary>
    Sub New(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline, DecPoint As Integer)
        Layer = Polyline.Layer
        Length = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        ConstantWidth = Math.Round(Polyline.ConstantWidth / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        Thickness = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        Entry = ExtDict.GetEntityValue_Entry(Trans, Polyline)
        ExtensionVars = ExtDict.GetEntityDictWithoutEntry(Trans, Polyline)
    End Sub

    Public Function GetValue(Var As String) As String
        Return ExtDict.GetValue(ExtensionVars, Var)
    End Function


#Region "Shared Function"
    ''' <summary>
    ''' Returns an empty list rather than Nothing when the user cancels or selects nothing, so
    ''' callers can iterate the result directly.
    ''' </summary>
    Public Shared Function GetList(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, DecPoint As Integer) As List(Of Girder)
        Dim Result As Autodesk.AutoCAD.EditorInput.SelectionSet = GetUserSelection()
        If Result Is Nothing Then
            GetList = New List(Of Girder)
        Else
            GetList = GetList(Trans, Result, DecPoint)
        End If
    End Function

    ''' <summary>
    ''' Accepts any selection set, so the layer check is repeated here even though the prompt filter
    ''' already limits layers. Only open polylines become girders; closed polylines and other entity
    ''' types are skipped.
    ''' </summary>
    Public Shared Function GetList(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Sels As Autodesk.AutoCAD.EditorInput.SelectionSet, DecPoint As Integer) As List(Of Girder)
        Dim ResultList As New List(Of Girder)
        For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In Sels
            Dim CadEntity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(SelObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
            If Global.cytalia.Admin.AutoCad.Layer.IsSolTypeLayer(CadEntity.Layer) = False Then Continue For

            Select Case True
                Case TypeOf CadEntity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                    Dim Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = CadEntity
                    If Polyline.Closed = True Then Continue For

                    ResultList.Add(New Girder(Trans, Polyline, DecPoint))
            End Select
        Next

        ' Orders by layer, then Entry, both ascending by string comparison, and puts longer
        ' girders first within the same layer and Entry: lengths 5 and 8 come out as 8, 5.
        ResultList.Sort(Function(a, b)
                            If a.Layer = b.Layer Then
                                If a.Entry = b.Entry Then
                                    Return -a.Length.CompareTo(b.Length)
                                Else
                                    Return (a.Entry).CompareTo(b.Entry)
                                End If
                            Else
                                Return (a.Layer).CompareTo(b.Layer)
                            End If
                        End Function)

        Return ResultList
    End Function

    Private Shared Function GetUserSelection() As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' The filter ANDs the layer-name wildcard with the LWPolyline entity type, so only
        ' lightweight polylines on matching layers can be picked.
        Dim SelTypes As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")
            }
        Dim PromptOption As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions() With {
            .MessageForAdding = vbLf & "'-####' 폴리선 선택: "
            }
        Dim SelFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(SelTypes.ToArray())
        Dim PromptResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Ed.GetSelection(PromptOption, SelFilter)

        '성공아니면 빈값
        If PromptResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        '개체 없으면 빈값.
        If PromptResult.Value.Count = 0 Then Return Nothing

        GetUserSelection = PromptResult.Value
    End Function

#End Region
End Class
End Namespace
