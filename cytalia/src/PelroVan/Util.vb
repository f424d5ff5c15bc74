' Keeps drawing-file rows and per-layer rows in shared DAO recordsets in step with the grid and
' the drawings. Drawing files are zipped and streamed into the 메타파일 field under a 파일명 key. Layer
' rows, keyed by path and material code, point at a file key and hold a source blob, a formula and
' a quantity. SolCADUsedRowCheck writes a marker into each grid row's column-0 cell data from the
' layer rows, and the draw routines paint that marker, so the check must run before painting. Each
' method sets the Index it seeks on, because the recordsets are shared globals and another caller
' may have left a different index in place.
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Access.Dao
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Admin
Imports cytalia.Admin.[Structure]
Imports cytalia.PelroVan.[Global]
Imports cytalia.Sol
Imports cytalia.Common
Imports Recordset = Microsoft.Office.Interop.Access.Dao.Recordset

Namespace PelroVan
Friend Class Util
    ''' <summary>
    ''' Returns the 키 of the file row whose 파일명 equals MetaName, or 0 when none matches. As a side
    ''' effect it moves the shared file recordset's current record and index.
    ''' </summary>
    Public Shared Function GetMetaKey(MetaName As String) As Integer
        Dim rs As Recordset = SolGlobal.gMetaFileRS
        With rs
            .Index = "파일명"
            .Seek("=", MetaName)
            If .NoMatch Then Return 0
            Return CInt(rs.Fields("키").Value)
        End With
    End Function

    ''' <summary>
    ''' When a path/code pair is new, adds a layer row that points at MetaKey, with no sources,
    ''' empty text fields and zero quantity. When the pair already points at another file key, the
    ''' user is asked once. That answer is reused for every later conflict because Confirm stays
    ''' True: Yes overwrites, No leaves the row alone, and Cancel stops the whole loop. Rows that
    ''' already point at MetaKey are left untouched.
    ''' </summary>
    Public Shared Sub SetImageNameToItem(ItemList As List(Of PathCodeColorIndexLayer), MetaKey As Integer)
        Dim rs As Recordset = SolGlobal.gMetaLayerRS
        Dim Confirm As Boolean
        Dim msgResult As MsgBoxResult
        With rs
            .Index = "경로명자재코드"
            For Each vItem In ItemList
                .Seek("=", vItem.Path, vItem.Code)
                If .NoMatch Then
                    Try
                        .AddNew()
                        rs.Fields("경로명").Value = vItem.Path
                        rs.Fields("자재코드").Value = vItem.Code
                        rs.Fields("파일명").Value = MetaKey
                        rs.Fields("소스갯수").Value = 0
                        rs.Fields("소스파일").Value = Nothing
                        rs.Fields("수동").Value = ""
                        rs.Fields("산식").Value = ""
                        rs.Fields("수량").Value = 0
                        rs.Fields("환경").Value = ""
                        .Update()
                    Catch ex As COMException
                        ' On a COM error with this specific code, the index is set again and the
                        ' same row is added a second time. Any other COM error is dropped and the
                        ' loop moves on to the next item.
                        If ex.ErrorCode = -2146825266 Then
                            .Index = "경로명자재코드"
                            .AddNew()
                            rs.Fields("경로명").Value = vItem.Path
                            rs.Fields("자재코드").Value = vItem.Code
                            rs.Fields("파일명").Value = MetaKey
                            rs.Fields("소스갯수").Value = 0
                            rs.Fields("소스파일").Value = Nothing
                            rs.Fields("수동").Value = ""
                            rs.Fields("산식").Value = ""
                            rs.Fields("수량").Value = 0
                            rs.Fields("환경").Value = ""
                            .Update()
                        End If
                    End Try
                    Continue For
                Else
                    ' Integer.Equals with an Object argument is true only when the field holds a
                    ' boxed Integer of the same value. A stored value of another numeric type
                    ' counts as a different key.
                    If Not MetaKey.Equals(rs.Fields("파일명").Value) Then
                        If Not Confirm Then
                            Confirm = True

                            ' gGridMoving is held True only while the dialog is open.
                            SolGlobal.gGridMoving = True
                            ' MessageBox.Show returns a DialogResult, which is stored here as
                            ' MsgBoxResult. Yes, No and Cancel have the same numeric values in
                            ' both enums, so the Select below matches them.
                            msgResult = MessageBox.Show(String.Concat("중복: ", vItem.Path, " - ", vItem.Code, vbNewLine, vbNewLine,
                                "이미 지정되어 있습니다. 덮어 쓰시겠습니까?",
                                vbNewLine,
                                "덮어 쓰면 기존의 데이타는 삭제 됩니다",
                                vbNewLine,
                                "(복수개의 중복은 현재 응답으로 처리됩니다)"), "도면 지정", MessageBoxButtons.YesNoCancel)
                            SolGlobal.gGridMoving = False
                        End If
                        Select Case msgResult
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Yes
                                ' Overwriting keeps path and code but clears every source,
                                ' formula, quantity and setting field, as the dialog warns.
                                .Edit
                                rs.Fields("파일명").Value = MetaKey
                                rs.Fields("소스갯수").Value = 0
                                rs.Fields("소스파일").Value = Nothing
                                rs.Fields("수동").Value = ""
                                rs.Fields("산식").Value = ""
                                rs.Fields("수량").Value = 0
                                rs.Fields("환경").Value = ""
                                .Update
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Maps a stored extension to a file extension. Null or empty gives "wmf" and "scd" in any case
    ''' gives "pelrovan"; anything else is returned unchanged.
    ''' </summary>
    Public Shared Function GetMetaExtLong(FileExt As String) As String
        FileExt = If(FileExt, "")
        If FileExt.Length = 0 Then
            Return "wmf"
        ElseIf FileExt.Equals("scd", StringComparison.CurrentCultureIgnoreCase) Then
            Return "pelrovan"
        Else
            Return FileExt
        End If
    End Function

    ''' <summary>
    ''' This is the reverse of GetMetaExtLong: "pelrovan" in any case gives "scd", and empty gives
    ''' "wmf".
    ''' </summary>
    Public Shared Function GetMetaExtShort(FileExt As String) As String
        FileExt = If(FileExt, "")
        If FileExt.Length = 0 Then
            Return "wmf"
        ElseIf FileExt.Equals("pelrovan", StringComparison.CurrentCultureIgnoreCase) Then
            Return "scd"
        Else
            Return FileExt
        End If
    End Function

    ''' <summary>
    ''' Copies FileName into the temp folder as SaveName, zips that copy, and streams the zip into
    ''' the 메타파일 field of the row keyed by SaveName. It returns False only when zipping fails. A new
    ''' row gets 화면순서 one past the current RecordCount; an existing row keeps its order and has its
    ''' contents overwritten.
    ''' </summary>
    Public Shared Function SaveMetaDB(FileName As String, SaveName As String) As Boolean
        Dim ChunkSize As Integer = 1024000, FileLength As Integer, i As Integer
        Dim Buff() As Byte
        ' The zip is named after FileName without its extension and is placed in the temp folder.
        Dim ZipFile As String = gTmpPath & gDirSep & System.IO.Path.GetFileNameWithoutExtension(FileName) & ".zip"
        Dim FileExt As String = System.IO.Path.GetExtension(FileName)
        ' GetExtension keeps the leading dot. For example, "plan.PelroVan" gives "PelroVan" and then
        ' "scd".
        If FileExt.Length > 0 Then FileExt = FileExt.Remove(0, 1)
        FileExt = GetMetaExtShort(FileExt)

        Dim CopyName As String = gTmpPath & gDirSep & SaveName

        ' Leftovers from an earlier run are removed first, because File.Copy without overwrite
        ' throws when the target exists.
        If System.IO.File.Exists(CopyName) Then System.IO.File.Delete(CopyName)
        If System.IO.File.Exists(ZipFile) Then System.IO.File.Delete(ZipFile)
        System.IO.File.Copy(FileName, CopyName)

        Dim Files(0) As String
        Files(0) = CopyName
        If Not Common.Util.SharpZip.gfZip(ZipFile, Files) Then Return False
        System.IO.File.Delete(CopyName)

        ' The length is taken after zipping, because the stored blob is the archive rather than
        ' the original file.
        FileLength = CInt(FileLen(ZipFile))

        With SolGlobal.gMetaFileRS
            .Index = "파일명"
            .Seek("=", SaveName)
            If .NoMatch Then
                .AddNew()
                .Fields("화면순서").Value = SolGlobal.gMetaFileRS.RecordCount + 1
                .Fields("파일명").Value = SaveName
            Else
                .Edit()
            End If

            .Fields("파일종류").Value = FileExt

            Dim vStream As New System.IO.FileStream(ZipFile, System.IO.FileMode.Open)
            i = 0
            ' Reads the archive in pieces of 1,024,000 bytes and sizes the last buffer to whatever
            ' is left. For example, a 2,500,000-byte zip gives pieces of 1,024,000, 1,024,000 and
            ' 452,000 bytes, appended in that order.
            Do While (i < FileLength)
                If FileLength - i < ChunkSize Then
                    ReDim Buff(FileLength - i - 1)
                Else
                    ReDim Buff(ChunkSize - 1)
                End If
                vStream.Read(Buff, 0, Buff.Length)
                .Fields("메타파일").AppendChunk(Buff)
                i = i + ChunkSize
            Loop
            ' Update commits both the new or edited row and the appended chunks. The stream is
            ' closed and the temp zip deleted only after that.
            .Update()
            vStream.Close()
            System.IO.File.Delete(ZipFile)
            Return True
        End With
    End Function

    ''' <summary>
    ''' Sets the column-0 cell data of each data row to a marker read from the layer table, using
    ''' Grid.Tag as the path prefix. With IsKindLevel, the marker is 2 when any layer path begins
    ''' with prefix plus the row's code plus "\", and 0 otherwise. Without it, the marker is 소스갯수 +
    ''' 1 for an exact path/code row, so 1 means a row with no sources and 0 means no row at all.
    ''' </summary>
    Public Shared Sub SolCADUsedRowCheck(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, IsKindLevel As Boolean)
        With Grid
            If .Rows = .FixedRows Then Exit Sub
        End With
        With SolGlobal.gMetaLayerRS
            Dim Paths As String = CStr(Grid.Tag), ColIndex As Integer
            If IsKindLevel Then
                If Grid.Rows = Grid.FixedRows Then Exit Sub
                SolGlobal.gMetaLayerRS.Index = "경로명자재코드"
                ColIndex = SolGrid.gfGridCol(Grid, "자재코드")

                For i As Integer = Grid.FixedRows To Grid.Rows - 1
                    Dim FindName As String
                    Dim UsedQty As Integer = 0
                    FindName = Paths & Grid.TextMatrix(i, ColIndex) & "\"

                    ' Any path that starts with FindName sorts at or just after it, so only the
                    ' first record reached needs the prefix test. For example, prefix "A\" and
                    ' code "K1" accept "A\K1\B\" but reject "A\K2\".
                    SolGlobal.gMetaLayerRS.Seek(">=", FindName, "")
                    If Not SolGlobal.gMetaLayerRS.NoMatch AndAlso Not SolGlobal.gMetaLayerRS.EOF Then
                        If SolGlobal.gMetaLayerRS.Fields("경로명").Value.ToString.StartsWith(FindName) Then
                            UsedQty = 2
                        End If
                    End If

                    Grid.Cell(CellPropertySettings.flexcpData, i, 0) = UsedQty
                Next
            Else
                If Grid.Rows = Grid.FixedRows Then Exit Sub
                SolGlobal.gMetaLayerRS.Index = "경로명자재코드"
                ColIndex = SolGrid.gfGridCol(Grid, "자재코드")
                For i As Integer = Grid.FixedRows To Grid.Rows - 1
                    Dim UsedQty As Integer = 0
                    Dim ItemCode As String = Grid.TextMatrix(i, ColIndex)
                    SolGlobal.gMetaLayerRS.Seek("=", Paths, ItemCode)
                    If Not SolGlobal.gMetaLayerRS.NoMatch Then UsedQty = CInt(SolGlobal.gMetaLayerRS.Fields("소스갯수").Value + 1)
                    Grid.Cell(CellPropertySettings.flexcpData, i, 0) = UsedQty
                Next
            End If
            Grid.Invalidate()
        End With
    End Sub

    ''' <summary>
    ''' Uses the plain painter below a DPI scale of 2, and the painter that also prints counts at 2
    ''' or above.
    ''' </summary>
    Public Shared Sub SolCADUsedRowCheckDraw(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, g As Graphics)
        If Common.Windows.Dpi.Scale < 2D Then SolCADUsedRowCheckDrawNormal(Grid, g) : Exit Sub
        SolCADUsedRowCheckDrawExt(Grid, g)
    End Sub

    ''' <summary>
    ''' Paints a small box in column 0 of each visible row whose marker is positive. A marker of 1
    ''' (a row with no sources) is red with a dark red outline; larger markers are gray with a black
    ''' outline. The box is 5 by 6 scaled pixels, shrunk to fit the column and row after one scaled
    ''' pixel of padding on each side.
    ''' </summary>
    Private Shared Sub SolCADUsedRowCheckDrawNormal(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, g As Graphics)
        With Grid
            If .FixedRows = .Rows Then Exit Sub
            Dim RowFrom As Integer = Grid.FixedRows, RowTo As Integer = Grid.Rows - 1
            Dim FixedWidth As Integer = Grid.ColWidth(0)
            Dim padSize As SizeF = New SizeF(Common.Windows.Dpi.ConvertDpiF(1), Common.Windows.Dpi.ConvertDpiF(1))
            Dim Area As Size = New Size(Common.Windows.Dpi.ConvertDpi(5), Common.Windows.Dpi.ConvertDpi(6))
            Dim ww As Integer = If(FixedWidth - padSize.Width * 2 < Area.Width, FixedWidth - padSize.Width * 2, Area.Width)

            If ww < 1 Then Exit Sub
            For i As Integer = RowFrom To RowTo
                If Grid.RowIsVisible(i) = False Then Continue For
                Dim Val As Integer = CInt(Conversion.Val(Grid.Cell(CellPropertySettings.flexcpData, i, 0)))
                If Val <= 0 Then Continue For
                Dim RowY As Integer = Grid.RowPos(i)
                Dim hh As Integer
                ' The last row has no next row, so its height comes from RowHeight; every other
                ' row uses the gap to the next row's position.
                If i = RowTo Then hh = CInt(Grid.RowHeight(i) - padSize.Height * 2) Else hh = CInt(Grid.RowPos(i + 1) - (Grid.RowPos(i) + padSize.Height * 2))
                Dim CellCode As Integer = If(hh < Area.Height, hh, Area.Height)
                If CellCode < 1 Then Continue For
                Dim sPoint As New Point(CInt(Grid.ColPos(0) + padSize.Width), CInt(RowY + padSize.Height))
                Dim nRect As New Rectangle(sPoint, New Size(ww, CellCode))
                If Val = 1 Then
                    g.FillRectangle(Brushes.Red, nRect)
                    g.DrawRectangle(Pens.DarkRed, nRect)
                Else
                    g.FillRectangle(Brushes.Gray, nRect)
                    g.DrawRectangle(Pens.Black, nRect)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Paints the same markers as the plain painter, but widens the box to print the source count
    ''' (marker minus 1) in white on gray. A marker of 1 stays red with no text. A marker of -1
    ''' gives a plain gray box, which the plain painter skips.
    ''' </summary>
    Private Shared Sub SolCADUsedRowCheckDrawExt(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, g As Graphics)
        With Grid
            If .FixedRows = .Rows Then Exit Sub
            Dim RowFrom As Integer = Grid.FixedRows, RowTo As Integer = Grid.Rows - 1

            For i As Integer = RowFrom To RowTo
                If Grid.RowIsVisible(i) = False Then Continue For
                Dim ValOri As Integer = CInt(Conversion.Val(Grid.Cell(CellPropertySettings.flexcpData, i, 0)))
                If ValOri = 0 Then Continue For
                Dim Val As Integer = 0
                If ValOri <> -1 Then Val = ValOri - 1
                Dim FixedWidth As Integer = Grid.ColWidth(0)
                Dim padSize As SizeF = New SizeF(Common.Windows.Dpi.ConvertDpiF(1), Common.Windows.Dpi.ConvertDpiF(1))
                ' Width grows 2.7 units per digit before DPI scaling. CInt rounds 4.7 to 5 for one
                ' digit, 7.4 to 7 for two and 10.1 to 10 for three.
                Dim W As Integer = CInt(2 + Val.ToString.Length * 2.7)
                Dim Area As Size = New Size(Common.Windows.Dpi.ConvertDpi(W), Common.Windows.Dpi.ConvertDpi(6))
                Dim Width As Integer = If(FixedWidth - padSize.Width * 2 < Area.Width, FixedWidth - padSize.Width * 2, Area.Width)

                ' Exit For is enough here, because Width falls below 1 only through the column
                ' width, which is the same for every row.
                If Width < 1 Then Exit For
                Dim RowY As Integer = Grid.RowPos(i)
                Dim Height As Integer
                If i = RowTo Then Height = CInt(Grid.RowHeight(i) - padSize.Height * 2) Else Height = CInt(Grid.RowPos(i + 1) - (Grid.RowPos(i) + padSize.Height * 2))
                Dim tHeight As Integer = If(Height < Area.Height, Height, Area.Height)
                If tHeight < 1 Then Continue For
                Dim sPoint As New Point(CInt(Grid.ColPos(0) + padSize.Width), CInt(RowY + padSize.Height))
                Dim nRect As New Rectangle(sPoint, New Size(Width, tHeight))
                If ValOri = 1 Then
                    g.FillRectangle(Brushes.Red, nRect)
                    g.DrawRectangle(Pens.DarkRed, nRect)
                ElseIf Val > 0 Then
                    g.FillRectangle(Brushes.Gray, nRect)
                    g.DrawRectangle(Pens.Black, nRect)
                    Dim str As String = Val.ToString()
                    Using strFont As New Font("굴림", 4)
                        g.DrawString(str, strFont, Brushes.White, sPoint)
                    End Using
                Else
                    g.FillRectangle(Brushes.Gray, nRect)
                    g.DrawRectangle(Pens.Black, nRect)
                End If

            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes the layer's matching items to Source.dat, builds the layer's formula, and saves
    ''' source count, formula and quantity to the layer row and then to the main quantity row. A
    ''' ColorIndex of -1 or lower takes every item; otherwise only items of that color count. Count
    ''' items are not listed one by one: their total is appended once, and each of them is given
    ''' that total as its value. Layer.Qty ends as the formula result plus the evaluated 수동 value.
    ''' </summary>
    Public Shared Sub CalcAndSavePerLayerRecord(SolDrawItemList As List(Of SolDrawItem), Layer As SolCadLayer, ColorIndex As Short)
        Dim CountFunc As Integer, SourceCount As Integer, VFullName As String = gTmpPath & gDirSep & "Source.dat"
        Dim sb As New StringBuilder, Unit As LayerValueKindEnum = GetLayerValueKind(Layer.Unit), ManualQty As Decimal, NewQty As Decimal

        ' With an empty list Source.dat is left alone. SourceCount stays 0, so 소스파일 is cleared
        ' rather than filled from an old file.
        If SolDrawItemList.Count > 0 Then
            Dim vStream As System.IO.FileStream = Nothing, BufferList As List(Of Byte) = Nothing
            vStream = New System.IO.FileStream(VFullName, System.IO.FileMode.Create)
            BufferList = New List(Of Byte)()
            ' The file starts with the current item-version string in the shared Unicode encoding,
            ' followed by each matching item's save data in list order.
            BufferList.AddRange([Global].EncodingUnicode.GetBytes([Global].VersionSolDrawItem_Current))
            For Each item As SolDrawItem In SolDrawItemList
                If ColorIndex <= -1 OrElse item.ColorIndex = ColorIndex Then
                    SourceCount += 1
                    BufferList.AddRange(item.GetSaveData())
                    Select Case item.Func
                        Case DrawDataFunc.Count
                            CountFunc += 1
                        Case DrawDataFunc.Text
                            sb.Append(DirectCast(item, SolDrawText).Text.Trim())
                            sb.Append("+")
                        Case Else
                            ' For area units each item gives its area value; for other units it
                            ' gives its length.
                            sb.Append(item.GetValue(Unit = LayerValueKindEnum.Area))
                            sb.Append("+")
                    End Select
                End If
            Next

            ' The header is always in the buffer, so SourceCount decides whether items are written.
            ' With no color match, Source.dat is left truncated to zero length.
            If BufferList.Count > 0 AndAlso SourceCount > 0 Then
                Dim btFile As Byte() = New Byte(BufferList.Count - 1) {}
                BufferList.CopyTo(btFile)
                BufferList.Clear()
                vStream.Write(btFile, 0, btFile.Length)
            End If
            vStream.Close()
        End If

        Layer.IsThereCount = (CountFunc > 0)

        ' For example, items worth 3.5 and 2 plus three count items give "3.5+2+3", and three
        ' count items alone give "3".
        If Layer.IsThereCount Then
            For Each item As SolDrawItem In SolDrawItemList
                If item.Func = DrawDataFunc.Count Then
                    If ColorIndex <= -1 OrElse item.ColorIndex = ColorIndex Then
                        DirectCast(item, SolDrawCount).SetValue(CountFunc)
                    End If
                End If
            Next
            If sb.Length > 0 AndAlso sb(sb.Length - 1) = "+"c Then sb.Remove(sb.Length - 1, 1)
            If sb.Length = 0 Then
                sb.Append(CountFunc.ToString())
            Else
                sb.Append("+" + CountFunc.ToString())
            End If
        Else
            ' Without count items, only the trailing "+" left by the loop is removed.
            If sb.Length > 0 AndAlso sb(sb.Length - 1) = "+"c Then sb.Remove(sb.Length - 1, 1)
        End If

        With SolGlobal.gMetaLayerRS
            .Index = "경로명자재코드"
            .Seek("=", Layer.Path, Layer.ItemCode)
            ' The manual part is read before Edit and kept out of 산식 and 수량. It joins the quantity
            ' only on Layer.Qty and in the main row below.
            ManualQty = Convert.ToDecimal(SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc("" & .Fields("수동").Value)))
            .Edit()
            .Fields("소스갯수").Value = SourceCount
            .Fields("산식").Value = sb.ToString()
            ' Rounds to QtySanDecPoint places with midpoints away from zero, so 2.345 at two
            ' places becomes 2.35.
            NewQty = Common.Util.MathUtil.Round(CDec(SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(sb.ToString()))), QtySanDecPoint, MidpointRounding.AwayFromZero)
            .Fields("수량").Value = NewQty
            If SourceCount = 0 Then
                .Fields("소스파일").Value = Nothing
            Else
                ' Otherwise the Source.dat just written above is stored into the current row's
                ' binary field.
                Common.Util.SharpZip.WriteDBBinaryField(SolGlobal.gMetaLayerRS, VFullName)
            End If
            .Update()
            Layer.Qty = NewQty + ManualQty
            Layer.Formula = sb.ToString()
        End With

        ' The main row with the same path and code gets the layer formula joined by "+" with the
        ' trimmed manual formula, passed through TrimPlus and gfSanMaxCon with gMainSanLineMax(0).
        ' Its quantity is the rounded result of that text. Nothing happens when no main row
        ' matches.
        With SolGlobal.gMainSanRS
            .Index = "sIndex1"
            .Seek("=", Layer.Path, Layer.ItemCode)
            If Not .NoMatch Then
                Dim NewSb As New StringBuilder()
                ' Reads back the values just saved, since the layer row stays current after Edit
                ' and Update.
                NewSb.Append("" & SolGlobal.gMetaLayerRS.Fields("산식").Value)
                Dim SanSikManual As String = ("" & SolGlobal.gMetaLayerRS.Fields("수동").Value).Trim()
                If SanSikManual.Length <> 0 Then
                    If NewSb.Length = 0 Then
                        NewSb.Append(SanSikManual)
                    Else
                        NewSb.Append("+")
                        NewSb.Append(SanSikManual)
                    End If
                End If
                Dim SanSikStr As String = Prinevik.PrinevikGeneral.gfSanMaxCon(
                    Admin.MainSanUtil.SanSikUtil.TrimPlus(NewSb.ToString()), gMainSanLineMax(0), False)
                Dim vQty As Decimal = Common.Util.MathUtil.Round(CDec(gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(SanSikStr))), QtySanDecPoint, MidpointRounding.AwayFromZero)
                .Edit()
                .Fields("산식").Value = SanSikStr
                .Fields("수량").Value = vQty
                .Update()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lower-cases the unit and tests the area and volume patterns before the length ones, because
    ''' "m2" also contains "m". For example, "M2" and "ft3" give Area, "mm" gives Length, and text
    ''' containing neither "m" nor "ft" gives Count.
    ''' </summary>
    Public Shared Function GetLayerValueKind(UnitText As String) As LayerValueKindEnum
        Dim vUnit As String = UnitText.ToLower
        If vUnit Like "*m2*" OrElse vUnit Like "*m3*" OrElse vUnit Like "*ft2*" OrElse vUnit Like "*ft3*" Then Return LayerValueKindEnum.Area
        If vUnit Like "*m*" OrElse vUnit Like "*ft*" Then Return LayerValueKindEnum.Length
        Return LayerValueKindEnum.Count
    End Function

    ''' <summary>
    ''' For example, ("plan", "scd") gives "plan.pelrovan" and ("plan", "") gives "plan.wmf".
    ''' </summary>
    Public Shared Function GetMetaFullName(FileName As String, FileExt As String) As String
        Return FileName & "." & GetMetaExtLong(FileExt)
    End Function
End Class
End Namespace
