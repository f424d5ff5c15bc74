Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J91–J112: MEP piping and electrical, run through the host.</summary>
Public Class Jobs_MepElectricalTests

    ''' <summary>Handle → "layer|geometry" of every model-space entity (points rounded to whole units).</summary>
    Private Shared Function Shapes(r As HostRun) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each e In r.Entities()
            Dim g As String = ""
            Select Case True
                Case TypeOf e Is Line
                    Dim l = CType(e, Line) : g = P(l.StartPoint.X, l.StartPoint.Y) & "-" & P(l.EndPoint.X, l.EndPoint.Y)
                Case TypeOf e Is Polyline
                    Dim pl = CType(e, Polyline)
                    g = String.Join(";", Enumerable.Range(0, pl.NumberOfVertices).Select(Function(i) P(pl.GetPoint2dAt(i).X, pl.GetPoint2dAt(i).Y)))
                Case TypeOf e Is BlockReference
                    Dim b = CType(e, BlockReference) : g = b.Name & "@" & P(b.Position.X, b.Position.Y)
                Case TypeOf e Is DBText
                    Dim t = CType(e, DBText) : g = t.TextString & "@" & P(t.Position.X, t.Position.Y)
            End Select
            d(e.Handle.ToString()) = e.Layer & "|" & g
        Next
        Return d
    End Function

    Private Shared Function P(x As Double, y As Double) As String
        Return Math.Round(x).ToString() & "," & Math.Round(y).ToString()
    End Function

    ''' <summary>The shapes that are not in the drawing's own lines (made by the run), sorted.</summary>
    Private Shared Function Made(r As HostRun, ParamArray keep As String()) As String()
        Return Sorted(Shapes(r).Where(Function(kv) Not keep.Contains(kv.Key)).Select(Function(kv) kv.Value))
    End Function

    Private Shared Function Sorted(items As IEnumerable(Of String)) As String()
        Return items.OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>The modeless form a command left open, after its Load and Shown handlers ran.</summary>
    Private Shared Function Modeless(typeName As String) As Form
        System.Windows.Forms.Application.DoEvents()
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>Clicks a tool-strip or menu item of a form, as a user's click does.</summary>
    Private Shared Sub ClickItem(f As Form, name As String)
        Dim items = Descendants(f).OfType(Of ToolStrip)().SelectMany(Function(ts) ts.Items.Find(name, True)).ToList()
        items(0).PerformClick()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>The form's grid (a stand-in C1 grid, reached late-bound).</summary>
    Private Shared Function Grid(f As Form) As Object
        Return f.Controls.Find("grdList", True)(0)
    End Function

    Private Const E1 As String = "BLOCK_RECORD handle=C0 name=-Sol-E1"
    Private Const E1c As String = "CIRCLE owner=C0 center=0,0 radius=15"
    Private Const Area As String = "LWPOLYLINE handle=9A layer=!솔영역 color=170 closed=1 pts=-1000,-1000;10000,-1000;10000,10000;-1000,10000"
    Private Const AreaTitle As String = "TEXT handle=9B layer=!솔영역 pos=-900,9950 height=200 text=1F"

    <Fact>
    Public Sub J91_Pipe_lines_between_equipment()
        Dim r As New HostRun("HEADER clayer=-0025", "LAYER name=-0025 color=3", E1, E1c, "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "INSERT handle=B1 layer=-0025 block=-Sol-E1 pos=0,0", "INSERT handle=B2 layer=-0025 block=-Sol-E1 pos=1000,0",
                             "INSERT handle=B3 layer=-0025 block=-Sol-E1 pos=1000,800",
                             "CIRCLE handle=E1 layer=-0025 center=5000,0 radius=100", "ARC handle=E2 layer=-0025 center=6000,0 radius=100 startangle=0 endangle=180",
                             "INSERT handle=B4 layer=-0025 block=V1 pos=10000,0", "LINE handle=A1 layer=-0025 start=10030,0 end=12000,0")
        Dim out = r.Run("qa436", "h B1 B2 B3", "*cancel*", "qa215", "h E1 E2", "*cancel*", "qa165", "h B4 A1", "qa165", "*cancel*")
        Assert.Contains("설비 배관 그리기 완료! (2 개)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|10000,0-12000,0", s("A1"))
        Assert.Equal(Sorted({"-0025|0,0-1000,0", "-0025|1000,800-1000,0", "-0025|5000,0-6000,0"}),
                     Made(r, "A1", "B1", "B2", "B3", "B4", "E1", "E2"))
    End Sub

    <Fact>
    Public Sub J92_Link_blocks_with_straight_and_bent_polylines()
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=V1", "CIRCLE owner=C0 center=0,0 radius=50", "INSERT handle=B1 block=V1 pos=0,0",
                             "INSERT handle=B2 block=V1 pos=1000,500", "INSERT handle=B3 block=V1 pos=2000,500", "INSERT handle=B4 block=V1 pos=3000,0")
        Dim out = r.Run("qa159", "h B1", "h B2", "h B3", "*cancel*", "qa160", "h B1", "h B2", "*cancel*", "qa161", "h B3", "h B4", "*cancel*",
                        "qa176", "h B1", "h B4", "*cancel*", "qa177", "h B1", "h B4", "*cancel*", "qa178", "h B1", "h B2", "*cancel*",
                        "qa179", "h B2", "h B4", "*cancel*", "qa159", "*cancel*")
        Assert.Contains("블록간 직선 그리기 완료! (2 개)", out)
        Assert.Equal(Sorted({"-0002|0,0;1000,500", "-0002|0,0;-250,0;-400,150;-400,350;-250,500;1000,500",
                      "-0002|0,0;0,-250;150,-400;2850,-400;3000,-250;3000,0", "-0002|0,0;0,250;150,400;2850,400;3000,250;3000,0",
                      "-0002|0,0;850,0;1000,150;1000,500", "-0002|1000,500;2000,500", "-0002|1000,500;3250,500;3400,350;3400,150;3250,0;3000,0",
                      "-0002|2000,500;2000,150;2150,0;3000,0"}), Made(r, "B1", "B2", "B3", "B4"))
    End Sub

    <Fact>
    Public Sub J93_Flip_and_round_link_curves()
        Dim r As New HostRun("LAYER name=-0002 color=2", "LWPOLYLINE handle=A1 layer=-0002 pts=0,0;1000,500",
                             "LWPOLYLINE handle=A2 layer=-0002 pts=0,0;850,0;1000,150;1000,500 bulges=0,0.41421356237309503,0,0",
                             "LWPOLYLINE handle=A3 layer=-0002 pts=0,0;0,250;150,400;2850,400;3000,250;3000,0 bulges=0,-0.414213562,0,-0.414213562,0,0",
                             "LWPOLYLINE handle=A4 layer=-0002 pts=5000,0;6000,0;6000,800", "LWPOLYLINE handle=A5 layer=0 pts=8000,0;9000,0;9000,800")
        r.Run("qa162", "h A2", "h A1", "*cancel*", "qa458", "h A3", "*cancel*")
        Dim s = Shapes(r)
        Assert.Equal("-0002|0,0;1000,0;1000,500", s("A1"))
        Assert.Equal("-0002|0,0;0,500;1000,500", s("A2"))
        Assert.Equal("-0002|0,0;3000,0", s("A3"))
        Dim out = r.Run("qa163", "h A4 A5", "qa163", "*cancel*")
        Assert.Contains("직각 폴리선 곡선화하기 완료! (1 개)", out)
        s = Shapes(r)
        Assert.Equal("-0002|5000,0;5850,0;6000,150;6000,800", s("A4"))
        Assert.Equal("0|8000,0;9000,0;9000,800", s("A5"))
    End Sub

    <Fact>
    Public Sub J94_Place_and_remove_fitting_blocks()
        Dim r As New HostRun("LAYER name=-0025 color=3", "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "LINE handle=A1 layer=-0025 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=1000,800",
                             "LINE handle=A3 layer=0 start=5000,0 end=6000,0", "INSERT handle=B1 layer=-0025 block=V1 pos=3000,3000",
                             "CIRCLE handle=E1 center=4000,4000 radius=20", "LWPOLYLINE handle=E2 closed=1 pts=4500,4500;4600,4500;4600,4600;4500,4600")
        Dim out = r.Run("qa166", "2000,2000", "2010,2000", "2100,2000", "*cancel*", "qa167", "all", "qa439", "h B1", "qa216", "all",
                        "qa217", "h E1 E2 B1", "qa190", "w 1900,1900 2200,2100", "qa190", "*cancel*")
        Assert.Contains("수동 관부속 블록 심기 완료! (2 개)", out)
        Assert.Contains("관부속 삭제 완료! (2 개)", out)
        Assert.Equal(Sorted({"-9001|KKK@4000,4000", "-9501|KKK@4550,4550", "-9999|KKK@0,0", "-9999|KKK@1000,0", "-9999|KKK@1000,800",
                      "-Sol-E1|-Sol-E1@0,0", "-Sol-E1|-Sol-E1@1000,0", "-Sol-E1|-Sol-E1@1000,800", "-Sol-E1|-Sol-E1@3000,3000"}),
                     Made(r, "A1", "A2", "A3", "B1", "E1", "E2"))
    End Sub

    <Fact>
    Public Sub J95_Insert_blocks_along_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", "BLOCK_RECORD handle=C0 name=VA", "CIRCLE owner=C0 center=0,0 radius=50",
                             "BLOCK_RECORD handle=C1 name=VB", "CIRCLE owner=C1 center=0,0 radius=50",
                             "INSERT handle=B1 layer=-0025 block=VA pos=0,5000", "INSERT handle=B2 layer=-0025 block=VB pos=500,5000",
                             "LWPOLYLINE handle=A1 layer=-0025 pts=0,0;1000,0;1000,1000", "LINE handle=A2 layer=-0025 start=0,2000 end=1000,2000")
        Dim out = r.Run("qa129", "h A1 A2", "h B2 B1", "qa130", "h A1 A2", "h B2", "qa130", "h A1", "*cancel*")
        Assert.Contains("선(폴리라인, 라인)에 블록 삽입 완료! (4개)", out)
        Assert.Equal(Sorted({"-0025|VA@100,2000", "-0025|VA@50,0", "-0025|VB@210,0", "-0025|VB@260,2000", "-0025|VB@500,0", "-0025|VB@500,2000"}),
                     Made(r, "A1", "A2", "B1", "B2"))
    End Sub

    <Fact>
    Public Sub J96_Split_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", E1, E1c, "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "LINE handle=A1 layer=-0025 start=0,0 end=3000,0", "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0",
                             "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0", "LINE handle=A2 layer=-0025 start=0,1000 end=10000,1000",
                             "LINE handle=A3 layer=-0025 start=0,2000 end=13000,2000", "LINE handle=A4 layer=-0025 start=0,3000 end=3000,3000",
                             "INSERT handle=B3 layer=-0025 block=V1 pos=1500,3000", "LWPOLYLINE handle=A5 layer=-0025 pts=0,4000;3000,4000",
                             "INSERT handle=B4 layer=-0025 block=V1 pos=2000,4000", "LINE handle=A6 layer=-0025 start=0,5000 end=3000,5000")
        Dim out = r.Run("qa168", "h A1 B1 B2", "qa169", "h A2", "qa170", "h A3", "qa184", "h A4 B3", "qa224", "h A5 B4",
                        "qa386", "500,5000", "*cancel*", "qa184", "h A2")
        Assert.Contains("선 4미터로 분할하기 완료! (선1 개, 분할3 개)", out)
        Assert.Contains("블록으로 선 분할하기 - 선택한 블록이 없습니다", out)
        Dim s = Shapes(r)
        Assert.Equal(Sorted({"-0025|0,0-1000,0", "-0025|0,1000-4000,1000", "-0025|0,2000-6000,2000", "-0025|0,3000-1500,3000", "-0025|0,4000;2000,4000",
                      "-0025|0,5000-500,5000", "-0025|1000,0-2000,0", "-0025|12000,2000-13000,2000", "-0025|1500,3000-3000,3000",
                      "-0025|2000,0-3000,0", "-0025|2000,4000;3000,4000", "-0025|4000,1000-8000,1000", "-0025|500,5000-3000,5000",
                      "-0025|6000,2000-12000,2000", "-0025|8000,1000-10000,1000"}), Made(r, "B1", "B2", "B3", "B4"))
    End Sub

    <Fact>
    Public Sub J97_Reducer_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-0032 color=4", "LAYER name=-0040 color=5", E1, E1c,
                             "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "LINE handle=A1 layer=-0032 start=0,0 end=1000,0",
                             "LINE handle=A2 layer=-0025 start=1000,0 end=2000,0", "LINE handle=A3 layer=-0025 start=1000,0 end=1000,1000",
                             "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=5000,0", "LINE handle=A4 layer=-0040 start=4000,0 end=5000,0",
                             "LINE handle=A5 layer=-0025 start=5000,0 end=5000,1000", "INSERT handle=B3 layer=-Sol-E1 block=-Sol-E1 pos=9000,0",
                             "LINE handle=A6 layer=-0025 start=8000,0 end=9000,0", "LINE handle=A7 layer=-0025 start=9000,0 end=10000,0",
                             "LINE handle=A8 layer=-0040 start=9000,0 end=9000,1000", "LINE handle=A9 layer=-0040 start=9000,-1000 end=9000,0")
        Dim out = r.Run("qa171", "h B1 A1 A2 A3", "qa213", "h B2 A4 A5", "qa212", "h B3 A6 A7 A8 A9", "qa171", "h A1")
        Assert.Contains("교차선 레듀셔 라인 만들기 완료! (2 개)", out)
        Assert.Contains("선 레듀셔 라인 만들기 - 블록이 없습니다", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|1100,0-2000,0", s("A2"))
        Assert.Equal("-0025|5000,100-5000,1000", s("A5"))
        Assert.Equal("-0025|8000,0-8900,0", s("A6"))
        Assert.Equal(Sorted({"-0032|1000,0-1100,0", "-0032|9000,0-8900,0", "-0032|9000,0-9100,0", "-0040|5000,0-5000,100"}),
                     Made(r, "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8", "A9", "B1", "B2", "B3"))
    End Sub

    <Fact>
    Public Sub J98_Join_and_extend_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LINE handle=A1 layer=-0025 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=2500,0",
                             "LINE handle=A3 layer=-0025 start=0,1000 end=1000,1000", "LWPOLYLINE handle=A4 layer=-0025 pts=1000,1000;1000,2000",
                             "LINE handle=A5 layer=-0025 start=0,3000 end=800,3000", "LINE handle=A6 layer=-0025 start=1000,3200 end=1000,4000",
                             "LINE handle=A7 layer=-0025 start=0,5000 end=1000,5000", "LINE handle=A8 layer=-0025 start=1500,5000 end=2500,5000",
                             "LWPOLYLINE handle=E1 layer=-0025 closed=1 pts=0,6000;3000,6000;3000,7000;0,7000",
                             "LINE handle=A9 layer=-0025 start=500,6500 end=2000,6500", "LINE handle=AA layer=-0025 start=0,8000 end=100,8000")
        Dim out = r.Run("qa172", "h A1 A2", "qa172", "h AA", "qa183", "h A3 A4", "qa391", "h A5 A6", "*cancel*",
                        "qa392", "900,4900", "1100,5100", "1400,4900", "1600,5100", "*cancel*", "qa320", "h E1 A9")
        Assert.Contains("두 선을 한 선으로 만들기 - 두 선만 선택할 수 있습니다", out)
        Assert.Contains("연결 폴리선 만들기 완료! (1 개)", out)
        Assert.Contains("선 연장 완료! (1개)", out)
        Assert.Equal(Sorted({"-0025|0,0-2500,0", "-0025|0,6000;3000,6000;3000,7000;0,7000",
                      "-0025|0,1000;1000,1000;1000,2000", "-0025|0,3000-1000,3000", "-0025|0,5000;1000,5000;1500,5000;2500,5000",
                      "-0025|0,8000-100,8000", "-0025|1000,3000-1000,4000", "-0025|3000,6500-0,6500"}), Made(r))
    End Sub

    <Fact>
    Public Sub J99_Snap_line_ends_to_blocks()
        Dim r As New HostRun("LAYER name=-0025 color=3", "BLOCK_RECORD handle=C0 name=V1", "CIRCLE owner=C0 center=0,0 radius=50",
                             "INSERT handle=B1 layer=-0025 block=V1 pos=1000,0", "LINE handle=A1 layer=-0025 start=0,0 end=960,0",
                             "LWPOLYLINE handle=A2 layer=-0025 pts=1000,1000;1000,30", "INSERT handle=B2 layer=-0025 block=V1 pos=2000,5000",
                             "LINE handle=A3 layer=-0025 start=2000,5000 end=3000,5000", "INSERT handle=B3 layer=-0025 block=V1 pos=5000,0",
                             "LINE handle=A4 layer=-0025 start=4000,0 end=4930,0", "INSERT handle=B4 layer=-0025 block=V1 pos=8000,0",
                             "LWPOLYLINE handle=A5 layer=0 pts=7000,0;7960,0", "LINE handle=A6 layer=!솔규격 start=7100,-20 end=7100,20",
                             "LINE handle=A7 layer=!솔규격 start=7200,-20 end=7200,20")
        Dim out = r.Run("qa181", "-100,-100", "1100,1100", "qa182", "1900,4900", "3100,5100", "qa223", "3900,-100", "5100,100",
                        "qa454", "6900,-100", "8100,100", "qa182", "-5000,-5000", "-4000,-4000")
        Assert.Contains("블록에 걸쳐있는 라인 중심으로 당기기 완료! (2 개)", out)
        Assert.Contains("전기 배관배선 정리 완료! (번호 레이어 1 개, 블록 중심 당기기 1 개)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|0,0-1000,0", s("A1"))
        Assert.Equal("-0025|1000,1000;1000,0", s("A2"))
        Assert.Equal("-0025|2050,5000-3000,5000", s("A3"))
        Assert.Equal("-0025|4000,0-5000,0", s("A4"))
        Assert.Equal("-0002|7000,0;8000,0", s("A5"))
    End Sub

    <Fact>
    Public Sub J100_Pipe_size_and_fitting_number_change()
        Dim r As New HostRun("LAYER name=-0001 color=1", "LAYER name=-0050 color=4", "LAYER name=-0040 color=5", E1, E1c,
                             "BLOCK_RECORD handle=C1 name=BOX", "LWPOLYLINE owner=C1 closed=1 pts=-100,-100;100,-100;100,100;-100,100",
                             "LINE handle=A1 layer=-0050 start=0,0 end=1000,0", "LINE handle=A2 layer=-0050 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0040 start=1000,0 end=1000,1000", "LINE handle=A4 layer=-0001 start=2000,0 end=3000,0",
                             "LINE handle=A5 layer=-0001 start=3000,0 end=4000,0", "LINE handle=A6 layer=-0001 start=1000,1000 end=1000,2000",
                             "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=5000,5000", "INSERT handle=B3 layer=-1203 block=BOX pos=5000,5000",
                             "INSERT handle=B4 layer=-Sol-E1 block=-Sol-E1 pos=8000,5000")
        Dim out = r.Run("qa197", "h A3 A1 A2 A4 A5 A6", "qa225", "all", "qa225", "h B4", "qa197", "*cancel*")
        Assert.Contains("설비 배관규격 자동 바꾸기 완료! (3 개)", out)
        Assert.Contains("변경할 블록이 없습니다", out)
        Dim s = Shapes(r)
        Assert.Equal({"-0050", "-0050", "-0040", "-1203", "-Sol-E1"}, {s("A4"), s("A5"), s("A6"), s("B2"), s("B4")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        ' qa437: the pipes picked, in order from the start pipe, listed in frmQA437; a number typed in a row becomes its layer
        r.Run("qa437", "h A5 A4 A2", "h A2")
        Dim f = Modeless("frmQA437")
        Dim g = Grid(f)
        Assert.Equal(4, g.Rows)
        g.TextMatrix(1, 2) = "65" : g.TextMatrix(3, 2) = "abc"
        ClickItem(f, "tsbRun")
        g.TextMatrix(3, 2) = "" : g.TextMatrix(2, 2) = "80"
        ClickItem(f, "tsbRun")
        f.Close()
        s = Shapes(r)
        Assert.Equal({"-0065", "-0080", "-0050"}, {s("A2"), s("A4"), s("A5")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        r.Run("qa437", "h A1", "*cancel*")
        Assert.DoesNotContain(System.Windows.Forms.Application.OpenForms.Cast(Of Form)(), Function(x) x.GetType().Name = "frmQA437")
    End Sub

    <Fact>
    Public Sub J101_Number_pipe_fittings()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-0032 color=4", E1, E1c,
                             "LINE handle=A1 layer=-0032 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0025 start=1000,0 end=1000,1000", "LINE handle=A4 layer=-0025 start=2000,0 end=2000,1000",
                             "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0")
        Dim out = r.Run("qa50", "h B1", "qa382", "all", "qa382", "*cancel*")
        Assert.Contains("관부속 번호 만들기 완료! (2)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0322|-Sol-E1@1000,0", s("B1"))
        Assert.Equal("-0251|-Sol-E1@2000,0", s("B2"))
    End Sub

    <Fact>
    Public Sub J102_Pipe_fitting_labels_T_and_E()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-0032 color=4", E1, E1c, Area, AreaTitle,
                             "LINE handle=A1 layer=-0032 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0025 start=1000,0 end=1000,1000", "LINE handle=A4 layer=-0025 start=2000,0 end=2000,1000",
                             "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0")
        Dim keep = {"A1", "A2", "A3", "A4", "B1", "B2", "9A", "9B"}
        Dim out = r.Run("qa271", "-100,-100", "9000,1500", "qa271", "*cancel*")
        Assert.Contains("관부속 문자 쓰기 (T+E) 완료! (7 개)", out)
        Assert.Equal(Sorted({"!솔부호|E-0025-0025@1000,-400", "!솔부호|E-0025-0025@2000,0", "!솔부호|L0025@1000,493", "!솔부호|L0025@1493,0",
                      "!솔부호|L0025@2000,493", "!솔부호|L0032@493,0", "!솔부호|T-0032-0032-0025@1000,0",
                      "-1203|1@2960,-400", "-1203|1@3960,0", "-4403|1@3760,0"}), Made(r, keep))
        out = r.Run("qa280", "qa272", "-100,-100", "9000,1500")
        Assert.Contains("관부속 문자 쓰기 (T) 완료! (6 개)", out)
        Assert.Equal(Sorted({"!솔부호|E-0025-0025@1000,-400", "!솔부호|E-0025-0025@2000,0", "!솔부호|L0025@1000,493", "!솔부호|L0025@1493,0", "!솔부호|L0025@2000,493",
                      "!솔부호|L0032@493,0", "!솔부호|T-0032-0032-0025@1000,0", "-1203|1@3960,0", "-4403|1@3760,0"}), Made(r, keep))
        Assert.Contains("관부속 문자 쓰기 (T+E) 완료! (7 개)", r.Run("qa279"))
    End Sub
End Class
