Imports System.Runtime.InteropServices
Imports SlimDX

Namespace SolDirectX
''' <summary>
''' 간선(파워트렁크) 뷰어의 전역 변수와 계산 함수. 각도는 Degree(CAD: +X 축에서 반시계방향).
''' </summary>
Module SolDirectXGlobal

    ''' <summary>그리기 상태</summary>
    Public Enum GetDrawState
        None
        Point
        MultiPoint
        Line
        Rectangle
        Circle
        Polyline
        Polygon
        ConstructionLine
        Measure
        MeasureWidth
        MeasureTable
        Text
        Lump
        Arrow
        Image
        CopyParallel
        OffsetParallel
        ParallelScale
        MovingParallel
        TrimParallel
        TakeOffParallel
        SerialScale
        Marching
    End Enum

    ''' <summary>간선 자동 뷰어 폼</summary>
    Public gfrmDraw_PowerTruncAuto As frmDraw_PowerTruncAuto

    ''' <summary>뷰어 공용 커서 (처음 쓰는 폼이 읽어 둔다)</summary>
    Public gCursorNull As Cursor
    Public gCursorMove As Cursor

    <DllImport("kernel32.dll")>
    Private Function SetProcessWorkingSetSize(ByVal hProcess As IntPtr, ByVal dwMinimumWorkingSetSize As IntPtr, ByVal dwMaximumWorkingSetSize As IntPtr) As Boolean
    End Function

    ''' <summary>프로세스 작업 메모리를 줄인다 (Windows 에서만)</summary>
    Public Sub gsSetProcessWorkingSetSize()
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Exit Sub
        SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
    End Sub

    ''' <summary>폼의 진행표시줄(tsProgress)을 보이거나 감추고 커서를 바꾼다</summary>
    Public Sub gsProgressOn(ByVal FM As Object, ByVal IsOn As Boolean)
        Try
            FM.tsProgress.Value = 0
            FM.tsProgress.Visible = IsOn
            FM.Cursor = If(IsOn, Cursors.WaitCursor, Cursors.Default)
        Catch
        End Try
    End Sub

    ''' <summary>ARGB 색의 RGB 를 반전 (알파는 그대로)</summary>
    Public Function gfInvertColor(ByVal Color As Integer) As Integer
        Return (Color And &HFF000000) Or ((Not Color) And &HFFFFFF)
    End Function

    Public Function gfGetLineLength(ByVal Point1 As Vector3, ByVal Point2 As Vector3) As Single
        Return CSng(Math.Sqrt((Point2.X - Point1.X) ^ 2 + (Point2.Y - Point1.Y) ^ 2))
    End Function

    Public Function gfGetDegreeFromRadian(ByVal Radian As Double) As Double
        Return Radian * 180 / Math.PI
    End Function

    ''' <summary>Point1 에서 Point2 방향의 각도 (Degree, 0~360)</summary>
    Public Function gfGetAngleCAD(ByVal Point1 As Vector3, ByVal Point2 As Vector3) As Single
        Dim Angle As Double = gfGetDegreeFromRadian(Math.Atan2(Point2.Y - Point1.Y, Point2.X - Point1.X))
        Return CSng(If(Angle < 0, Angle + 360, Angle))
    End Function

    ''' <summary>Point 에서 Angle(Degree) 방향으로 Length 만큼 간 점</summary>
    Public Function gfGetCADPointFromAnglePoint(ByVal Point As Vector3, ByVal Angle As Single, ByVal Length As Single) As Vector3
        Dim Radian As Double = Angle * Math.PI / 180
        Return New Vector3(CSng(Point.X + Length * Math.Cos(Radian)), CSng(Point.Y + Length * Math.Sin(Radian)), Point.Z)
    End Function

    ''' <summary>Point1 → Point2 → Point3 이 (화면 좌표, Y 아래로) 시계방향으로 꺾이면 True: 도면 좌표로는 Point3 이 진행 방향의 왼쪽</summary>
    Public Function gfClockWiseCheck(ByVal Point1 As Vector3, ByVal Point2 As Vector3, ByVal Point3 As Vector3) As Boolean
        Return (Point2.X - Point1.X) * (Point3.Y - Point1.Y) - (Point2.Y - Point1.Y) * (Point3.X - Point1.X) > 0
    End Function

    ' 두 선분의 교점 매개변수 (선분 A 위, 평행이면 NaN)
    Private Function GetLineParam(ByVal A1 As Vector3, ByVal A2 As Vector3, ByVal B1 As Vector3, ByVal B2 As Vector3, ByRef u As Double) As Double
        Dim d As Double = CDbl(A2.X - A1.X) * (B2.Y - B1.Y) - CDbl(A2.Y - A1.Y) * (B2.X - B1.X)
        If d = 0 Then Return Double.NaN
        u = (CDbl(B1.X - A1.X) * (A2.Y - A1.Y) - CDbl(B1.Y - A1.Y) * (A2.X - A1.X)) / d
        Return (CDbl(B1.X - A1.X) * (B2.Y - B1.Y) - CDbl(B1.Y - A1.Y) * (B2.X - B1.X)) / d
    End Function

    ''' <summary>두 선분이 만나면 True (평행은 False)</summary>
    Public Function gfIsIntersectLineLine(ByVal A1 As Vector3, ByVal A2 As Vector3, ByVal B1 As Vector3, ByVal B2 As Vector3) As Boolean
        Dim u As Double
        Dim t As Double = GetLineParam(A1, A2, B1, B2, u)
        Return Not Double.IsNaN(t) AndAlso t >= 0 AndAlso t <= 1 AndAlso u >= 0 AndAlso u <= 1
    End Function

    ''' <summary>두 선분의 교점 (만나지 않으면 Nothing)</summary>
    Public Function gfGetIntersectLineLine(ByVal A1 As Vector3, ByVal A2 As Vector3, ByVal B1 As Vector3, ByVal B2 As Vector3) As Vector3
        If Not gfIsIntersectLineLine(A1, A2, B1, B2) Then Return Nothing
        Dim u As Double
        Dim t As Double = GetLineParam(A1, A2, B1, B2, u)
        Return New Vector3(CSng(A1.X + (A2.X - A1.X) * t), CSng(A1.Y + (A2.Y - A1.Y) * t), A1.Z)
    End Function

    ''' <summary>두 무한직선의 교점 (평행이면 NaN)</summary>
    Public Function gfGetIntersectBeamBeam(ByVal A1 As Vector3, ByVal A2 As Vector3, ByVal B1 As Vector3, ByVal B2 As Vector3) As Vector3
        Dim u As Double
        Dim t As Double = GetLineParam(A1, A2, B1, B2, u)
        If Double.IsNaN(t) Then Return New Vector3(Single.NaN, Single.NaN, 0)
        Return New Vector3(CSng(A1.X + (A2.X - A1.X) * t), CSng(A1.Y + (A2.Y - A1.Y) * t), A1.Z)
    End Function

End Module
End Namespace
