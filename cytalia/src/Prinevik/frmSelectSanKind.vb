' Dialog that reads an Access database file, lists its last-level items in a one-column grid and
' hands back the chosen row's sub-path. The caller sets PrinevikProjectFile and then shows the
' form. The Shown handler loads the grid. Double-click or OK copies the current row's stored path
' into SanKindPath and closes the form. Cancel closes it without changing that path.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.Database

Namespace Prinevik
Public Class frmSelectSanKind

    ''' <summary>
    ''' One grid entry: SubPath is the value returned, and the other three fields only form the
    ''' displayed text.
    ''' </summary>
    Private Class SanKind
        Public SubPath As String
        Public KindCode As String
        Public SanKindCode As String
        Public Name As String

        Public Sub New(SubPath As String, KindCode As String, SanKindCode As String, Name As String)
            Me.SubPath = SubPath
            Me.KindCode = KindCode
            Me.SanKindCode = SanKindCode
            Me.Name = Name
        End Sub
    End Class

    Private _PrinevikProjectFile As String

    ''' <summary>
    ''' Must be set before the form is shown, because the Shown handler opens this file.
    ''' </summary>
    Public WriteOnly Property PrinevikProjectFile() As String
        Set(ByVal value As String)
            _PrinevikProjectFile = value
        End Set
    End Property

    ''' <summary>
    ''' Set to an empty string in the constructor and only replaced when a data row is chosen, so
    ''' the caller can test for an empty string.
    ''' </summary>
    Private _SanKindPath As String
    Public ReadOnly Property SanKindPath() As String
        Get
            Return _SanKindPath
        End Get
    End Property

    Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        PrinevikGeneral.SetImageSizeScale(Controls)

        ' Builds a grid with one fixed header row and one column, and data rows are inserted below
        ' it.
        psInitGrid()

        Common.Windows.Form.EnsureVisible(Me)

        _SanKindPath = ""

    End Sub

    Private Sub psInitGrid()

        With grdList
            .SuspendLayout()

            .Editable = EditableSettings.flexEDNone
            .AllowBigSelection = False
            .AllowSelection = False
            .FontName = "굴림체"

            .Cols = 1
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1
            .ExtendLastCol = True

            .TextMatrix(0, 0) = "산출 공종"

            .FixedAlignment(0) = AlignmentSettings.flexAlignLeftCenter

            .RowHeight(0) = Sol.SolGlobal.gROWHEIGHTHEAD
            .RowHeightMin = Sol.SolGlobal.gROWHEIGHTMIN

            .ResumeLayout()
        End With

    End Sub

    Private Sub frmSelectSanKind_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Load here rather than in the constructor, because PrinevikProjectFile is only set after
    ''' construction and before the dialog is shown.
    ''' </summary>
    Private Sub frmSelectSanKind_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        psGridLoad()
    End Sub

    Private Sub grdList_DoubleClick(sender As Object, e As EventArgs) Handles grdList.DoubleClick

        SetSanKindPath()

        Close()

    End Sub

    Private Sub psGridLoad()

        Dim list = GetLastLevelSanKind(_PrinevikProjectFile)

        Dim lngRow As Integer

        With grdList

            ' Redraw stays off while rows are added so the grid does not repaint once per row.
            .Redraw = RedrawSettings.flexRDNone

            ' Starts at FixedRows - 1 = 0, so the first item is inserted at row 1, just under the
            ' header.
            lngRow = grdList.FixedRows - 1

            For Each item In list
                lngRow += 1
                .AddItem(item.KindCode & " - " & item.SanKindCode & " - " & item.Name, lngRow)
                ' The path is kept in RowData so SetSanKindPath can read it without parsing the
                ' displayed text.
                .RowData(lngRow) = item.SubPath
            Next

            .Redraw = RedrawSettings.flexRDDirect

        End With
    End Sub

    Private Function GetLastLevelSanKind(MainFile As String) As List(Of SanKind)
        Dim list = New List(Of SanKind)

        ' DAO arguments: not exclusive, read-only.
        Dim db As Microsoft.Office.Interop.Access.Dao.Database = MDB.DaoDBEngine.OpenDatabase(MainFile, False, True)
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        rs = db.OpenRecordset("산출")

        rs.Index = "sIndex2"

        ' Fills the list in place, starting from the root path "\" with an empty prefix.
        GetLastLevelSanKindLoop("\", rs, list, "", Nothing)

        ' The recordset is closed before its database.
        MDB.CloseRS(rs)
        MDB.CloseDB(db)

        Return list
    End Function


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SetSanKindPath()

        Close()
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SetSanKindPath()
        Dim index As Integer
        With grdList

            index = .Row

            ' A current row inside the fixed header counts as no selection, so SanKindPath keeps
            ' its value.
            If index < grdList.FixedRows Then Exit Sub

            _SanKindPath = CStr(grdList.RowData(index))

        End With
    End Sub

End Class
End Namespace
