' Sets up two FlexGrid lists: a main list whose header captions match fields of the "산출" table,
' and a detail list matched to "산목". Each column's width is kept per field as a pipe-separated
' "MColWidth" DAO property. The file also resolves the project and sub-dictionary database files
' and drives the size calculation and the SolCAD save. The init routines must run before the width
' routines, because widths are found by the captions stored as cell data in header row 0, and each
' caption must name a field of its table. Saving as SolCAD runs in a fixed order: build the
' path/code/color/layer list from the selected rows, save the records, register the file in the
' meta table, write its key back into the items, then flag the used rows.
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.Windows
Imports cytalia.Common.Database.MDB
Imports cytalia.RalriLia.mRalriLiaAutoCAD
Imports cytalia.Admin.AutoCad
Imports cytalia.PelroVan
Imports cytalia.Admin
Imports cytalia.Admin.[Structure]
Imports cytalia.Sol.Calc
Imports cytalia.Sol.Prop
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Admin.AutoCad.SolOleDraw
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    '산목 List GridCol용 변수

    Private _GridPerDetailCol_ItemCode As Integer
    ''' <summary>
    ''' Column positions of the detail grid. psInitGridPerDetailList assigns them so that other code
    ''' can refer to columns without hard-coded numbers.
    ''' </summary>
    Private _GridPerDetailCol_Name As Integer
    Private _GridPerDetailCol_Size As Integer
    Private _GridPerDetailCol_Unit As Integer
    Private _GridPerDetailCol_Qty As Integer
    Private _GridPerDetailCol_Formula As Integer

    '산출 List GridCol용 변수


#Region "Grid 초기화"
    ''' <summary>
    ''' Rebuilds the main list as an empty grid with one header row and nine data columns. The
    ''' header captions stored as cell data become the field names that the width load and save
    ''' routines look up in "산출".
    ''' </summary>
    Private Sub psInitGridPerList(ByVal Path As String)
        With Me.grdPerList

            ' Repainting is suspended until the end of the routine, so all the property changes
            ' below produce a single redraw.
            .Redraw = RedrawSettings.flexRDNone
            .ExplorerBar = ExplorerBarSettings.flexExNone

            .Cols = 10
            .Rows = 1
            .FixedCols = 1
            .FixedRows = 1

            ' Clear wipes the cell contents, and resetting Rows to FixedRows leaves only the
            ' header row, so no stale data rows survive a rebuild.
            .Clear()
            .Rows = .FixedRows

            .ColWidth(0) = Dpi.ConvertDpi(20)
            .ColAlignment(1) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(3) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(4) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(5) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(7) = AlignmentSettings.flexAlignRightCenter
            .ColAlignment(8) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(9) = AlignmentSettings.flexAlignLeftCenter

            ' This index map must agree with the captions set below. For example, Qty is column 7,
            ' which is also the right-aligned column and the one typed as Double.
            _GridPerCol_Max = 9

            _GridPerCol_Remark = 1
            _GridPerCol_KindCode = 2
            _GridPerCol_ItemCode = 3
            _GridPerCol_Name = 4
            _GridPerCol_Size = 5
            _GridPerCol_Unit = 6
            _GridPerCol_Qty = 7
            _GridPerCol_Formula = 8
            _GridPerCol_Prop = 9

            .Cell(CellPropertySettings.flexcpData, 0, 1) = "비고"
            .Cell(CellPropertySettings.flexcpData, 0, 2) = "공종코드"
            .Cell(CellPropertySettings.flexcpData, 0, 3) = "자재코드"
            .Cell(CellPropertySettings.flexcpData, 0, 4) = "명칭"
            .Cell(CellPropertySettings.flexcpData, 0, 5) = "규격"
            .Cell(CellPropertySettings.flexcpData, 0, 6) = "단위"
            .Cell(CellPropertySettings.flexcpData, 0, 7) = "수량"
            .Cell(CellPropertySettings.flexcpData, 0, 8) = "산식"
            .Cell(CellPropertySettings.flexcpData, 0, 9) = _CONST_PROP

            ' Copies each stored caption into the visible header text, so the displayed name and
            ' the lookup key stay identical.
            For Col As Integer = 1 To _GridPerCol_Max
                .TextMatrix(0, Col) = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))
            Next

            ' A Double column type makes edits and sorting in the quantity column treat its values
            ' as numbers rather than text.
            .ColDataType(_GridPerCol_Qty) = GetType(Double)
            .SelectionMode = SelModeSettings.flexSelectionListBox
            .Editable = EditableSettings.flexEDKbdMouse
            .Redraw = RedrawSettings.flexRDDirect
        End With
    End Sub
    ''' <summary>
    ''' For each column, opens the "산출" field named by the header caption and reads its "MColWidth"
    ''' value, such as "80|66|120". It takes the entry at the index from GetListKind(Path) and
    ''' scales it for DPI, so Kind 2 would give ConvertDpi(120). When the property is missing, it
    ''' creates one with three slots of 66 and uses 66.
    ''' </summary>
    Private Sub psSetColWidth_GridPerList(ByVal Path As String)
        Dim Kind As Integer
        Dim DefaultWidth As Integer
        Dim CellText As String
        Dim fd As Dao.TableDef
        Dim fld As Dao.Field
        Dim e As Dao._Field
        Dim Value() As String

        Kind = GetListKind(Path)
        DefaultWidth = 66

        fd = gMainDB.TableDefs("산출")
        With Me.grdPerList
            For Col As Integer = 1 To _GridPerCol_Max
                CellText = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))

                ' The lookup uses the caption text, so renaming a caption without renaming the
                ' table field breaks this line.
                fld = fd.Fields(CellText)
                e = fld
                If gfIsThere(e.Properties, "MColWidth") Then
                    Value = CStr(e.Properties("MColWidth").Value).Split("|")
                    .ColWidth(Col) = Dpi.ConvertDpi(CInt(Value(Kind)))
                Else
                    ' Appending the property to the table definition stores it, so later loads
                    ' find it and psSaveColWidth_GridPerList has a value to update.
                    fd.Fields(e.Name).Properties.Append(e.CreateProperty("MColWidth", Dao.DataTypeEnum.dbText,
                        $"{DefaultWidth}|{DefaultWidth}|{DefaultWidth}"))
                    .ColWidth(Col) = Dpi.ConvertDpi(DefaultWidth)
                End If
            Next
        End With
        fd = Nothing
    End Sub
    ''' <summary>
    ''' Works like psSetColWidth_GridPerList, but on the "산목" table and the detail grid.
    ''' </summary>
    Private Sub psSetColWidth_GridPerDetailList()
        Dim Kind As Integer
        Dim DefaultWidth As Integer
        Dim CellText As String
        Dim fd As Dao.TableDef
        Dim fld As Dao.Field
        Dim e As Dao._Field
        Dim Value() As String

        ' The detail grid always uses slot 1 of the three-slot width string.
        ' psSaveColWidth_GridPerDetailList writes to the same slot.
        Kind = 1
        DefaultWidth = 66

        fd = gMainDB.TableDefs("산목")
        With Me.grdPerDetailList
            For Col As Integer = 1 To _GridPerDetailCol_Max
                CellText = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))

                fld = fd.Fields(CellText)
                e = fld
                If gfIsThere(e.Properties, "MColWidth") Then
                    Value = CStr(e.Properties("MColWidth").Value).Split("|")
                    .ColWidth(Col) = Dpi.ConvertDpi(CInt(Value(Kind)))
                Else
                    fd.Fields(e.Name).Properties.Append(e.CreateProperty("MColWidth", Dao.DataTypeEnum.dbText,
                        $"{DefaultWidth}|{DefaultWidth}|{DefaultWidth}"))
                    .ColWidth(Col) = Dpi.ConvertDpi(DefaultWidth)
                End If
            Next
        End With
        fd = Nothing
    End Sub
    ''' <summary>
    ''' Writes one column's current width back into its "MColWidth" property. The screen width is
    ''' converted back with InvertDpi and only the slot for the list kind is replaced. For example,
    ''' "66|66|66" with Kind 0 and an unscaled width of 90 becomes "90|66|66". The property must
    ''' already exist, which psSetColWidth_GridPerList ensures.
    ''' </summary>
    Private Sub psSaveColWidth_GridPerList(ByVal Col As Integer)
        Dim ProjectDB As Dao.Database
        Dim fd As Dao.TableDef
        Dim Path As String
        Dim Kind As Integer
        Dim CellText As String
        Dim DaoColWidth As String
        Dim Value() As String

        ' With no project database open, there is nothing to persist, so the routine does nothing.
        If IsProjectDBOpen() = False Then Return

        ProjectDB = gMainDB

        fd = ProjectDB.TableDefs("산출")
        With Me.grdPerList
            ' The grid's Tag holds the list path, which selects the same slot that the load
            ' routine read.
            Path = CStr(.Tag)
            Kind = GetListKind(Path)

            CellText = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))
            DaoColWidth = CStr(Dpi.InvertDpi(.ColWidth(Col)))

            Value = CStr(fd.Fields(CellText).Properties("MColWidth").Value).Split("|")
            ' Only this slot changes, so the widths saved for the other list kinds are preserved.
            Value(Kind) = CStr(Dpi.InvertDpi(.ColWidth(Col)))
            fd.Fields(CellText).Properties("MColWidth").Value = Join(Value, "|")
        End With
    End Sub
    ''' <summary>
    ''' The detail-grid counterpart of psSaveColWidth_GridPerList. It uses the fixed slot 1 to match
    ''' psSetColWidth_GridPerDetailList.
    ''' </summary>
    Private Sub psSaveColWidth_GridPerDetailList(ByVal Col As Integer)
        Dim ProjectDB As Dao.Database
        Dim fd As Dao.TableDef
        Dim Kind As Integer
        Dim CellText As String
        Dim DaoColWidth As String
        Dim Value() As String

        If IsProjectDBOpen() = False Then Return

        ProjectDB = gMainDB

        fd = ProjectDB.TableDefs("산목")
        With Me.grdPerDetailList
            Kind = 1

            CellText = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))
            DaoColWidth = CStr(Dpi.InvertDpi(.ColWidth(Col)))

            Value = CStr(fd.Fields(CellText).Properties("MColWidth").Value).Split("|")
            Value(Kind) = CStr(Dpi.InvertDpi(.ColWidth(Col)))
            fd.Fields(CellText).Properties("MColWidth").Value = Join(Value, "|")
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the detail grid in the same way as psInitGridPerList, with seven data columns. Its
    ''' captions must match fields of "산목" for the width routines to work.
    ''' </summary>
    Private Sub psInitGridPerDetailList()
        With Me.grdPerDetailList
            .Redraw = RedrawSettings.flexRDNone

            .ExplorerBar = ExplorerBarSettings.flexExNone
            .BackColorFixed = Color.LightGray

            .Cols = 8
            .Rows = 1
            .FixedCols = 1
            .FixedRows = 1

            .Clear()
            .Rows = .FixedRows

            .ColWidth(0) = Dpi.ConvertDpi(20)
            .ColAlignment(1) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(3) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(4) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(5) = AlignmentSettings.flexAlignRightCenter
            .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(7) = AlignmentSettings.flexAlignLeftCenter

            _GridPerDetailCol_Max = 7

            _GridPerDetailCol_ItemCode = 1
            _GridPerDetailCol_Name = 2
            _GridPerDetailCol_Size = 3
            _GridPerDetailCol_Unit = 4
            _GridPerDetailCol_Qty = 5
            _GridPerDetailCol_Formula = 6
            _GridPerDetailCol_Prop = 7

            .Cell(CellPropertySettings.flexcpData, 0, 1) = "자재코드"
            .Cell(CellPropertySettings.flexcpData, 0, 2) = "명칭"
            .Cell(CellPropertySettings.flexcpData, 0, 3) = "규격"
            .Cell(CellPropertySettings.flexcpData, 0, 4) = "단위"
            .Cell(CellPropertySettings.flexcpData, 0, 5) = "수량"
            .Cell(CellPropertySettings.flexcpData, 0, 6) = "산식"
            .Cell(CellPropertySettings.flexcpData, 0, 7) = _CONST_PROP

            For Col As Integer = 1 To _GridPerDetailCol_Max
                .TextMatrix(0, Col) = CStr(.Cell(CellPropertySettings.flexcpData, 0, Col))
            Next

            ' The literal 5 here is the same column as _GridPerDetailCol_Qty. Both must be kept in
            ' step if the columns are reordered.
            .ColDataType(5) = GetType(Double)
            ' Shows positive and negative quantities with thousands separators and up to four
            ' decimal places.
            .ColFormat(5) = "#,0.####;-#,0.####;\"

            .Redraw = RedrawSettings.flexRDDirect
            .SelectionMode = SelModeSettings.flexSelectionListBox
            .Editable = EditableSettings.flexEDKbdMouse
        End With
    End Sub
#End Region


#Region "Private Function"
    ''' <summary>
    ''' Resolves the sub-dictionary file through GetSubDicFile and checks it with gfCheckSolSubDB.
    ''' It returns an empty string, after a message box when the file fails the check. Only a valid
    ''' file is stored globally and in _ProjectSubFileName, and callers treat an empty result as
    ''' failure.
    ''' </summary>
    Private Function pfGetSubFileName(ByVal ProjectFile As String) As String
        Dim SubDicFile As String

        SubDicFile = GetSubDicFile(ProjectFile)
        If SubDicFile.Length = 0 Then
            Return String.Empty
        ElseIf gfCheckSolSubDB(SubDicFile, False) = False Then
            MessageBox.Show("'" & SubDicFile & "' 파일은" & vbCrLf & "메인사전 파일이 아닙니다", "메인사전 파일 열기")
            Return String.Empty
        End If

        gfSetMainSubMDBFile(SubDicFile)
        _ProjectSubFileName = SubDicFile

        Return SubDicFile
    End Function
    ''' <summary>
    ''' Prefers the stored sub-dictionary path. If none is stored, or the stored file no longer
    ''' exists, it reads the project's "MKindDic" property and takes the second pipe-separated part
    ''' as a file name under gDicPath. For example, "a.mdb|b.mdb" gives gDicPath\b.mdb. If that file
    ''' is missing too, the user is asked to pick one.
    ''' </summary>
    Private Function GetSubDicFile(ProjectFile As String) As String
        Dim stSubDic As String
        Dim ProjectDB As Dao.Database

        stSubDic = gfGetMainSubMDBFile()
        If stSubDic.Length = 0 Then
            ProjectDB = DaoDBEngine.OpenDatabase(ProjectFile)
            stSubDic = $"{gDicPath}\{CStr(ProjectDB.Properties("MKindDic").Value).Split("|")(1)}"
            ' The project database is opened only to read this property and is closed at once.
            ProjectDB.Close()
            If Not IO.File.Exists(stSubDic) Then
                stSubDic = gfGetOpenFile(gOpenFileKind.MainSub)
            End If
        ElseIf Not IO.File.Exists(stSubDic) Then
            ProjectDB = DaoDBEngine.OpenDatabase(ProjectFile)
            stSubDic = $"{gDicPath}\{CStr(ProjectDB.Properties("MKindDic").Value).Split("|")(1)}"
            ProjectDB.Close()
            If Not IO.File.Exists(stSubDic) Then
                stSubDic = gfGetOpenFile(gOpenFileKind.MainSub)
            End If
        End If
        Return stSubDic
    End Function
    ''' <summary>
    ''' When NewOpen is True, the user picks the file; otherwise the stored main file is used. The
    ''' file is accepted only if CheckSolDB returns a non-empty result, and only then is it stored
    ''' globally and in _ProjectFileName.
    ''' </summary>
    Private Function pfGetMainFileName(ByVal NewOpen As Boolean) As String
        Dim stFile As String

        If NewOpen Then stFile = gfGetOpenFile(gOpenFileKind.Main) Else stFile = gfGetMainFile(True)
        If stFile.Length = 0 Then
            Return String.Empty
        ElseIf CheckSolDB(stFile).Length = 0 Then
            MessageBox.Show("'" & stFile & "' 파일은" & vbCrLf & "공사 파일이 아닙니다", "공사 파일 열기")
            Return String.Empty
        End If

        gfSetMainMDBFile(stFile)
        _ProjectFileName = stFile
        Return stFile
    End Function
#End Region


    ''' <summary>
    ''' At kind level the user must first confirm, with No as the default button. The list is
    ''' refreshed only when not at kind level. Errors are shown in the status bar instead of being
    ''' raised.
    ''' </summary>
    Private Sub psCalcSizeEvent()
        If _IsKindLevel = True AndAlso MsgBox("선택한 행을 규격 계산 하겠습니까?",
                            MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, "규격 계산") = MsgBoxResult.No Then
            Return
        End If

        Try
            If pfCalcSize() AndAlso _IsKindLevel = False Then
                psRefreshPerList()
            End If
        Catch ex As Exception
            gsStatus(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Asks MainSan for the parent paths that apply to the current level and grid selection, then
    ''' runs VarCalc on one VarBySize instance for each path. After the loop, it reads that
    ''' instance's WriteCount for the status message. It returns True even when nothing was written.
    ''' </summary>
    Private Function pfCalcSize() As Boolean
        If IsProjectDBOpen() = False Then Return False
        Dim WriteCount As Integer

        gsStatus(Me, "계산...")

        Dim List = MainSan.GetSanParentPathList(_IsKindLevel, Me.grdPerList)
        Dim VarCalc = New VarBySize
        For Each Path As String In List
            VarCalc.VarCalc(Path)
        Next
        WriteCount = VarCalc.WriteCount
        VarCalc = Nothing

        gsStatus(Me, $"계산 완료! ({WriteCount.ToString}) 개")
        Return True
    End Function
    ''' <summary>
    ''' Refreshes the list only after a successful save. Exceptions, including a failed colour parse
    ''' in pfSaveAsSolCAD, end up in the status bar.
    ''' </summary>
    Private Sub psSaveAsSolCADEvent()
        Try
            If pfSaveAsSolCAD() Then psRefreshPerList()
        Catch ex As Exception
            gsStatus(Me, ex.Message)
        End Try
    End Sub

#Region "솔 CAD로 저장"
    ''' <summary>
    ''' Each step depends on the one before it. Any step that finds nothing to do sets a status
    ''' message and returns False, which skips the refresh in psSaveAsSolCADEvent. The colour index
    ''' is parsed from the Tag of the work-colour control.
    ''' </summary>
    Private Function pfSaveAsSolCAD() As Boolean
        If IsProjectDBOpen() = False Then Return False

        Dim Caption As String = "솔캐드 저장"
        Dim stStatus As String
        Dim ColorIndex As Short
        Dim SolDrawList As New Dictionary(Of String, List(Of SolDrawItem))
        Dim PathCodeColorLayerList As List(Of PathCodeColorIndexLayer)
        Dim LayerDic As Dictionary(Of String, Boolean)
        Dim SavedPath As String
        Dim SolCadFile As String
        Dim MetaKey As Integer

        ' The confirmation text names either automatic colours or the selected work colour,
        ' matching the mode that GetPathCodeColorLayerList will use.
        If _IsKindLevel Then
            If _IsAutoColorSaveSolCad Then
                stStatus = "솔캐드 자동 색상 저장"
            Else
                stStatus = $"솔캐드 '{tsdbWorkColor.Text}' 색상 저장"
            End If

            If MsgBox($"선택한 행을 {stStatus} 하겠습니까?",
                 MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, "규격 계산") = MsgBoxResult.No Then
                Return False
            End If
        End If

        gsStatus(Me, $"{Caption}...")
        '색인덱스 정보 취득
        ColorIndex = Short.Parse(tsdbWorkColor.Tag)

        ' 경로/코드/색/레이어 리스트
        PathCodeColorLayerList = GetPathCodeColorLayerList(_IsAutoColorSaveSolCad, ColorIndex)
        ' An empty list means no selected row qualified, or no automatic colour was found.
        If PathCodeColorLayerList.Count = 0 Then
            gsStatus(Me, $"{Caption} - 작업 대상 없습니다")
            Return False
        End If

        ' 레이어 사전
        LayerDic = New Dictionary(Of String, Boolean)
        ' Collects the distinct layer names. Only the keys matter, since every value is True.
        For Each PathCodeColorLayer As PathCodeColorIndexLayer In PathCodeColorLayerList
            If LayerDic.ContainsKey(PathCodeColorLayer.Layer) = False Then LayerDic.Add(PathCodeColorLayer.Layer, True)
        Next

        ' 저장 솔 레코드 추가
        SavedPath = pfSaveAsSolRecord(SolDrawList, LayerDic)
        ' pfSaveAsSolRecord also fills SolDrawList. An empty returned path means no record was
        ' saved.
        If SavedPath.Length = 0 Then
            gsStatus(Me, $"{Caption} - 저장된 레코드가 없습니다")
            Return False
        End If

        ' 솔 캐드 파일 추가
        SolCadFile = pfAddSolCadFileAtProject(SavedPath)   'DB파일 이름
        ' The returned caption is the name under which the file was registered, and GetMetaKey
        ' uses it next.
        If SolCadFile.Length = 0 Then
            gsStatus(Me, $"{Caption} - PelroVan 파일을 메타파일 테이블에 저장하지 못했습니다")
            Return False
        End If
        ' This key is written into every item of the list by SetImageNameToItem on the next step.
        MetaKey = GetMetaKey(SolCadFile)

        '선택된 리스트 캐드 파일 이름 업데이트
        Util.SetImageNameToItem(PathCodeColorLayerList, MetaKey)

        ' 비고별 SolDrawItem들 추가
        If SolDrawList.Count > 0 Then pfAddSolDrawItemByRemark(SolDrawList, PathCodeColorLayerList)

        ' 사용 여부 확인 플래그 설정
        Util.SolCADUsedRowCheck(Me.grdPerList, _IsKindLevel)

        gsStatus(Me, $"{Caption} 완료!")
        Return True
    End Function
    ''' <summary>
    ''' Branches on the third character of the text in the _CONST_PROP column of the current row.
    ''' Code "2" builds one entry per qualifying selected row and passes them to the overload that
    ''' takes PathParentNameColorIndex items. Codes "3" to "5" give every selected row the grid
    ''' path, its item code, one shared colour and a layer named "-" plus its remark. Any other code
    ''' returns an empty list.
    ''' </summary>
    Private Function GetPathCodeColorLayerList(AutoColor As Boolean, ColorIndex As Short) As List(Of PathCodeColorIndexLayer)
        Dim PathCodeColorLayerList As New List(Of PathCodeColorIndexLayer)
        Dim RemarkCol As Integer = gfGridCol(Me.grdPerList, _CONST_PROP)
        Dim Path As String = CStr(Me.grdPerList.Tag)
        Dim iLwtCode As Char
        Dim ParentName As String

        ' The text must have at least three characters. Only the current row is tested, not each
        ' selected row.
        iLwtCode = Me.grdPerList.TextMatrix(Me.grdPerList.Row, RemarkCol)(2)
        Select Case iLwtCode
            Case "2"c
                Dim PathParentNameColorIndexList As New List(Of PathParentNameColorIndex)
                For iRow As Integer = 0 To Me.grdPerList.SelectedRows - 1
                    Dim SelectedRow As Integer = Me.grdPerList.SelectedRow(iRow)
                    Dim PathParentNameColorIndex As New PathParentNameColorIndex

                    ' For example, a grid path "A\" and item code "12" give the child path
                    ' "A\12\".
                    PathParentNameColorIndex.Path = $"{Path}{Me.grdPerList.TextMatrix(SelectedRow, _GridPerCol_ItemCode)}\"
                    PathParentNameColorIndex.ParentName = Me.grdPerList.TextMatrix(SelectedRow, _GridPerCol_Name)

                    ' Rows whose path is not the last kind level are left out.
                    If IsLastSanKind(PathParentNameColorIndex.Path) = False Then Continue For

                    If AutoColor Then
                        Dim iColorIndex As Integer

                        iColorIndex = MainSan.GetColorIndexByName(PathParentNameColorIndex.ParentName)
                        ' With automatic colour, a row whose parent name has no colour (-1) is
                        ' skipped, while the other rows are still saved.
                        If iColorIndex = -1 Then Continue For

                        PathParentNameColorIndex.ColorIndex = iColorIndex
                    Else
                        PathParentNameColorIndex.ColorIndex = ColorIndex
                    End If

                    PathParentNameColorIndexList.Add(PathParentNameColorIndex)
                Next

                PathCodeColorLayerList = GetPathCodeColorLayerList(AutoColor, PathParentNameColorIndexList)
            Case "3"c, "4"c, "5"c
                ' The parent name comes from the tree node text, so the whole selection shares one
                ' colour.
                ParentName = GetParentName(Me.tvSanKind.SelectedNode.Text)

                If AutoColor Then
                    ColorIndex = MainSan.GetColorIndexByName(ParentName)
                    If ColorIndex <> -1 Then
                        ' Ok
                    Else
                        ' Here a missing automatic colour cancels the entire selection, not just
                        ' one row.
                        Return PathCodeColorLayerList
                    End If
                End If

                PathCodeColorLayerList = New List(Of PathCodeColorIndexLayer)
                For iRow As Integer = 0 To Me.grdPerList.SelectedRows - 1
                    Dim SelectedRow As Integer
                    Dim PathCodeColorLayer As New PathCodeColorIndexLayer

                    SelectedRow = Me.grdPerList.SelectedRow(iRow)
                    PathCodeColorLayer.ColorIndex = ColorIndex
                    PathCodeColorLayer.Path = Path
                    PathCodeColorLayer.Code = Me.grdPerList.TextMatrix(SelectedRow, _GridPerCol_ItemCode)
                    ' For example, a remark of "B1" gives the layer "-B1". Rows with the same
                    ' remark share a layer, and pfSaveAsSolCAD removes the duplicates.
                    PathCodeColorLayer.Layer = "-" & Me.grdPerList.TextMatrix(SelectedRow, _GridPerCol_Remark)
                    PathCodeColorLayerList.Add(PathCodeColorLayer)
                Next
            Case Else
                Return PathCodeColorLayerList
        End Select

        Return PathCodeColorLayerList
    End Function
    ''' <summary>
    ''' Splits at the first "-" only and returns the rest, so "12-Wall-Top" gives "Wall-Top".
    ''' </summary>
    Private Function GetParentName(TreeViewText As String) As String
        Dim SanTxtSplit() As String

        SanTxtSplit = Split(TreeViewText, "-", 2)

        Return SanTxtSplit(1)
    End Function
    ''' <summary>
    ''' Registers the file in the meta database under its name without extension, so
    ''' "C:\x\Plan1.dwg" is registered as "Plan1". Returns an empty string when Util.SaveMetaDB
    ''' reports failure.
    ''' </summary>
    Private Function pfAddSolCadFileAtProject(SolCadFile As String) As String
        Dim Caption As String

        Caption = IO.Path.GetFileNameWithoutExtension(SolCadFile)
        If Util.SaveMetaDB(SolCadFile, Caption) = False Then Return String.Empty

        Return Caption
    End Function
    ''' <summary>
    ''' Collects the entities to save through SolSelect, limited to the work area chosen in the
    ''' combo box, inside the transaction the caller supplies.
    ''' </summary>
    Private Function GetSaveEntityList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction) As List(Of Entity)
        Dim SolSelect As New SolSelect

        Return SolSelect.GetSolSaveList(Editor, Trans, GetComboWorkArea())
    End Function
#End Region

#Region "Controls"
#End Region

End Class
End Namespace
