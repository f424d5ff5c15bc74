Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J2–J5, J130–J143: layers, selection, view, trace lines and take-off information, run through the host.</summary>
Public Class Jobs_LayersSelectionInfoTests

    ''' <summary>
    ''' Keys every model-space entity by its handle in hexadecimal text, so a test can look one up
    ''' as e("A1"); ToDictionary throws if two keys are the same.
    ''' </summary>
    Private Shared Function Ents(r As HostRun) As Dictionary(Of String, Entity)
        Return r.Entities().ToDictionary(Function(e) e.Handle.ToString())
    End Function

    ''' <summary>
    ''' Joins "handle:layer" pairs with single spaces in the order Entities() yields them.
    ''' Assertions compare the whole string, so both that order and every layer name must match,
    ''' e.g. "A1:-0007 A2:-0007".
    ''' </summary>
    Private Shared Function Layers(r As HostRun) As String
        Return String.Join(" ", r.Entities().Select(Function(e) e.Handle.ToString() & ":" & e.Layer))
    End Function

    ''' <summary>The value of the ENTRY Xrecord in the object's extension dictionary ("" without one).</summary>
    Private Shared Function Entry(r As HostRun, handle As String) As String
        ' The handle text is read as base 16 ("A1" becomes 161), and GetObjectId is called with
        ' False so it does not create an id. Only reads happen, so the transaction is disposed
        ' without Commit.
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim e = r.Db.GetObjectId(False, New Handle(Convert.ToInt64(handle, 16)), 0)
            Dim x = CType(tr.GetObject(e, OpenMode.ForRead), Entity).ExtensionDictionary
            ' An object without an extension dictionary yields "", so a test can assert that no
            ' entry exists with the same Equal call it uses for a value.
            If x.IsNull Then Return ""
            Dim d = CType(tr.GetObject(x, OpenMode.ForRead), DBDictionary)
            ' A dictionary without the ENTRY key also yields "". Otherwise the first TypedValue of
            ' that Xrecord is returned as text.
            If Not d.Contains("ENTRY") Then Return ""
            Return CType(tr.GetObject(d.GetAt("ENTRY"), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Lists, in entity order, the handles whose own Visible flag is set. Turning a layer off does
    ''' not change Entity.Visible, so layer state is checked through LayerOff instead.
    ''' </summary>
    Private Shared Function Visible(r As HostRun) As String
        Return String.Join(" ", r.Entities().Where(Function(e) e.Visible).Select(Function(e) e.Handle.ToString()))
    End Function

    ''' <summary>
    ''' The LayerTable indexer throws for a name the table lacks, so callers pass only layers the
    ''' run defines, or "0", which every drawing has.
    ''' </summary>
    Private Shared Function LayerOff(r As HostRun, name As String) As Boolean
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim lt = CType(tr.GetObject(r.Db.LayerTableId, OpenMode.ForRead), LayerTable)
            Return CType(tr.GetObject(lt(name), OpenMode.ForRead), LayerTableRecord).IsOff
        End Using
    End Function

    Private Const Valve As String = "BLOCK_RECORD handle=90 name=VALVE"
    Private Const ValveCircle As String = "CIRCLE owner=90 center=0,0 radius=5"

    ''' <summary>
    ''' Typed numbers become four-digit layers with a leading minus: typed 7 gives "-0007". A typed
    ''' name loses its space, so "NEW LAYER" ends as NEWLAYER. The last qa158 run is cancelled and
    ''' leaves A7 where it was.
    ''' </summary>
    <Fact>
    Public Sub J2_Typed_numbered_layer_and_rename_layer_of_the_selection()
        Dim r As New HostRun("LAYER name=-0101", Valve, ValveCircle,
                             "LINE handle=A1 start=0,0 end=10,10", "LINE handle=A2 start=0,20 end=20,20",
                             "CIRCLE handle=A3 center=100,0 radius=5", "CIRCLE handle=A4 center=200,0 radius=5",
                             "LINE handle=A5 layer=-0101 start=300,0 end=400,0", "LINE handle=A6 layer=-0101 start=300,10 end=400,10",
                             "LINE handle=A7 start=0,500 end=10,500")
        r.Run(":select h A1 A2", "qa158", ":set  1.5", ":click OK", ":set  7", ":click OK",
              "qa188", "h A3", ":set  8", ":click OK",
              "qa189", "h A5", ":set  9", ":click OK",
              ":select h A7", "qaw", ":set  NEW LAYER", ":click OK",
              "qa158", "h A7", ":click Cancel")
        ' A4 is never picked but ends on -0008 like A3, another radius-5 circle. A6 follows A5 off
        ' -0101 onto -0009.
        Assert.Equal("A1:-0007 A2:-0007 A3:-0008 A4:-0008 A5:-0009 A6:-0009 A7:NEWLAYER", Layers(r))
    End Sub

    ''' <summary>The tool window a command left open (modeless), after its Shown work ran.</summary>
    Private Shared Function ToolWindow() As System.Windows.Forms.Form
        ' DoEvents runs pending window messages, including the form's Shown work, before the form
        ' is read. Last() then takes the most recently opened form.
        System.Windows.Forms.Application.DoEvents()
        Return System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Last()
    End Function

    Private Shared Function Grid(f As System.Windows.Forms.Form) As Object
        ' Searches the whole control tree for "grdList" and returns it as Object, so Rows and
        ' TextMatrix are late-bound calls. Index (0) throws when the form has no such control.
        Return f.Controls.Find("grdList", True)(0)
    End Function

    Private Shared Sub ClickTool(f As System.Windows.Forms.Form, item As String)
        ' The tool strip must be named "ts" and the item is looked up by name. DoEvents lets the
        ' click's work finish before the test reads the drawing.
        CType(f.Controls.Find("ts", True)(0), System.Windows.Forms.ToolStrip).Items(item).PerformClick()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Row 3 of the grid holds the two WALL lines and row 4 the WALL circle: column 1 is the layer,
    ''' column 2 the kind with its count, and column 3 takes the typed number.
    ''' </summary>
    <Fact>
    Public Sub J2_Numbering_and_trace_map_tool_windows()
        Dim r As New HostRun("LAYER name=WALL", "LAYER name=-0101", Valve, ValveCircle, "BLOCK_RECORD handle=92 name=-Sol-E1", "CIRCLE owner=92 center=0,0 radius=5",
                             "LINE handle=A1 layer=WALL start=0,0 end=10,0", "LINE handle=A2 layer=WALL start=0,10 end=10,10",
                             "CIRCLE handle=A3 layer=WALL center=300,0 radius=2", "INSERT handle=A4 layer=-0101 block=-Sol-E1 pos=1000,0",
                             "LINE handle=B1 layer=-0101 start=1000,0 end=1100,0", "LINE handle=B2 layer=-0101 start=1100,0 end=1100,100",
                             "LINE handle=B3 layer=-0101 start=1500,500 end=1600,500")
        r.Run("qa196")
        Dim f = ToolWindow(), g = Grid(f)
        Assert.Equal({"WALL", "선 (2)", "WALL", "원 (1)"}, {g.TextMatrix(3, 1), g.TextMatrix(3, 2), g.TextMatrix(4, 1), g.TextMatrix(4, 2)})
        g.TextMatrix(3, 3) = "44"
        ClickTool(f, "tsbRun")
        f.Close()
        ' Only row 3 got a number, so the WALL circle A3 keeps WALL. The two WALL lines end up as
        ' two polylines on -0044, as counted on the next line.
        Assert.Equal({"-0044", "WALL"}, r.Entities().OfType(Of Curve)().Where(Function(c) c.StartPoint.X < 500).Select(Function(c) c.Layer).Distinct().OrderBy(Function(x) x).ToArray())
        Assert.Equal(2, r.Entities().OfType(Of Polyline)().Count(Function(p) p.Layer = "-0044"))
        r.Run("qa201")
        f = ToolWindow() : g = Grid(f)
        ' Row 1 names layer -0101 with a count of 2. Opening the window leaves B1 in the editor's
        ' implied selection.
        Assert.Equal("-0101(2)", g.TextMatrix(1, 1))
        ' Reads the pickfirst set as space-joined handles, so the test can see what the window
        ' selected after each move.
        Dim picked = Function() String.Join(" ", r.Host.Document.Editor.SelectImplied().Value.GetObjectIds().Select(Function(i) i.Handle.ToString()))
        Assert.Equal("B1", picked())
        ' B2 moved meanwhile to a layer the tool window has not seen, B1 then erased: moving on still works
        Assert.DoesNotContain("Unhandled", r.Run(":select h B2", "137", ":click tsbList_MoveNext"))
        Assert.Equal("B2", picked())
        ' Erasing B1 straight through the database leaves the window still listing it. Moving back
        ' through the list must not raise an unhandled error.
        Using tr = r.Db.TransactionManager.StartTransaction()
            tr.GetObject(Ents(r)("B1").ObjectId, OpenMode.ForWrite).Erase()
            tr.Commit()
        End Using
        Assert.DoesNotContain("Unhandled", r.Run(":click tsbList_MovePrevious"))
        f.Close()
    End Sub

    ''' <summary>
    ''' A1 and A2 take their own text as layer name. B4's "[12]" gives -0012. Inserts sharing a
    ''' block name share a number: both VALVE inserts get -1002 and PUMP gets -1001.
    ''' </summary>
    <Fact>
    Public Sub J3_Layers_from_text_order_block_names_crossing_lines_and_a_typed_step()
        Dim r As New HostRun("LAYER name=-0101", Valve, ValveCircle, "BLOCK_RECORD handle=92 name=PUMP", "CIRCLE owner=92 center=0,0 radius=5",
                             "TEXT handle=A1 pos=0,0 height=2.5 text=ROOM1", "TEXT handle=A2 pos=0,-10 height=2.5 text=ROOM2",
                             "TEXT handle=B1 layer=-0101 pos=100,0 height=2.5 text=a", "TEXT handle=B2 pos=100,-10 height=2.5 text=b",
                             "TEXT handle=B3 pos=100,-20 height=2.5 text=c",
                             "TEXT handle=B4 layer=-0101 pos=150,0 height=2.5 text=문자[12]", "TEXT handle=B5 layer=-0101 pos=150,-10 height=2.5 text=x[34]",
                             "INSERT handle=C1 block=VALVE pos=0,-300", "INSERT handle=C2 block=PUMP pos=100,-300", "INSERT handle=C3 block=VALVE pos=200,-300",
                             "LWPOLYLINE handle=D1 pts=0,100;100,100", "LINE handle=D2 start=10,90 end=10,110",
                             "LINE handle=D3 start=20,90 end=20,110", "LINE handle=D4 start=30,90 end=30,110")
        ' The crossing window (-10,80)–(120,120) covers the polyline D1 and the three vertical
        ' lines that cross it. Only D1 changes layer, to -0003, while D2–D4 stay on 0.
        Dim out = r.Run("qa312", "h A1 A2", "qa313", "h B1 B2 B3", "qa447", "h B4 B5", "qa376", "h C1 C2 C3",
                        "qa377", "-10,80", "120,120", "qa422", "h B2 B3", "5", "qa422", "h B2", "*cancel*", "qa312", "*cancel*")
        Assert.Equal("A1:ROOM1 A2:ROOM2 B1:-0101 B2:-0107 B3:-0108 B4:-0012 B5:-0101 C1:-1002 C2:-1001 C3:-1002 " &
                     "D1:-0003 D2:0 D3:0 D4:0", Layers(r))
        ' The cancelled qa312 run at the end prints this cancel message.
        Assert.Contains("문자 레이어 취소", out)
    End Sub

    <Fact>
    Public Sub J4_Floor_height_areas_get_their_layer_and_entry()
        Dim r As New HostRun("LWPOLYLINE handle=C1 closed=1 pts=0,100;100,100;100,200;0,200",
                             "LWPOLYLINE handle=C2 closed=1 pts=200,100;300,100;300,200;200,200",
                             "LWPOLYLINE handle=C3 closed=1 pts=400,100;500,100;500,200;400,200")
        ' C1 and C2 are confirmed with 3500. C3's dialog is cancelled, and the last run is
        ' cancelled at its prompt.
        r.Run("sfh", "h C1 C2", ":set cboInput 3500", ":click btnOk", "sfh", "h C3", ":click btnCancel", "sfh", "*cancel*")
        Dim e = Ents(r)
        ' C3 is on -Sol-FH even though its dialog was cancelled. Only the confirmed areas receive
        ' the 3500 entry, as the assertion after next shows.
        Assert.Equal({"-Sol-FH", "-Sol-FH", "-Sol-FH"}, {e("C1").Layer, e("C2").Layer, e("C3").Layer})
        Assert.Equal(255, e("C1").ColorIndex)
        Assert.Equal({"3500", "3500", ""}, {Entry(r, "C1"), Entry(r, "C2"), Entry(r, "C3")})
    End Sub

    <Fact>
    Public Sub J5_Finish_table_texts_take_the_layer_of_their_cell()
        ' The six lines form a table of two rows (y 0 to -10 and -10 to -20) and two columns (x 0
        ' to 50 and 50 to 100).
        Dim r As New HostRun("LAYER name=-0001",
                             "LINE layer=-0001 start=0,0 end=100,0", "LINE layer=-0001 start=0,-10 end=100,-10",
                             "LINE layer=-0001 start=0,-20 end=100,-20", "LINE layer=-0001 start=0,0 end=0,-20",
                             "LINE layer=-0001 start=50,0 end=50,-20", "LINE layer=-0001 start=100,0 end=100,-20",
                             "TEXT handle=B1 pos=10,-5 height=2 text=타일", "TEXT handle=B2 pos=60,-15 height=2 text=도장",
                             "TEXT handle=B3 pos=500,500 height=2 text=밖")
        ' The first run selects only texts, which gives the "not enough lines" message. The second
        ' run, with "all", also picks up the table lines.
        Dim out = r.Run("qa235", "h B1 B2", "qa235", "all")
        Assert.Contains("재료마감표 레이어 지정 선이 부족합니다", out)
        Dim e = Ents(r)
        ' B1 at (10,-5) lies in row 1, column 1 and gets -0010. B2 at (60,-15) lies in row 2,
        ' column 2 and gets -0021. B3 lies outside the table and keeps 0.
        Assert.Equal({"-0010", "-0021", "0"}, {e("B1").Layer, e("B2").Layer, e("B3").Layer})
    End Sub

    <Fact>
    Public Sub J130_Smart_selections_become_the_pickfirst_set()
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=-0102", "LAYER name=-Sol-WD", Valve, ValveCircle,
                             "CIRCLE handle=A1 center=0,0 radius=5", "CIRCLE handle=A2 center=100,0 radius=5", "CIRCLE handle=A3 center=200,0 radius=7",
                             "INSERT handle=B1 block=VALVE pos=0,100", "INSERT handle=B2 block=VALVE pos=100,100",
                             "LINE handle=C1 layer=-0101 start=-20,100 end=20,100", "LINE handle=C2 layer=-0101 color=1 start=300,300 end=400,300",
                             "LINE handle=C3 layer=-0102 color=1 start=300,400 end=400,400", "LINE handle=C4 layer=-0101 color=1 start=300,300 end=400,300",
                             "LWPOLYLINE handle=D0 layer=-Sol-WD closed=1 pts=1000,0;1100,0;1100,100;1000,100",
                             "LINE handle=D1 start=1010,10 end=1050,10", "LINE handle=D2 start=1090,50 end=1150,50")
        ' Each command is followed by the number it asks for. A later command can move objects an
        ' earlier one set: B1 ends on -0018 from qa461, not on anything from qa193.
        r.Run("qa164", "h A1", "11", "qa193", "h B1", "12", "qa194", "h C1", "13", "qa450", "h C2 C3 C4", "14",
              "qa379", "h C2", "15", "qa322", "16", "qa466", "h C3", "17", "qa461", "h B2", "18", "qay", "*cancel*", "19")
        ' A2 follows A1, both radius-5 circles, while A3 (radius 7) stays on 0. D0 and both lines
        ' D1 (inside it) and D2 (crossing its edge) take qa322's -0016 without any pick.
        Assert.Equal("A1:-0011 A2:-0011 A3:0 B1:-0018 B2:-0018 C1:-0012 C2:-0017 C3:-0017 C4:-0017 " &
                     "D0:-0016 D1:-0016 D2:-0016", Layers(r))
        Dim r2 As New HostRun("LAYER name=-0101", "LAYER name=-0102", "LAYER name=!솔영역",
                              "LINE handle=A1 layer=-0101 start=0,0 end=10,0", "LINE handle=A2 layer=-0101 start=0,10 end=10,10",
                              "LINE handle=A3 layer=-0101 color=1 start=10,10 end=50,10", "LINE handle=A4 layer=-0102 color=1 start=10,20 end=50,20",
                              "LINE handle=A5 layer=-0102 color=1 start=80,50 end=150,50",
                              "LWPOLYLINE handle=B1 layer=!솔영역 color=170 closed=1 pts=-10,-10;120,-10;120,120;-10,120",
                              "TEXT handle=B2 layer=!솔영역 pos=0,120 height=5 text=AREA1")
        ' In the second drawing, A3 follows A4 to -0022 although they start on different layers;
        ' both have colour 1. A5 keeps -0102, and the area outline and title stay on their own
        ' layer.
        r2.Run("qa173", "h A1", "21", "qa290", "h A4", "22", "qa321", "23")
        Assert.Equal("A1:-0021 A2:-0021 A3:-0022 A4:-0022 A5:-0102 B1:!솔영역 B2:!솔영역", Layers(r2))
    End Sub

    <Fact>
    Public Sub J131_Layer_and_object_visibility()
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=-0102", "LAYER name=WALL", Valve, ValveCircle,
                             "LINE handle=A1 layer=-0101 start=0,0 end=10,10", "LINE handle=A2 layer=-0102 start=0,20 end=20,20",
                             "LINE handle=A3 layer=WALL start=0,40 end=30,40", "INSERT handle=A4 layer=WALL block=VALVE pos=50,50")
        ' With A1 preselected, qa155 turns off every other layer, layer "0" included.
        r.Run(":select h A1", "qa155")
        Assert.Equal({False, True, True, True}, {LayerOff(r, "-0101"), LayerOff(r, "-0102"), LayerOff(r, "WALL"), LayerOff(r, "0")})
        ' qa156 on A3 turns off WALL. The second qa156 is cancelled and changes nothing.
        r.Run("qa157", "qa156", "h A3", "qa156", "*cancel*")
        Assert.Equal({False, False, True}, {LayerOff(r, "-0101"), LayerOff(r, "-0102"), LayerOff(r, "WALL")})
        ' After qa157 restores every layer, qa192 leaves only WALL on.
        r.Run("qa157", "qa192")
        Assert.Equal({True, True, False}, {LayerOff(r, "-0101"), LayerOff(r, "-0102"), LayerOff(r, "WALL")})
        ' qa191 gives the opposite state: WALL off, the numbered layers on.
        r.Run("qa191")
        Assert.Equal({False, False, True}, {LayerOff(r, "-0101"), LayerOff(r, "-0102"), LayerOff(r, "WALL")})
        r.Run("qa157", "qa380")
        Assert.Equal({True, False}, {LayerOff(r, "-0101"), LayerOff(r, "WALL")})
        ' After qa381, only the insert A4 still has its own Visible flag set. qa244 then restores
        ' all four.
        r.Run("qa452", "qa381")
        Assert.Equal({False, "A4"}, {LayerOff(r, "-0101"), Visible(r)})
        r.Run("qa244")
        Assert.Equal("A1 A2 A3 A4", Visible(r))
    End Sub

    <Fact>
    Public Sub J132_Delete_objects_on_the_registered_layer_list()
        ' SaveSetting writes the list to the registry key that qa29 reads. The value is
        ' comma-separated, with a space after the comma.
        SaveSetting("SOLNETAPI", "Config", "LayerList", "-0101, WALL")
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=WALL", "LINE handle=A1 layer=-0101 start=0,0 end=10,0",
                             "LINE handle=A2 layer=WALL start=0,10 end=10,10", "LINE handle=A3 start=0,20 end=10,20")
        ' The first qa29 is cancelled. The second, with "all", erases the objects on -0101 and
        ' WALL, which leaves A3.
        r.Run("qa29", "*cancel*", "qa29", "all")
        ' A blank list makes qa29 report that no layer list exists, without deleting anything.
        SaveSetting("SOLNETAPI", "Config", "LayerList", " ")
        Dim out = r.Run("qa29")
        Assert.Equal("A3", String.Join(" ", Ents(r).Keys))
        Assert.Contains("레이어 목록이 없습니다.", out)
    End Sub

    <Fact>
    Public Sub J133_Zoom_to_the_selection_keeps_it_selected()
        Dim r As New HostRun("LINE handle=A1 start=1000,1000 end=1100,1000", "LINE handle=A2 start=1000,1200 end=1100,1200",
                             "LINE handle=A3 start=0,0 end=10,0")
        ' The first qag run gets an empty selection and prints "nothing selected". The second
        ' zooms to A1 and A2, and its "7" moves them to -0007.
        Dim out = r.Run("qag", "", "qag", "h A1 A2", "7")
        Dim v = r.Host.Document.Editor.GetCurrentView()
        ' The view centre is the middle of the combined extents: x (1000+1100)/2 = 1050, y
        ' (1000+1200)/2 = 1100, checked to 3 decimals.
        Assert.Equal(1050, v.CenterPoint.X, 3)
        Assert.Equal(1100, v.CenterPoint.Y, 3)
        Assert.Contains("화면 확대 : 선택한 객체가 없습니다", out)
        Assert.Equal("A1:-0007 A2:-0007 A3:0", Layers(r))
    End Sub

    <Fact>
    Public Sub J134_Locate_by_coordinate_and_by_handle()
        Dim r As New HostRun("LINE handle=A1 start=1000,1000 end=1100,1100", "LINE handle=A2 start=0,0 end=10,0")
        Dim out = r.Run("SolLocateCoord", "500,300")
        Assert.Equal(500, r.Host.Document.Editor.GetCurrentView().CenterPoint.X, 3)
        Assert.Equal(300, r.Host.Document.Editor.GetCurrentView().CenterPoint.Y, 3)
        ' "abc" is rejected as a coordinate and "ZZ" finds no handle. "161" is A1's hex handle
        ' written in decimal, so the view centres on A1's midpoint (1050,1050), and "7" then moves
        ' A1 to -0007.
        out = r.Run("SolLocateCoord", "abc", "SolLocateHandle", "ZZ", "SolLocateHandle", "161", "7")
        Assert.Equal(1050, r.Host.Document.Editor.GetCurrentView().CenterPoint.X, 3)
        Assert.Equal(1050, r.Host.Document.Editor.GetCurrentView().CenterPoint.Y, 3)
        Assert.Contains("좌표 이동- 좌표 오류", out)
        Assert.Contains("좌표 이동 - 핸들 없음", out)
        Assert.Equal("A1:-0007 A2:0", Layers(r))
        Dim r2 As New HostRun("LWPOLYLINE layer=!솔박스 closed=1 pts=0,0;200,0;200,-100;0,-100", "LINE start=5000,5000 end=6000,6000")
        ' The view centre is the box centre (100,-50) and the view width equals the box's 200.
        r2.Run("qa66", ":set  A1", ":click OK")
        Dim v = r2.Host.Document.Editor.GetCurrentView()
        Assert.Equal({100.0, -50.0, 200.0}, {v.CenterPoint.X, v.CenterPoint.Y, v.Width})
    End Sub

    <Fact>
    Public Sub J135_Copy_and_replace_at_positions()
        Dim r As New HostRun(Valve, ValveCircle, "INSERT handle=A1 block=VALVE pos=0,0", "INSERT handle=A2 block=VALVE pos=100,0",
                             "CIRCLE handle=B1 center=500,500 radius=3", "LINE handle=B2 start=700,700 end=710,700")
        ' qa174 copies B1 to each preselected VALVE position. qa175 puts B2 in A1's place and
        ' removes A1. The final qa174 is cancelled.
        r.Run(":select h A1 A2", "qa174", "h B1", "qa175", "h A1", "h B2", "qa174", "*cancel*")
        Dim pts = r.Entities().Select(Function(e) e.GetType().Name & "@" & e.GeometricExtents.MinPoint.X.ToString()).ToList()
        ' Reading the minimum x values: the copies of the radius-3 circle B1 at 0 and 100 give -3
        ' and 97. The 10-long line B2, centred on A1's old position 0, gives -5. Only A2 (95) is
        ' left of the VALVEs.
        Assert.Equal({"BlockReference@95", "Circle@497", "Line@700", "Circle@-3", "Circle@97", "Line@-5"}, pts)
        Dim r2 As New HostRun("LAYER name=-Sol-WD", "LAYER name=-0101", "LAYER name=-0102", Valve, ValveCircle,
                              "BLOCK_RECORD handle=92 name=DOT", "CIRCLE owner=92 center=0,0 radius=1",
                              "LWPOLYLINE handle=A0 layer=-Sol-WD closed=1 pts=0,0;100,0;100,100;0,100",
                              "INSERT handle=A1 layer=-0101 block=VALVE pos=50,50", "INSERT handle=B1 layer=-0101 block=DOT pos=300,0",
                              "INSERT handle=B2 layer=-0102 block=DOT pos=400,0", "INSERT handle=B3 layer=-0102 block=DOT pos=500,0")
        r2.Run("qa440", "h B1 B2", "qa442", "h B2", "101", "qa443", "h B3", "101", "qa444", "101", "700,0", "", "qa443", "*cancel*")
        Dim blocks = r2.Entities().OfType(Of BlockReference)().Select(Function(b) b.Name & "@" & b.Position.X.ToString()).ToList()
        ' VALVEs now stand at 300, 400 and 500, and one more at the typed 700,0. The DOT at 400 is
        ' still there, while the DOTs at 300 and 500 are gone.
        Assert.Equal({"VALVE@50", "DOT@400", "VALVE@300", "VALVE@400", "VALVE@500", "VALVE@700"}, blocks)
    End Sub

    <Fact>
    Public Sub J136_Trace_lines_from_symbols_boxes_entries_and_selections()
        Dim r As New HostRun("LAYER name=-0002", "LAYER name=-0003", "LAYER name=!솔부호", "LAYER name=!임시텍스트",
                             "LWPOLYLINE handle=D1 layer=-0002 xdict=D2 closed=1 pts=0,0;40,0;40,40;0,40",
                             "DICTIONARY handle=D2 owner=D1", "XRECORD handle=C2 owner=D2 entry=ENTRY 1=C1",
                             "LWPOLYLINE handle=D3 layer=-0003 xdict=D4 closed=1 pts=100,0;200,0;200,10;100,10",
                             "DICTIONARY handle=D4 owner=D3", "XRECORD handle=C4 owner=D4 entry=ENTRY 1=G1",
                             "LWPOLYLINE handle=D5 layer=-0002 closed=1 pts=300,0;340,0;340,40;300,40",
                             "TEXT handle=E1 layer=!솔부호 color=3 pos=40,0 height=2.5 text=C1",
                             "TEXT handle=E2 layer=!솔부호 color=3 pos=41,0 height=2.5 text=G1",
                             "TEXT handle=E3 layer=!솔부호 color=4 pos=340,0 height=2.5 text=C2",
                             "LWPOLYLINE handle=F1 layer=!임시텍스트 color=3 closed=1 pts=500,500;600,500;600,450;500,450",
                             "TEXT handle=E4 layer=ABC pos=0,-100 height=2.5 text=c1")
        ' Counts the lines on the trace layer. Each input set is run on its own, and the count
        ' before it is subtracted from the count after it.
        Dim traces = Function() r.Entities().OfType(Of Line)().Where(Function(l) l.Layer = "!추적선").Count()
        Dim counts As New List(Of Integer)
        For Each inputs In {({"qa19", "h E3"}), ({"qa43", "all", "-50,-50"}), ({"qa87", "all", "0,-200"}), ({"qa91", "h E1 E3"}),
                           ({"qa92", "h F1"}), ({"qa110", "h E4"}), ({":select h D1 D5", "qa266", "0,300"}), ({"qa293", "h D1"}),
                           ({"qa104", "all", "0,-300"}), ({"qa43", "*cancel*"})}
            Dim before = traces()
            r.Run(inputs)
            counts.Add(traces() - before)
        Next
        ' The last input set is cancelled at its first prompt, so it adds no trace line.
        Assert.Equal({1, 2, 3, 1, 2, 1, 2, 1, 2, 0}, counts)
        ' The only trace line starting at y=-100 comes from E4 ("c1", lowercase, on layer ABC). It
        ' ends at (0,0), the first vertex of D1, whose ENTRY holds "C1".
        Dim fromEntry = r.Entities().OfType(Of Line)().Single(Function(l) l.StartPoint.Y = -100)
        Assert.Equal("(0,0,0)", fromEntry.EndPoint.ToString())
    End Sub

    <Fact>
    Public Sub J137_Delete_trace_lines_or_keep_one_colour()
        Dim r As New HostRun("LAYER name=!추적선",
                             "LINE handle=A1 layer=!추적선 color=1 start=0,0 end=10,10", "LINE handle=A2 layer=!추적선 color=1 start=0,0 end=20,10",
                             "LINE handle=A3 layer=!추적선 color=2 start=0,0 end=30,10", "LINE handle=A4 layer=!추적선 color=3 start=0,0 end=40,10",
                             "LINE handle=A5 start=0,0 end=40,10")
        ' qah removes A1 together with A3 and A4. Of the trace lines, only A2, which has colour 1
        ' like A1, is left, and the plain line A5 is untouched. The final qa88 is cancelled.
        r.Run("qah", "h A1", "qa88", "h A1 A5", "qa88", "*cancel*")
        Assert.Equal("A2 A5", String.Join(" ", Ents(r).Keys))
    End Sub

    <Fact>
    Public Sub J138_Take_off_information_shows_items_their_symbols_and_boxes()
        Dim r As New HostRun("LAYER name=-0101", Valve, ValveCircle,
                             "LINE handle=A1 layer=-0101 start=0,0 end=100,0", "LINE handle=A2 start=0,50 end=100,50",
                             "CIRCLE handle=A3 layer=-0102 center=200,0 radius=10",
                             "TEXT handle=B1 layer=!솔부호 pos=50,0 height=2.5 text=L1", "TEXT handle=B2 layer=!솔부호 pos=210,0 height=2.5 text=C1",
                             "LWPOLYLINE handle=C1 layer=!솔박스 color=190 closed=1 pts=50,0;150,0;150,-20;50,-20",
                             "TEXT handle=B3 layer=-Sol-BIM pos=60,-10 height=2.5 text=box",
                             "LWPOLYLINE handle=D1 layer=-0002 closed=1 pts=0,200;40,200;40,240;0,240",
                             "TEXT handle=E1 layer=!솔부호 color=2 pos=40,200 height=2.5 text=C1",
                             "LWPOLYLINE handle=D3 layer=-0105 pts=0,300;50,300;50,350", "TEXT handle=E2 layer=!솔부호 pos=25,300 height=2.5 text=P1",
                             "INSERT handle=F1 layer=-Sol-E1 block=VALVE pos=300,0", "INSERT handle=F2 layer=-Sol-E1 block=VALVE pos=400,0",
                             "TEXT handle=E3 layer=!솔부호 pos=300,0 height=2.5 text=E-1", "TEXT handle=E4 layer=!솔부호 pos=400,0 height=2.5 text=T-1")
        ' Records which objects are left visible after each command, one string per input set.
        Dim shown As New List(Of String)
        For Each inputs In {({"qa245"}), ({"qa249"}), ({"qa240"}), ({"qa247"}), ({"qa257"}), ({"qa254"}),
                           ({"qa239", "c -10,290 60,360"}), ({":select h A1", "qa239"})}
            r.Run(inputs)
            shown.Add(Visible(r))
        Next
        ' The first command shows line A1 with its symbol B1, its box C1 and the text B3 inside
        ' that box. The crossing window around D3 shows D3 and its symbol E2. Preselecting A1
        ' repeats the first result.
        Assert.Equal({"A1 B1 C1 B3", "A3 B2", "D1 E1", "D3 E2", "F1 E3", "F1 F2 E3 E4", "D3 E2", "A1 B1 C1 B3"}, shown)
        ' qa250 finds nothing to work on. The following qa239, with no preselection, reports that
        ' nothing was selected.
        Dim out = r.Run("qa250", "qa239", "*cancel*")
        Assert.Contains("타원 산출 정보 보기 : 작업 대상이 없습니다", out)
        Assert.Contains("산출 정보 보기 : 선택한 객체가 없습니다", out)
    End Sub

    <Fact>
    Public Sub J139_Entry_view_upgrade_and_delete()
        Dim r As New HostRun("LAYER name=-0101",
                             "LINE handle=A1 layer=-0101 xdict=A2 start=10,10 end=50,10", "DICTIONARY handle=A2 owner=A1",
                             "XRECORD handle=A3 owner=A2 entry=ENTRY 1=W1",
                             "LINE handle=B1 layer=-0101 xdict=B2 start=10,20 end=50,20", "DICTIONARY handle=B2 owner=B1",
                             "XRECORD handle=B3 owner=B2 entry=OLDKEY nodata=1", "LINE handle=C1 layer=-0101 start=10,30 end=50,30")
        ' qaz on A1, then on C1, then on a picked B1 prints each object's entry. qa362 is run
        ' twice. qax then runs on A1 and C1.
        Dim out = r.Run(":select h A1", "qaz", ":select h C1", "qaz", "qaz", "h B1", "", "qa362", "qa362", ":select h A1 C1", "qax")
        Assert.Contains("엔트리 보기: W1", out)
        Assert.Contains("엔트리 보기: None!", out)
        Assert.Contains("엔트리 보기: OLDKEY", out)
        Assert.Contains("엔트리 업그레이드 완료 - 1 개", out)
        Assert.Contains("엔트리 업그레이드 - 대상 없음", out)
        ' A1's entry is gone after qax. B1's Xrecord had the key OLDKEY and no data; after the
        ' first qa362 its ENTRY reads "OLDKEY", and the second run finds no target.
        Assert.Equal({"", "OLDKEY", ""}, {Entry(r, "A1"), Entry(r, "B1"), Entry(r, "C1")})
    End Sub

    <Fact>
    Public Sub J140_Entry_value_and_entry_object_colour()
        Dim r As New HostRun(Valve, ValveCircle,
                             "INSERT handle=A1 block=VALVE pos=0,0 xdict=A2", "DICTIONARY handle=A2 owner=A1", "XRECORD handle=A3 owner=A2 entry=ENTRY 1=V1",
                             "INSERT handle=A4 block=VALVE pos=100,0",
                             "LINE handle=B1 start=0,50 end=10,50 xdict=B2", "DICTIONARY handle=B2 owner=B1", "XRECORD handle=B3 owner=B2 entry=ENTRY 1=L1",
                             "LINE handle=B4 start=0,60 end=10,60")
        r.Run("qa112", "all", ":set  3", ":click OK", "qa113", "all", ":set  5", ":click OK", "qa113", "all", ":click Cancel",
              ":select h B1 B4", "qa26", ":set cboInput W9", ":click btnOk", "qa26", "h A1", ":click btnCancel")
        Dim e = Ents(r)
        ' A4 and B4 have no ENTRY and stay ByLayer (256). A1 takes qa112's 3 and B1 takes qa113's
        ' 5. The cancelled third run changes nothing.
        Assert.Equal({3, 256, 5, 256}, {e("A1").ColorIndex, e("A4").ColorIndex, e("B1").ColorIndex, e("B4").ColorIndex})
        ' qa26 writes W9 to both preselected lines, including B4, which had no dictionary. The
        ' cancelled run on A1 keeps V1.
        Assert.Equal({"V1", "W9", "W9"}, {Entry(r, "A1"), Entry(r, "B1"), Entry(r, "B4")})
    End Sub

    <Fact>
    Public Sub J141_Sol_properties_of_one_object_or_of_the_preselection()
        Dim r As New HostRun("LAYER name=-0101", "LINE handle=A1 layer=-0101 start=10,10 end=50,10",
                             "LINE handle=B1 layer=-0101 start=10,20 end=50,20", "LINE handle=C1 layer=-0101 start=10,30 end=50,30")
        ' qap works on the preselection B1 and C1. The colour box is left blank, and the last qap
        ' on C1 is closed without saving.
        r.Run("qa412", "h A1", ":set cboLayerName -0222", ":set cboColorIndex 4", ":set cboEntry W5", ":click btnSave",
              ":select h B1 C1", "qap", ":set cboEntry W6", ":set cboColorIndex", ":click btnSave", "qap", "h C1", ":click btnClose")
        Dim e = Ents(r)
        ' The blank colour leaves B1 ByLayer (256) and its layer unchanged. The entry W6 still
        ' reaches both B1 and C1.
        Assert.Equal({"-0222", "-0101"}, {e("A1").Layer, e("B1").Layer})
        Assert.Equal(4, e("A1").ColorIndex)
        Assert.Equal(256, e("B1").ColorIndex)
        Assert.Equal({"W5", "W6", "W6"}, {Entry(r, "A1"), Entry(r, "B1"), Entry(r, "C1")})
    End Sub

    <Fact>
    Public Sub J142_Extended_properties_from_a_source_a_work_area_the_grid_file_and_the_clipboard()
        Dim r As New HostRun("LAYER name=-Sol-WD", "LAYER name=-0101", "LAYER name=-0102",
                             "LWPOLYLINE layer=-Sol-WD closed=1 pts=0,0;100,0;100,100;0,100",
                             "LINE handle=A1 layer=-0101 xdict=A2 start=10,10 end=50,10", "DICTIONARY handle=A2 owner=A1",
                             "XRECORD handle=A3 owner=A2 entry=ENTRY 1=W1",
                             "LINE handle=B1 layer=-0101 start=300,10 end=350,10", "LINE handle=B2 layer=-0101 start=300,20 end=350,20",
                             "LINE handle=B3 layer=-0102 start=300,30 end=350,30", "LINE handle=B4 layer=-0102 start=300,40 end=350,40")
        ' Each grid line is tab-separated. The first field "0102" matches layer -0102, followed by
        ' code, name and further fields. The line "bad line" does not stop the run.
        Dim grid = Path.Combine(r.Folder, "grid.txt")
        File.WriteAllLines(grid, {"0102" & vbTab & "C9" & vbTab & "배관" & vbTab & "50A" & vbTab & "M", "bad line"})
        SaveSetting("SOLNETAPI", "WriteGrid", "GridFile", grid)
        r.Run("qa406", "h A1", "h B1 B3", "qa423", "h B2 B3", "ExtPropCopy", "h B3 B2", "qa406", "*cancel*")
        ' B1 and B2 take A1's W1. B3 has an extension dictionary holding CODE and NAME from the
        ' grid file but no ENTRY, so Entry returns "" while Value finds the code.
        Assert.Equal({"W1", "W1", ""}, {Entry(r, "B1"), Entry(r, "B2"), Entry(r, "B3")})
        Assert.Equal({"C9", "배관"}, {Value(r, "B3", "CODE"), Value(r, "B3", "NAME")})
        ' qa389 reads the clipboard text and stores it as B4's CODE.
        System.Windows.Forms.Clipboard.SetText("C7")
        r.Run("qa389", "h B4")
        Assert.Equal("C7", Value(r, "B4", "CODE"))
    End Sub

    ''' <summary>
    ''' Unlike Entry, this helper does not guard against a missing dictionary or key. Callers pass
    ''' only objects that hold the key.
    ''' </summary>
    Private Shared Function Value(r As HostRun, handle As String, key As String) As String
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim e = r.Db.GetObjectId(False, New Handle(Convert.ToInt64(handle, 16)), 0)
            Dim d = CType(tr.GetObject(CType(tr.GetObject(e, OpenMode.ForRead), Entity).ExtensionDictionary, OpenMode.ForRead), DBDictionary)
            Return CType(tr.GetObject(d.GetAt(key), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value.ToString()
        End Using
    End Function

    <Fact>
    Public Sub J143_SolBeam_text_properties_rewrite_the_text_and_its_entry()
        Dim r As New HostRun("LAYER name=-Sol-BIM",
                             "TEXT handle=A1 layer=-Sol-BIM xdict=A2 pos=0,0 height=2.5 text=<C1^기둥>W1[2*3]",
                             "DICTIONARY handle=A2 owner=A1", "XRECORD handle=A3 owner=A2 entry=ENTRY 1=W1",
                             "TEXT handle=B1 pos=0,20 height=2.5 text=plain", "TEXT handle=B2 layer=-Sol-BIM pos=0,40 height=2.5 text=bare")
        ' A1's formula becomes 4*5 and its typed entry "w2" is stored upper-cased. B1 is off the
        ' -Sol-BIM layer and keeps its text. B2's text lacks the "^" part, so the expected message
        ' appears and the text stays "bare".
        Dim out = r.Run("qa28", "h A1", ":set txtFormula 4*5", ":set txtEntry w2", ":click btnOk",
                        ":select h B1", "qa28", "qa28", "*cancel*", "qa28", "h B2", ":click btnOk", ":click OK", ":click btnCancel")
        Assert.Contains("부호^부위가 없습니다.", out)
        Dim e = Ents(r)
        Assert.Equal("bare", CType(e("B2"), DBText).TextString)
        ' Only the entry code and the bracketed formula change. The "<C1^…>" prefix is kept.
        Assert.Equal("<C1^기둥>W2[4*5]", CType(e("A1"), DBText).TextString)
        Assert.Equal("W2", Entry(r, "A1"))
        Assert.Equal("plain", CType(e("B1"), DBText).TextString)
    End Sub

    <Fact>
    Public Sub J144_Block_height_per_layer_and_block_name()
        Dim r As New HostRun("LAYER name=-0101", Valve, ValveCircle, "INSERT handle=A1 layer=-0101 block=VALVE pos=0,0",
                             "INSERT handle=A2 layer=-0101 block=VALVE pos=100,0", "INSERT handle=A3 block=VALVE pos=200,0")
        ' Rows counts the header row too, so 2 means one data row: the two VALVE inserts on -0101.
        ' A3 on layer 0 is not listed.
        r.Run("qa233")
        Dim f = ToolWindow(), g = Grid(f)
        Assert.Equal(2, CInt(g.Rows))
        Assert.Equal("VALVE (2)", g.TextMatrix(1, 2))
        ' After 1200 is typed in column 3 and the run is clicked, column 4 reports 2. Both listed
        ' inserts get entry 1200, and A3 gets none.
        g.TextMatrix(1, 3) = "1200"
        ClickTool(f, "tsbRun")
        Assert.Equal("2", CStr(g.TextMatrix(1, 4)))
        f.Close()
        Assert.Equal({"1200", "1200", ""}, {Entry(r, "A1"), Entry(r, "A2"), Entry(r, "A3")})
    End Sub

    <Fact>
    Public Sub Trace_lines_switch_their_layer_back_on_and_thawed()
        ' The trace layer starts off, frozen and locked. Drawing a trace line from A1 must clear
        ' all three.
        Dim r As New HostRun("LAYER name=!추적선 off=1 frozen=1 locked=1", "LAYER name=!솔부호",
                             "TEXT handle=A1 layer=!솔부호 pos=0,0 height=2.5 text=P1", "TEXT handle=A2 layer=!솔부호 pos=50,0 height=2.5 text=P1")
        r.Run("qa19", "h A1")
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim lt = CType(tr.GetObject(r.Db.LayerTableId, OpenMode.ForRead), LayerTable)
            Dim l = CType(tr.GetObject(lt("!추적선"), OpenMode.ForRead), LayerTableRecord)
            Assert.Equal({False, False, False}, {l.IsOff, l.IsFrozen, l.IsLocked})
        End Using
        ' Two lines are counted, one for each of A1 and A2. Both texts read P1.
        Assert.Equal(2, r.Entities().OfType(Of Line)().Count(Function(e) e.Layer = "!추적선"))
    End Sub

    <Fact>
    Public Sub Info_view_links_need_the_exact_corner_and_leave_locked_layers_alone()
        ' C1's corner (50,0) matches B1 exactly and C2's is 0.01 off from B3. C3 touches B3 but
        ' lacks colour 190. B2 (P1) is hidden, while D1 on the locked layer stays visible.
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=LOCK locked=1",
                             "LINE handle=A1 layer=-0101 start=0,0 end=100,0",
                             "TEXT handle=B1 layer=!솔부호 pos=50,0 height=2.5 text=L1", "TEXT handle=B2 layer=!솔부호 pos=60,0 height=2.5 text=P1",
                             "TEXT handle=B3 layer=!솔부호 pos=70,0 height=2.5 text=L2",
                             "LWPOLYLINE handle=C1 layer=!솔박스 color=190 closed=1 pts=50,0;150,0;150,-20;50,-20",
                             "LWPOLYLINE handle=C2 layer=!솔박스 color=190 closed=1 pts=70.01,0;150,0;150,-20;70.01,-20",
                             "LWPOLYLINE handle=C3 layer=!솔박스 closed=1 pts=70,0;150,0;150,-20;70,-20",
                             "LINE handle=D1 layer=LOCK start=0,500 end=10,500")
        r.Run("qa245")
        Assert.Equal("A1 B1 B3 C1 D1", Visible(r))
    End Sub
End Class
