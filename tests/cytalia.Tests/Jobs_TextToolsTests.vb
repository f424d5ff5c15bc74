Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J113–J129: room information, finish and text tools, run through the host.</summary>
Public Class Jobs_TextToolsTests

    ''' <summary>
    ''' Single throws when the handle is absent or repeated, so a deleted text fails the test here.
    ''' </summary>
    Private Shared Function TextOf(r As HostRun, handle As String) As DBText
        Return r.Entities().OfType(Of DBText)().Single(Function(t) t.Handle.ToString() = handle)
    End Function

    ''' <summary>
    ''' Texts of one layer, in the order Entities() returns them.
    ''' </summary>
    Private Shared Function Texts(r As HostRun, layer As String) As String()
        Return r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = layer).Select(Function(t) t.TextString).ToArray()
    End Function

    ''' <summary>
    ''' B1 is a 4000x3000 room. B2 is a 200x1500 box with thickness 2100, straddling B1's right edge
    ''' at x=4000. B3 is a 5000 line with thickness 1000.
    ''' </summary>
    Private Shared ReadOnly Rooms As String() = {
        "LAYER name=-0100", "LAYER name=!솔영역",
        "LWPOLYLINE handle=A1 layer=!솔영역 color=170 closed=1 pts=-1000,-1000;20000,-1000;20000,20000;-1000,20000",
        "LWPOLYLINE handle=B1 layer=-0100 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
        "LWPOLYLINE handle=B2 layer=-0100 closed=1 thickness=2100 pts=3900,1000;4100,1000;4100,2500;3900,2500",
        "LINE handle=B3 layer=-0100 start=0,8000 end=5000,8000 thickness=1000"}

    <Fact>
    Public Sub J113_Room_info_for_all_rooms_is_rewritten_not_stacked_and_spec_texts_are_deleted()
        Dim r As New HostRun(Rooms)
        Dim output = r.Run("qa276")
        Dim first = Texts(r, "!솔규격")
        ' The run reports three objects.
        Assert.Contains("(3 개)", output)
        ' Room B1: 4 x 3 m, one window 1.5 m long and 2.1 m high crossing its edge; line B3: 5 m long.
        Assert.Equal({"면적", "12", "둘레", "14", "높이", "0", "창호", "1.5*2.1", "단변", "3", "장변", "4"}, first.Take(12).ToArray())
        ' B3's block ends with its length label.
        Assert.Equal({"길이", "5"}, first.Skip(first.Length - 2).ToArray())
        r.Run("qa277")
        Dim centred = r.Entities().OfType(Of DBText)().First(Function(t) t.TextString = "면적")
        ' qa277 must keep the same number of labels while it moves them.
        Assert.Equal(first.Length, Texts(r, "!솔규격").Length)
        ' The area label's X is compared to three decimal places.
        Assert.Equal(1520.0, centred.Position.X, 3)

        ' An empty selection deletes nothing. Selecting all deletes every label, and the count
        ' matches the number first written.
        r.Run("qa286", "")
        Assert.Equal(first.Length, Texts(r, "!솔규격").Length)
        Assert.Contains("완료! (" & first.Length & " 개)", r.Run("qa286", "all"))
        Assert.Empty(Texts(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J113_Options_form_numbered_and_picked_room_info_and_a_cancelled_pick()
        Dim r As New HostRun(Rooms)
        ' The finally block puts the options back to height 100, area on and default numbering,
        ' even when an assertion fails.
        Try
            r.Run("qa289", ":set txtRoomInfoTextHeight 50", ":set chkRoomInfoArea 0", ":set optIncrease 1", ":click btnOk",
                  "qa287", "h B1 B3")
            Dim all = r.Entities().OfType(Of DBText)().ToList()
            ' With the area option off, the word 면적 is absent, and every new text has height 50.
            Assert.DoesNotContain(all, Function(t) t.TextString = "면적")
            Assert.All(all, Sub(t) Assert.Equal(50.0, t.Height))
            ' With the increase option, B1's values go to -0102 and B3's length to -0107, not to
            ' the room layer -0100.
            Assert.Equal({"14", "12"}, Texts(r, "-0102"))
            Assert.Equal({"5"}, Texts(r, "-0107"))
        Finally
            r.Run("qa289", ":set txtRoomInfoTextHeight 100", ":set chkRoomInfoArea 1", ":set optDefault 1", ":click btnOk")
        End Try
        Dim before = r.Entities().Count
        ' The qa278 pick is followed by two cancelled prompts, so no entity may be added.
        r.Run("qa285", "", "qa278", "h B1", "*cancel*", "*cancel*")
        Assert.Equal(before, r.Entities().Count)
        r.Run("qa285", "h B1", "qa278", "h B3", "9000,9000", "*cancel*")
        ' Placing B3's info at 9000,9000 after qa285 on B1 adds 22 entities in all.
        Assert.Equal(before + 22, r.Entities().Count)
        Assert.Contains(r.Entities().OfType(Of DBText)(), Function(t) t.TextString = "길이" AndAlso t.Position.X = 9000.0)
    End Sub

    <Fact>
    Public Sub J124_Sol_E1_and_block_line_count_texts_replace_earlier_ones_and_an_empty_selection_writes_none()
        ' B1 (colour 1, 3000 long) matches the colour-1 text 전선A. B2 (colour 3, 2000 long) has no
        ' matching text.
        Dim r As New HostRun("LAYER name=-0101 color=1", "LAYER name=-Sol-E1",
                             "LINE handle=B1 layer=-0101 color=1 start=0,0 end=3000,0",
                             "LINE handle=B2 layer=-0101 color=3 start=0,1000 end=2000,1000",
                             "TEXT handle=B4 layer=-Sol-E1 color=1 pos=0,5000 height=100 text=전선A")
        ' The second qa49 gets an empty selection and must write nothing more.
        r.Run("qa49", "all", "qa49", "")
        ' B1's box is named 전선A with length 3. B2's falls back to <A^B> with length 2. The box
        ' colours follow the line colours, 1 and 3.
        Assert.Equal({"<전선A>L0101[3]", "<A^B>L0101[2]"}, Texts(r, "-Sol-BIM"))
        Assert.Equal({1, 3}, r.Entities().OfType(Of DBText)().Where(Function(t) t.Layer = "-Sol-BIM").Select(Function(t) t.ColorIndex).ToArray())
        r.Run("qa73", "all", "qa73", "all", "qa93", "h B1")
        ' After two qa73 runs over everything, a single 2 remains on !솔부호. qa93 on B1 writes 3, B1
        ' being 3000 long.
        Assert.Equal({"2"}, Texts(r, "!솔부호"))
        Assert.Equal({"3"}, Texts(r, "-0101"))
    End Sub

    <Fact>
    Public Sub J124_Block_entry_texts_count_line_ends_per_layer_and_loose_entry_texts_are_deleted()
        ' C1 and C2 (on -0102) start inside the BOX insert at 50,50 and 50,60. C3 (on -0101) ends
        ' inside it at 60,40. X1 sits on C1's far end at 1000,50, and X2 is on no line end.
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=-0102", "BLOCK_RECORD handle=50 name=BOX",
                             "LINE owner=50 start=0,0 end=100,0", "LINE owner=50 start=100,0 end=100,100",
                             "INSERT handle=B1 layer=-0101 block=BOX pos=0,0 xdict=B1D", "DICTIONARY handle=B1D owner=B1",
                             "XRECORD handle=B1E owner=B1D entry=ENTRY 1=""등A""",
                             "LINE handle=C1 layer=-0102 start=50,50 end=1000,50", "LINE handle=C2 layer=-0102 start=50,60 end=1000,900",
                             "LINE handle=C3 layer=-0101 start=1000,1000 end=60,40",
                             "TEXT handle=E1 layer=-0101 pos=1000,50 height=50 text=X1", "TEXT handle=E2 layer=-0101 pos=500,500 height=50 text=X2")
        r.Run("qa75", "", "qa75", "all")
        ' The entry text 등A is written on the insert's layer, beside X1 and X2.
        Assert.Equal({"X1", "X2", "등A"}, Texts(r, "-0101"))
        ' The two -0102 line ends in the box give the count text (등A)*2 on -0102.
        Assert.Equal({"(등A)*2"}, Texts(r, "-0102"))
        ' Three texts are deleted: X2, 등A and (등A)*2. X1, on C1's end, is kept.
        Assert.Contains("(3 개)", r.Run("qa96", "all"))
        Assert.Equal({"X1"}, r.Entities().OfType(Of DBText)().Select(Function(t) t.TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J114_Finish_line_labels_for_marked_slabs_are_replaced_then_deleted()
        ' B1 is 4000x3000 with S1 inside. B2 is 2000x2000 with S2 inside.
        Dim r As New HostRun("LAYER name=-0004", "LAYER name=!솔규격",
                             "LWPOLYLINE handle=B1 layer=-0004 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
                             "LWPOLYLINE handle=B2 layer=-0004 closed=1 pts=6000,0;8000,0;8000,2000;6000,2000",
                             "TEXT handle=C1 layer=!솔규격 pos=1000,1000 height=200 text=S1",
                             "TEXT handle=C2 layer=!솔규격 pos=6500,500 height=200 text=S2")
        ' After an empty selection, picking only S1 labels B1's four edges in metres: 4, 3, 4, 3.
        r.Run("qa45", "", "qa45", "h C1")
        Assert.Equal({"L1:4", "L2:3", "L3:4", "L4:3"}, Texts(r, "!임시텍스트"))
        r.Run("qa45", "all")
        ' Selecting all adds B2's four 2 m edges and leaves B1's labels unduplicated.
        Assert.Equal({"L1:4", "L2:3", "L3:4", "L4:3", "L1:2", "L2:2", "L3:2", "L4:2"}, Texts(r, "!임시텍스트"))
        ' Deleting all removes all eight labels.
        Assert.Contains("(8 개)", r.Run("qa47", "all"))
        Assert.Empty(Texts(r, "!임시텍스트"))
    End Sub

    <Fact>
    Public Sub J115_Finish_table_has_a_value_column_per_typed_count_and_a_cancelled_count_draws_nothing()
        Dim r As New HostRun("LAYER name=-0004", "LAYER name=!솔부호",
                             "LWPOLYLINE handle=B1 layer=-0004 closed=1 pts=0,0;4000,0;4000,3000;0,3000",
                             "TEXT handle=C1 layer=!솔부호 pos=1000,1000 height=200 text=S1")
        ' Closing the count form draws nothing, so only B1 and S1 remain.
        r.Run("qa46", "h C1", ":close")
        Assert.Equal(2, r.Entities().Count)
        r.Run("qa46", "h C1", ":set  2", ":click OK", "10000,0")
        Dim t = Texts(r, "!임시텍스트")
        ' 13 cells by 4 rows. Rows three and four are the two value rows asked for by the typed
        ' count 2.
        Assert.Equal(13 * 4, t.Length)
        ' The value row holds 마감명, area 12, perimeter 14, six zeros, then the edges 4, 3, 4, 3.
        Assert.Equal({"마감명", "12", "14", "0", "0", "0", "0", "0", "0", "4", "3", "4", "3"}, t.Skip(26).Take(13).ToArray())
        Assert.Equal(t.Skip(26).Take(13).ToArray(), t.Skip(39).ToArray())
        ' Every cell also gets an outline on the same layer.
        Assert.Equal(13 * 4, r.Entities().OfType(Of Polyline)().Count(Function(p) p.Layer = "!임시텍스트"))
    End Sub

    <Fact>
    Public Sub J116_Write_zero_text_at_points_and_a_value_from_the_write_text_form()
        Dim r As New HostRun("LAYER name=-0101")
        ' The middle qa415 point is cancelled, so only two zeros are written, the last at 300,400.
        r.Run("qat", "100,200", "qat", "*cancel*", "qat", "300,400")
        Assert.Equal({"0", "0"}, Texts(r, "!솔규격"))
        Assert.Equal(300.0, r.Entities().OfType(Of DBText)().Last().Position.X)
        r.Run("qa415", "500,500")
        Dim form = OpenForm(Of cytalia.Sol.frmWriteText)()
        Try
            ' 12 a is written as 12A: the space is removed and the letter upper-cased.
            form.Controls.Find("txtValue", True)(0).Text = "12 a"
            CType(form.Controls.Find("btnApplyValue", True)(0), System.Windows.Forms.Button).PerformClick()
        Finally
            form.Close()
        End Try
        Dim written = r.Entities().OfType(Of DBText)().Last()
        Assert.Equal("12A", written.TextString)
        Assert.Equal(500.0, written.Position.X)
        ' the form opens again with the value typed last time
        r.Run("qa415", "600,600")
        form = OpenForm(Of cytalia.Sol.frmWriteText)()
        ' DoEvents lets the reopened form load before its field is read.
        System.Windows.Forms.Application.DoEvents()
        Try
            ' The field shows the value as typed, not as written.
            Assert.Equal("12 a", form.Controls.Find("txtValue", True)(0).Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub J117_Copy_a_text_over_others_and_to_the_row_below_once()
        ' AAA, BBB and CCC stand at y 0, 100 and 200.
        Dim r As New HostRun("TEXT handle=C1 pos=0,0 height=10 text=AAA", "TEXT handle=C2 pos=0,100 height=10 text=BBB",
                             "TEXT handle=C3 pos=0,200 height=10 text=CCC")
        ' C1 is the source. C2 and C3 are targets, and an empty pick ends the command.
        Dim output = r.Run("qa37", "h C1", "h C2", "h C3", "")
        Assert.Contains("(CCC -> AAA)", output)
        Assert.Equal({"AAA", "AAA", "AAA"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
        ' The second copy of C1 would land on the first: it is refused.
        Assert.Contains("문자 복사 - 중복", r.Run("qa371", "h C1", "h C1", "h C3", "*cancel*"))
        Dim copies = r.Entities().OfType(Of DBText)().Skip(3).ToList()
        ' The copies sit 20 below their sources: 0 − 20 = −20 for C1, and 200 − 20 = 180 for C3.
        ' Rounding to six places absorbs floating error.
        Assert.Equal({-20.0, 180.0}, copies.Select(Function(t) Math.Round(t.Position.Y, 6)).ToArray())
    End Sub

    <Fact>
    Public Sub J118_Added_texts_are_written_at_a_point_or_replace_a_picked_text()
        Dim r As New HostRun("LAYER name=-0101", "TEXT handle=C1 layer=-0101 pos=0,0 height=10 text=""a 1""",
                             "TEXT handle=C2 layer=-0101 pos=0,100 height=10 text=b2", "TEXT handle=C3 layer=-0101 pos=0,200 height=10 text=c")
        ' The first qa94 gets an empty selection. The cancelled qa95 changes nothing. The last
        ' qa95 joins C1 and C2 into C3.
        r.Run("qa94", "", "qa94", "h C1 C2", "500,0", "qa95", "h C2 C3", "*cancel*", "qa95", "h C1 C2", "h C3")
        ' The joined text drops the space and upper-cases: a 1 and b2 become A1+B2.
        Assert.Equal({"A1+B2"}, Texts(r, "!솔부호"))
        ' C3's text c is replaced in place, while C1 and C2 keep their original texts.
        Assert.Equal({"a 1", "b2", "A1+B2"}, Texts(r, "-0101"))
    End Sub

    ''' <summary>The modeless form the command left open (the host drives only modal ones).</summary>
    Private Shared Function OpenForm(Of T As System.Windows.Forms.Form)() As T
        ' Single fails the test if no form, or more than one, of that type is open.
        Return System.Windows.Forms.Application.OpenForms.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub J119_Texts_edited_in_the_editor_grid_and_the_replace_grid_are_written_back()
        ' C1 and C2 share y=100, so they form grid row 1. C3 at y=0 forms row 2.
        Dim r As New HostRun("TEXT handle=C1 pos=0,100 height=10 text=A1", "TEXT handle=C2 pos=50,100 height=10 text=B1",
                             "TEXT handle=C3 pos=0,0 height=10 text=A1")
        ' An empty selection is reported as cancelled.
        Assert.Contains("취소", r.Run("qa310", ""))
        r.Run("qa310", "all")
        Dim editor = OpenForm(Of cytalia.Prinevik.frmTextEditor)()
        ' The grid is typed as Object, so TextMatrix is reached by late binding.
        Dim grid As Object = editor.Controls.Find("grdList", True)(0)
        Assert.Equal({"A1", "B1", "A1"}, {grid.TextMatrix(1, 1), grid.TextMatrix(1, 2), grid.TextMatrix(2, 1)})
        grid.TextMatrix(1, 2) = "B2"
        CType(editor.Controls.Find("btnOk", True)(0), System.Windows.Forms.Button).PerformClick()
        ' Only C2, the cell edited in the grid, changes.
        Assert.Equal({"A1", "B2", "A1"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())

        r.Run("qa311", "all")
        Dim replace = OpenForm(Of cytalia.Prinevik.frmTextReplace)()
        grid = replace.Controls.Find("grdList", True)(0)
        ' Row 2, column 1 is C3's cell. C3 becomes C9 while C1 keeps A1.
        grid.TextMatrix(2, 1) = "C9"
        CType(replace.Controls.Find("btnOk", True)(0), System.Windows.Forms.Button).PerformClick()
        Assert.Equal({"A1", "B2", "C9"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
        ' Pressing OK also closes the replace form.
        Assert.Empty(System.Windows.Forms.Application.OpenForms.OfType(Of cytalia.Prinevik.frmTextReplace)())
    End Sub

    <Fact>
    Public Sub J119_Editor_edits_survive_a_failed_save_and_are_written_by_the_next_OK()
        Dim r As New HostRun("TEXT handle=C1 pos=0,100 height=10 text=A1", "TEXT handle=C2 pos=50,100 height=10 text=B1")
        r.Run("qa310", "all")
        Dim editor = OpenForm(Of cytalia.Prinevik.frmTextEditor)()
        Dim grid As Object = editor.Controls.Find("grdList", True)(0)
        grid.TextMatrix(1, 1) = "A2" : grid.TextMatrix(1, 2) = "B2"
        ' C2 is erased while the editor is open: the save fails; after UNDO the user presses OK again
        Dim id = TextOf(r, "C2").ObjectId
        ' The first pass erases C2 and presses OK while it is erased. The second pass unerases it
        ' and presses OK again. GetObject's third argument allows opening the erased object.
        For Each erasing In {True, False}
            Using tr = r.Db.TransactionManager.StartTransaction()
                tr.GetObject(id, OpenMode.ForWrite, True).Erase(erasing) : tr.Commit()
            End Using
            CType(editor.Controls.Find("btnOk", True)(0), System.Windows.Forms.Button).PerformClick()
        Next
        ' The edits kept in the grid after the failed save are all written by the second OK.
        Assert.Equal({"A2", "B2"}, {"C1", "C2"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J119_A_piece_replaced_in_the_replace_list_changes_every_text_holding_it()
        Dim r As New HostRun("TEXT handle=C1 pos=0,0 height=10 text=A1+B2", "TEXT handle=C2 pos=100,0 height=10 text=B2*3")
        ' the replace list is 3, A1, B2 (sorted): B2's replacement cell is typed over
        r.Run("qa311", "all", ":set grdEdit 3,2 C5", ":click btnOk")
        Assert.Equal({"A1+C5", "C5*3"}, {"C1", "C2"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J119_New_table_is_drawn_from_the_editor_grid()
        ' The new table is placed at 500,500.
        Dim r As New HostRun("TEXT pos=0,100 height=10 text=A1", "TEXT pos=50,100 height=10 text=B1", "TEXT pos=0,0 height=10 text=A2")
        Dim out = r.Run("qa310", "all", ":click btnNewTable", "500,500")
        Assert.Contains("새 테이블 만들기 완료!", out)
        ' The table texts come out in grid order: A1 and B1 from the top row, then A2.
        Assert.Equal({"A1", "B1", "A2"}, Texts(r, "!임시텍스트"))
    End Sub

    <Fact>
    Public Sub J126_Clipboard_lines_are_written_at_a_point_and_over_selected_texts_top_down()
        Dim r As New HostRun("TEXT handle=C1 pos=0,0 height=10 text=A1", "TEXT handle=C2 pos=0,100 height=10 text=B1",
                             "TEXT handle=C3 pos=0,200 height=10 text=C1")
        ' Two lines of two tab-separated cells each.
        System.Windows.Forms.Clipboard.SetText("X1" & vbTab & "X2" & vbCrLf & "X3" & vbTab & "X4" & vbCrLf)
        ' The first placement is cancelled. The second writes all four cells.
        r.Run("qa53", "*cancel*", "qa53", "500,500")
        Assert.Equal({"X1", "X2", "X3", "X4"}, Texts(r, "!임시텍스트"))
        r.Run("qa430", "", "qa430", "h C1 C3")
        ' Cells are taken in order and given to the picked texts from the top down: C3 (y 200)
        ' gets X1, C1 (y 0) gets X2. C2 was not picked and keeps B1.
        Assert.Equal({"X2", "B1", "X1"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J127_Selected_texts_go_to_the_clipboard_by_rows_tab_separated_or_fixed_width()
        Dim r As New HostRun("TEXT handle=C1 pos=0,100 height=10 text=A1", "TEXT handle=C2 pos=50,100 height=10 text=B11",
                             "TEXT handle=C3 pos=0,0 height=10 text=C1")
        r.Run(":select all", "qaq")
        ' Rows are joined by CRLF. C1's row ends with a tab for its empty second cell.
        Assert.Equal("A1" & vbTab & "B11" & vbCrLf & "C1" & vbTab, System.Windows.Forms.Clipboard.GetText())
        r.Run("qar", "h C1 C2 C3")
        ' Columns are padded to their widest cell, 2 and 3, and joined by a space, so C1's row is
        ' C1 plus four spaces.
        Assert.Equal("A1 B11" & vbCrLf & "C1    ", System.Windows.Forms.Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub J120_Selected_source_texts_replace_the_target_texts_in_reading_order()
        ' Targets T1 and T2 sit at x=0. Sources S1 and S2 sit at x=500, on the same rows.
        Dim r As New HostRun("TEXT handle=C1 pos=0,100 height=10 text=T1", "TEXT handle=C2 pos=0,0 height=10 text=T2",
                             "TEXT handle=C3 pos=500,100 height=10 text=S1", "TEXT handle=C4 pos=500,0 height=10 text=S2")
        ' The same text picked as both target and source leaves no source.
        Assert.Contains("선택된 원본 문자가 없습니다", r.Run("qa453", "h C3", "h C3"))
        Assert.Contains("(2 개)", r.Run("qa453", "h C2 C1", "h C4 C3"))
        ' Although targets and sources were picked bottom first, the texts at x=0 read S1 over S2.
        Dim moved = r.Entities().OfType(Of DBText)().Where(Function(t) t.Position.X = 0.0).OrderByDescending(Function(t) t.Position.Y)
        Assert.Equal({"S1", "S2"}, moved.Select(Function(t) t.TextString).ToArray())
        ' The drawing still holds four entities after the replacement.
        Assert.Equal(4, r.Entities().Count)
    End Sub

    <Fact>
    Public Sub J122_Underline_codes_are_removed_from_Sol_E1_texts_only()
        Dim r As New HostRun("LAYER name=-Sol-E1",
                             "TEXT handle=C1 layer=-Sol-E1 pos=0,100 height=10 text=%%UAB", "TEXT handle=C2 layer=-Sol-E1 pos=0,0 height=10 text=x%%uCD",
                             "TEXT handle=C3 layer=-Sol-E1 pos=0,50 height=10 text=EF", "TEXT handle=C4 pos=0,80 height=10 text=%%UGH")
        ' An empty selection changes nothing.
        r.Run("qa40", "")
        ' Two texts change: the upper-case and lower-case %%U codes are both stripped. EF has no
        ' code.
        Assert.Contains("완료! (2)", r.Run("qa40", "all"))
        ' C4 keeps its code because it is not on -Sol-E1.
        Assert.Equal({"AB", "xCD", "EF", "%%UGH"}, {"C1", "C2", "C3", "C4"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
    End Sub

    <Fact>
    Public Sub J123_Only_length_labels_of_the_set_height_are_deleted()
        Dim r As New HostRun("LAYER name=!솔규격", "TEXT handle=D1 layer=!솔규격 pos=500,100 height=100 text=L1",
                             "TEXT handle=D2 layer=!솔규격 pos=500,0 height=50 text=L2", "TEXT handle=D3 layer=!솔규격 pos=0,0 height=100 text=L3")
        ' An empty selection deletes nothing.
        r.Run("qa22", "")
        Assert.Equal(3, Texts(r, "!솔규격").Length)
        Assert.Contains("(2 개)", r.Run("qa22", "all"))
        ' D1 and D3 (height 100) are deleted. D2 (height 50) stays.
        Assert.Equal({"L2"}, Texts(r, "!솔규격"))
    End Sub

    <Fact>
    Public Sub J128_Block_and_text_are_copied_to_the_centres_of_closed_boxes_on_their_layers()
        ' The block MARK is on -0101 and the texts R and R2 on -0102. C1 is a closed box on -0101
        ' and C2 a closed box on -0102. C3 on -0102 is open.
        Dim r As New HostRun("LAYER name=-0101", "LAYER name=-0102", "BLOCK_RECORD handle=50 name=MARK", "LINE owner=50 start=0,0 end=10,0",
                             "INSERT handle=B1 layer=-0101 block=MARK pos=5000,5000", "TEXT handle=B2 layer=-0102 pos=6000,5000 height=10 text=R",
                             "TEXT handle=B3 layer=-0102 pos=6000,5200 height=10 text=R2",
                             "LWPOLYLINE handle=C1 layer=-0101 closed=1 pts=0,0;100,0;100,100;0,100",
                             "LWPOLYLINE handle=C2 layer=-0102 closed=1 pts=200,0;400,0;400,100;200,100",
                             "LWPOLYLINE handle=C3 layer=-0102 pts=500,0;600,0;600,100")
        ' Two sources on the same layer are refused, and the six model-space entities stay as they
        ' were.
        Assert.Contains("레이어 중복(-0102)", r.Run("qa373", "h B2 B3"))
        Assert.Equal(6, r.Entities().Count)
        r.Run("qa373", "h B1 B2", "h C1 C2 C3")
        Dim added = r.Entities().Skip(6).ToList()
        Assert.Equal(2, added.Count)
        ' The insert goes to C1's centre (50,50), and the text to C2's centre (300,50). The open
        ' C3 gets nothing.
        Assert.Equal(New Autodesk.AutoCAD.Geometry.Point3d(50, 50, 0), CType(added(0), BlockReference).Position)
        Assert.Equal(New Autodesk.AutoCAD.Geometry.Point3d(300, 50, 0), CType(added(1), DBText).Position)
    End Sub

    <Fact>
    Public Sub J129_Texts_naming_a_block_get_its_exploded_copy_with_the_top_left_at_the_text()
        ' The block's top-left corner is 10,20. NONE names no block.
        Dim r As New HostRun("BLOCK_RECORD handle=50 name=DOOR", "LINE owner=50 start=10,20 end=110,20", "LINE owner=50 start=10,-30 end=110,-30",
                             "TEXT handle=C1 pos=1000,1000 height=10 text=DOOR", "TEXT handle=C2 pos=2000,1000 height=10 text=NONE",
                             "TEXT handle=C3 pos=3000,0 height=10 text=DOOR")
        r.Run("qa319", "")
        ' An empty selection does nothing. Selecting all copies two blocks.
        Assert.Contains("(2개)", r.Run("qa319", "all"))
        Dim lines = r.Entities().OfType(Of Line)().Select(Function(l) (l.StartPoint.X, l.StartPoint.Y, l.EndPoint.X)).ToArray()
        ' Offsets move 10,20 onto each text point. For C1 that is +990,+980: 10,−30 → 1000,950.
        ' For C3 it is +2990,−20: 10,−30 → 3000,−50.
        Assert.Equal({(1000.0, 1000.0, 1100.0), (1000.0, 950.0, 1100.0), (3000.0, 0.0, 3100.0), (3000.0, -50.0, 3100.0)}, lines)
    End Sub

    <Fact>
    Public Sub J121_Bracket_numbers_count_up_down_a_column_and_a_cancel_changes_nothing()
        Dim lines = {"TEXT handle=C1 pos=0,100 height=10 text=""벽[1]""",
                     "TEXT handle=C2 pos=0,80 height=10 text=""벽[1]""",
                     "TEXT handle=C3 pos=0,60 height=10 text=""벽[1]"""}
        Dim r As New HostRun(lines)
        ' Counting down the column from C1 gives 1, 2, 3. C1 is the base, and two texts change.
        Dim output = r.Run("qa449", "all")
        Assert.Equal({"벽[1]", "벽[2]", "벽[3]"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
        Assert.Contains("(2 개)", output)
        ' A text already holding its number still counts as the base of the next one
        Dim kept As New HostRun(lines(0), lines(1).Replace("[1]", "[2]"), lines(2))
        kept.Run("qa449", "all")
        Assert.Equal("벽[3]", TextOf(kept, "C3").TextString)

        Dim cancelled As New HostRun(lines)
        ' Cancelling leaves every number at 1.
        cancelled.Run("qa449", "*cancel*")
        Assert.All({"C1", "C2", "C3"}, Sub(h) Assert.Equal("벽[1]", TextOf(cancelled, h).TextString))
    End Sub

    <Fact>
    Public Sub J125_Every_text_gets_the_Sol_Gulim_style()
        Dim r As New HostRun("TEXT handle=C1 layer=-0007 pos=0,100 height=10 text=A",
                             "TEXT handle=C2 pos=0,80 height=10 text=B")
        r.Run("qa226")
        ' Each text's style record is opened to check its name, both on -0007 and on the default
        ' layer.
        Using tr = r.Db.TransactionManager.StartTransaction()
            For Each t In r.Entities().OfType(Of DBText)()
                Dim style = CType(tr.GetObject(t.TextStyleId, OpenMode.ForRead), TextStyleTableRecord)
                Assert.Equal("솔굴림체", style.Name)
            Next
        End Using
    End Sub
End Class
