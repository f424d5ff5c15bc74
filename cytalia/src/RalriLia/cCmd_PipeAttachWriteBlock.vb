' Nested helper types for the reducer and temporary-block commands. _Block holds an insertion
' point, a rounded text key and the lines SetAttachLine attaches to it. Each attached line is
' wrapped as a _BlockAttachedLine that records which end touched, the far end and a number taken
' from the layer name. _Point carries a candidate position plus the GroupNumber that splits
' markers into layers.
Imports AcDbLine = Autodesk.AutoCAD.DatabaseServices.Line
Imports AcGePoint3d = Autodesk.AutoCAD.Geometry.Point3d
Namespace RalriLia

Partial Friend Class cCmd_PipeAttachWriteBlock

    Private Class _BlockAttachedLine
        '연결된 선
        Public Line As AcDbLine
        '접속 선 레이어
        Public Layer As String
        Public LayerInt As Integer
        '검증 대상 점
        Public DestPoint As AcGePoint3d
        '시작점 접속선 : True, 끝점 접속선 : False
        Public IsStart As Boolean
        Public Sub New(ByVal Line As AcDbLine, ByVal IsStart As Boolean)
            Me.Line = Line
            Me.Layer = Line.Layer
            ' Drops the first character and parses the rest: layer "-0150" gives 150, while a
            ' non-numeric remainder throws.
            Me.LayerInt = Convert.ToInt32(Line.Layer.Remove(0, 1))
            Me.IsStart = IsStart
            Me.DestPoint = If(IsStart, Line.EndPoint, Line.StartPoint)
        End Sub
    End Class

    Private Class _BlockTest
        Public Position As AcGePoint3d
        Public Sub New()

        End Sub
    End Class

    ' 블럭에 선이 연결되어 있는지 검토
    Private Class _Block
        '블록의 삽입점
        Public Position As AcGePoint3d
        Public Key As String
        '부착된 선
        Public AttachedPointList As List(Of _BlockAttachedLine)
        Public Sub New(ByVal Position As AcGePoint3d)
            Me.Position = Position
            ' Two-decimal key, e.g. (3.456, 7) gives "3.46|7"; coinciding line ends share it.
            Me.Key = Math.Round(Position.X, 2, MidpointRounding.AwayFromZero) & "|" & Math.Round(Position.Y, 2, MidpointRounding.AwayFromZero)
        End Sub
        Public Function IsContain(ByVal BlockArea As _Block) As Boolean
            Return (Common.AutoCad.Geometry.GetLineLength2d(Me.Position, BlockArea.Position) < _CircleLength30)
        End Function
        Public Sub AttachLine(ByVal Line As AcDbLine, ByVal IsStart As Boolean)
            If Me.AttachedPointList Is Nothing Then Me.AttachedPointList = New List(Of _BlockAttachedLine)
            Me.AttachedPointList.Add(New _BlockAttachedLine(Line, IsStart))
        End Sub
    End Class

    'SolType Line 혹은 Polyline의 끝점
    Private Class _Point

        Public Position As AcGePoint3d

        '같은 그룹 번호 이면 한줄로 처리, _CircleRadius150 사용인 경우는 사이즈 값
        Public GroupNumber As Double
        Sub New(ByVal Point As AcGePoint3d)
            Me.Position = Point
        End Sub
    End Class

End Class
End Namespace
