' Clears CAD-derived quantity data from two recordsets for grid rows, and defines helper types
' that describe drawing entities and items. pfDelSolCadDatAtSelect gets path and code pairs from
' MainSan.GetPathAndCodeList. For each pair it resets the source and quantity fields of the
' matching gMetaLayerRS row, then resets formula and quantity on the gMainSanRS row with the same
' key. _LayerPerEntity records an entity's id, layer, kind and bounding box, using _EntityType to
' classify it.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.Structure
Imports cytalia.Admin.MainSanUtil
Imports cytalia.Common.File
Imports cytalia.Common.Files
Imports cytalia.Common.String
Imports cytalia.Common.Util
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Functions
Imports cytalia.Common.AutoCad.Geometry
Imports cytalia.Common.AutoCad.PubVars
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity


Namespace Sol
    Partial Public Class frmQAS
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' IsKind True works on the selected rows and False on the whole grid. Returns how many
        ''' pairs had their data cleared; an empty pair list returns 0 before any recordset is
        ''' touched.
        ''' </summary>
        Private Function pfDelSolCadDatAtSelect(ByVal IsKind As Boolean) As Integer

            Dim tRange As MainSan.Range
            If IsKind = True Then
                tRange = MainSan.Range.Selected
            Else
                tRange = MainSan.Range.GridAll
            End If

            Dim tParents As List(Of PathCode) = MainSan.GetPathAndCodeList(IsKind, Me.grdPerList, tRange)

            If tParents.Count = 0 Then Return 0

            ' Seek matches against the current index, so both indexes must be set before the loop;
            ' each is searched with path then code.
            gMetaLayerRS.Index = "경로명자재코드"
            gMainSanRS.Index = "sIndex1"

            Dim tCnt As Integer

            For Each tParent As PathCode In tParents

                gMetaLayerRS.Seek("=", tParent.Path, tParent.Code)

                If gMetaLayerRS.NoMatch = False Then

                    ' Rows with a source count below 1 are skipped and not counted, so only rows
                    ' that held CAD source data are changed.
                    If gMetaLayerRS.Fields("소스갯수").Value < 1 Then Continue For

                    gMetaLayerRS.Edit()

                    gMetaLayerRS.Fields("소스파일").Value = Nothing
                    gMetaLayerRS.Fields("소스갯수").Value = 0
                    gMetaLayerRS.Fields("수동").Value = String.Empty
                    gMetaLayerRS.Fields("산식").Value = String.Empty
                    gMetaLayerRS.Fields("수량").Value = 0

                    gMetaLayerRS.Update()

                    '-----------------------------------------------------------------

                    gMainSanRS.Seek("=", tParent.Path, tParent.Code)

                    ' The main row gets the same formula and quantity reset as the meta row, so
                    ' the two recordsets stay in step.
                    gMainSanRS.Edit()

                    gMainSanRS.Fields("산식").Value = String.Empty
                    gMainSanRS.Fields("수량").Value = 0

                    gMainSanRS.Update()

                    '-----------------------------------------------------------------

                    tCnt = tCnt + 1

                End If

            Next

            ' For three pairs where one has no meta row and one has a source count of 0, only the
            ' third is cleared and 1 is returned.
            Return tCnt

        End Function
        ''' <summary>
        ''' Snapshot of one drawing entity: its id, layer, classified kind, display name and
        ''' geometric extents.
        ''' </summary>
        Private Class _LayerPerEntity
            Public ObjectId As ObjectId
            Public EntityType As _EntityType
            Public EntityName As String
            Public LayerName As String
            Public MinPoint As Point3d
            Public MaxPoint As Point3d

            Public Sub New(ByVal Entity As Entity)

                ObjectId = Entity.ObjectId
                LayerName = Entity.Layer

                ' Cases are tried in order and the first matching TypeOf wins. An entity of any
                ' other type keeps the default EntityType (0, Line) and a Nothing EntityName, but
                ' still gets its extents.
                Select Case True
                    Case TypeOf Entity Is Line
                        EntityType = _EntityType.Line
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is Polyline
                        ' A closed polyline is classed as a polygon, an open one as a polyline.
                        If DirectCast(Entity, Polyline).Closed Then
                            EntityType = _EntityType.Polygon
                        Else
                            EntityType = _EntityType.Polyline
                        End If
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is Arc
                        EntityType = _EntityType.Arc
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is Circle
                        EntityType = _EntityType.Circle
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is Ellipse
                        EntityType = _EntityType.Ellipse
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is BlockReference
                        EntityType = _EntityType.Blockreference
                        Dim bref = DirectCast(Entity, BlockReference)
                        ' Block references take the block's name rather than a generic type name.
                        EntityName = bref.Name
                    Case TypeOf Entity Is Hatch
                        EntityType = _EntityType.Hatch
                        EntityName = GetEntityTypeName()
                    Case TypeOf Entity Is DBText, TypeOf Entity Is MText
                        EntityType = _EntityType.Text
                        EntityName = GetEntityTypeName()
                End Select

                Dim ent3d = GeometryExtentsBestFit(Entity)
                MinPoint = ent3d.MinPoint
                MaxPoint = ent3d.MaxPoint

            End Sub

            Private Function GetEntityTypeName() As String
                ' Looks the name up by the current EntityType, so it must only be called after
                ' EntityType has been assigned.
                Return _EntityTypeNames(EntityType)
            End Function

        End Class

        ''' <summary>
        ''' Pairs an item code and unit with its layer names; the list passed in is stored as is.
        ''' </summary>
        Private Class _SolItem

            Public ItemCode As String
            Public Unit As String
            Public LayerList As List(Of String)

            Public Sub New(ByVal ItemCode As String, Unit As String, LayerList As List(Of String))
                Me.ItemCode = ItemCode
                Me.Unit = Unit
                Me.LayerList = LayerList
            End Sub

        End Class

        ''' <summary>
        ''' Values run from 0 to 8 and are the keys used to read _EntityTypeNames.
        ''' </summary>
        Private Enum _EntityType As Integer
            Line = 0
            Polyline = 1
            Polygon = 2
            Arc = 3
            Circle = 4
            Ellipse = 5
            Blockreference = 6
            Hatch = 7
            Text = 8
        End Enum

    End Class
End Namespace
