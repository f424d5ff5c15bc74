' Fills the item grid grdPerList with the calculation records stored for one path, and fills in
' each item's quantity and formula from values read off entities in the active AutoCAD drawing.
' psListUpPerList builds the grid rows and stores the path in grdPerList.Tag. psCalcAuto reads the
' grid's remark and unit columns and groups them by floor layer and unit. It then has CalcCadLayer
' collect entity values into those groups, writes the summed formulas back to gMainSanRS, and
' calls psRefreshPerList to copy the stored values into the existing rows. Each method sets
' gMainSanRS.Index before calling Seek, because the recordset and its index are shared.
Imports Autodesk.AutoCad.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports C1.Win.C1FlexGrid

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indexes into grdPerList, used by the list, refresh and auto-calculation code. The
    ''' tab-separated row text built in psListUpPerList must place each value at the matching index.
    ''' </summary>
    Private _GridPerCol_Remark As Integer

    Private _GridPerCol_KindCode As Integer
    Private _GridPerCol_ItemCode As Integer
    Private _GridPerCol_Name As Integer
    Private _GridPerCol_Size As Integer
    Private _GridPerCol_Unit As Integer
    Private _GridPerCol_Qty As Integer
    Private _GridPerCol_Formula As Integer
    ''' <summary>
    ''' Column that holds the full property string. Its third character separates kind-level rows
    ''' ("1" or "2") from item-level rows.
    ''' </summary>
    Private _GridPerCol_Prop As Integer

    ''' <summary>
    ''' The grid's Tag holds the path it was loaded for. psCalcAuto and psRefreshPerList read it
    ''' back as the recordset key.
    ''' </summary>
    Public WithEvents grdPerList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' A negative WorkColorIndex means no color filter; it and Extension are passed unchanged to
    ''' CalcCadLayer.
    ''' </summary>
    Private Sub psCalcAuto(ByVal WorkColorIndex As Short,
                               ByVal Extension As Boolean)

        If Not _SolProject.IsOpened Then
            Return
        End If

        ' Used as a set of layer names taken from grdList column 1 that pass IsSolTypeLayer; the
        ' Boolean value is never read.
        Dim _SolTypeLayer As New Dictionary(Of String, Boolean)

        With grdList

            For X As Integer = .FixedRows To .Rows - 1

                Dim Path As String = .TextMatrix(X, 1)

                If Not Admin.AutoCad.Layer.IsSolTypeLayer(Path) Then
                    Continue For
                End If

                If _SolTypeLayer.ContainsKey(Path) Then
                    Continue For
                End If

                _SolTypeLayer.Add(Path, True)

            Next

        End With


        ' Without candidate layers nothing is written, not even the resets for items whose remarks
        ' match no layer.
        If _SolTypeLayer.Count = 0 Then
            Return
        End If


        ' Maps layer to unit to expression builder. Items with the same layer and unit share one
        ' builder, so each of them receives the same layer expression.
        Dim LayerUnitDict As New Dictionary(Of String, Dictionary(Of String, System.Text.StringBuilder))

        Dim ObjOper_SanList As New List(Of _SolItem)


        ' Items whose remark names no usable layer; their quantity and formula are cleared later.
        ' Rows with an empty remark go into neither list and stay unchanged.
        Dim NotObjOper_SanList_Ext As New List(Of _SolItem)

        Dim SPath As String

        With grdPerList

            ' An empty grid has no items, so the method returns before doing any work.
            If .Rows = .FixedRows Then Return

            ' The record key path comes from the grid's Tag, not from grdList.
            SPath = .Tag


            For Idx As Integer = .FixedRows To .Rows - 1

                Dim ItemCode As String = .TextMatrix(Idx, _GridPerCol_ItemCode)

                Dim Remark As String = (String.Empty & .TextMatrix(Idx, _GridPerCol_Remark)).Trim()

                ' An empty remark means the row is left out of both the calculation and the reset.
                If Remark.Length = 0 Then
                    Continue For
                End If


                Dim Unit As String = String.Empty & .TextMatrix(Idx, _GridPerCol_Unit)


                ' Tokens are not trimmed, so " 0102" (length 5) is dropped by the length check
                ' below, while "0102" is kept.
                Dim RemarkSplit As String() = Remark.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

                Dim RemarkList As New List(Of String)


                For Each SFloor As String In RemarkSplit

                    If Not IsNumeric(SFloor) Then
                        Continue For
                    End If

                    ' Only four-character numeric tokens count. For example, "0101,12,abc" keeps
                    ' only "0101".
                    If SFloor.Length <> 4 Then
                        Continue For
                    End If

                    ' "0101" becomes "-0101". This must equal a grdList column-1 text exactly, or
                    ' the token is ignored.
                    Dim LayerKey As String = "-" & SFloor


                    If Not _SolTypeLayer.ContainsKey(LayerKey) Then
                        Continue For
                    End If


                    RemarkList.Add(LayerKey)


                    ' Creates a builder only once per layer and unit pair, so repeated remarks do
                    ' not reset text that is already there.
                    If LayerUnitDict.ContainsKey(LayerKey) Then

                        Dim UnitDict As Dictionary(Of String, System.Text.StringBuilder) = LayerUnitDict.Item(LayerKey)

                        If Not UnitDict.ContainsKey(Unit) Then
                            UnitDict.Add(Unit, New System.Text.StringBuilder())
                        End If

                    Else

                        Dim UnitDict As New Dictionary(Of String, System.Text.StringBuilder)

                        UnitDict.Add(Unit, New System.Text.StringBuilder())

                        LayerUnitDict.Add(LayerKey, UnitDict)

                    End If


                Next

                ' Only tokens that resolved to a known layer count. A remark like "12,abc" sends
                ' the item to the reset list.
                If RemarkList.Count = 0 Then

                    NotObjOper_SanList_Ext.Add(New _SolItem(ItemCode, Unit, Nothing))

                Else

                    ObjOper_SanList.Add(New _SolItem(ItemCode, Unit, RemarkList))

                End If

            Next

        End With


        ' Returns only when no item has a remark to calculate or to reset.
        If ObjOper_SanList.Count = 0 AndAlso NotObjOper_SanList_Ext.Count = 0 Then
            Return
        End If

        gsStatus(Me, "자동 산출...")

        Dim SanMaxDecPoint As Integer = GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3")


        ' CalcCadLayer has already shown its error. Returning here leaves every record untouched
        ' rather than writing partial sums.
        Try
            CalcCadLayer(LayerUnitDict, WorkColorIndex, Extension)
        Catch
            Return
        End Try


        ' sIndex1 is sought by path and item code, matching the two key values passed to Seek
        ' below.
        gMainSanRS.Index = "sIndex1"

        For Each SolItem As _SolItem In ObjOper_SanList

            Dim ConS As New System.Text.StringBuilder()


            ' Joins the item's layer expressions in remark order. For example, -0101 holding
            ' "10+2.5" and -0103 holding "4" give "10+2.5+4".
            For Each LayerKey As String In SolItem.LayerList

                If Not LayerUnitDict.ContainsKey(LayerKey) Then
                    Continue For
                End If

                Dim UnitDict As Dictionary(Of String, System.Text.StringBuilder) = LayerUnitDict.Item(LayerKey)

                If Not UnitDict.ContainsKey(SolItem.Unit) Then
                    Continue For
                End If


                Dim ValueStr As String = UnitDict(SolItem.Unit).ToString()

                ' A layer whose builder stayed empty adds nothing, so no empty term is joined.
                If ValueStr.Trim().Length = 0 Then
                    Continue For
                End If

                If ConS.Length = 0 Then

                    ConS.Append(ValueStr)

                Else

                    ConS.Append("+")
                    ConS.Append(ValueStr)

                End If

            Next

            ' The joined text is trimmed of stray plus signs, passed through gfSanMaxCon with the
            ' first gMainSanLineMax entry, and then evaluated. The stored formula is the
            ' gfSanMaxCon result.
            Dim San As String = gfSanMaxCon(Admin.MainSanUtil.SanSikUtil.TrimPlus(ConS.ToString()), gMainSanLineMax(0), False)

            Dim SUM As Decimal = gfTextCalc(San, False)

            ' Items with no record for this path and item code are skipped without any error.
            gMainSanRS.Seek("=", SPath, SolItem.ItemCode)

            If Not gMainSanRS.NoMatch Then

                gMainSanRS.Edit()
                gMainSanRS.Fields("수량").Value = SUM
                gMainSanRS.Fields("산식").Value = San
                gMainSanRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular)

            End If

        Next


        ' Items whose remarks name no known floor layer get a zero quantity and an empty formula.
        For Each SolItem As _SolItem In NotObjOper_SanList_Ext

            gMainSanRS.Seek("=", SPath, SolItem.ItemCode)

            If Not gMainSanRS.NoMatch Then

                gMainSanRS.Edit()
                gMainSanRS.Fields("수량").Value = 0
                gMainSanRS.Fields("산식").Value = String.Empty
                gMainSanRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular)

            End If


        Next

        ' The refresh rewrites the grid cells in place. This works because only quantity and
        ' formula changed, so the record order still matches the rows.
        psRefreshPerList()

        gsStatus(Me, "자동 산출 완료")

    End Sub

    ''' <summary>
    ''' Looks at only the first record of the path in sIndex1 order. It returns False when there is
    ''' no such record or when that record is kind-level ("1" or "2").
    ''' </summary>
    Private Function IsLastSanKind(ByVal Path As String) As Boolean

        gMainSanRS.Index = "sIndex1"

        gMainSanRS.Seek(">=", Path, String.Empty)

        If gMainSanRS.NoMatch Then
            Return False
        End If

        If gMainSanRS.Fields("경로명").Value <> Path Then
            Return False
        End If

        Dim Prop As String = gMainSanRS.Fields(_CONST_PROP).Value

        ' The property string must have at least three characters, because its third character is
        ' read here.
        Select Case Prop(2)
            Case "1"c, "2"c
                Return False
            Case Else
                Return True
        End Select

    End Function

    ''' <summary>
    ''' Rebuilds the grid for Path. The first record decides whether rows are shown at kind level or
    ''' at item level, and that choice also sets the menu, toolbar and column visibility.
    ''' </summary>
    Private Sub psListUpPerList(ByVal Path As String)

        psInitGridPerList(Path)

        If Not IsProjectDBOpen() Then
            Return
        End If

        ' Stays True only until the first record is handled, so the mode and menu setup run once
        ' per load.
        Dim _IsChangeMode As Boolean = True


        psSetColWidth_GridPerList(Path)

        With Me.grdPerList

            gMainSanRS.Index = "sIndex2"

            ' Seeks the first record at or after (Path, -1). The loop stops at the first record
            ' that belongs to another path.
            gMainSanRS.Seek(">=", Path, -1)

            If gMainSanRS.NoMatch Then
                SetMenuText()
                Return
            End If

            ' Tracks the row index of each added row so the icon is set on that same row.
            Dim SIdx As Integer = .Rows - 1

            ' Tag is set only when records exist. psCalcAuto and psRefreshPerList depend on it.
            .Tag = Path

            ' Drawing is paused while rows are added. The Finally block always turns it back on,
            ' even after an error.
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            Try

                Do While Not gMainSanRS.EOF

                    If gMainSanRS.Fields("경로명").Value <> Path Then
                        Exit Do
                    End If

                    Dim Prop As String = gMainSanRS.Fields(_CONST_PROP).Value

                    Dim ProcessCharDesc As Char = Prop(2)


                    Dim VisibleKind As String = String.Empty & gMainSanRS.Fields("자재코드").Value
                    Dim Name As String = String.Empty & gMainSanRS.Fields("명칭").Value
                    Dim Size As String = String.Empty & gMainSanRS.Fields("규격").Value
                    Dim Unit As String = String.Empty & gMainSanRS.Fields("단위").Value
                    Dim Qty As String = String.Empty & gMainSanRS.Fields("수량").Value

                    SIdx = SIdx + 1

                    ' Kind-level rows have no remark or formula. Saving as SolCAD is allowed only
                    ' when the first record is "2", and auto calculation is disabled.
                    If ProcessCharDesc = "1"c _
                        OrElse (ProcessCharDesc = "2"c) Then ''공종

                        If _IsChangeMode Then

                            _IsChangeMode = False

                            mnuCommand_SaveAsSolCAD.Enabled = (ProcessCharDesc = "2"c)
                            tsbSaveAsSolCAD.Enabled = mnuCommand_SaveAsSolCAD.Enabled
                            mnuCommand_CalcRemark.Enabled = False
                            mnuCommand_CalcRemarkExt.Enabled = False
                            tsbCalcAutoExt.Enabled = False

                            .ColHidden(_GridPerCol_Remark) = True
                            .ColHidden(_GridPerCol_KindCode) = False
                            .ColHidden(_GridPerCol_ItemCode) = True
                            .ColHidden(_GridPerCol_Size) = True
                            .ColHidden(_GridPerCol_Formula) = True
                            .ColHidden(_GridPerCol_Prop) = True
                            .ColFormat(_GridPerCol_Qty) = String.Empty

                            _IsKindLevel = True

                        End If

                        Dim KindCode As String = String.Empty & gMainSanRS.Fields("공종코드").Value

                        ' Column order is: blank, remark (empty here), kind code, item code, name,
                        ' size, unit, quantity, formula (empty here), property.
                        Dim RowText As String = String.Empty _
                            & vbTab _
                            & String.Empty _
                            & vbTab _
                            & KindCode _
                            & vbTab _
                            & VisibleKind _
                            & vbTab _
                            & Name _
                            & vbTab _
                            & Size _
                            & vbTab _
                            & Unit _
                            & vbTab _
                            & Qty _
                            & vbTab _
                            & String.Empty _
                            & vbTab _
                            & Prop

                        .AddItem(RowText)

                    Else

                        If _IsChangeMode Then

                            _IsChangeMode = False

                            mnuCommand_SaveAsSolCAD.Enabled = True
                            tsbSaveAsSolCAD.Enabled = True
                            mnuCommand_CalcRemark.Enabled = True
                            mnuCommand_CalcRemarkExt.Enabled = True
                            tsbCalcAutoExt.Enabled = True

                            .ColHidden(_GridPerCol_Remark) = False
                            .ColHidden(_GridPerCol_KindCode) = True
                            .ColHidden(_GridPerCol_ItemCode) = False
                            .ColHidden(_GridPerCol_Size) = False
                            .ColHidden(_GridPerCol_Formula) = False
                            .ColHidden(_GridPerCol_Prop) = True
                            ' Item-level quantities show up to four decimal places with thousands
                            ' separators.
                            .ColFormat(_GridPerCol_Qty) = "#,0.####;-#,0.####;\"

                            _IsKindLevel = False

                        End If


                        Dim Formula As String = String.Empty & gMainSanRS.Fields("산식").Value
                        Dim Remark As String = String.Empty & gMainSanRS.Fields("비고").Value


                        ' Same layout as the kind-level row, but the remark and formula are filled
                        ' and the kind code is empty.
                        Dim RowText As String = String.Empty _
                            & vbTab _
                            & Remark _
                            & vbTab _
                            & String.Empty _
                            & vbTab _
                            & VisibleKind _
                            & vbTab _
                            & Name _
                            & vbTab _
                            & Size _
                            & vbTab _
                            & Unit _
                            & vbTab _
                            & Qty _
                            & vbTab _
                            & Formula _
                            & vbTab _
                            & Prop

                        .AddItem(RowText)

                    End If


                    ' Sets the icon in column 0 of the row just added, using the third property
                    ' character and the item code.
                    gsGridIconSet(grdPerList, SIdx, 0, ProcessCharDesc, VisibleKind)

                    gMainSanRS.MoveNext()

                Loop


                ' Runs after all rows exist, using the mode chosen by the first record.
                Call PelroVan.Util.SolCADUsedRowCheck(grdPerList, _IsKindLevel)

                gsAutoWordWrap(grdPerList)

                psListUpPerDetailList()

            Catch ex As Exception

                MessageBox.Show(ex.Message, $"산출을지 로드...")

            Finally

                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

            End Try

        End With

        SetMenuText()

    End Sub

    ''' <summary>
    ''' Overwrites grid cells record by record, starting at the first data row. It assumes the rows
    ''' were built by psListUpPerList from the same records in the same order.
    ''' </summary>
    Private Sub psRefreshPerList()

        If Not IsProjectDBOpen() Then Return

        With grdPerList

            Dim SPath As String = .Tag

            gMainSanRS.Index = "sIndex2"

            gMainSanRS.Seek(">=", SPath, -1)

            If gMainSanRS.NoMatch Then
                Return
            End If

            ' Starts one row above the first data row because the index is increased before each
            ' write.
            Dim Idx As Integer = .FixedRows - 1

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            Try

                Do While Not gMainSanRS.EOF

                    If gMainSanRS.Fields("경로명").Value <> SPath Then
                        Exit Do
                    End If

                    Dim Prop As String = gMainSanRS.Fields(_CONST_PROP).Value

                    Dim ProcessCharDesc As Char = Prop(2)

                    Dim Remark As String = String.Empty & gMainSanRS.Fields("비고").Value
                    Dim KindCode As String = String.Empty & gMainSanRS.Fields("공종코드").Value
                    Dim ItemCode As String = String.Empty & gMainSanRS.Fields("자재코드").Value
                    Dim Name As String = String.Empty & gMainSanRS.Fields("명칭").Value
                    Dim Size As String = String.Empty & gMainSanRS.Fields("규격").Value
                    Dim Unit As String = String.Empty & gMainSanRS.Fields("단위").Value
                    Dim Qty As String = String.Empty & gMainSanRS.Fields("수량").Value
                    Dim Formula As String = String.Empty & gMainSanRS.Fields("산식").Value

                    Idx = Idx + 1

                    .TextMatrix(Idx, _GridPerCol_Remark) = Remark

                    .TextMatrix(Idx, _GridPerCol_KindCode) = KindCode

                    .TextMatrix(Idx, _GridPerCol_ItemCode) = ItemCode

                    .TextMatrix(Idx, _GridPerCol_Name) = Name
                    .TextMatrix(Idx, _GridPerCol_Size) = Size
                    .TextMatrix(Idx, _GridPerCol_Unit) = Unit

                    .TextMatrix(Idx, _GridPerCol_Qty) = Qty

                    .TextMatrix(Idx, _GridPerCol_Formula) = Formula

                    .TextMatrix(Idx, _GridPerCol_Prop) = Prop


                    gMainSanRS.MoveNext()

                Loop

                gsAutoWordWrap(grdPerList)

            Catch ex As Exception

                MessageBox.Show(ex.Message, $"산출을지 갱신...")

            Finally

                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

            End Try

        End With

    End Sub


    ''' <summary>
    ''' Appends each matching entity's value to the builder for its layer and unit, joined with "+".
    ''' For example, two entities on -0101 worth "10" and "2.5" in one unit give "10+2.5".
    ''' </summary>
    Private Sub CalcCadLayer(ByVal LayerUnitDict As Dictionary(Of String, _
                                                                    Dictionary(Of String, System.Text.StringBuilder)),
                             ByVal WorkColorIndex As Short,
                             ByVal Extension As Boolean)

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        gsStatus(Me, "준비...")

        ' A negative index turns the color filter off, so entities of any ACI color count.
        Dim UseWorkColorIndex As Boolean = 0 <= WorkColorIndex


        ' The transaction is disposed without Commit, so it only reads, and any change made
        ' through it is rolled back.
        Dim acTrans As Transaction _
                            = ed.Document.Database.TransactionManager.StartTransaction()

        Try

            Dim SolKnownList As List(Of Entity) = GetSolKnown(ed, acTrans)

            ' With no entities, the builders stay empty and the caller skips every layer term.
            If SolKnownList.Count = 0 Then
                Return
            End If

            For Each SolKnown As Entity In SolKnownList

                If Not LayerUnitDict.ContainsKey(SolKnown.Layer) Then
                    Continue For
                End If

                ' Only entities colored by ACI index are counted; ByLayer, ByBlock and true-color
                ' entities are skipped.
                If Not SolKnown.Color.ColorMethod = ColorMethod.ByAci Then
                    Continue For
                End If

                If UseWorkColorIndex Then

                    If WorkColorIndex <> SolKnown.ColorIndex Then
                        Continue For
                    End If

                End If


                Dim UnitDict As Dictionary(Of String, System.Text.StringBuilder) = _
                                            LayerUnitDict.Item(SolKnown.Layer)

                For Each Unit As String In UnitDict.Keys

                    Dim LayerValueKind As PelroVan.[Global].LayerValueKindEnum = PelroVan.Util.GetLayerValueKind(Unit)

                    ' Area units are read with the double-calculation flag set; every other value
                    ' kind is read without it.
                    Dim IsDoubleCalc As Boolean = LayerValueKind = PelroVan.[Global].LayerValueKindEnum.Area

                    Dim ItemValue As String = GetItemValue(SolKnown, LayerValueKind, IsDoubleCalc, Extension)

                    ' An entity that yields no value for this unit adds no term, so no empty
                    ' operand is appended.
                    If ItemValue = String.Empty Then
                        Continue For
                    End If


                    Dim ConS As System.Text.StringBuilder = UnitDict(Unit)

                    If ConS.Length = 0 Then

                        ConS.Append(ItemValue.ToString)

                    Else

                        ConS.Append("+")
                        ConS.Append(ItemValue.ToString)

                    End If
                Next

            Next

        Catch ex As Exception

            ' After an error the builders may be only partly filled, so the error is passed on
            ' and the caller writes nothing.
            MessageBox.Show(ex.Message, NameOf(CalcCadLayer))
            Throw

        Finally

            acTrans.Dispose()

        End Try

    End Sub


End Class
End Namespace
