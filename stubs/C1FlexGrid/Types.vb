' Stand-in for the C1FlexGrid grid library (not the vendor's code): the enums, event arguments and
' cell range of namespace C1.Win.C1FlexGrid that the plug-in's forms name, written from their callers.
Namespace C1.Win.C1FlexGrid

    <Flags>
    Public Enum EditFlags
        None = 0
        AutoSearch = 1
        CycleOnDoubleClick = 2
        MultiCheck = 4
        UseMnemonic = 8
        ExitOnLeftRightKeys = 16
        UseNumericEditor = 64
        EditOnRequest = 128
        UseMouseWheel = 256
        EditDefault = AutoSearch Or CycleOnDoubleClick Or MultiCheck Or UseMnemonic Or ExitOnLeftRightKeys Or UseMouseWheel
        [Default] = EditDefault
        All = 511
        AllEditFlags = All
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Solid = 2
    End Enum

    <Flags>
    Public Enum TreeStyleFlags
        None = 0
    End Enum

    ' Values as the callers' comments give them (CenterCenter 4, RightCenter 7).
    Public Enum TextAlignEnum
        LeftCenter = 1
        CenterCenter = 4
        RightCenter = 7
    End Enum

    Public Enum FileFormatEnum
        TextTab = 1
    End Enum

    <Flags>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    <Flags>
    Public Enum AutoSizeFlags
        None = 0
    End Enum

    Public Enum VisualStyle
        System = 0
    End Enum

    Public Structure CellRange
        Public r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
        Public Sub New(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.r1 = r1 : Me.c1 = c1 : Me.r2 = r2 : Me.c2 = c2
        End Sub
        ''' <summary>
        ''' IsValid only checks that none of the four indices is negative. C1FlexGrid's own
        ''' CellRange also checks them against the grid's row and column counts, so a range past the
        ''' last row passes here.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Return r1 >= 0 AndAlso c1 >= 0 AndAlso r2 >= 0 AndAlso c2 >= 0
            End Get
        End Property
        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
    End Structure

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer, Col As Integer, Cancel As Boolean
        Public Sub New(Row As Integer, Col As Integer)
            Me.Row = Row : Me.Col = Col
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public OldRange As CellRange, NewRange As CellRange, Cancel As Boolean
        Public Sub New(OldRange As CellRange, NewRange As CellRange)
            Me.OldRange = OldRange : Me.NewRange = NewRange
        End Sub
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public Col As Integer, Order As Integer, Cancel As Boolean, Handled As Boolean
        Public Sub New(Col As Integer, Order As Integer)
            Me.Col = Col : Me.Order = Order
        End Sub
    End Class

    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public Row As Integer, Col As Integer
        Public Sub New(Row As Integer, Col As Integer, e As KeyEventArgs)
            MyBase.New(e.KeyData)
            Me.Row = Row : Me.Col = Col
        End Sub
    End Class

    Public Class KeyPressEditEventArgs
        Inherits KeyPressEventArgs
        Public Row As Integer, Col As Integer
        Public Sub New(Row As Integer, Col As Integer, KeyChar As Char)
            MyBase.New(KeyChar)
            Me.Row = Row : Me.Col = Col
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
        Fixed3D = 2
        Light3D = 3
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    Public Enum CellPropertySettings
        flexcpText = 0
        flexcpData = 1
        flexcpPicture = 2
        flexcpPictureAlignment = 3
        flexcpBackColor = 4
        flexcpForeColor = 5
        flexcpLeft = 6
        flexcpTop = 7
        flexcpHeight = 8
    End Enum

    Public Enum AlignmentSettings
        flexAlignLeftCenter = 1
        flexAlignCenterCenter = 4
        flexAlignRightCenter = 7
        LeftCenter = flexAlignLeftCenter
        CenterCenter = flexAlignCenterCenter
    End Enum

    Public Enum PictureAlignmentSettings
        flexPicAlignLeftCenter = 1
        flexPicAlignCenterCenter = 4
    End Enum

    Public Enum SelModeSettings
        flexSelectionFree = 0
        flexSelectionByRow = 1
        flexSelectionListBox = 3
    End Enum

    Public Enum AutoSizeSettings
        flexAutoSizeColWidth = 0
        flexAutoSizeRowHeight = 1
    End Enum

    Public Enum ExplorerBarSettings
        flexExNone = 0
        flexExSort = 1
        flexExMove = 2
        flexExSortShow = 5
        Sort = flexExSort
    End Enum

    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    Public Enum OutlineBarSettings
        flexOutlineBarNone = 0
    End Enum

    Public Enum RedrawSettings
        flexRDNone = 0
        flexRDDirect = 1
        [False] = flexRDNone
        [True] = flexRDDirect
        Direct = flexRDDirect
    End Enum

End Namespace
