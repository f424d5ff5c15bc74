Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Windows

''' <summary>J145–J164: geometry repair, blocks, dialogs and menus, and the commands another program calls, through the host.</summary>
Public Class Jobs_ToolsDialogsTests

    ''' <summary>
    ''' Folder of the assembly that holds AppInitialize; the menu tests write their user files here,
    ''' and the saved-screen test expects its output under a subfolder of it.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = Path.GetDirectoryName(GetType(cytalia.InitCad.AppInitialize).Assembly.Location)

    ''' <summary>
    ''' Saves the drawing with the host's ":save" line into the run's own folder, then reads that
    ''' file back. Only entity and block lines are kept, so assertions compare drawing content
    ''' without the table and header lines; callers can filter further, as the BLOCK filter does in
    ''' J145.
    ''' </summary>
    Private Shared Function Lines(r As HostRun, file As String) As String()
        r.Run(":save " & Path.Combine(r.Folder, file))
        ' The filter is a prefix test on each line, so any line whose text begins with one of
        ' these five words is dropped, not only the table records.
        Return IO.File.ReadAllLines(Path.Combine(r.Folder, file)).Where(Function(l) Not l.StartsWith("LAYER") AndAlso Not l.StartsWith("STYLE") AndAlso Not l.StartsWith("LTYPE") AndAlso Not l.StartsWith("DICTIONARY") AndAlso Not l.StartsWith("HEADER")).ToArray()
    End Function

    ''' <summary>
    ''' Joins its arguments with tabs into one row of the grid file, for example T("6", "4") gives
    ''' "6&lt;tab&gt;4".
    ''' </summary>
    Private Shared Function T(ParamArray v As String()) As String
        Return String.Join(vbTab, v)
    End Function

    ''' <summary>The settings of these SOLNETAPI sections as they are now; the returned action puts them back (tests share one registry).</summary>
    Private Shared Function KeepSettings(ParamArray sections As String()) As Action
        ' GetAllSettings gives Nothing for a section with no values, and TryCast then keeps
        ' Nothing. ToDictionary throws if the same section name is passed twice.
        Dim kept = sections.ToDictionary(Function(x) x, Function(x) TryCast(GetAllSettings("SOLNETAPI", x), String(,)))
        Return Sub()
                   For Each k In kept
                       ' DeleteSetting throws when the section is absent, so the error is
                       ' swallowed. A section that did not exist before the test is simply removed
                       ' again.
                       Try : DeleteSetting("SOLNETAPI", k.Key) : Catch : End Try
                       ' An empty snapshot gives an upper bound of -1, so nothing is written back.
                       ' Otherwise row i holds the key in column 0 and the value in column 1.
                       For i = 0 To If(k.Value Is Nothing, -1, k.Value.GetUpperBound(0))
                           SaveSetting("SOLNETAPI", k.Key, k.Value(i, 0), k.Value(i, 1))
                       Next
                   Next
               End Sub
    End Function

    Private Shared Function Palette(name As String) As PaletteSet
        ' Takes the last open PaletteSet with this name, so the newest one wins when earlier runs
        ' left palettes open. Last throws if none matches.
        Return Application.OpenForms.OfType(Of PaletteSet)().Last(Function(p) p.Name = name)
    End Function

    <Fact>
    Public Sub J154_QA_menu_and_user_button_palettes_run_their_commands()
        ' Writes the user menu in code page 949. The assertions below expect the text after the
        ' colon, "닫기", to appear as the second column of the qa393 row.
        File.WriteAllText(Path.Combine(AppDir, "SolNetApiUserMenu.txt"), "|그리기" & vbCrLf & "qa393:닫기" & vbCrLf & "qa394" & vbCrLf, Text.Encoding.GetEncoding(949))
        ' Two "|" headings are written, and the test expects the QAV2 palette set to hold exactly
        ' two palettes.
        File.WriteAllText(Path.Combine(AppDir, "SolNetApiUserButton2.txt"), "|탭A" & vbCrLf & "qa393,qa394" & vbCrLf & "|탭B" & vbCrLf & "qa186" & vbCrLf, Text.Encoding.GetEncoding(949))
        ' With no third button file, the QAV3 palette set is expected to be empty. File.Delete
        ' does not throw when the file is already missing.
        File.Delete(Path.Combine(AppDir, "SolNetApiUserButton3.txt"))
        Dim r As New HostRun("LWPOLYLINE handle=A1 layer=-0004 pts=0,0;10,0;10,10;0,0")
        r.Run("qa", "qav2", "qav3", "qa221", "qamenu", ":click btnCancel")
        ' The menu is the first control of the QA palette; its tab control is found by name
        ' through the whole control tree.
        Dim menu = Palette("QA").Controls(0)
        Dim list = CType(menu.Controls.Find("tc", True)(0), TabControl).TabPages(0).Controls.OfType(Of ListView)().Single()
        Assert.Equal({"qa393", "qa394"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Assert.Equal("닫기", list.Items(0).SubItems(1).Text)
        Dim qav2 = Palette("QAV2")
        Assert.Equal(2, qav2.Count)
        Assert.Equal(0, Palette("QAV3").Count)
        Assert.Equal(6, Palette("QA221").Count)
        ' a user button hands its command to the command line: qa393 then closes the picked polyline
        Dim btn = qav2.Controls.Find("btn1", True).OfType(Of Button)().Single()
        Assert.Equal("qa393", btn.Tag)
        ' The click only hands "qa393" to the command line. The next host line supplies the pick,
        ' so the click must come before the run that answers with A1.
        btn.PerformClick()
        r.Run("h A1")
        Assert.True(CType(r.Entities()(0), Polyline).Closed)
    End Sub

    <Fact>
    Public Sub J145_Polyline_repair_elevation_width_close_open_convert_and_overlaps()
        ' A1 has elevation and widths, A2 is already closed, B0 sits on layer 0 with elevation 7,
        ' B1 has two equal points, A3 is a 2D polyline, and A7 lies exactly over A6 in reverse
        ' with AA inside them.
        Dim r As New HostRun("LWPOLYLINE handle=A1 layer=-0004 elevation=5 swidths=2,2,2,2,2 ewidths=2,2,2,2,2 pts=0,0;100,0;100,50;0,50;0,0",
                             "LWPOLYLINE handle=A2 layer=-0004 closed=1 pts=200,0;300,0;300,50;200,50",
                             "LWPOLYLINE handle=B0 layer=0 elevation=7 pts=0,500;10,500", "LWPOLYLINE handle=B1 layer=0 pts=5,5;5,5",
                             "POLYLINE2D handle=A3 layer=-0005 pts=0,100;50,100;50,150",
                             "LINE handle=A6 layer=-0003 start=700,0 end=800,0", "LINE handle=A7 layer=-0003 start=800,0 end=700,0",
                             "LINE handle=AA layer=-0003 start=720,0 end=750,0")
        ' The expected results trace the commands. The elevation fix reports 2 (A1 and A2), while
        ' B0 on layer 0 keeps elevation 7. The report of one deletion matches B1 vanishing.
        ' Closing A1 and A2 reports 1 because A2 was already closed. Opening A2 leaves it with its
        ' first point repeated at the end. A3 comes back as an LWPOLYLINE. Of the overlapping
        ' lines, A7 is gone while A6 and AA stay.
        Dim out = r.Run("qa186", "h A1 A2 B0", "qau", "h A1", "qaerrip", "qa451", "h A3", "qa393", "", "qa393", "h A1 A2", "qa394", "h A2", "qa360", "h A6 A7 AA")
        Assert.Contains("고도 0 값으로 수정 완료! (2 개)", out)
        Assert.Contains(" - 삭제 1 개: 선(또는 호)가 없음,", out)
        Assert.Contains("폴리선 닫기 완료! (1 개)", out)
        ' A1 has lost its elevation and widths and keeps its repeated end point while being marked
        ' closed.
        Assert.Equal({"LWPOLYLINE handle=A1 owner=B layer=-0004 pts=0,0;100,0;100,50;0,50;0,0 closed=1",
                      "LWPOLYLINE handle=A2 owner=B layer=-0004 pts=200,0;300,0;300,50;200,50;200,0",
                      "LWPOLYLINE handle=A3 owner=B layer=-0005 pts=0,100;50,100;50,150",
                      "LINE handle=A6 owner=B layer=-0003 start=700,0,0 end=800,0,0",
                      "LINE handle=AA owner=B layer=-0003 start=720,0,0 end=750,0,0",
                      "LWPOLYLINE handle=B0 owner=B pts=0,500;10,500 elevation=7"}, Lines(r, "o.txt").Where(Function(l) Not l.StartsWith("BLOCK")))
    End Sub

    <Fact>
    Public Sub J146_Circles_arcs_ellipses_and_lines_become_polylines()
        Dim r As New HostRun("CIRCLE handle=A4 layer=-0003 center=500,500 radius=50", "CIRCLE handle=A1 layer=0 center=0,0 radius=5",
                             "ARC handle=A5 layer=-0003 center=600,500 radius=50 startangle=0 endangle=90",
                             "ELLIPSE handle=A9 layer=-0003 center=900,500 major=100,0,0 ratio=0.5",
                             "LINE handle=A6 layer=-0003 start=700,0 end=800,0", "ARC handle=A7 layer=-0003 center=800,50 radius=50 startangle=270 endangle=90")
        ' The first qa111 picks only A1 on layer "0" and reports "0 found"; A1 stays a circle, as
        ' the next assertions check.
        Dim out = r.Run("qa111", "h A1", "qa111", "h A4 A5", "qa149", "h A9", "qa185", "h A6 A7")
        Assert.Contains("0 found", out)
        ' The indices below expect the polylines in the order the commands made them: circle, arc,
        ' ellipse, line, arc.
        Dim pl = r.Entities().OfType(Of Polyline)().ToList()
        Assert.Equal({"A1"}, r.Entities().Where(Function(e) Not TypeOf e Is Polyline).Select(Function(e) e.Handle.ToString()))
        ' qa111 draws straight chords of 5.625 degrees: 64 round a circle, 16 along a quarter arc
        Assert.True(pl(0).Closed) : Assert.Equal(64, pl(0).NumberOfVertices) : Assert.Equal(6400 * Math.Sin(Math.PI / 64), pl(0).Length, 6)
        ' With radius 50, each chord is 2·50·sin(π/64) = 100·sin(π/64). So 64 chords give
        ' 6400·sin(π/64), and the quarter arc's 16 chords give 1600·sin(π/64). The open arc keeps
        ' both ends, hence 17 vertices.
        Assert.Equal(17, pl(1).NumberOfVertices) : Assert.Equal(1600 * Math.Sin(Math.PI / 64), pl(1).Length, 6)
        ' Only a lower bound on the ellipse's vertex count is checked.
        Assert.True(pl(2).Closed) : Assert.True(pl(2).NumberOfVertices > 8)
        ' qa185 keeps exact lengths: the line stays 100, and the 270°→90° arc of radius 50 is a
        ' half circle of π·50 ≈ 157.079633. Both sides are rounded to six places.
        Assert.Equal({100.0, Math.Round(Math.PI * 50, 6)}, pl.Skip(3).Select(Function(p) Math.Round(p.Length, 6)))
        ' Every converted polyline keeps the source layer -0003.
        Assert.All(pl, Sub(p) Assert.Equal("-0003", p.Layer))
    End Sub

    <Fact>
    Public Sub J146_qa111_and_qa149_give_the_new_polyline_the_entry_upper_cased()
        ' Each source entity carries an extension dictionary whose ENTRY xrecord holds lower-case
        ' text.
        Dim r As New HostRun("CIRCLE handle=A4 layer=-0003 center=500,500 radius=50 xdict=A4D", "DICTIONARY handle=A4D owner=A4", "XRECORD owner=A4D entry=ENTRY 1=ab",
                             "ARC handle=A5 layer=-0003 center=600,500 radius=50 startangle=0 endangle=90 xdict=A5D", "DICTIONARY handle=A5D owner=A5", "XRECORD owner=A5D entry=ENTRY 1=cd")
        r.Run("qa111", "h A4", "qa149", "h A5")
        Using tr = r.Db.TransactionManager.StartTransaction()
            ' The entry reader takes a transaction. This one only reads, and it ends without
            ' Commit when disposed.
            Assert.Equal({"AB", "CD"}, r.Entities().OfType(Of Polyline)().Select(Function(p) cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(tr, p)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub J148_J149_Cross_lines_in_boxes_and_lines_switching_layer_number()
        Dim r As New HostRun("LWPOLYLINE handle=A2 layer=-0004 closed=1 pts=200,0;300,0;300,50;200,50",
                             "LWPOLYLINE handle=A3 layer=-0009 closed=1 pts=0,0;0,40;60,40;60,0")
        ' A2 spans x 200..300 and y 0..50, so its horizontal middle line runs at y=25 and its
        ' vertical one at x=250. Horizontal lines land on -0004 and vertical ones on -0005 even
        ' for A3 on -0009. qa324 draws the horizontal lines, qa325 the vertical, qa326 both, and
        ' the empty pick of the last qa326 adds none.
        r.Run("qa324", "h A2 A3", "qa325", "h A2", "qa326", "h A3", "qa326", "")
        Assert.Equal({"-0004 200,25 300,25", "-0004 0,20 60,20", "-0005 250,50 250,0", "-0004 0,20 60,20", "-0005 30,40 30,0"},
                     r.Entities().OfType(Of Line)().Select(Function(l) $"{l.Layer} {l.StartPoint.X},{l.StartPoint.Y} {l.EndPoint.X},{l.EndPoint.Y}"))
        ' Typing 3 between points makes -0003 current. 12345 is refused with the out-of-range
        ' message. Exactly two new lines are expected at y ≥ 1000.
        Dim out = r.Run("qa383", "0,1000", "3", "100,1000", "12345", "3.5", "100,1100", "")
        Assert.Contains("현재 도면층은 '-0003' 입니다", out)
        Assert.Contains("선 그리기 - 번호 레이어 범위 초과!", out)
        Assert.Equal(2, r.Entities().OfType(Of Line)().Count(Function(l) l.StartPoint.Y >= 1000))
        ' The layer chosen inside qa383 stays current after the command ends.
        Assert.Equal("-0003", CType(r.Db.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord).Name)
    End Sub

    <Fact>
    Public Sub J150_Blocks_create_circle_block_insertion_point_byblock_rotate_and_icons()
        ' Block BK holds one circle at 10,10 on -0003 with colour 1, and E1 inserts it at 100,100.
        Dim r As New HostRun("BLOCK_RECORD handle=B1 name=BK origin=0,0,0", "CIRCLE owner=B1 layer=-0003 color=1 center=10,10 radius=5",
                             "INSERT handle=E1 layer=-0003 block=BK pos=100,100", "CIRCLE handle=A4 layer=-0003 center=500,500 radius=50",
                             "LINE handle=A6 layer=-0003 start=400,0 end=600,0", "TEXT handle=A8 layer=-0003 pos=0,300 height=10 text=T",
                             "CIRCLE handle=C4 layer=-0009 center=2000,500 radius=50", "TEXT handle=C8 layer=0 pos=2000,500 halign=4 align=2000,500 height=10 text=3",
                             "LWPOLYLINE handle=C2 layer=-0009 closed=1 pts=1950,-50;2050,-50;2050,50;1950,50", "TEXT handle=C9 layer=0 pos=2000,0 halign=4 align=2000,0 height=10 text=7")
        ' An empty pick for qa230 gives the "no objects" message. A4 and A6 become block sol0001,
        ' qa387 places solcircleblock at 0,1000, qa356 moves E1 to 200,200, qa238 turns A8 to
        ' 270°, and qa441 groups the C entities into sol0002 and sol0003.
        Dim out = r.Run("qa230", "", "qa230", "h A4 A6", ":click OK", "qa387", "0,1000", "*cancel*", "qa218", "h E1", "qa356", "h E1", "200,200", "qa405",
                        "qa238", "h A8", "h A8", "", "qa441", "h C4 C8 C2 C9")
        Assert.Contains("블록 만들기 작성에 참여할 객체가 없습니다", out)
        Assert.Contains("블록 만들기(sol0001) 완료!", out)
        Assert.Contains("270˚", out)
        Dim ins = r.Entities().OfType(Of BlockReference)().ToDictionary(Function(b) b.Name)
        Assert.Equal("-Sol-E1", ins("sol0001").Layer)
        Assert.Equal(New Point3d(0, 1000, 0), ins("solcircleblock").Position)
        Assert.Equal(New Point3d(200, 200, 0), ins("BK").Position)
        Assert.Equal({"-0003", "-0004"}, {ins("sol0002").Layer, ins("sol0003").Layer})
        Assert.Equal(Math.PI * 1.5, r.Entities().OfType(Of DBText)().Single().Rotation, 9)
        ' The handle test is a substring match on the space-joined list. Only E1 and A8 are
        ' expected to survive, because the others went into new blocks.
        Assert.Equal({"E1", "A8"}, r.Entities().Where(Function(e) "A4 A6 A8 E1 C2 C4 C8 C9".Contains(e.Handle.ToString())).Select(Function(e) e.Handle.ToString()))
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim bk = CType(tr.GetObject(ins("BK").BlockTableRecord, OpenMode.ForRead), BlockTableRecord)
            Dim c = CType(tr.GetObject(bk.Cast(Of ObjectId)().Single(), OpenMode.ForRead), Circle)
            ' The circle inside BK ends on layer 0 with colour 0, which is ByBlock in AutoCAD. Its
            ' centre moved from 10,10 to -90,-90, that is, by E1's first insertion point of
            ' 100,100.
            Assert.Equal({"0", "-90,-90", "0"}, {c.Layer, c.Center.X & "," & c.Center.Y, c.ColorIndex.ToString()})
        End Using
    End Sub

    <Fact>
    Public Sub J150_A_new_block_keeps_its_objects_in_place_with_the_base_point_at_their_centre()
        ' The extents run from x 0 to 110 (circle 90..110) and from y 0 to 60 (circle 40..60).
        ' Their centre, 55,30, is the expected insertion point.
        Dim r As New HostRun("LINE start=0,0 end=100,0", "CIRCLE center=100,50 radius=10")
        r.Run("qa230", "all", ":click OK")
        Dim b = r.Entities().OfType(Of BlockReference)().Single(), parts As New DBObjectCollection
        b.Explode(parts)
        Assert.Equal(New Point3d(55, 30, 0), b.Position)
        ' Exploding restores the original coordinates, so the block's contents were offset by
        ' exactly the insertion point.
        Assert.Equal({New Point3d(0, 0, 0), New Point3d(100, 0, 0), New Point3d(100, 50, 0)},
                     {parts.OfType(Of Line)().Single().StartPoint, parts.OfType(Of Line)().Single().EndPoint, parts.OfType(Of Circle)().Single().Center})
    End Sub

    <Fact>
    Public Sub J151_Colour_by_index_and_ByLayer()
        Dim r As New HostRun("LINE handle=A6 layer=-0003 color=3 start=700,0 end=800,0", "LINE handle=A7 layer=-0004 color=5 start=800,0 end=800,100",
                             "LINE handle=A8 layer=-0004 color=5 start=900,0 end=900,100", "LINE handle=A9 layer=-0004 color=5 start=1000,0 end=1000,100")
        ' Entering 4 colours A6 and A7 cyan, and the message counts 2. A8 also ends as 4 after two
        ' empty answers. A9 is preselected and qa323 sets it to 256, ByLayer.
        Dim out = r.Run("qa294", "h A6 A7", "4", "h A8", "", "", ":select h A9", "qa323")
        Assert.Contains("색상 수정 (cyan 4, 2 개)", out)
        Assert.Equal({4, 4, 4, 256}, r.Entities().Select(Function(e) e.ColorIndex))
    End Sub

    <Fact>
    Public Sub J162_Grid_tables_from_the_grid_file_in_seven_layouts()
        ' A unique file under the temp folder keeps runs from reading each other's grids.
        Dim grid = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N") & ".grd")
        Directory.CreateDirectory(Path.GetDirectoryName(grid))
        ' Seven header lines come first, then rows of eleven tab-separated cells: widths,
        ' alignments, column titles, and two data rows.
        File.WriteAllLines(grid, {"1.0", "11", "0", "2", "0", "Arial", "9", "집계", T("6", "4", "8", "8", "6", "4", "4", "10", "6", "6", "6"), T("1", "4", "1", "1", "1", "4", "7", "1", "7", "7", "7"),
            T("비고", "공종", "자재코드", "명칭", "규격", "단위", "수량", "산식", "재료비", "노무비", "경비"),
            T("0012", "01", "A01", "전선", "2.5SQ", "M", "12", "3+9", "100", "50", "5"), T("0013", "02", "A02", "배관", "16C", "M", "5", "2+3", "70", "30", "3")})
        ' The grid commands find their file through this registry value, not through a prompt.
        SaveSetting("SOLNETAPI", "WriteGrid", "GridFile", grid)
        Dim r As New HostRun()
        ' Each layout command is followed by its insertion point. The last WriteGrid is cancelled
        ' at that point and adds nothing.
        r.Run("WriteGrid", "0,0", "WriteGridOfRemarkFormula", "0,-1000", "WriteGridOfRemarkFormulaSanList", "0,-2000", "WriteGridOfRemarkFormulaSanListEx", "0,-3000",
              "WriteGridOfConstKindRemarkFormula", "0,-4000", "WriteGrid", "*cancel*")
        Dim texts = r.Entities().OfType(Of DBText)().ToList()
        ' Of the five completed layouts, four put the name text on !임시텍스트.
        Assert.Equal(4, texts.Where(Function(x) x.TextString = "전선" AndAlso x.Layer = "!임시텍스트").Count())
        ' The formula text goes on a layer built from the remark code: 0012 gives -0012 and 0013
        ' gives -0013, in three of the layouts.
        Assert.Equal(3, texts.Where(Function(x) x.TextString = "3+9" AndAlso x.Layer = "-0012").Count())
        Assert.Equal(3, texts.Where(Function(x) x.TextString = "2+3" AndAlso x.Layer = "-0013").Count())
        r.Run("WriteGridOfDic", "0,-5000")
        ' The dictionary layout writes its first data row 325 below the insertion point. It leaves
        ' out the 공종 and 산식 cells (01 and 3+9) and keeps the other nine in order.
        Assert.Equal({"0012", "A01", "전선", "2.5SQ", "M", "12", "100", "50", "5"}, r.Entities().OfType(Of DBText)().Where(Function(x) x.Position.Y = -5325).Select(Function(x) x.TextString))
        ' the positional layouts (sum loop, dictionary) read a grid whose columns stand in their own order
        File.WriteAllLines(grid, {"1.0", "12", "0", "1", "0", "Arial", "9", "", T("6", "6", "6", "6", "6", "6", "6", "6", "6", "6", "6", "6"), T("1", "1", "1", "1", "1", "1", "1", "1", "1", "1", "1", "1"),
            T("비고", "자재코드", "명칭", "규격", "단위", "수량", "재료비", "노무비", "경비", "공종", "레이어", "산출"), T("0021", "B01", "전등", "LED", "EA", "4", "10", "20", "1", "03", "", "")})
        r.Run("WriteGridOfConstKindRemarkFormulaSumLoop", "0,-6000", "WriteGridOfDic", "0,-7000")
        texts = r.Entities().OfType(Of DBText)().ToList()
        ' With the columns reordered, the dictionary layout still gives the same nine fields in
        ' the same order, again 325 below its point.
        Assert.Equal({"0021", "B01", "전등", "LED", "EA", "4", "10", "20", "1"}, texts.Where(Function(x) x.Position.Y = -7325).Select(Function(x) x.TextString))
        Assert.Equal({"B01", "전등", "LED", "EA", "20", "1", "03"}, texts.Where(Function(x) x.Position.Y = -6325 AndAlso x.Layer = "!임시텍스트").Select(Function(x) x.TextString))
        ' Remark 0021 yields layer -0021, and two texts are expected on it.
        Assert.Equal(2, texts.Where(Function(x) x.Layer = "-0021").Count())
    End Sub


    <Fact>
    Public Sub J160_Screen_saved_as_a_pelrovan_file_named_in_the_registry()
        Dim r As New HostRun("LAYER name=-0003 color=3", "LAYER name=-0004 color=4", "LINE layer=-0003 start=0,0 end=100,0",
                             "TEXT layer=-0003 pos=0,50 height=10 text=가나", "CIRCLE layer=-0004 center=50,50 radius=10", "ELLIPSE layer=0 center=0,0 major=5,0,0 ratio=0.5")
        Dim out = r.Run("SaveAsSolCadByScreen")
        Assert.Contains("솔산출: AutoCad 화면을 솔캐드로 저장 완료!", out)
        ' The saved file's path is read from the RALVIVAN registry key, not from the host output.
        Dim file = GetSetting("RALVIVAN", "SaveAsSolCad", "PelroVanFile", "")
        ' Backslashes in the stored path are turned into slashes before comparing.
        Assert.Equal(Path.Combine(AppDir, "임시", "SaveAsPelroVan.pelrovan"), file.Replace("\", "/"))
        Dim bytes = IO.File.ReadAllBytes(file)
        ' The file is read as UTF-16 little-endian, so the Korean text and layer names can be
        ' searched as plain strings.
        Dim s = System.Text.Encoding.Unicode.GetString(bytes)
        Assert.StartsWith("2026.03.03", s)
        Assert.Contains("-0003", s) : Assert.Contains("-0004", s) : Assert.Contains("가나", s)
    End Sub

    <Fact>
    Public Sub J163_J164_Project_files_into_the_drawing_and_values_written_for_the_outside_program()
        Dim r As New HostRun("LAYER name=-0012", "LAYER name=-0013", "LAYER name=!임시텍스트",
                             "TEXT handle=A1 layer=!임시텍스트 pos=0,0 height=10 text=전선", "TEXT handle=A2 layer=-0012 pos=500,0 height=10 text=3+9",
                             "TEXT handle=A3 layer=!임시텍스트 pos=0,-500 height=10 text=배관", "TEXT handle=A4 layer=-0013 pos=500,-500 height=10 text=2+3",
                             "LINE handle=B1 layer=-0012 start=0,1000 end=3000,1000", "TEXT handle=B2 layer=!임시텍스트 pos=0,2000 height=10 text=2*3")
        Dim out = r.Run("WriteConfigSetProjectAndDicFile")
        ' With no DicFile setting yet, the command only reports that the settings file is missing.
        Assert.Contains("현재 도면 공사/사전 파일 환경 저장 - 설정 파일이 없습니다", out)
        SaveSetting("SOLNETAPI", "WriteConfig", "DicFile", "c:\a\공사.mdb") : SaveSetting("SOLNETAPI", "WriteConfig", "SubDicFile", "c:\a\사전.mdb")
        r.Run("WriteConfigSetProjectAndDicFile", "KindSanFormulaGetVarDict", "h A1 A2 A3 A4", "MMFGetVarDict", "h B1 B2")
        ' A default of "x" tells an emptied value from an absent key. The command is expected to
        ' leave the key present but blank after moving its value into the drawing.
        Assert.Equal("", GetSetting("SOLNETAPI", "WriteConfig", "DicFile", "x"))
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim nod = CType(tr.GetObject(r.Db.NamedObjectsDictionaryId, OpenMode.ForRead), DBDictionary)
            Assert.Equal("c:\a\공사.mdb", CType(tr.GetObject(nod.GetAt("SOLCAD_FILE_MAIN"), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value)
        End Using
        ' Each name text on !임시텍스트 is paired with the formula text on the same row. The pair is
        ' written as name, layer and formula separated by tabs, with rows separated by LF.
        Assert.Equal("전선" & vbTab & "-0012" & vbTab & "3+9" & vbLf & "배관" & vbTab & "-0013" & vbTab & "2+3",
                     IO.File.ReadAllText(GetSetting("SOLNETAPI", "SanKindAndFormula", "File", "")))
        ' The 3000-long line on -0012 gives 길이 3. The text 2*3 gives 가로 2 and 세로 3, so 면적 2·3 = 6
        ' and 둘레 2·(2+3) = 10.
        Assert.Equal("길이[12],3" & vbTab & "높이[12],0" & vbTab & "정착[12],2" & vbTab & "면적[0],6" & vbTab & "둘레[0],10" & vbTab & "가로[0],2" & vbTab & "세로[0],3",
                     IO.File.ReadAllText(GetSetting("RALVIVAN", "ReplaceTextVar", "File", "")))
    End Sub

    <Fact>
    Public Sub J164_A_value_for_the_outside_program_written_again_longer_through_shared_memory()
        Dim name = "cytalia-" & Guid.NewGuid().ToString("N"), v = New String("x"c, 10000)
        ' The value Write returns is passed to Read. The second, 10000-character write under the
        ' same name must come back whole, longer than the first.
        Assert.Equal("ab", cytalia.Common.IO.MMF.Read(name, cytalia.Common.IO.MMF.Write(name, "ab")))
        Assert.Equal(v, cytalia.Common.IO.MMF.Read(name, cytalia.Common.IO.MMF.Write(name, v)))
    End Sub

    <Fact>
    Public Sub J155_Environment_and_decimal_options_are_saved()
        ' The two sections are snapshotted here and put back by the last line of the test, since
        ' every test shares one registry.
        Dim restore = KeepSettings("Config", "DecConfig")
        Dim r As New HostRun("LINE start=0,0 end=1,0")
        Dim dic = Path.Combine(r.Folder, "main.dic")
        File.WriteAllText(dic, "")
        ' "abc" and 0.0 are refused with message boxes, each closed with OK. 300 is accepted. A
        ' decimal count of 1.5 brings the 0 ~ 8 range message, and 3 is accepted. The second qa306
        ' changes its fields and closes without Apply.
        Dim out = r.Run("qac", ":set txtMainSubFile " & dic, ":click btnMoveFileSubDicToDefaultPath", ":set txtEntryFontHeight abc", ":click btnOk", ":click OK", ":set txtEntryFontHeight 0.0", ":click btnOk", ":click OK",
                        ":set txtEntryFontHeight 300", ":set txtDuplicateDec 1.5", ":click btnOk", ":click OK", ":set txtDuplicateDec 3", ":click btnOk",
                        "qa306", ":set optElectric 1", ":set cboElectric 3", ":click btnApply", "qa306", ":set cboElectric 5", ":set optDecStandard 1", ":click btnClose")
        Assert.Contains("[MessageBox]", out)
        Assert.Contains("[MessageBox] : 소수 자리 범위를 초과합니다 (0 ~ 8)", out)
        Using tr = r.Db.TransactionManager.StartTransaction()
            Dim nod = CType(tr.GetObject(r.Db.NamedObjectsDictionaryId, OpenMode.ForRead), DBDictionary)
            Assert.Equal("300", CType(tr.GetObject(nod.GetAt("SOLCAD_ENTRY_FONTHEIGHT"), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value)
            Assert.Equal(dic, CType(tr.GetObject(nod.GetAt("SOLCAD_FILE_MAINSUB"), OpenMode.ForRead), Xrecord).Data.Cast(Of TypedValue)().First().Value)
        End Using
        ' Both stored values are 3, which is what the first decimal dialog set before Apply.
        Assert.Equal({"3", "3"}, {GetSetting("SOLNETAPI", "DecConfig", "CurrentDecOption", ""), GetSetting("SOLNETAPI", "DecConfig", "Electric", "")})
        restore()
    End Sub

    <Fact>
    Public Sub J157_Layer_list_dialog_keeps_the_saved_list()
        Dim restore = KeepSettings("Config")
        SaveSetting("SOLNETAPI", "Config", "LayerList", "-0003")
        Dim r As New HostRun()
        ' Pressing OK without edits keeps the saved list unchanged.
        r.Run("qal", ":click btnOk")
        Assert.Equal("-0003", GetSetting("SOLNETAPI", "Config", "LayerList", ""))
        r.Run("qal", ":set rtbLayerList -0004", ":click btnOk", "qal", ":set rtbLayerList -0009", ":click btnCancel")
        ' OK stores -0004, while the later Cancel drops -0009.
        Assert.Equal("-0004", GetSetting("SOLNETAPI", "Config", "LayerList", ""))
        restore()
    End Sub

    <Fact>
    Public Sub J147_Box_of_typed_size_on_the_temporary_text_layer()
        Dim r As New HostRun()
        ' qa297 is cancelled at its first prompt. qa295 then takes 100,1000 and leaves the box
        ' dialog open for the test to fill.
        r.Run("qa297", "*cancel*", "qa295", "100,1000")
        Dim f = Application.OpenForms.OfType(Of Form)().Last(Function(x) x.Name = "frmDrawBox")
        f.Controls.Find("txtHoriLength", True)(0).Text = "300"
        f.Controls.Find("txtVertLength", True)(0).Text = "120"
        CType(f.Controls.Find("btnOk", True)(0), Button).PerformClick()
        Dim p = r.Entities().OfType(Of Polyline)().Single()
        ' The box grows right and down from the picked point: 100+300 = 400 across and 1000−120 =
        ' 880 down, drawn in that corner order.
        Assert.Equal({"!임시텍스트", "100,1000;400,1000;400,880;100,880"}, {p.Layer, String.Join(";", Enumerable.Range(0, 4).Select(Function(i) p.GetPoint2dAt(i).X & "," & p.GetPoint2dAt(i).Y))})
        Assert.True(p.Closed)
        Assert.Equal("300", GetSetting("SOLNETAPI", "frmDrawBox", "HoriLength", ""))
    End Sub

    <Fact>
    Public Sub J153_Schedule_entries_and_their_values_for_the_variable_dictionary()
        Dim r As New HostRun("TEXT handle=A1 layer=0 pos=0,0 height=10 text=""c 1""", "TEXT handle=A2 layer=0 pos=0,-20 height=10 text=400x600",
                             "TEXT handle=A3 layer=0 pos=0,-40 height=10 text=""8-D22""", "TEXT handle=B1 layer=0 pos=100,0 height=10 text=C2",
                             "TEXT handle=B2 layer=0 pos=100,-20 height=10 text=500x700")
        ' the dialog the values go to is read by the test while it is up: just before the host takes the line that closes it
        Dim rows As New List(Of String)
        ' Row 0 of the grid holds titles, so reading starts at row 1. Empty cells are dropped
        ' before joining, and the grid is reached late-bound through Object.
        Dim read As Action = Sub()
                                 Dim f = Application.OpenForms.OfType(Of Form)().First(Function(x) x.Name = "frmVarDicWrite" AndAlso x.Visible)
                                 Dim g As Object = f.Controls.Find("grdWriteList", True)(0)
                                 For i = 1 To g.Rows - 1
                                     rows.Add(String.Join(" ", Enumerable.Range(0, g.Cols).Select(Function(c) CStr(g.TextMatrix(i, c))).Where(Function(x) x <> "")))
                                 Next
                             End Sub
        ' The commands are fed as one text. The read action fires when the host reads the ":click
        ' btnCancel" line, before the dialog is closed by it.
        r.Host.Run(New ReaderBeforeLine(String.Join(vbLf, "QA85", "", "QA85", "h A1 A2 A3", "QA85", "h B1 B2", "QA86", "h A1 A2 A3 B1 B2", ":click btnCancel"), ":click btnCancel", read))
        ' The quoted "c 1" becomes C1. The size 400x600 becomes 0.4 and 0.6, and 8-D22 gives 8 and
        ' 22.
        Assert.Equal({"C1 0.4 0.6 8 22", "C2 0.5 0.7"}, rows)
        ' Texts in each picked group are recoloured 1, 2, 3 in pick order, and each group starts
        ' again at 1.
        Assert.Equal({1, 2, 3, 1, 2}, r.Entities().Select(Function(e) e.ColorIndex))
        ' saved into a new dictionary: each new list numbers its variables from 1
        Dim dic As String
        Using f As New cytalia.Sol.frmVarDic()
            Dim fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            ' The private folder and creation method are reached by reflection, so the new
            ' database is made inside this run's folder. Its path is then read from _DBName.
            GetType(cytalia.Sol.frmVarDic).GetField("_AppPath", fl).SetValue(f, r.Folder)
            GetType(cytalia.Sol.frmVarDic).GetMethod("pfCreateNewDB", fl).Invoke(f, {"시험"})
            dic = CStr(GetType(cytalia.Sol.frmVarDic).GetField("_DBName", fl).GetValue(f))
        End Using
        ' The second run starts from the first run's saved drawing plus an xrecord naming the new
        ' database. Backslashes are doubled to fit inside the quoted value.
        Dim r2 As New HostRun({"XRECORD entry=SOLCAD_MDBFILE_VARDIC 1=""" & dic.Replace("\", "\\") & """"}.Concat(IO.File.ReadAllLines(Path.Combine(r.Folder, "drawing.txt"))).ToArray())
        r2.Run("QA85", "h A1 A2 A3", "QA85", "h B1 B2", "QA86", "h A1 A2 A3 B1 B2", ":click btnSave", ":click btnCancel")
        Dim db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dic)
        ' The join lists each list name with its variables in screen order, so the result order is
        ' fixed.
        Dim rs = db.OpenRecordset("Select 목록.명칭, 변수.변수, 변수.화면순서 From 목록, 변수 Where 목록.키 = 변수.목록키 Order By 목록.명칭, 변수.화면순서")
        Dim saved As New List(Of String)
        Do Until rs.EOF
            ' Each result line is the list name, a space, then the variable and its screen order
            ' run together, for example "C1 A1".
            saved.Add(rs.Fields(0).Value & " " & rs.Fields(1).Value & rs.Fields(2).Value)
            rs.MoveNext()
        Loop
        db.Close()
        Assert.Equal({"C1 A1", "C1 B2", "C1 C3", "C1 D4", "C2 A1", "C2 B2"}, saved)
    End Sub

    <Fact>
    Public Sub J159_Electrical_takeoff_counts_blocks_and_lengths_per_layer()
        Dim r As New HostRun("LAYER name=-0003", "LAYER name=-0012", "BLOCK_RECORD handle=B1 name=LAMP origin=0,0,0", "CIRCLE owner=B1 center=0,0 radius=5",
                             "INSERT handle=E1 layer=-0003 block=LAMP pos=100,100", "INSERT handle=E2 layer=-0003 block=LAMP pos=200,100",
                             "LINE handle=A6 layer=-0012 start=0,0 end=3000,0", "LWPOLYLINE handle=A7 layer=-0012 pts=0,500;1000,500;1000,1500")
        ' The empty first pick yields nothing. The table counts 2 LAMP inserts, and the length for
        ' -0012 is 3000 + 1000 + 1000 = 5000, shown as 5.
        Dim out = r.Run("qa378", "", "qa378", "h E1 E2 A6 A7", "0,-5000")
        Assert.Contains("솔신 전기 산출 완료!", out)
        Assert.Equal({"구분", "명칭", "수량", "블록", "LAMP", "2", "길이", "-0012", "5"}, r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = "!임시텍스트").Select(Function(t) t.TextString))
    End Sub

    <Fact>
    Public Sub J158_Project_dialog_lists_the_sol_layers_of_the_drawing()
        Dim pm = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N") & ".mdb")
        ' A copy of the shipped project database is used, so the original under AppDir is not
        ' written to.
        File.Copy(Path.Combine(AppDir, "공사", "공사.mdb"), pm)
        Dim r As New HostRun("XRECORD entry=SOLCAD_FILE_MAIN 1=""" & pm & """", "LAYER name=-0003", "LAYER name=-0012",
                             "LINE layer=-0003 start=0,0 end=100,0", "LINE layer=-0003 start=0,10 end=100,10", "LWPOLYLINE layer=-0012 pts=0,0;10,0;10,10")
        r.Run("qas")
        Dim f = Application.OpenForms.OfType(Of Form)().Last(Function(x) x.Name = "frmQAS")
        Dim g As Object = f.Controls.Find("grdList", True)(0)
        ' Grid row 0 is titles. Each later row gives the layer, its entity kind and the count: two
        ' lines on -0003 and one polyline on -0012.
        Assert.Equal({"-0003 선 (2)", "-0012 다각선 (1)"}, Enumerable.Range(1, g.Rows - 1).Select(Function(i) g.TextMatrix(i, 1) & " " & g.TextMatrix(i, 2)))
        ' The dialog stays open after the host run, so the test closes it itself.
        f.Close()
    End Sub

    ''' <summary>Input lines that run an action just before the given line is read.</summary>
    Private Class ReaderBeforeLine
        Inherits StringReader
        ''' <summary>
        ''' The line that triggers the action, and the action itself.
        ''' </summary>
        Private ReadOnly _line As String, _action As Action
        Public Sub New(text As String, line As String, action As Action)
            MyBase.New(text)
            _line = line : _action = action
        End Sub
        Public Overrides Function ReadLine() As String
            Dim l = MyBase.ReadLine()
            ' The action runs before the line is returned, so the host has not yet acted on it,
            ' and it runs again for every later equal line. VB string equality treats Nothing as
            ' "", so an empty trigger would also fire at the end of input.
            If l = _line Then _action()
            Return l
        End Function
    End Class

End Class
