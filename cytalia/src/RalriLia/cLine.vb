' Wraps either a Line or an open two-vertex Polyline as one straight segment with cached end
' points. Setting StartPoint or EndPoint writes through to the wrapped entity and marks which end
' changed, so callers can check IsModified and the change flags afterwards. The constructors throw
' for a zero-length line, a closed polyline or a polyline without exactly two vertices.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    ''' <summary>
    ''' The setters cast Entity according to IsLine, so Entity must keep the type it was built with.
    ''' </summary>
    Friend Class cLine
        Public Entity As Entity
        Public ObjectId As ObjectId

        Private _IsModified As Boolean
        Public ReadOnly Property IsModified As Boolean
            Get
                Return _IsModified
            End Get
        End Property

        Private _IsLine As Boolean
        Public ReadOnly Property IsLine As Boolean
            Get
                Return _IsLine
            End Get
        End Property

        Private _IsChangeStartPoint As Boolean
        Public ReadOnly Property IsChangeStartPoint As Boolean
            Get
                Return _IsChangeStartPoint
            End Get
        End Property

        Private _IsChangeEndPoint As Boolean
        Public ReadOnly Property IsChangeEndPoint As Boolean
            Get
                Return _IsChangeEndPoint
            End Get
        End Property

        Private _StartPoint As Point3d
        Public Property StartPoint() As Point3d
            Get
                Return _StartPoint
            End Get
            Set(ByVal value As Point3d)
                ' A failed write to the entity is ignored, yet the cached point and flags below
                ' are still updated, so the cache can differ from the entity.
                Try
                    If IsLine Then
                        CType(Entity, Line).StartPoint = value
                    Else
                        CType(Entity, Polyline).StartPoint = value
                    End If
                Catch ex As Exception

                End Try
                _StartPoint = value
                _IsChangeStartPoint = True
                _IsModified = True
            End Set
        End Property

        Private _EndPoint As Point3d
        Public Property EndPoint() As Point3d
            Get
                Return _EndPoint
            End Get
            Set(ByVal value As Point3d)
                Try
                    If IsLine Then
                        CType(Entity, Line).EndPoint = value
                    Else
                        CType(Entity, Polyline).EndPoint = value
                    End If
                Catch ex As Exception
                End Try
                _EndPoint = value
                _IsChangeEndPoint = True
                _IsModified = True
            End Set
        End Property

        Public Sub New(ByVal Line As Line)
            ' Equals compares exactly, so a line that is merely very short still passes.
            If Line.StartPoint.Equals(Line.EndPoint) Then Throw New Exception("점으로 된 선")

            _IsLine = True
            Entity = Line
            ObjectId = Line.ObjectId
            _StartPoint = Line.StartPoint
            _EndPoint = Line.EndPoint
        End Sub

        Public Sub New(ByVal Polyline As Polyline)
            If Polyline.Closed Then Throw New Exception("닫힌 폴리선")
            If Polyline.NumberOfVertices <> 2 Then Throw New Exception("두점이 아닌 폴리선")

            ' _IsLine stays False here, which routes both setters to the Polyline cast.
            Entity = Polyline
            ObjectId = Polyline.ObjectId
            _StartPoint = Polyline.StartPoint
            _EndPoint = Polyline.EndPoint
        End Sub
    End Class
End Namespace
