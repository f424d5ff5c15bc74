Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J91–J112: MEP piping and electrical, run through the host.</summary>
Public Class Jobs_MepElectricalTests

    ''' <summary>Handle → "layer|geometry" of every model-space entity (points rounded to whole units).</summary>
    Private Shared Function Shapes(r As HostRun) As Dictionary(Of String, String)
        ' Select Case True runs the first matching type test. Types not listed, such as circles
        ' and arcs, keep an empty geometry and appear as just "layer|".
        Dim d As New Dictionary(Of String, String)
        For Each e In r.Entities()
            Dim g As String = ""
            Select Case True
                Case TypeOf e Is Line
                    ' Lines show as "x1,y1-x2,y2".
                    Dim l = CType(e, Line) : g = P(l.StartPoint.X, l.StartPoint.Y) & "-" & P(l.EndPoint.X, l.EndPoint.Y)
                Case TypeOf e Is Polyline
                    Dim pl = CType(e, Polyline)
                    ' Polylines show their vertices joined by ";". Bulges are not recorded, so a
                    ' rounded corner shows only its end vertices.
                    g = String.Join(";", Enumerable.Range(0, pl.NumberOfVertices).Select(Function(i) P(pl.GetPoint2dAt(i).X, pl.GetPoint2dAt(i).Y)))
                Case TypeOf e Is BlockReference
                    Dim b = CType(e, BlockReference) : g = b.Name & "@" & P(b.Position.X, b.Position.Y)
                Case TypeOf e Is DBText
                    Dim t = CType(e, DBText) : g = t.TextString & "@" & P(t.Position.X, t.Position.Y)
            End Select
            ' Keyed by the handle in hexadecimal, as the tests' "h" picks and keep lists write it.
            d(e.Handle.ToString()) = e.Layer & "|" & g
        Next
        Return d
    End Function

    Private Shared Function P(x As Double, y As Double) As String
        ' Math.Round rounds halves to the nearest even number, so 2.5 gives 2 and 3.5 gives 4.
        ' Coordinates that the expected strings name as whole numbers must come within 0.5 of
        ' them.
        Return Math.Round(x).ToString() & "," & Math.Round(y).ToString()
    End Function

    ''' <summary>The shapes that are not in the drawing's own lines (made by the run), sorted.</summary>
    Private Shared Function Made(r As HostRun, ParamArray keep As String()) As String()
        ' keep lists the handles to leave out. Everything else is returned, including original
        ' objects the run changed and inputs that had no handle, as in J98's Made(r) with an empty
        ' list.
        Return Sorted(Shapes(r).Where(Function(kv) Not keep.Contains(kv.Key)).Select(Function(kv) kv.Value))
    End Function

    Private Shared Function Sorted(items As IEnumerable(Of String)) As String()
        ' Ordinal order compares character codes, so "!" (0x21) sorts before "-" (0x2D). Expected
        ' arrays are passed through the same function, which makes both sides comparable.
        Return items.OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>The modeless form a command left open, after its Load and Shown handlers ran.</summary>
    Private Shared Function Modeless(typeName As String) As Form
        System.Windows.Forms.Application.DoEvents()
        ' Last with a predicate throws when no open form has that type name, which fails the test.
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>Clicks a tool-strip or menu item of a form, as a user's click does.</summary>
    Private Shared Sub ClickItem(f As Form, name As String)
        ' Looks through every ToolStrip anywhere in the control tree, and Find with True also
        ' searches drop-down items. The first match is clicked, and items(0) throws if none is
        ' found.
        Dim items = Descendants(f).OfType(Of ToolStrip)().SelectMany(Function(ts) ts.Items.Find(name, True)).ToList()
        items(0).PerformClick()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        ' Depth-first and lazy: each child is yielded before its own descendants.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>The form's grid (a stand-in C1 grid, reached late-bound).</summary>
    Private Shared Function Grid(f As Form) As Object
        ' Finds "grdList" anywhere in the form's controls. Rows and TextMatrix on the result are
        ' called late-bound.
        Return f.Controls.Find("grdList", True)(0)
    End Function

    ''' <summary>
    ''' The -Sol-E1 block definition, a radius-15 circle owned by record C0.
    ''' </summary>
    Private Const E1 As String = "BLOCK_RECORD handle=C0 name=-Sol-E1"
    Private Const E1c As String = "CIRCLE owner=C0 center=0,0 radius=15"
    ''' <summary>
    ''' A closed colour-170 outline from -1000 to 10000 on both axes, with a "1F" title text near
    ''' its top-left corner. Tests add both to give commands an enclosing work area.
    ''' </summary>
    Private Const Area As String = "LWPOLYLINE handle=9A layer=!솔영역 color=170 closed=1 pts=-1000,-1000;10000,-1000;10000,10000;-1000,10000"
    Private Const AreaTitle As String = "TEXT handle=9B layer=!솔영역 pos=-900,9950 height=200 text=1F"

    <Fact>
    Public Sub J91_Pipe_lines_between_equipment()
        ' The header makes -0025 the current layer, and the new pipes are drawn on it.
        Dim r As New HostRun("HEADER clayer=-0025", "LAYER name=-0025 color=3", E1, E1c, "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "INSERT handle=B1 layer=-0025 block=-Sol-E1 pos=0,0", "INSERT handle=B2 layer=-0025 block=-Sol-E1 pos=1000,0",
                             "INSERT handle=B3 layer=-0025 block=-Sol-E1 pos=1000,800",
                             "CIRCLE handle=E1 layer=-0025 center=5000,0 radius=100", "ARC handle=E2 layer=-0025 center=6000,0 radius=100 startangle=0 endangle=180",
                             "INSERT handle=B4 layer=-0025 block=V1 pos=10000,0", "LINE handle=A1 layer=-0025 start=10030,0 end=12000,0")
        Dim out = r.Run("qa436", "h B1 B2 B3", "*cancel*", "qa215", "h E1 E2", "*cancel*", "qa165", "h B4 A1", "qa165", "*cancel*")
        ' qa436 on three equipment inserts draws two pipes, B1–B2 and B3–B2. qa215 joins the
        ' centres of circle E1 and arc E2. qa165 pulls A1's start from 10030 back to the block
        ' position 10000.
        Assert.Contains("설비 배관 그리기 완료! (2 개)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|10000,0-12000,0", s("A1"))
        Assert.Equal(Sorted({"-0025|0,0-1000,0", "-0025|1000,800-1000,0", "-0025|5000,0-6000,0"}),
                     Made(r, "A1", "B1", "B2", "B3", "B4", "E1", "E2"))
    End Sub

    <Fact>
    Public Sub J92_Link_blocks_with_straight_and_bent_polylines()
        ' The blocks stand at (0,0), (1000,500), (2000,500) and (3000,0), and every link is drawn
        ' on -0002.
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=V1", "CIRCLE owner=C0 center=0,0 radius=50", "INSERT handle=B1 block=V1 pos=0,0",
                             "INSERT handle=B2 block=V1 pos=1000,500", "INSERT handle=B3 block=V1 pos=2000,500", "INSERT handle=B4 block=V1 pos=3000,0")
        Dim out = r.Run("qa159", "h B1", "h B2", "h B3", "*cancel*", "qa160", "h B1", "h B2", "*cancel*", "qa161", "h B3", "h B4", "*cancel*",
                        "qa176", "h B1", "h B4", "*cancel*", "qa177", "h B1", "h B4", "*cancel*", "qa178", "h B1", "h B2", "*cancel*",
                        "qa179", "h B2", "h B4", "*cancel*", "qa159", "*cancel*")
        ' qa159 over B1, B2 and B3 chains consecutive picks, which gives two straight links.
        Assert.Contains("블록간 직선 그리기 완료! (2 개)", out)
        ' Bent links cut each corner with a 150-unit chamfer: "0,0;850,0;1000,150;1000,500" runs
        ' along x to 150 short of B2's x, steps 150 diagonally, then rises. Detour shapes pass 400
        ' outside the two blocks.
        Assert.Equal(Sorted({"-0002|0,0;1000,500", "-0002|0,0;-250,0;-400,150;-400,350;-250,500;1000,500",
                      "-0002|0,0;0,-250;150,-400;2850,-400;3000,-250;3000,0", "-0002|0,0;0,250;150,400;2850,400;3000,250;3000,0",
                      "-0002|0,0;850,0;1000,150;1000,500", "-0002|1000,500;2000,500", "-0002|1000,500;3250,500;3400,350;3400,150;3250,0;3000,0",
                      "-0002|2000,500;2000,150;2150,0;3000,0"}), Made(r, "B1", "B2", "B3", "B4"))
    End Sub

    <Fact>
    Public Sub J93_Flip_and_round_link_curves()
        ' A bulge of 0.41421356 is tan(22.5°), a quarter-circle arc. A2 has one rounded corner and
        ' A3 has two, turning the other way.
        Dim r As New HostRun("LAYER name=-0002 color=2", "LWPOLYLINE handle=A1 layer=-0002 pts=0,0;1000,500",
                             "LWPOLYLINE handle=A2 layer=-0002 pts=0,0;850,0;1000,150;1000,500 bulges=0,0.41421356237309503,0,0",
                             "LWPOLYLINE handle=A3 layer=-0002 pts=0,0;0,250;150,400;2850,400;3000,250;3000,0 bulges=0,-0.414213562,0,-0.414213562,0,0",
                             "LWPOLYLINE handle=A4 layer=-0002 pts=5000,0;6000,0;6000,800", "LWPOLYLINE handle=A5 layer=0 pts=8000,0;9000,0;9000,800")
        ' qa162 with A2 then A1 turns straight A1 into the L 0,0;1000,0;1000,500 and A2 into the
        ' opposite L 0,0;0,500;1000,500, with the chamfer vertices gone. qa458 flattens the
        ' U-shaped A3 to 0,0;3000,0.
        r.Run("qa162", "h A2", "h A1", "*cancel*", "qa458", "h A3", "*cancel*")
        Dim s = Shapes(r)
        Assert.Equal("-0002|0,0;1000,0;1000,500", s("A1"))
        Assert.Equal("-0002|0,0;0,500;1000,500", s("A2"))
        Assert.Equal("-0002|0,0;3000,0", s("A3"))
        ' qa163 rounds A4 by inserting 5850,0 and 6000,150, 150 from its corner. A5 on layer 0
        ' stays square and is not counted.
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
        ' Three manual points are picked, but the count reports two blocks. The window
        ' (1900,1900)–(2200,2100) later removes two fittings, and the final qa190 is cancelled.
        Dim out = r.Run("qa166", "2000,2000", "2010,2000", "2100,2000", "*cancel*", "qa167", "all", "qa439", "h B1", "qa216", "all",
                        "qa217", "h E1 E2 B1", "qa190", "w 1900,1900 2200,2100", "qa190", "*cancel*")
        Assert.Contains("수동 관부속 블록 심기 완료! (2 개)", out)
        Assert.Contains("관부속 삭제 완료! (2 개)", out)
        ' KKK fittings mark the ends of A1 and A2 (-9999), the circle centre (-9001) and the
        ' square's centre 4550,4550 (-9501). -Sol-E1 markers are placed at the same pipe points
        ' and at B1. A3 on layer 0 gets nothing, and no block stays near 2000,2000.
        Assert.Equal(Sorted({"-9001|KKK@4000,4000", "-9501|KKK@4550,4550", "-9999|KKK@0,0", "-9999|KKK@1000,0", "-9999|KKK@1000,800",
                      "-Sol-E1|-Sol-E1@0,0", "-Sol-E1|-Sol-E1@1000,0", "-Sol-E1|-Sol-E1@1000,800", "-Sol-E1|-Sol-E1@3000,3000"}),
                     Made(r, "A1", "A2", "A3", "B1", "E1", "E2"))
        ' qa439 on a drawing that has no -Sol-E1 yet still places its marker
        Dim r2 As New HostRun("BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50", "INSERT handle=B1 layer=0 block=V1 pos=3000,3000")
        ' No -Sol-E1 block record exists before this run.
        Assert.Contains("블록에 부속 심기 완료! (1 개)", r2.Run("qa439", "h B1"))
        Assert.Equal({"-Sol-E1|-Sol-E1@3000,3000"}, Made(r2, "B1"))
    End Sub

    <Fact>
    Public Sub J95_Insert_blocks_along_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", "BLOCK_RECORD handle=C0 name=VA", "CIRCLE owner=C0 center=0,0 radius=50",
                             "BLOCK_RECORD handle=C1 name=VB", "CIRCLE owner=C1 center=0,0 radius=50",
                             "INSERT handle=B1 layer=-0025 block=VA pos=0,5000", "INSERT handle=B2 layer=-0025 block=VB pos=500,5000",
                             "LWPOLYLINE handle=A1 layer=-0025 pts=0,0;1000,0;1000,1000", "LINE handle=A2 layer=-0025 start=0,2000 end=1000,2000")
        ' qa129 places the picked blocks along both selected lines. qa130 adds VB to each line.
        ' The last run is cancelled after its pick.
        Dim out = r.Run("qa129", "h A1 A2", "h B2 B1", "qa130", "h A1 A2", "h B2", "qa130", "h A1", "*cancel*")
        Assert.Contains("선(폴리라인, 라인)에 블록 삽입 완료! (4개)", out)
        ' VA sits 50 from each line's start (its radius) and VB sits at 210. The qa130 copies of
        ' VB sit at 500 on both lines.
        Assert.Equal(Sorted({"-0025|VA@50,0", "-0025|VA@50,2000", "-0025|VB@210,0", "-0025|VB@210,2000", "-0025|VB@500,0", "-0025|VB@500,2000"}),
                     Made(r, "A1", "A2", "B1", "B2"))
        ' On an arc starting at 90 degrees the rest of the sweep is counted from the arc's start: all four stay on the arc.
        Dim r2 As New HostRun({"LAYER name=-0025 color=3", "LWPOLYLINE handle=A1 layer=-0025 pts=0,300;0,-300;1000,-300 bulges=1,0,0"}.Concat(
            {"VA", "VB", "VC", "VD"}.SelectMany(Function(n, i) {$"BLOCK_RECORD handle={&HC0 + i:X} name={n}", $"CIRCLE owner={&HC0 + i:X} center=0,0 radius=50",
                                                                $"INSERT handle={&HB0 + i:X} layer=-0025 block={n} pos={i * 500},5000"})).ToArray())
        r2.Run("qa129", "h A1", "h B0 B1 B2 B3")
        ' Each expected position is about 300 from the origin. For example (-201,223): 201² + 223²
        ' = 90130, and its square root is about 300.2.
        Assert.Equal(Sorted({"-0025|VA@-50,296", "-0025|VB@-201,223", "-0025|VC@-292,71", "-0025|VD@-287,-87"}), Made(r2, "A1", "B0", "B1", "B2", "B3"))
    End Sub

    <Fact>
    Public Sub J96_Split_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", E1, E1c, "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "LINE handle=A1 layer=-0025 start=0,0 end=3000,0", "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0",
                             "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0", "LINE handle=A2 layer=-0025 start=0,1000 end=10000,1000",
                             "LINE handle=A3 layer=-0025 start=0,2000 end=13000,2000", "LINE handle=A4 layer=-0025 start=0,3000 end=3000,3000",
                             "INSERT handle=B3 layer=-0025 block=V1 pos=1500,3000", "LWPOLYLINE handle=A5 layer=-0025 pts=0,4000;3000,4000",
                             "INSERT handle=B4 layer=-0025 block=V1 pos=2000,4000", "LINE handle=A6 layer=-0025 start=0,5000 end=3000,5000")
        ' qa168 cuts A1 at B1 and B2 (1000 and 2000). qa169 cuts the 10000-long A2 every 4000.
        ' qa170 cuts the 13000-long A3 every 6000. qa184 and qa224 cut at the block on A4 or A5,
        ' and qa386 cuts A6 at the typed 500,5000.
        Dim out = r.Run("qa168", "h A1 B1 B2", "qa169", "h A2", "qa170", "h A3", "qa184", "h A4 B3", "qa224", "h A5 B4",
                        "qa386", "500,5000", "*cancel*", "qa184", "h A2")
        Assert.Contains("선 4미터로 분할하기 완료! (선1 개, 분할3 개)", out)
        ' The final qa184 is given only the line A2 and reports that no block was selected.
        Assert.Contains("블록으로 선 분할하기 - 선택한 블록이 없습니다", out)
        Dim s = Shapes(r)
        ' A2's pieces end at 4000, 8000 and 10000. A3's pieces end at 6000, 12000 and 13000. Each
        ' piece keeps -0025.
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
        ' Each reducer trims 100 from a pipe at its fitting and fills the gap with a 100-long line
        ' on the other size's layer. The last qa171 has only A1 and reports that no block was
        ' found.
        Dim out = r.Run("qa171", "h B1 A1 A2 A3", "qa213", "h B2 A4 A5", "qa212", "h B3 A6 A7 A8 A9", "qa171", "h A1")
        Assert.Contains("교차선 레듀셔 라인 만들기 완료! (2 개)", out)
        Assert.Contains("선 레듀셔 라인 만들기 - 블록이 없습니다", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|1100,0-2000,0", s("A2"))
        Assert.Equal("-0025|5000,100-5000,1000", s("A5"))
        Assert.Equal("-0025|8000,0-8900,0", s("A6"))
        ' At B3, A6 is trimmed to 8900, and two -0032 pieces run from 9000 to 8900 and from 9000
        ' to 9100. A7, A8 and A9 do not appear in the result.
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
        ' qa172 joins A1 and A2 into one line, then rejects AA alone. qa183 merges A3 and A4.
        ' qa391 extends A5 and A6 until they meet. qa392 links A7 and A8 through two crossing
        ' windows. qa320 stretches A9 to E1's edges.
        Dim out = r.Run("qa172", "h A1 A2", "qa172", "h AA", "qa183", "h A3 A4", "qa391", "h A5 A6", "*cancel*",
                        "qa392", "900,4900", "1100,5100", "1400,4900", "1600,5100", "*cancel*", "qa320", "h E1 A9")
        Assert.Contains("두 선을 한 선으로 만들기 - 두 선만 선택할 수 있습니다", out)
        Assert.Contains("연결 폴리선 만들기 완료! (1 개)", out)
        Assert.Contains("선 연장 완료! (1개)", out)
        ' With no keep list, every remaining object is listed, so the eight entries also show that
        ' A2, A4, A7 and A8 were absorbed. A9 now runs from 3000 to 0, reversed.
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
        ' A window around each block pulls line ends that lie on it to the centre: A1's 960 and
        ' A2's 30 both move to 1000,0. The last qa182 window holds nothing.
        Dim out = r.Run("qa181", "-100,-100", "1100,1100", "qa182", "1900,4900", "3100,5100", "qa223", "3900,-100", "5100,100",
                        "qa454", "6900,-100", "8100,100", "qa182", "-5000,-5000", "-4000,-4000")
        Assert.Contains("블록에 걸쳐있는 라인 중심으로 당기기 완료! (2 개)", out)
        Assert.Contains("전기 배관배선 정리 완료! (번호 레이어 1 개, 블록 중심 당기기 1 개)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0025|0,0-1000,0", s("A1"))
        Assert.Equal("-0025|1000,1000;1000,0", s("A2"))
        ' A3 started at B2's centre and is moved out to 2050, the radius-50 circle's edge.
        Assert.Equal("-0025|2050,5000-3000,5000", s("A3"))
        Assert.Equal("-0025|4000,0-5000,0", s("A4"))
        ' A5, crossed by the two !솔규격 ticks at 7100 and 7200, moves from 0 to -0002, and its end
        ' is pulled from 7960 to the block centre 8000.
        Assert.Equal("-0002|7000,0;8000,0", s("A5"))
    End Sub

    <Fact>
    Public Sub J100_Pipe_size_finds_the_branch_whatever_the_pick_order()
        Dim r As New HostRun("LAYER name=-0001", "LAYER name=-0050", "LAYER name=-0040",
                             "LINE handle=A1 layer=-0050 start=0,0 end=1000,0", "LINE handle=A2 layer=-0050 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0040 start=1000,0 end=1000,1000", "LINE handle=A6 layer=-0001 start=1000,1000 end=1000,2000")
        ' The picks are not in pipe order, yet A6 (-0001), which meets the end of A3, takes A3's
        ' size -0040.
        r.Run("qa197", "h A1 A2 A3 A6")
        Assert.Equal("-0040", Shapes(r)("A6").Split("|"c)(0))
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
        ' qa197 changes three pipes: A4 and A5 continue A2's -0050 and A6 follows A3's -0040.
        ' qa225 puts B2, inside the -1203 BOX insert, on -1203. The second qa225 on B4 reports
        ' that no block needs changing.
        Dim out = r.Run("qa197", "h A3 A1 A2 A4 A5 A6", "qa225", "all", "qa225", "h B4", "qa197", "*cancel*")
        Assert.Contains("설비 배관규격 자동 바꾸기 완료! (3 개)", out)
        Assert.Contains("변경할 블록이 없습니다", out)
        Dim s = Shapes(r)
        Assert.Equal({"-0050", "-0050", "-0040", "-1203", "-Sol-E1"}, {s("A4"), s("A5"), s("A6"), s("B2"), s("B4")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        ' qa437: the pipes picked, in order from the start pipe, listed in frmQA437; a number typed in a row becomes its layer
        r.Run("qa437", "h A5 A4 A2", "h A2")
        Dim f = Modeless("frmQA437")
        Dim g = Grid(f)
        ' Rows counts the header, so the three picked pipes fill rows 1–3 starting from the pipe
        ' A2.
        Assert.Equal(4, g.Rows)
        ' "abc" in row 3 stops the run, and row 1's typed 65 is not applied, as the next assertion
        ' shows.
        g.TextMatrix(1, 2) = "65" : g.TextMatrix(3, 2) = "abc"
        ClickItem(f, "tsbRun")
        Assert.Equal("-0050", g.TextMatrix(1, 1))
        ' Clearing row 3 lets the run apply 65 to row 1 (A2) and 80 to row 2 (A4). A5 keeps -0050.
        g.TextMatrix(3, 2) = "" : g.TextMatrix(2, 2) = "80"
        ClickItem(f, "tsbRun")
        f.Close()
        s = Shapes(r)
        Assert.Equal({"-0065", "-0080", "-0050"}, {s("A2"), s("A4"), s("A5")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        ' A run cancelled at its second prompt leaves no frmQA437 open.
        r.Run("qa437", "h A1", "*cancel*")
        Assert.DoesNotContain(System.Windows.Forms.Application.OpenForms.Cast(Of Form)(), Function(x) x.GetType().Name = "frmQA437")
    End Sub

    <Fact>
    Public Sub J100_Pipe_size_typed_in_the_second_row_of_qa437()
        Dim r As New HostRun("LAYER name=-0050 color=4", "LINE handle=A2 layer=-0050 start=1000,0 end=2000,0",
                             "LINE handle=A4 layer=-0050 start=2000,0 end=3000,0")
        ' ":set grdList 2,2 80" writes row 2, column 2. Rows start from the start pipe A2, so row
        ' 2 is A4.
        r.Run("qa437", "h A4 A2", "h A2", ":set grdList 2,2 80", ":click tsbRun", ":close")
        Dim s = Shapes(r)
        Assert.Equal({"-0050", "-0080"}, {s("A2"), s("A4")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        ' a lone pipe, touching no other, is listed too
        r = New HostRun("LAYER name=-0050 color=4", "LINE handle=A1 layer=-0050 start=0,0 end=1000,0")
        ' A1 is both the only pick and the start pipe, and it fills row 1.
        r.Run("qa437", "h A1", "h A1", ":set grdList 1,2 80", ":click tsbRun", ":close")
        Assert.Equal("-0080", Shapes(r)("A1").Split("|"c)(0))
    End Sub

    <Fact>
    Public Sub J101_Number_pipe_fittings()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-0032 color=4", E1, E1c,
                             "LINE handle=A1 layer=-0032 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0025 start=1000,0 end=1000,1000", "LINE handle=A4 layer=-0025 start=2000,0 end=2000,1000",
                             "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0")
        ' B1, where the -0032 line meets two -0025 lines, goes to -0322. B2, at the corner of A2
        ' and A4, goes to -0251. The last qa382 is cancelled.
        Dim out = r.Run("qa50", "h B1", "qa382", "all", "qa382", "*cancel*")
        Assert.Contains("관부속 번호 만들기 완료! (2)", out)
        Dim s = Shapes(r)
        Assert.Equal("-0322|-Sol-E1@1000,0", s("B1"))
        Assert.Equal("-0251|-Sol-E1@2000,0", s("B2"))
        ' A polyline bending at the fitting is a corner (1), not a pipe end (4).
        Dim r2 As New HostRun("LAYER name=-0025 color=3", E1, E1c, "LWPOLYLINE handle=A1 layer=-0025 pts=1000,0;2000,0;2000,1000",
                              "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=2000,0")
        r2.Run("qa382", "all")
        ' The polyline's bend at B1 gives the same -0251 that the two-line corner gave B2 above.
        Assert.Equal("-0251|-Sol-E1@2000,0", Shapes(r2)("B1"))
    End Sub

    <Fact>
    Public Sub J102_Pipe_fitting_labels_T_and_E()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-0032 color=4", E1, E1c, Area, AreaTitle,
                             "LINE handle=A1 layer=-0032 start=0,0 end=1000,0", "LINE handle=A2 layer=-0025 start=1000,0 end=2000,0",
                             "LINE handle=A3 layer=-0025 start=1000,0 end=1000,1000", "LINE handle=A4 layer=-0025 start=2000,0 end=2000,1000",
                             "INSERT handle=B1 layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT handle=B2 layer=-Sol-E1 block=-Sol-E1 pos=2000,0")
        ' The input handles, area outline and title included, are excluded so that only the
        ' written texts are compared.
        Dim keep = {"A1", "A2", "A3", "A4", "B1", "B2", "9A", "9B"}
        Dim out = r.Run("qa271", "-100,-100", "9000,1500", "qa271", "*cancel*")
        ' The window run counts seven labels. The Made list also holds the -1203 and -4403 numbers
        ' written at 2960–3960, which the count does not include.
        Assert.Contains("관부속 문자 쓰기 (T+E) 완료! (7 개)", out)
        Assert.Equal(Sorted({"!솔부호|E-0025-0025@1000,-400", "!솔부호|E-0025-0025@2000,0", "!솔부호|L0025@1000,493", "!솔부호|L0025@1493,0",
                      "!솔부호|L0025@2000,493", "!솔부호|L0032@493,0", "!솔부호|T-0032-0032-0025@1000,0",
                      "-1203|1@2960,-400", "-1203|1@3960,0", "-4403|1@3760,0"}), Made(r, keep))
        ' After qa280 and the T-only qa272, "-1203|1@2960,-400" is gone and the T count is six.
        ' qa279 then reports seven again.
        out = r.Run("qa280", "qa272", "-100,-100", "9000,1500")
        Assert.Contains("관부속 문자 쓰기 (T) 완료! (6 개)", out)
        Assert.Equal(Sorted({"!솔부호|E-0025-0025@1000,-400", "!솔부호|E-0025-0025@2000,0", "!솔부호|L0025@1000,493", "!솔부호|L0025@1493,0", "!솔부호|L0025@2000,493",
                      "!솔부호|L0032@493,0", "!솔부호|T-0032-0032-0025@1000,0", "-1203|1@3960,0", "-4403|1@3760,0"}), Made(r, keep))
        Assert.Contains("관부속 문자 쓰기 (T+E) 완료! (7 개)", r.Run("qa279"))
    End Sub

    <Fact>
    Public Sub J112_Power_trunk_tool_saves_trunks_and_branches()
        Dim r As New HostRun("LAYER name=-0001 color=1", "LAYER name=-0010 color=3", "BLOCK_RECORD handle=C0 name=PANEL",
                             "LWPOLYLINE owner=C0 closed=1 pts=-50,-50;50,-50;50,50;-50,50", "LWPOLYLINE handle=A1 layer=-0001 pts=0,0;2000,0;2000,2000",
                             "INSERT handle=B1 layer=-0010 block=PANEL pos=500,1000 rotation=270", "INSERT handle=B2 layer=-0010 block=PANEL pos=1500,-1000 rotation=90",
                             "INSERT handle=B3 layer=-0010 block=PANEL pos=3000,1000 rotation=180")
        ' the viewer form is modal: its own save button (a tool-bar item) saves and closes it
        Dim out = r.Run("qaa", "all", ":click tsbSave")
        ' The output must contain this save message.
        Assert.Contains("전력간선 저장", out)
        ' each panel's branch runs along its arrow to the base line; its trunk follows the base line on the panel's side
        Assert.Equal(Sorted({"-0002|0,-10;1500,-10", "-0002|0,0;2000,0;2000,1000", "-0002|0,10;500,10",
                             "-0003|1500,-1000;1500,-10", "-0003|3000,1000;2000,1000", "-0003|500,1000;500,10"}), Made(r, "A1", "B1", "B2", "B3"))
        ' A cancelled run adds nothing, so the six lines saved before are still the only ones.
        r.Run("qaa", "*cancel*")
        Assert.Equal(6, Made(r, "A1", "B1", "B2", "B3").Length)
        ' a panel whose arrow meets the base line at the origin gets its branch and trunk as well
        Dim o As New HostRun("LAYER name=-0001 color=1", "LAYER name=-0010 color=3", "BLOCK_RECORD handle=C0 name=PANEL",
                             "LWPOLYLINE owner=C0 closed=1 pts=-50,-50;50,-50;50,50;-50,50", "LWPOLYLINE handle=A1 layer=-0001 pts=0,-1000;0,1000",
                             "INSERT handle=B1 layer=-0010 block=PANEL pos=-1000,0 rotation=0")
        o.Run("qaa", "all", ":click tsbSave")
        ' The branch runs from the panel at -1000,0 to the origin and the trunk from the base
        ' line's start to the origin. Made returns them sorted, so -0002 comes before -0003.
        Assert.Equal({"-0002|0,-1000;0,0", "-0003|-1000,0;0,0"}, Made(o, "A1", "B1"))
    End Sub

    <Fact>
    Public Sub J104_Sprinkler_pipe_sizes_by_head_count()
        ' Five 1000-long pipes A1–A5 run along x with a head at each far end (x = i·1000). A0 on
        ' -9999 drops from the origin.
        Dim lines = {"LAYER name=-0001 color=1", E1, E1c, "LINE handle=A0 layer=-9999 start=0,-500 end=0,0"}.Concat(
            Enumerable.Range(1, 5).SelectMany(Function(i) {$"LINE handle=A{i} layer=-0001 start={(i - 1) * 1000},0 end={i * 1000},0",
                                                           $"INSERT handle=B{i} layer=-0001 block=-Sol-E1 pos={i * 1000},0"})).ToArray()
        ' Returns the five pipes' layers in order A1 to A5, as one space-separated string.
        Dim sizes = Function(x As HostRun) String.Join(" ", Enumerable.Range(1, 5).Select(Function(i) Shapes(x)("A" & i).Split("|"c)(0)))
        Dim r As New HostRun(lines)
        Assert.Contains("스프링클러 레이어 번호 만들기 완료! (5 개)", r.Run("qa465", "all"))
        ' A1 has all five heads beyond it and A5 only the last one. Each command maps those counts
        ' to sizes in its own way, so the three expected strings differ.
        Assert.Equal("-0050 -0050 -0040 -0032 -0025", sizes(r))
        r = New HostRun(lines)
        r.Run("qa467", "all", "qa467", "*cancel*")
        Assert.Equal("-0040 -0040 -0040 -0032 -0025", sizes(r))
        r = New HostRun(lines)
        r.Run("qa214", "all")
        Assert.Equal("-0040 -0040 -0032 -0025 -0025", sizes(r))
    End Sub

    <Fact>
    Public Sub J105_Head_cap_lines()
        Dim r As New HostRun("LAYER name=-0025 color=3", "BLOCK_RECORD handle=C0 name=HEAD", "CIRCLE owner=C0 center=0,0 radius=20",
                             "BLOCK_RECORD handle=C1 name=KKK", "CIRCLE owner=C1 center=0,0 radius=100", "INSERT handle=B1 layer=-9999 block=KKK pos=0,0",
                             "INSERT handle=B2 layer=-0025 block=HEAD pos=800,0", "INSERT handle=B3 layer=-0025 block=HEAD pos=0,600",
                             "INSERT handle=B4 layer=-0025 block=HEAD pos=500,500", "INSERT handle=B5 layer=-0025 block=HEAD pos=3000,0",
                             "CIRCLE handle=E1 layer=-0025 center=0,-900 radius=50", "LINE handle=A1 layer=-0001 start=0,0 end=0,600")
        ' The first run draws two lines on -0001, from B1 to B2 at 800,0 and from B1 to the circle
        ' at 0,-900. B3 at 0,600 is already on A1, and B4 and B5 get nothing. The second run on B2
        ' reports 0.
        Dim out = r.Run("qa222", "all", "qa222", "h B2", "qa222", "*cancel*")
        Assert.Contains("헤드 캡 선 그리기 완료! (2 개)", out)
        Assert.Contains("헤드 캡 선 그리기 완료! (0 개)", out)
        Assert.Equal(Sorted({"-0001|0,0-0,-900", "-0001|0,0-800,0"}), Made(r, "A1", "B1", "B2", "B3", "B4", "B5", "E1"))
    End Sub

    <Fact>
    Public Sub J106_Equipment_layer_and_entry()
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=LAMP", "CIRCLE owner=C0 center=0,0 radius=100", "INSERT handle=B1 block=LAMP pos=0,0",
                             "INSERT handle=B2 block=LAMP pos=1000,0", "INSERT handle=B3 block=LAMP pos=2000,0")
        ' B1 and B2 get layer 7 and entry A. B3 is then picked but the form is closed, so it keeps
        ' layer 0. qa220 with "*" as layer number leaves B3 on 0 and still stores entry B.
        Dim out = r.Run("qa219", "h B1 B2", ":set txtLayerNumber 7", ":set txtEntry 등기구A", ":click btnOk", "h B3", ":click btnClose", "*cancel*",
                        "qa220", "h B3", ":set txtLayerNumber *", ":set txtEntry 등기구B", ":click btnOk", "h B1", ":click btnEnd")
        Assert.Contains("[frmInputLayerEntry] 기구 정보 설정: BlockReference(2)", out)
        Dim s = Shapes(r)
        Assert.Equal({"-0007", "-0007", "0"}, {s("B1"), s("B2"), s("B3")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        Using tr = r.Db.TransactionManager.StartTransaction()
            ' Entities() yields B1, B2, B3 in input order, matching the expected entries.
            Assert.Equal({"등기구A", "등기구A", "등기구B"}, r.Entities().Select(Function(e) cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, e)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub J107_Duct_polylines_texts_and_equipment_info()
        Dim r As New HostRun("LAYER name=-0005 color=5", Area, AreaTitle, "BLOCK_RECORD handle=C0 name=FAN",
                             "LWPOLYLINE owner=C0 closed=1 pts=-100,-100;100,-100;100,100;-100,100", "INSERT handle=B1 layer=-0005 block=FAN pos=5000,5000",
                             "INSERT handle=B2 layer=-0005 block=FAN pos=6000,5000", "LWPOLYLINE handle=A1 layer=0 pts=0,0;3000,0;3000,2000",
                             "LWPOLYLINE handle=A2 layer=0 pts=0,4000;1000,4000", "TEXT handle=F1 layer=0 pos=0,500 height=100 text=600x400",
                             "TEXT handle=F2 layer=0 pos=0,4500 height=100 text=300x200")
        Dim keep = {"9A", "9B", "A1", "A2", "B1", "B2", "F1", "F2"}
        Dim out = r.Run("qa282", "h A1 B1 B2 F1", "*cancel*", ":select h A2 F2", "qa282", "*cancel*")
        Assert.Contains("덕트 그리기 완료 (덕트 1 개, 덕트기구 2 개)", out)
        Dim a1 = r.Entities().OfType(Of Polyline)().First(Function(p) p.Handle.ToString() = "A1")
        ' qa282 reads "600x400" from F1 and gives A1 width 600 and thickness 400 on -0001. The
        ' fans are counted as two duct items.
        Assert.Equal({"-0001", "600", "400"}, {a1.Layer, a1.ConstantWidth.ToString(), a1.Thickness.ToString()})
        out = r.Run("qa89", "h A1", "qa284", "qa89", "*cancel*")
        Assert.Contains("덕트문자 만들기 완료! (2 개)", out)
        ' Each text is (w+h)·2 times the segment length in metres, placed at the segment midpoint.
        ' A1's 3000 segment gives "*3" at 1500,0 and its 2000 segment "*2" at 3000,1000. A2
        ' (300x200, 1000 long) gives "(0.3+0.2)*2*1".
        Assert.Equal(Sorted({"-0011|(0.3+0.2)*2*1@500,4000", "-0012|(0.6+0.4)*2*2@3000,1000", "-0012|(0.6+0.4)*2*3@1500,0"}), Made(r, keep))
        Assert.Equal({"-0002", "-0001"}, {Shapes(r)("A1"), Shapes(r)("A2")}.Select(Function(v) v.Split("|"c)(0)).ToArray())
        r.Run("qa283", "5500,6000", "qa283", "*cancel*")
        ' Clicking at 5500,6000 writes the duct spec "0005-400x600" and the count "2", one for
        ' each fan on -0005.
        Assert.Contains("!솔규격|0005-400x600@5500,5800", Made(r, keep))
        Assert.Contains("!솔규격|2@5180,5800", Made(r, keep))
    End Sub

    <Fact>
    Public Sub J107_Duct_from_a_preselection_holding_a_line()
        Dim r As New HostRun("LWPOLYLINE handle=A1 layer=0 pts=0,0;3000,0", "LINE handle=A2 layer=0 start=0,1000 end=3000,1000",
                             "TEXT handle=F1 layer=0 pos=0,500 height=100 text=600x400")
        ' The preselection holds a polyline, a line and a text. Only polyline A1 becomes a duct,
        ' and line A2 stays on 0.
        Dim out = r.Run(":select all", "qa282", "*cancel*")
        Assert.Contains("덕트 그리기 완료 (덕트 1 개, 덕트기구 0 개)", out)
        Assert.Equal({"-0001|0,0;3000,0", "0|0,1000-3000,1000"}, {Shapes(r)("A1"), Shapes(r)("A2")})
    End Sub

    <Fact>
    Public Sub J108_Riser_diagram_from_a_level_table()
        Dim lines As New List(Of String) From {"LAYER name=-0020 color=2"}
        ' Four horizontal lines at y 0–1500 and three vertical ones at x 0–2000 form three rows
        ' and two columns. The left column holds floor names and the right column holds values.
        For y = 0 To 1500 Step 500
            lines.Add($"LINE layer=-0001 start=0,{y} end=2000,{y}")
        Next
        For x = 0 To 2000 Step 1000
            lines.Add($"LINE layer=-0001 start={x},0 end={x},1500")
        Next
        lines.AddRange({"TEXT handle=F1 pos=100,1100 height=200 text=3F", "TEXT handle=F2 layer=-0020 pos=1100,1100 height=200 text=3.5",
                        "TEXT handle=F3 pos=100,600 height=200 text=2F", "TEXT handle=F4 layer=-0020 pos=1100,600 height=200 text=4",
                        "TEXT handle=F5 pos=100,100 height=200 text=1F", "TEXT handle=F6 color=1 pos=1100,100 height=200 text=4.5"})
        Dim r As New HostRun(lines.ToArray())
        Dim before = Shapes(r).Keys.ToArray()
        ' The first run is cancelled in its dialog and the second gets only F1 and F2 (too few
        ' lines). The third takes everything with -5 typed.
        Dim out = r.Run("qa236", "all", ":click btnCancel", "qa236", "h F1 F2", "qa236", "all", ":set cboInput -5", ":click btnOk")
        Assert.Contains("계통도 만들기 선이 부족합니다", out)
        Assert.Contains("계통도 만들기 완료! (3 개 계층)", out)
        Dim drawn = Made(r, before)
        Assert.Equal(19, drawn.Length)
        Assert.Contains("-0020|5000,4500;5000,8500", drawn)
        Assert.Contains("-0015|Feeder@6000,12000", drawn)
        ' F6 was coloured 1 and its value 4.5 appears on layer 0 at 5000,4500.
        Assert.Contains("0|4.5@5000,4500", drawn)
    End Sub

    <Fact>
    Public Sub J109_Panel_board_texts_and_lines()
        Dim r As New HostRun("LAYER name=-0010 color=3", "BLOCK_RECORD handle=C0 name=PB", "LWPOLYLINE owner=C0 closed=1 pts=-100,-50;100,-50;100,50;-100,50",
                             "INSERT handle=B1 layer=-0010 block=PB pos=0,0 xdict=D1", "DICTIONARY handle=D1 owner=B1", "XRECORD handle=D2 owner=D1 entry=ENTRY 1=P-1",
                             "LINE handle=A1 layer=-0010 start=3000,0 end=8000,0", "LWPOLYLINE handle=A2 layer=-0010 pts=9000,4000;0,4000")
        ' qa76, qa77 and qa273 each take B1 and the lines A1 and A2 in some order. The last qa76
        ' is cancelled.
        Dim out = r.Run("qa76", "h B1", "h A1 A2", "*cancel*", "qa77", "h B1", "h A1 A2", "*cancel*", "qa273", "h A1", "h B1", "h A2", "*cancel*", "qa76", "*cancel*")
        Assert.Contains("솔타입 블록만 선택할 수 있습니다.", out)
        ' B1's ENTRY P-1 is written after numbers 3 and 4, which match A1's start at 3000 and A2's
        ' end at 4000 from B1. A new polyline joins B1 to 0,4000.
        Assert.Equal(Sorted({"-0010|0,0;0,4000", "-0010|0+4+P-1@0,4000", "-0010|3+0+P-1@3000,0", "-0010|3+P-1@3000,0", "-0010|4+P-1@0,4000"}),
                     Made(r, "A1", "A2", "B1"))
    End Sub

    <Fact>
    Public Sub J110_Circuit_label_texts()
        Dim r As New HostRun("LAYER name=-0001 color=3", Area, AreaTitle, "LINE handle=A1 layer=-0001 color=1 start=100,100 end=2000,100",
                             "LINE handle=A2 layer=-0001 color=3 start=100,500 end=2000,500", "LINE handle=A3 layer=-0001 start=100,900 end=2000,900",
                             "TEXT handle=F1 color=5 pos=20000,0 height=100 text=A", "TEXT handle=F2 color=2 pos=20000,500 height=100 text=B",
                             "TEXT handle=F3 pos=3000,3000 height=100 text=A", "TEXT handle=F4 pos=3000,4000 height=100 text=B")
        ' qa227's two points cross A1 and A2. qa288 at 6000,6000 lies inside the area, while
        ' 30000,30000 lies outside and prints the no-work-area message. qa292 copies F1 and F2 to
        ' 7000,7000.
        Dim out = r.Run("qa227", "5000,100", "5000,600", "*cancel*", "qa288", "6000,6000", "qa288", "30000,30000", "qa292", "h F1 F2", "7000,7000")
        Assert.Contains("회로문자 자동 만들기 - 작업 영역이 없습니다.", out)
        Dim t = r.Entities().OfType(Of DBText)().Where(Function(x) x.Layer = "-Sol-E1").Select(Function(x) x.TextString & ":" & x.ColorIndex).ToArray()
        ' Each text on -Sol-E1 is shown with its colour. The copied "A" and "B" keep F1's 5 and
        ' F2's 2.
        Assert.Equal({"L1:1", "L2:2", "L1:1", "L3:3", "A:5", "B:2"}, t)
        ' F3 and F4 at x=3000, with the same texts as F1 and F2, take their colours 5 and 2.
        Assert.Equal({5, 2}, r.Entities().OfType(Of DBText)().Where(Function(x) x.Position.X = 3000).Select(Function(x) x.ColorIndex).ToArray())
    End Sub

    <Fact>
    Public Sub J111_Riser_texts_and_crossing_values()
        Dim r As New HostRun("LAYER name=-0002 color=2", "LAYER name=-0005 color=5", "LAYER name=-0003 color=3",
                             "LWPOLYLINE handle=9A layer=!솔영역 color=170 closed=1 pts=0,0;10000,0;10000,10000;0,10000 xdict=9C", "DICTIONARY handle=9C owner=9A",
                             "XRECORD owner=9C entry=ENTRY 1=3.2", "TEXT handle=9B layer=!솔영역 pos=100,9950 height=200 text=1F",
                             "BLOCK_RECORD handle=C0 name=SW", "LWPOLYLINE owner=C0 closed=1 pts=-100,-100;100,-100;100,100;-100,100",
                             "INSERT handle=B1 layer=-0003 block=SW pos=1000,1000 xdict=D1", "DICTIONARY handle=D1 owner=B1",
                             "XRECORD owner=D1 entry=ENTRY 1=1.2", "XRECORD owner=D1 entry=입상 1=2+1.5",
                             "LWPOLYLINE handle=A1 layer=-0002 pts=1050,1000;5000,1000", "LWPOLYLINE handle=A2 layer=-0005 pts=1000,5000;1000,1050",
                             "LWPOLYLINE handle=A3 layer=-0005 pts=3000,3000;4000,3000")
        Dim keep = {"9A", "9B", "A1", "A2", "A3", "B1"}
        ' Both pipes touching B1 get a text above it at 950 and 850, on their own layers -0002 and
        ' -0005. The "2" is the first term of B1's "2+1.5".
        Assert.Contains("입상 문자 쓰기(전등) 완료 (2 개)", r.Run("qa274"))
        Assert.Equal(Sorted({"-0002|2@1000,950", "-0005|2@1000,850"}), Made(r, keep))
        ' qa275 replaces those texts with B1's ENTRY value 1.2.
        r.Run("qa275")
        Assert.Equal(Sorted({"-0002|1.2@1000,950", "-0005|1.2@1000,850"}), Made(r, keep))
        ' The first run finds two extended properties. The second, on A3 alone, finds no target.
        Dim out = r.Run("qa384", "h B1 A1 A2 A3", "qa384", "h A3")
        Assert.Contains("전기 산출 근거 만들기 완료 (확장 속성 2 개)", out)
        Assert.Contains("전기 산출 근거 만들기 - 작업 대상 없음", out)
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim b1 = r.Entities().First(Function(e) e.Handle.ToString() = "B1")
            ' X2 and X5 name the layers -0002 and -0005 of the two pipes at B1, and both hold
            ' 2+1.5 = 3.5.
            Assert.Equal({"3.5", "3.5", "B 3"}, {"X2", "X5", "ENTRY"}.Select(Function(k) cytalia.Admin.AutoCad.ExtDict.GetEntityValue(tr, b1, k).Value).ToArray())
            Assert.Equal("x 5", cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, r.Entities().First(Function(e) e.Handle.ToString() = "A3")))
        End Using
    End Sub

    <Fact>
    Public Sub J103_Piping_tool_forms()
        Dim r As New HostRun("LAYER name=-0025 color=3", "LAYER name=-Sol-E1 color=2", E1, E1c, "BLOCK_RECORD handle=C1 name=V1", "CIRCLE owner=C1 center=0,0 radius=50",
                             "INSERT handle=B1 block=V1 pos=0,0", "LINE handle=A1 start=0,0 end=1000,0", "CIRCLE handle=E2 center=6000,0 radius=100",
                             "LINE handle=A3 layer=-0025 start=0,3000 end=8000,3000", "INSERT handle=B5 layer=-Sol-E1 block=-Sol-E1 pos=8000,3000",
                             "INSERT handle=B6 layer=-Sol-E1 block=-Sol-E1 pos=9000,9000")
        ' each form lists what it works on; a number typed in a row (and the run button) moves those objects to that layer
        Dim inputs As New Dictionary(Of String, String()) From {{"qa195", {"", "1 | 2 | 5 | 1.5"}}, {"qa198", {"2 | 3 | 40"}},
                                                             {"qa202", {"1 | 2 | 1201"}}, {"qa203", {"1 | 2 | 7"}}, {"qa199", {}}, {"qa200", {}}}
        Dim listed As New List(Of String), status As New List(Of String)
        For Each kv In inputs
            r.Run(kv.Key)
            ' "qa195".Substring(2) is "195", which gives the form type name frmQA195.
            Dim f = Modeless("frmQA" & kv.Key.Substring(2))
            Dim g = Grid(f)
            ' Row 0 is the header, so rows 1 to Rows-1 are read from column 1.
            listed.Add(String.Join(",", Enumerable.Range(1, g.Rows - 1).Select(Function(i) CStr(g.TextMatrix(i, 1)))))
            ' DefaultIfEmpty("") gives an empty input list one pass, so the form is still run
            ' once. qa195 gets two passes, and its first, untyped run gives the "nothing to do"
            ' status.
            For Each cell In kv.Value.DefaultIfEmpty("")
                If cell <> "" Then
                    Dim w = cell.Split("|"c).Select(Function(x) x.Trim()).ToArray()
                    g.TextMatrix(CInt(w(0)), CInt(w(1))) = w(2)
                    If w.Length > 3 Then g.TextMatrix(CInt(w(0)), CInt(w(1)) + 1) = w(3)
                End If
                ClickItem(f, "tsbRun")
                ' Records the first non-empty status-strip text after each run, seven in all: two
                ' for qa195 and one for each of the rest.
                status.Add(Descendants(f).OfType(Of StatusStrip)().SelectMany(Function(ss) ss.Items.Cast(Of ToolStripItem)()).First(Function(it) it.Text <> "").Text)
            Next
            f.Close()
        Next
        Assert.Equal({"-Sol-E1 (2),V1 (1)", "0,-0005,반지름(100),-Sol-E1,V1", "-Sol-E1", "-Sol-E1", "True,False,False,True,True,False",
                      "False,True,True,True,True,False,True"}, listed)
        Assert.Equal({"작업 내용이 없습니다", "완료!", "완료!", "완료! (1 개)", "완료! (1 개)", "완료", "완료"}, status)
        ' The -0040 lines and the -1201 and -0007 blocks come from the typed rows. The -Sol-E1
        ' inserts at 0,3000 and 6000,3000 come from qa195.
        Assert.Equal(Sorted({"-0007|-Sol-E1@9000,9000", "-0040|0,3000-6000,3000", "-0040|6000,3000-8000,3000", "-1201|-Sol-E1@8000,3000",
                             "-Sol-E1|-Sol-E1@0,3000", "-Sol-E1|-Sol-E1@6000,3000"}), Made(r, "B1", "A1", "E2"))
        Using tr = r.Db.TransactionManager.StartTransaction()
            ' Both -Sol-E1 blocks B5 and B6 hold 1.5, the fourth part typed into qa195's second
            ' pass.
            Assert.Equal({"1.5", "1.5"}, r.Entities().Where(Function(e) {"B5", "B6"}.Contains(e.Handle.ToString())).Select(Function(e) cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, e)).ToArray())
        End Using
        ' switching to an area that holds nothing empties the list, so a number typed before has nothing left to run on
        r = New HostRun("LINE start=0,0 end=1000,0", "LWPOLYLINE layer=!솔영역 color=170 closed=1 pts=50000,0;60000,0;60000,10000;50000,10000",
                        "TEXT layer=!솔영역 pos=50100,9950 height=200 text=2F")
        r.Run("qa198")
        Dim f198 = Modeless("frmQA198")
        Grid(f198).TextMatrix(1, 3) = "2"
        ' Index 1 selects the second work area, which holds nothing, so the list empties before
        ' run is clicked.
        CType(Descendants(f198).OfType(Of ToolStrip)().SelectMany(Function(ts) ts.Items.Find("tscWorkArea", True)).First(), ToolStripComboBox).SelectedIndex = 1
        ClickItem(f198, "tsbRun")
        Assert.Equal("작업 내용이 없습니다", Descendants(f198).OfType(Of StatusStrip)().SelectMany(Function(ss) ss.Items.Cast(Of ToolStripItem)()).First(Function(it) it.Text <> "").Text)
        f198.Close()
        ' a later row that is not a number stops the run: no block is moved, and the list shows no move either
        r = New HostRun("LAYER name=-0025 color=3", "LAYER name=-Sol-E1 color=2", E1, E1c, "LINE layer=-0025 start=0,0 end=1000,0",
                        "LINE layer=-0025 start=0,5000 end=1000,5000", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,5000")
        r.Run("qa202")
        Dim f202 = Modeless("frmQA202")
        Dim g202 = Grid(f202)
        ' Row 2's "x" stops the run before row 1's 7 is applied. Column 3 stays empty on both rows
        ' and every block stays on -Sol-E1.
        g202.TextMatrix(1, 2) = "7" : g202.TextMatrix(2, 2) = "x"
        ClickItem(f202, "tsbRun")
        Assert.Equal({"-Sol-E1", "", "-Sol-E1", ""}, {CStr(g202.TextMatrix(1, 1)), CStr(g202.TextMatrix(1, 3)), CStr(g202.TextMatrix(2, 1)), CStr(g202.TextMatrix(2, 3))})
        Assert.True(r.Entities().OfType(Of BlockReference)().All(Function(b) b.Layer = "-Sol-E1"))
        f202.Close()
        ' with no numbered line at all every block touches none, so qa203 lists them all
        r = New HostRun("LAYER name=-Sol-E1 color=2", E1, E1c, "INSERT layer=-Sol-E1 block=-Sol-E1 pos=1000,0", "INSERT layer=-Sol-E1 block=-Sol-E1 pos=5000,0")
        r.Run("qa203")
        Dim f203 = Modeless("frmQA203")
        ' Three rows are the header plus the two blocks.
        Assert.Equal(3, Grid(f203).Rows)
        f203.Close()
    End Sub
End Class
