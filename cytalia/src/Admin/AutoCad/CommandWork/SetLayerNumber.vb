' Counts how many marker lines or blocks cross each selected lightweight polyline and moves the
' polyline onto a layer named after that count. Run takes a filtered selection from GetSels and,
' inside one transaction, wraps each entity as a CountEntity subclass or a cPolyline. It then asks
' GetLineCount for each polyline's count. A marker that hits a polyline is removed from the shared
' list, so it adds only to the first polyline in selection order that it crosses.
Imports cytalia.RalriLia
Imports cytalia.Common.AutoCad
Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports ACDB = Autodesk.AutoCAD.DatabaseServices
Imports ACED = Autodesk.AutoCAD.EditorInput
Imports ACGE = Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad.CommandWork
Class SetLayerNumber
    ''' <summary>
    ''' Returns the number of polylines moved, 0 when the selection holds no markers or no
    ''' polylines, and -1 when selection fails or an exception is reported. With CountLineLayerAll
    ''' false, only lines and blocks on the layer named in the Case tests count as markers.
    ''' </summary>
    Public Function Run(CommandDescription As String, Area As SolAreaBox, CountLineLayerAll As Boolean) As Integer

        Dim ed = AcApp.DocumentManager.MdiActiveDocument.Editor

        Dim ss As ACED.SelectionSet = GetSels(ed, Area)
        If ss Is Nothing Then Return -1

        Dim dwg As ACDB.Database = ed.Document.Database
        Using trans As ACDB.Transaction = dwg.TransactionManager.StartTransaction
            Try
                Dim tLayerTable As ACDB.LayerTable = CType(trans.GetObject(dwg.LayerTableId, ACDB.OpenMode.ForWrite), ACDB.LayerTable)

                Dim PolylineList As New List(Of cPolyline)
                Dim CountList As New List(Of CountEntity)
                For Each eSel As ACED.SelectedObject In ss
                    Dim tEntity As ACDB.Entity = trans.GetObject(eSel.ObjectId, ACDB.OpenMode.ForRead)
                    Select Case True
                        Case TypeOf tEntity Is ACDB.BlockReference
                            If CountLineLayerAll OrElse tEntity.Layer = "!솔규격" Then
                                CountList.Add(New CountBlock(trans, CType(tEntity, ACDB.BlockReference)))
                            End If
                        Case TypeOf tEntity Is ACDB.Line
                            If CountLineLayerAll OrElse tEntity.Layer = "!솔규격" Then
                                CountList.Add(New CountLine(CType(tEntity, ACDB.Line)))
                            End If
                        Case TypeOf tEntity Is ACDB.Polyline
                            PolylineList.Add(New cPolyline(CType(tEntity, ACDB.Polyline)))
                    End Select
                Next

                ' Both early returns leave without Commit, so disposing the transaction discards
                ' it, and nothing has been written yet.
                If CountList.Count = 0 Then Return 0
                If PolylineList.Count = 0 Then Return 0

                Dim ChangeCount As Integer
                For Each ePoly As cPolyline In PolylineList
                    Dim tCount As Integer = GetLineCount(ePoly, CountList)
                    ' A count of zero or above 9999 leaves the polyline untouched. The layer is
                    ' created before it is assigned, and a polyline already on it does not raise
                    ' ChangeCount.
                    If Not tCount = 0 AndAlso tCount <= 9999 Then
                        Dim tLayer As String = Layer.GetSolTypeLayerNameByNumber(tCount)
                        If Not ePoly.BasePolyline.Layer = tLayer Then
                            Layer.CreateLayerSolNumberType(trans, dwg, tLayerTable, tLayer)
                            If Not ePoly.BasePolyline.IsWriteEnabled Then ePoly.BasePolyline.UpgradeOpen()
                            ePoly.BasePolyline.Layer = tLayer
                            ChangeCount += 1
                        End If
                    End If
                Next

                trans.Commit()

                Return ChangeCount

            Catch ex As Exception
                Editor.WriteMessageError(ed, CommandDescription, ex)
                Return -1
            End Try
        End Using

    End Function


    Private Function GetSels(Editor As ACED.Editor, Area As SolAreaBox) As ACED.SelectionSet

        ' The "<or" and "or>" operator pair accepts block references, lines and lightweight
        ' polylines.
        Dim vtl As New List(Of ACDB.TypedValue) From {
            New ACDB.TypedValue(ACDB.DxfCode.Operator, "<or"),
            New ACDB.TypedValue(ACDB.DxfCode.Start, "Insert"),
            New ACDB.TypedValue(ACDB.DxfCode.Start, "Line"),
            New ACDB.TypedValue(ACDB.DxfCode.Start, "LWPolyline"),
            New ACDB.TypedValue(ACDB.DxfCode.Operator, "or>")
        }

        Dim res = Geometry.SelectByArea(Editor, True, Area, Area.SelectionMode, vtl.ToArray)

        If res.Status <> ACED.PromptStatus.OK Then
            Return Nothing
        Else
            Return res.Value
        End If

    End Function

    ''' <summary>
    ''' Sums into the implicit return value, which starts at 0. Walking backwards lets RemoveAt drop
    ''' a matched marker without shifting the entries still to be visited, and the removal changes
    ''' the caller's list.
    ''' </summary>
    Private Function GetLineCount(CPoly As cPolyline, CountEntityList As List(Of CountEntity)) As Integer

        For iEnt As Integer = CountEntityList.Count - 1 To 0 Step -1
            Dim CountEntity As CountEntity = CountEntityList(iEnt)
            Dim tCount As Integer = CountEntity.IntersectCount(CPoly)
            GetLineCount += tCount
            If tCount > 0 Then CountEntityList.RemoveAt(iEnt)
        Next

    End Function


    Private MustInherit Class CountEntity
        Public MustOverride Function IntersectCount(cPoly As cPolyline) As Integer
    End Class

    Private Class CountLine
        Inherits CountEntity
        Private ReadOnly Line As ACDB.Line

        Public Sub New(Line As ACDB.Line)
            Me.Line = Line
        End Sub

        Public Overrides Function IntersectCount(cPoly As cPolyline) As Integer
            If cPoly.IsIntersectLine(Line.StartPoint, Line.EndPoint) Then Return 1
            Return 0
        End Function
    End Class

    Private Class CountBlock
        Inherits CountEntity

        Private ReadOnly CBlock As cBlock
        ''' <summary>
        ''' Read once at construction, and IntersectCount returns the whole value for any contact.
        ''' </summary>
        Public ReadOnly Property LineCount As Integer

        Public Sub New(Trans As ACDB.Transaction, Block As ACDB.BlockReference)
            CBlock = New cBlock(Block)
            LineCount = Admin.AutoCad.Block.GetLineCount(Trans, Block)
        End Sub


        ''' <summary>
        ''' A cheap extent-box test runs first, and any exception inside it counts as no contact.
        ''' The exact intersection is computed only after that, and any number of intersection
        ''' points yields the same LineCount.
        ''' </summary>
        Public Overrides Function IntersectCount(cPoly As cPolyline) As Integer
            Try
                If Not RalriLia.RalriLiaGeometry.gfIsIntersectBoxBox(CBlock.MinPoint, CBlock.MaxPoint, cPoly.BasePolyline.GeometricExtents.MinPoint, cPoly.BasePolyline.GeometricExtents.MaxPoint) Then
                    Return 0
                End If
            Catch
                Return 0
            End Try

            Dim tPoints As New ACGE.Point3dCollection

            CBlock.IntersectWith(cPoly.BasePolyline, tPoints)

            If tPoints.Count = 0 Then
                Return 0
            Else
                Return LineCount
            End If
        End Function
    End Class

End Class
End Namespace
