' Fills the class, list, variable and formula grids from the open DAO database, and sets up the
' header columns of the first three. Data flows down a cascade: the current grdClass row picks
' which 목록 rows psLoadList shows, and the current grdList row picks which 변수 and 산식 rows pfLoadVar
' and pfLoadFormula show. Each loader returns early unless _Opened is set, clears its grid down to
' the fixed rows, reads the whole query result with GetRows, and appends tab-separated rows. The
' shared gGridListing flag is raised around every bulk grid change. The loaders rely on the column
' order set by the psLoadFieldProp_ routines, so those must shape the grids first.
Imports C1.Win.C1FlexGrid.Classic
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Windows
Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "NAME FIND"


    ''' <summary>
    ''' Locates a class or list by name and returns True once found. An empty argument falls back to
    ''' the bookmark names stored as database properties. It returns False when no usable name is
    ''' found or the Seek misses.
    ''' </summary>
    Private Function pfFindLocateListName(ByVal ListName As String) As Boolean

        Dim lsClassName As String = ""
        Dim lsListName As String = ""

        ' In VB a String compared with = Nothing is also True for "", so both null and empty names
        ' take the bookmark path.
        If ListName = Nothing OrElse ListName.Length = 0 Then
            If gfIsThere(_DB.Properties, _BOOKMARK_CLASSNAME) = True Then
                lsClassName = _DB.Properties(_BOOKMARK_CLASSNAME).Value.ToString.Trim
            End If
            If gfIsThere(_DB.Properties, _BOOKMARK_LISTNAME) = True Then
                lsListName = _DB.Properties(_BOOKMARK_LISTNAME).Value.ToString.Trim
            End If
        Else
            lsListName = ListName
        End If

        ' A list name wins over a class name; the class name is used only when no list name is
        ' available.
        If lsListName.Length = 0 Then
            If lsClassName.Length = 0 Then Return False
            With _ClassRS
                ' Seek works on the indexed recordset, so the 명칭 index must be chosen first; "="
                ' asks for an exact name match.
                .Index = "명칭"
                .Seek("=", lsClassName)
                If .NoMatch = True Then Return False
                Dim lnClassKey As Integer = CType(.Fields("키").Value, Integer)
                psFind_Locate_Class(lnClassKey)
                ' Only a class was matched, so -1 is passed as the list key instead of a real one.
                psFind_Locate_List(-1)
            End With
        Else
            With _ListRS
                .Index = "명칭"
                .Seek("=", lsListName)
                If .NoMatch = True Then Return False
                ' The list record carries its parent class key in 분류키. The class is located before
                ' the list, which matches the cascade where grdList rows belong to the class
                ' chosen in grdClass.
                Dim lnClassKey As Integer = CType(.Fields("분류키").Value, Integer)
                Dim lnListKey As Integer = CType(.Fields("키").Value, Integer)
                psFind_Locate_Class(lnClassKey)
                psFind_Locate_List(lnListKey)
            End With
        End If
        Return True
    End Function

#End Region

#Region "LOAD"

    ''' <summary>
    ''' Rebuilds grdClass from every 분류 row in 화면순서 order. The SELECT field order (키, 명칭, 화면순서) must
    ''' match the grid columns that psLoadFieldProp_Class creates.
    ''' </summary>
    Private Sub psLoadClass()

        If _Opened = False Then Exit Sub

        gGridListing = True
        grdClass.Rows = grdClass.FixedRows
        gGridListing = False

        Dim lsSQL As String = "Select 키,명칭,화면순서 From 분류 Order By 화면순서"
        Dim liRow As Integer
        Dim vData As Object(,)
        With _DB.OpenRecordset(lsSQL)
            liRow = .RecordCount
            ' With an empty table the grid is left holding only its header row.
            If liRow < 1 Then : .Close() : Exit Sub

            End If
            ' For a DAO dynaset, RecordCount counts only the rows visited so far, so MoveLast
            ' makes it the full count. For example, with 50 rows it may read 1 before and 50
            ' after. MoveFirst rewinds so GetRows starts at the first record.
            .MoveLast()
            .MoveFirst()
            liRow = .RecordCount
            ' GetRows returns an array indexed (field, row), so vData(1, liNo) is the 명칭 of row
            ' liNo.
            vData = CType(.GetRows(liRow), Object(,))
            .Close()
        End With

        gGridListing = True

        With grdClass
            ' Redraw is switched off during the bulk AddItem calls and switched back on after the
            ' last row.
            .Redraw = RedrawSettings.flexRDNone
            For liNo As Integer = 0 To liRow - 1
                ' Each tab in the AddItem text moves to the next column, so the values land in
                ' columns 0, 1 and 2.
                .AddItem(vData(0, liNo) & vbTab & vData(1, liNo) & vbTab & vData(2, liNo))
            Next
            .Redraw = RedrawSettings.flexRDDirect
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Rebuilds grdList from the 목록 rows of the selected class. The grid is cleared first, so with
    ''' no class selected it stays empty.
    ''' </summary>
    Private Sub psLoadList()
        If _Opened = False Then Exit Sub

        gGridListing = True
        grdList.Rows = grdList.FixedRows
        gGridListing = False

        ' A Row below FixedRows means no data row is current, for example when grdClass holds only
        ' its header.
        If grdClass.Row < grdClass.FixedRows Then Exit Sub
        ' The class key is read back from the grid text and converted to Integer before it is
        ' joined into the SQL.
        Dim liClassKey As Integer = CType(grdClass.TextMatrix(grdClass.Row, gfGridCol(grdClass, "키")), Integer)
        Dim lsSQL As String = "Select 분류키,키,명칭,화면순서 From 목록 Where 분류키=" & liClassKey & " Order By 화면순서"

        Dim liRow As Integer
        Dim vData As Object(,)
        With _DB.OpenRecordset(lsSQL)
            liRow = .RecordCount
            If liRow < 1 Then : .Close() : Exit Sub

            End If
            .MoveLast()
            .MoveFirst()

            liRow = .RecordCount
            vData = CType(.GetRows(liRow), Object(,))
            .Close()
        End With
        gGridListing = True

        With grdList
            .Redraw = RedrawSettings.flexRDNone
            For liNo As Integer = 0 To liRow - 1
                .AddItem(vData(0, liNo) & vbTab & vData(1, liNo) & vbTab & vData(2, liNo) & vbTab & vData(3, liNo))
            Next
            .Redraw = RedrawSettings.flexRDDirect
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Rebuilds grdVar from the 변수 rows of the selected list. A mark column is added in front of
    ''' the table fields.
    ''' </summary>
    Private Sub pfLoadVar()

        If _Opened = False Then Exit Sub

        gGridListing = True
        grdVar.Rows = grdVar.FixedRows
        gGridListing = False

        If grdList.Row < grdList.FixedRows Then Exit Sub
        Dim liListKey As Integer = CType(grdList.TextMatrix(grdList.Row, gfGridCol(grdList, "키")), Integer)
        Dim lsSQL As String = "Select 목록키,키,변수,명칭,함수,산식,화면순서 From 변수 Where 목록키=" & liListKey & " Order By 화면순서"
        Dim liRow As Integer
        Dim vData As Object(,)
        With _DB.OpenRecordset(lsSQL)
            liRow = .RecordCount
            If liRow < 1 Then : .Close() : Exit Sub

            End If
            .MoveLast()
            .MoveFirst()

            liRow = .RecordCount
            vData = CType(.GetRows(liRow), Object(,))
            .Close()
        End With

        gGridListing = True

        With grdVar
            .Redraw = RedrawSettings.flexRDNone
            For liNo As Integer = 0 To liRow - 1
                Dim lsShared As String = ""
                ' The ◎ mark is set only while the shared-variable source is opened and
                ' pfIsVarShared accepts the 변수 value (field 2).
                If _IsSharedVarOpened = _OPENENUM.OPENED Then
                    If pfIsVarShared(CStr(vData(2, liNo))) = True Then
                        lsShared = "◎"
                    End If
                End If
                ' The mark goes first, so field i lands in grid column i+1, which matches the
                ' single fixed column made by psLoadFieldProp_Var.
                .AddItem(lsShared & vbTab & vData(0, liNo) & vbTab & vData(1, liNo) & vbTab & vData(2, liNo) & vbTab & vData(3, liNo) & vbTab & vData(4, liNo) & vbTab & vData(5, liNo) & vbTab & vData(6, liNo))
            Next

            ' psInvestigationVar runs after every row is in place and before redraw resumes.
            psInvestigationVar()

            .Redraw = RedrawSettings.flexRDDirect
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Rebuilds grdFormula from the 산식 rows of the selected list. Every exit uses GoTo ENDPROC
    ''' instead of Exit Sub, so psDiaplaySanDic still runs when the database is closed, no list is
    ''' selected or the query is empty.
    ''' </summary>
    Private Sub pfLoadFormula()

        If _Opened = False Then GoTo ENDPROC

        gGridListing = True
        grdFormula.Rows = grdFormula.FixedRows
        gGridListing = False

        If grdList.Row < grdList.FixedRows Then GoTo ENDPROC
        Dim liListKey As Integer = CType(grdList.TextMatrix(grdList.Row, gfGridCol(grdList, "키")), Integer)
        Dim lsSQL As String = "Select 목록키,키,요소,부위,명칭,산식,화면순서 From 산식 Where 목록키=" & liListKey & " Order By 화면순서"
        Dim liRow As Integer
        Dim vData As Object(,)
        With _DB.OpenRecordset(lsSQL)
            liRow = .RecordCount
            If liRow < 1 Then : .Close() : GoTo ENDPROC

            End If
            .MoveLast()
            .MoveFirst()

            liRow = .RecordCount
            vData = CType(.GetRows(liRow), Object(,))
            .Close()
        End With

        gGridListing = True
        With grdFormula
            .Redraw = RedrawSettings.flexRDNone
            For liNo As Integer = 0 To liRow - 1
                Dim lsIsSanDic As String = ""
                If _IsSanDicOpened = _OPENENUM.OPENED Then
                    ' The mark is decided by the 요소 value (field 2), and only while the SanDic
                    ' source is opened.
                    If pfIsSanDic(CStr(vData(2, liNo))) = True Then
                        lsIsSanDic = "◎"
                    End If
                End If
                .AddItem(lsIsSanDic & vbTab & vData(0, liNo) & vbTab & vData(1, liNo) & vbTab & vData(2, liNo) & vbTab & vData(3, liNo) & vbTab & vData(4, liNo) & vbTab & vData(5, liNo) & vbTab & vData(6, liNo))
            Next
            psInvestigationFormula()
            .Redraw = RedrawSettings.flexRDDirect
        End With
        gGridListing = False

ENDPROC:
        If _IsSanDicOpened = _OPENENUM.OPENED Then
            psDiaplaySanDic()
        End If
    End Sub

    ''' <summary>
    ''' Empties a grid to zero rows and columns and sets its font. The layout updates are suspended
    ''' while these properties change.
    ''' </summary>
    Private Sub psInitGrid(ByRef sGrid As C1FlexGridClassic)

        gGridListing = True

        With sGrid
            .SuspendLayout()

            .FontName = "굴림체"
            .FixedCols = 0
            .Cols = 0
            .FixedRows = 0
            .Rows = 0

            .ResumeLayout()
        End With
        gGridListing = False
    End Sub

    ''' <summary>
    ''' Shapes grdClass with one header row and one column per 분류 field. Column data types are set
    ''' for three columns, matching the three fields psLoadClass selects.
    ''' </summary>
    Private Sub psLoadFieldProp_Class()

        If _Opened = False Then Exit Sub

        gGridListing = True

        With grdClass
            .BackColor = SystemColors.Window
            .Cols = _DB.TableDefs("분류").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1

            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ExtendLastCol = True

            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(String)
            .ColDataType(2) = GetType(Integer)

            ' Column 1 holds the class name and is the only visible column, since the loop hides 키
            ' and 화면순서.
            .ColWidth(1) = 1
            .TextMatrix(0, 0) = "키"
            .TextMatrix(0, 1) = "분류"
            .TextMatrix(0, 2) = "화면순서"

            Dim lsFieldName() As String = {"키", "명칭", "화면순서"}
            Dim lbColHide() As Boolean = {True, False, True}
            Dim laColJustify() As AlignmentSettings = {AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignRightCenter}
            For liNo As Integer = 0 To lsFieldName.Length - 1
                ' The header cell's data keeps the raw field name while its text shows the label.
                ' For example, column 1 displays 분류 but its data is 명칭.
                .Cell(CellPropertySettings.flexcpData, 0, liNo) = lsFieldName(liNo)
                .ColHidden(liNo) = lbColHide(liNo)
                .FixedAlignment(liNo) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(liNo) = laColJustify(liNo)
            Next
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Shapes grdList like grdClass, but with four columns. Column 2 (명칭, shown as 목록) is the only
    ''' visible one; the keys and order stay hidden for lookups.
    ''' </summary>
    Private Sub psLoadFieldProp_List()

        If _Opened = False Then Exit Sub

        gGridListing = True

        With grdList
            .BackColor = SystemColors.Window
            .Cols = _DB.TableDefs("목록").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1

            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ExtendLastCol = True

            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(String)
            .ColDataType(3) = GetType(Integer)

            .ColWidth(2) = 1
            .TextMatrix(0, 0) = "분류키"
            .TextMatrix(0, 1) = "키"
            .TextMatrix(0, 2) = "목록"
            .TextMatrix(0, 3) = "화면순서"

            Dim lsFieldName() As String = {"분류키", "키", "명칭", "화면순서"}
            Dim lbColHide() As Boolean = {True, True, False, True}
            Dim laColJustify() As AlignmentSettings = {AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignRightCenter}
            For liNo As Integer = 0 To lsFieldName.Length - 1
                .Cell(CellPropertySettings.flexcpData, 0, liNo) = lsFieldName(liNo)
                .ColHidden(liNo) = lbColHide(liNo)
                .FixedAlignment(liNo) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(liNo) = laColJustify(liNo)
            Next
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Shapes grdVar with one fixed mark column plus one column per 변수 field. Field index i maps to
    ''' grid column i+1; for example, 변수 at index 2 sits in column 3.
    ''' </summary>
    Private Sub psLoadFieldProp_Var()

        If _Opened = False Then Exit Sub

        gGridListing = True

        With grdVar
            .BackColor = SystemColors.Window
            Dim liFixCols As Integer = 1
            .Cols = _DB.TableDefs("변수").Fields.Count + liFixCols
            .FixedCols = liFixCols
            .Rows = 1
            .FixedRows = 1

            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ColWidth(0) = gCOLWIDTH
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(Integer)
            .ColDataType(3) = GetType(String)
            .ColDataType(4) = GetType(String)
            .ColDataType(5) = GetType(String)
            .ColDataType(6) = GetType(String)
            .ColDataType(7) = GetType(Integer)

            Dim lsFieldName() As String = {"목록키", "키", "변수", "명칭", "함수", "산식", "화면순서"}
            Dim lbColHide() As Boolean = {True, True, False, False, False, False, True}
            Dim laColJustify() As AlignmentSettings = {AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignRightCenter}
            Dim lsColFormat() As String = {"", "", "", "", "", "", ""}

            Dim ltdVar As TableDef = _DB.TableDefs("변수")
            For liNo As Integer = 0 To lsFieldName.Length - 1
                .Cell(CellPropertySettings.flexcpData, 0, liNo + liFixCols) = lsFieldName(liNo)
                .TextMatrix(0, liNo + liFixCols) = lsFieldName(liNo)
                'colwidth
                If gfIsThere(ltdVar.Fields(lsFieldName(liNo)).Properties, "MColWidth") = False Then
                    _DB.TableDefs("변수").Fields(lsFieldName(liNo)).Properties.Append(ltdVar.Fields(lsFieldName(liNo)).CreateProperty("MColWidth", DataTypeEnum.dbInteger, 66))
                End If
                ' The stored width is passed through Dpi.ConvertDpi before it is applied, so the
                ' same stored value scales with the display DPI.
                Dim liColWidth As Integer = Dpi.ConvertDpi(ltdVar.Fields(lsFieldName(liNo)).Properties("MColWidth").Value)
                .ColWidth(liNo + liFixCols) = liColWidth
                'colwidth
                .ColHidden(liNo + liFixCols) = lbColHide(liNo)
                .FixedAlignment(liNo + liFixCols) = AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(liNo + liFixCols) = laColJustify(liNo)
                .ColFormat(liNo + liFixCols) = lsColFormat(liNo)
            Next
            ltdVar = Nothing

        End With

        gGridListing = False
    End Sub

#End Region


End Class
End Namespace
