' Helpers for C1FlexGridClassic grids whose columns map to DAO recordset fields: the Data of each
' row-0 cell holds a field name, which gfGridCol searches and gfGridAdd uses to pair each grid
' column with a field of tRS. gfGridAdd inserts a blank or copied row below the current row, moves
' the cursor to it, and writes that row's values (or the field defaults) into the recordset's
' current record. The gsGridIconSet and gsGridIconSetSub overloads turn a property code into a
' picture from gImageList; the Char and Sub versions also test the row's code string to pick
' variant pictures, and code 6 paints the row with the tag colors. The remaining routines set
' column types, draw an ON/OFF marker in cell (0,0), find a visible column, report locked field
' names, move down on Enter and list the selected rows.
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access.Dao
Imports System.Windows.Forms
Imports cytalia.Admin
Imports Recordset = Microsoft.Office.Interop.Access.Dao.Recordset

Namespace Sol
Module SolGrid
    ''' <summary>
    ''' Chooses a grid column's data type from the numeric DAO field type: 1 gives Boolean, 2
    ''' through 9 give Double, and every other type, including unknown ones, falls back to String.
    ''' </summary>
    Public Sub gsGridColType(ByRef tFD As Field, ByRef FA As C1FlexGridClassic, ByRef Index As Integer)
        Select Case tFD.Type
            Case 1
                FA.ColDataType(Index) = GetType(Boolean)
            Case 2 To 9
                FA.ColDataType(Index) = GetType(Double)
            Case Else
                FA.ColDataType(Index) = GetType(String)
        End Select
    End Sub
    ''' <summary>
    ''' Writes the ON/OFF state into the top-left fixed cell (0,0), which is given a white
    ''' background and a centred fixed column 0 in both states, so only the text and its colour
    ''' differ between ON and OFF.
    ''' </summary>
    Public Sub gsGridOn(ByVal FA As C1FlexGridClassic, ByVal isOn As Boolean)
        'C1FlexGrid Header 0-base On/OFF Proc
        With FA
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .Cell(CellPropertySettings.flexcpBackColor, 0, 0) = Color.White
            If isOn Then                'On/OFF 색지정 
                .Cell(CellPropertySettings.flexcpForeColor, 0, 0) = Color.Blue
                .TextMatrix(0, 0) = "ON"
            Else
                .Cell(CellPropertySettings.flexcpForeColor, 0, 0) = Color.Red
                .TextMatrix(0, 0) = "OFF"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Linear scan of row 0 comparing each cell's Data (not its caption) to KeyFieldName; e.g. with
    ''' row-0 data {"", "자재코드", "규격"}, asking for "규격" returns 2.
    ''' </summary>
    Public Function gfGridCol(ByVal FA As C1FlexGridClassic, ByRef KeyFieldName As String) As Integer
        For xI = 0 To FA.Cols - 1
            If FA.Cell(CellPropertySettings.flexcpData, 0, xI) = KeyFieldName Then
                gfGridCol = xI
                Exit Function
            End If
        Next
        ' Not found also returns 0, which is the same as a match in column 0, so callers cannot
        ' tell a missing field from the first column.
        gfGridCol = 0
    End Function
    ''' <summary>
    ''' Returns an empty string except when copying, where it returns the 자재코드 text of the source
    ''' row; with no such column gfGridCol gives 0, so column 0's text comes back instead. Field
    ''' assignments to tRS need the recordset to be in edit or add mode, which the caller must set
    ''' up first.
    ''' </summary>
    Public Function gfGridAdd(ByRef FM As Object, ByRef tRS As Recordset, Optional ByVal CopyOption As Boolean = False, Optional ByVal sException As Boolean = False) As String
        Dim fNewRowA() As String = {""}
        Dim xI As Integer
        Dim xJ As Integer
        Dim fNewRow As String
        Dim rRowAdd As Integer
        Dim FA As Object
        Dim IsAdd As Boolean

        gfGridAdd = ""
        ' FM is late bound, so any object with a SolGrid1 member works, and FA is late bound as
        ' well.
        FA = FM.SolGrid1
        ' The current row is both the copy source and the insertion anchor; the new row always
        ' goes directly below it.
        rRowAdd = FA.Row
        If CopyOption And rRowAdd > 0 Then                      '복사버튼사용
            gfGridAdd = FA.TextMatrix(rRowAdd, gfGridCol(FM.SolGrid1, "자재코드"))
            ' Cell with a row/column range returns the whole row as tab-separated text, the same
            ' shape AddItem expects.
            fNewRow = FA.Cell(CellPropertySettings.flexcpText, rRowAdd, 0, rRowAdd, FA.Cols - 1)
            IsAdd = True
        Else
            ' Fixed columns are left out of the loop, so their slots stay empty; e.g. FixedCols=1,
            ' Cols=3 gives {"", d1, d2}, joined as "" & Tab & d1 & Tab & d2, and AddItem splits
            ' that back into one value per column.
            For xJ = FA.FixedCols To FA.Cols - 1                    '복사버튼 사용 안함, 신규 입력시
                ' ReDim Preserve grows the array one slot at a time up to the current column
                ' index, keeping earlier defaults and leaving fixed-column slots empty.
                ReDim Preserve fNewRowA(xJ)
                ' The field is looked up by the name stored in row 0 Data, so every non-fixed
                ' column must carry a valid field name there or the Fields lookup fails.
                fNewRowA(xJ) = tRS.Fields(FA.Cell(CellPropertySettings.flexcpData, 0, xJ)).DefaultValue
            Next
            fNewRow = Join(fNewRowA, vbTab)
        End If
        ' When the cursor is on the header row, or the grid has only its fixed row, the new row is
        ' inserted as row 1 regardless of the copy option.
        If rRowAdd = 0 Or FA.Rows = 1 Then                      ' 인쇄에서 추가하면..
            rRowAdd = 1
            FA.AddItem(fNewRow, rRowAdd)
        ElseIf CopyOption AndAlso rRowAdd > 0 Then              '복사버튼 사용
            '화면에 그대로 복사한다.
            xI = rRowAdd
            rRowAdd = rRowAdd + 1
            ' An empty row is inserted and filled cell by cell, so the copy holds the same text as
            ' the source in every non-fixed column while fixed columns stay blank.
            FA.AddItem("", rRowAdd)
            For xJ = FA.FixedCols To FA.Cols - 1
                FA.TextMatrix(rRowAdd, xJ) = FA.TextMatrix(xI, xJ)
            Next
        Else                                                    '복사버튼 사용 안함
            rRowAdd = rRowAdd + 1
            FA.AddItem(fNewRow, rRowAdd)
        End If

        ' When sException is set and the new row is 1, the cursor is not moved; in every other
        ' case it moves to the new row here and again at the end.
        If Not sException OrElse rRowAdd <> 1 Then FA.Row = rRowAdd
        ' IsAdd is set only on the copy path, so copied values go into the record, while new rows
        ' get the field defaults instead.
        If IsAdd Then                                           '화면에 체크되어져 있으면 체크된상태에서 추가
            For xJ = FA.FixedCols To FA.Cols - 1
                Dim sFieldName As String = FA.Cell(CellPropertySettings.flexcpData, 0, xJ)
                ' Field types 0 to 9 take the numeric ValueMatrix of the cell and 10 to 12 take
                ' its text; fields of any other type are left untouched.
                Select Case tRS.Fields(sFieldName).Type
                    Case 0 To 9
                        tRS.Fields(sFieldName).Value = FA.ValueMatrix(rRowAdd, xJ)
                    Case 10 To 12
                        tRS.Fields(sFieldName).Value = FA.TextMatrix(rRowAdd, xJ)
                End Select
            Next
        Else
            For xJ = FA.FixedCols To FA.Cols - 1
                Dim sFieldName As String = FA.Cell(CellPropertySettings.flexcpData, 0, xJ)
                ' Resets every field shown in the grid to its own default, matching the default
                ' text already placed in the new row.
                tRS.Fields(sFieldName).Value = tRS.Fields(sFieldName).DefaultValue
            Next
        End If
        If sException Then         'RowColChange에서 추가하면..
            If rRowAdd <> 1 Then FA.Row = rRowAdd
        Else
            FA.Row = rRowAdd
        End If
    End Function
    ''' <summary>
    ''' Sets a picture looked up by its image-list key, plus its alignment, on one cell; an unknown
    ''' key yields whatever the image list returns for a missing item.
    ''' </summary>
    Public Sub gsGridIconSet(ByRef sGrid As C1FlexGridClassic, ByVal sRow As Integer, ByVal sCol As Integer, ByVal sIconName As String, ByVal sPictureAlignment As PictureAlignmentSettings)
        sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item(sIconName)
        sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
    End Sub
    ''' <summary>
    ''' Maps code 1 to 5 to a fixed picture key with the given alignment, code 6 to row colouring,
    ''' and ignores every other code.
    ''' </summary>
    Public Sub gsGridIconSet(ByVal sGrid As C1FlexGridClassic, ByVal sRow As Integer, ByVal sCol As Integer, ByVal sProp As Integer, ByVal sPictureAlignment As PictureAlignmentSettings)
        Select Case sProp
            Case 1                  'fold Picture Set
                sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("fold")
            Case 2                  'foldsan Picture Set
                sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("foldsan")
            Case 3                  'item Picture Set
                sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("item")
            Case 4                  'san Picture Set
                sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("san")
            Case 5                  'list Picture Set
                sGrid.Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                sGrid.Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("list")
            Case 6                  'Tag된 Row에 색지정 
                With sGrid
                    ' Colours only the non-fixed cells of the row, from FixedCols to the last
                    ' column, so row headers keep their own colours; sCol and the alignment are
                    ' not used for this code.
                    .Cell(CellPropertySettings.flexcpBackColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagBackColor
                    .Cell(CellPropertySettings.flexcpForeColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagForeColor
                End With
            Case Else
                ' Pass
        End Select
    End Sub
    ''' <summary>
    ''' Same codes as the Integer overload, but compared as characters ("1"c to "6"c), and codes 3
    ''' to 5 also test sCode to choose between a plain picture and a variant.
    ''' </summary>
    Public Sub gsGridIconSet(ByRef sGrid As C1FlexGridClassic, ByVal sRow As Integer, ByVal sCol As Integer, ByVal sProp As Char, ByVal sCode As String, ByVal sPictureAlignment As PictureAlignmentSettings)
        Select Case sProp
            Case "1"c                    'fold Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("fold")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                End With
            Case "2"c                    'foldsan Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("foldsan")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                End With
            Case "3"c                    'item
                ' The rent test runs before the Pumsem test, so a code that passes both gets the
                ' itemloss picture.
                If Rent.IsRentCodeMain(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itemloss")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                ElseIf Pumsem.IsPumCode(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itempum")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("item")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                End If
            Case "4"c                    'san Picture Set
                ' A code that passes gfIsChildSan gets "san"; any other gets "sannew".
                If gfIsChildSan(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("san")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("sannew")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                End If
            Case "5"c                    'list Picture Set
                ' A code that passes gfIsChildList gets "list"; any other gets "listnew".
                If gfIsChildList(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("list")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("listnew")
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    End With
                End If
            Case "6"c                        'Tag된 Row에 색지정                   
                With sGrid
                    .Cell(CellPropertySettings.flexcpBackColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagBackColor
                    .Cell(CellPropertySettings.flexcpForeColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagForeColor
                End With
            Case Else
                ' Pass
        End Select
    End Sub
    ''' <summary>
    ''' Like the Char overload of gsGridIconSet but with integer codes, and it uses the Sub variants
    ''' of the checks (IsRentCodeSub, gfIsChildSanSub, gfIsChildListSub) in place of the main ones.
    ''' </summary>
    Public Sub gsGridIconSetSub(ByRef sGrid As C1FlexGridClassic, ByVal sRow As Integer, ByVal sCol As Integer, ByVal sProp As Integer, ByVal sCode As String, ByVal sPictureAlignment As PictureAlignmentSettings)
        Select Case sProp
            Case 1                  'fold Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("fold")
                End With
            Case 2                  'foldsan Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("foldsan")
                End With
            Case 3                      'item
                ' As in the main version, the rent check wins over the Pumsem check when both
                ' would pass.
                If Rent.IsRentCodeSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itemloss")
                    End With
                ElseIf Pumsem.IsPumCode(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itempum")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("item")
                    End With
                End If
            Case 4                      'san Picture Set
                If gfIsChildSanSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("san")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("sannew")
                    End With
                End If
            Case 5                      'list Picture Set
                If gfIsChildListSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("list")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("listnew")
                    End With
                End If
            Case 6                  'Tag된 Row에 색지정                   
                With sGrid
                    .Cell(CellPropertySettings.flexcpBackColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagBackColor
                    .Cell(CellPropertySettings.flexcpForeColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagForeColor
                End With
            Case Else
                ' Pass
        End Select
    End Sub
    ''' <summary>
    ''' Character-code twin of the Integer gsGridIconSetSub above, with the same Sub checks and
    ''' picture keys; only the type of sProp differs.
    ''' </summary>
    Public Sub gsGridIconSetSub(ByRef sGrid As C1FlexGridClassic, ByVal sRow As Integer, ByVal sCol As Integer, ByVal sProp As Char, ByVal sCode As String, ByVal sPictureAlignment As PictureAlignmentSettings)
        Select Case sProp
            Case "1"c                ' fold Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("fold")
                End With
            Case "2"c                ' foldsan Picture Set
                With sGrid
                    .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                    .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("foldsan")
                End With
            Case "3"c                    'item
                ' Rent is checked first, so its itemloss picture takes priority over itempum.
                If Rent.IsRentCodeSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itemloss")
                    End With
                ElseIf Pumsem.IsPumCode(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("itempum")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("item")
                    End With
                End If
            Case "4"c                    'san Picture Set
                If gfIsChildSanSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("san")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("sannew")
                    End With
                End If
            Case "5"c                'list Picture Set
                If gfIsChildListSub(sCode) Then
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("list")
                    End With
                Else
                    With sGrid
                        .Cell(CellPropertySettings.flexcpPictureAlignment, sRow, sCol) = sPictureAlignment
                        .Cell(CellPropertySettings.flexcpPicture, sRow, sCol) = gImageList.Images.Item("listnew")
                    End With
                End If
            Case "6"c                ' Tag된 Row에 색지정                   
                With sGrid
                    .Cell(CellPropertySettings.flexcpBackColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagBackColor
                    .Cell(CellPropertySettings.flexcpForeColor, sRow, .FixedCols, sRow, .Cols - 1) = gTagForeColor
                End With
            Case Else
                ' Pass
        End Select
    End Sub

    ''' <summary>
    ''' Returns CheckCol if it is a visible column; if CheckCol is 0 or hidden, returns the first
    ''' visible non-fixed column instead.
    ''' </summary>
    Public Function gfGridUnHiddenCol(ByRef FA As C1FlexGridClassic, Optional ByVal CheckCol As Integer = 0) As Integer
        'Valuse : CheckCol = CheckColum index
        Dim C As Integer
        If CheckCol = 0 Then
' Reached directly when no column is given, or through GoTo when the given column is hidden; e.g.
' FixedCols=1 with column 1 hidden and column 2 visible returns 2 for CheckCol 0 or 1.
RECHK:
            CheckCol = 0
            For C = FA.FixedCols To FA.Cols - 1
                If Not FA.ColHidden(C) Then
                    gfGridUnHiddenCol = C
                    Exit For
                End If
            Next
            ' If every non-fixed column is hidden, the loop never assigns, so the function returns
            ' its default of 0.
            Exit Function
        End If
        If FA.ColHidden(CheckCol) Then GoTo RECHK
        gfGridUnHiddenCol = CheckCol
    End Function
    Public Function gfGridLockField(ByRef FM As Object, ByVal FieldName As String) As Boolean
        ' Which fields are locked depends on the calling form's Name: on frmSubSource 자재코드 stays
        ' editable, while on every other form it is locked too.
        If FM.Name = "frmSubSource" Then
            Select Case FieldName
                Case "화면순서", "속성", "경로명", "키"
                    gfGridLockField = True
                Case Else
                    gfGridLockField = False
            End Select
        Else
            Select Case FieldName
                Case "자재코드", "화면순서", "속성", "경로명", "키"
                    gfGridLockField = True
                Case Else
                    gfGridLockField = False
            End Select
        End If
    End Function
    ''' <summary>
    ''' Moves the cursor one row down after Enter (key code 13), but only for column types 1 to 9
    ''' and only when a single row is selected.
    ''' </summary>
    Public Sub gsGridCellDown(ByRef FA As C1FlexGridClassic, ByVal fType As Integer, ByVal VKey As Integer)
        If VKey = 13 Then
            Dim IsOneSelected As Boolean
            If FA.SelectionMode = SelModeSettings.flexSelectionListBox Then
                ' In list-box selection mode the move is allowed only when exactly one row is
                ' selected; zero or several selected rows block it.
                IsOneSelected = IIf(FA.SelectedRows = 1, False, True)
            Else
                ' In other modes a single row means Row equals RowSel; a range spanning several
                ' rows blocks the move.
                IsOneSelected = IIf(FA.Row = FA.RowSel, False, True)
            End If
            If Not IsOneSelected Then
                Select Case fType
                    Case 1 To 9
                        ' On the last row there is no row below, so the cursor stays where it is.
                        If FA.Row + 1 <= FA.Rows - 1 Then FA.Row = FA.Row + 1
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same Enter handling as the overload above, without the column-type filter.
    ''' </summary>
    Public Sub gsGridCellDown(ByRef FA As C1FlexGridClassic, ByVal VKey As Integer)
        If VKey = 13 Then
            Dim IsOneSelected As Boolean
            If FA.SelectionMode = SelModeSettings.flexSelectionListBox Then
                IsOneSelected = IIf(FA.SelectedRows = 1, False, True)
            Else
                IsOneSelected = IIf(FA.Row = FA.RowSel, False, True)
            End If
            If Not IsOneSelected Then
                If FA.Row + 1 <= FA.Rows - 1 Then FA.Row = FA.Row + 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the indices of the selected rows, or Nothing when none are selected, so callers must
    ''' check for Nothing before using the array.
    ''' </summary>
    Public Function gfGridSelectedRows(ByRef FA As C1FlexGridClassic) As Integer()
        With FA
            Dim SelectedRowCount As Integer = .SelectedRows
            If SelectedRowCount < 1 Then ' No Selected Rows
                gfGridSelectedRows = Nothing
                Exit Function
            End If
            ' The array is sized from SelectedRows, so it is assumed that every selected row lies
            ' in the non-fixed range scanned below.
            Dim fArr(0 To (SelectedRowCount - 1)) As Integer
            Dim xI = -1                                         'User code
            ' The scan runs from the bottom up, so the result is in descending order; e.g. with
            ' rows 2, 5 and 7 selected it returns {7, 5, 2}, and deleting rows in that order keeps
            ' the remaining indices valid.
            For fR = .Rows - 1 To .FixedRows Step -1
                If .IsSelected(fR) Then
                    xI += 1                                         'User code
                    fArr(xI) = fR                                  'User code
                End If
            Next
            gfGridSelectedRows = fArr                              'User code
        End With
    End Function
End Module
End Namespace
