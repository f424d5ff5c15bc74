' Draws a table of measurements for one slab. The first text the user picks on a fixed symbol
' layer chooses a closed slab polyline from those found on screen; the user then enters a column
' count and an insertion point. A string grid is filled: the first two columns hold fixed codes
' and names, nine fixed rows are followed by one row per segment, and GetSlabValues supplies the
' same values to every value column. Each cell is drawn as a closed rectangle with one text, all
' in one transaction.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
Public Class cQa46
    Inherits MelteLorCommand
    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim QaCmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        ' Every early Return passes through Finally, which disposes the uncommitted transaction,
        ' so nothing is written. An exception is reported and discarded the same way.
        Try
            Dim SymboleTextSS As SelectionSet = Me.GetSymbolTextUserSelection(Editor)
            If SymboleTextSS Is Nothing Then Return

            Dim SlabSS As SelectionSet = Me.GetSlabAtScreen(Editor)
            If SlabSS Is Nothing Then Return
            '----------------------------------------------------------------------------------
            '화면에서 슬라브 목록 가져오기
            '----------------------------------------------------------------------------------
            Dim SlabList As New List(Of cPolyline)
            For Each ss As SelectedObject In SlabSS
                Dim SlabPline As Polyline = CType(Trans.GetObject(ss.ObjectId, OpenMode.ForRead), Polyline)
                If SlabPline.Closed Then
                    Dim pl As New cPolyline(SlabPline)
                    SlabList.Add(pl)
                End If
            Next
            If SlabList.Count = 0 Then Return
            '----------------------------------------------------------------------------------
            '화면에서 마감명이 놓일 슬라브 선택하기
            '----------------------------------------------------------------------------------
            Dim Slab As cPolyline = Nothing
            ' Only the first selected text is used. Its insertion point picks the first slab,
            ' scanning from the end of the list, whose boundary contains it.
            Dim InsertPoint As Point3d = CType(Trans.GetObject(SymboleTextSS(0).ObjectId, OpenMode.ForRead), DBText).Position
            For i As Integer = SlabList.Count - 1 To 0 Step -1
                Dim pl As cPolyline = SlabList(i)
                If pl.IsContain(InsertPoint) Then
                    Slab = pl
                    Exit For
                End If
            Next
            If Slab Is Nothing Then Return
            '----------------------------------------------------------------------------------
            '열수 입력
            '----------------------------------------------------------------------------------
            Dim strColumn As String = InputBox("열 수를 입력하세요!", QaCmdText, "1")
            If strColumn.Trim.Length = 0 Then Return
            Dim ColumnCount As Integer = Val(strColumn.Trim)
            If ColumnCount < 1 Then Return
            Dim ColorIndex As Integer = 62
            '----------------------------------------------------------------------------------
            '삽입점 입력
            '----------------------------------------------------------------------------------
            Dim pop As New PromptPointOptions("표의 삽입점 : ")
            Dim ppr As PromptPointResult = Editor.GetPoint(pop)
            If ppr.Status <> PromptStatus.OK Then Return
            '----------------------------------------------------------------------------------
            Dim CurrentSpace As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim LayerTable As LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!임시텍스트", 256)
            Dim DecPoint As Integer = Admin.AutoCad.Formula.GetDecCurrent()
            ' The label font height is read as in cQa45, defaulting to 50. Unlike Val, CDbl throws
            ' on non-numeric text, and Catch then reports it.
            Dim fh As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            If fh.Length = 0 Then fh = "50"
            Dim SolArialId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
            Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(CDbl(fh), SolArialId)
            ' All sizes derive from the font. The first column is 4 text widths wide, the others
            ' 20, and each row is three font heights tall. With height 50 and TextWidth 40 that
            ' gives 160, 800 and 150.
            Dim boxwidth As Double = TextWidth * 4
            Dim boxheight As Double = TextWidth * 20
            Dim textheight As Double = CDbl(fh) * 3
            '----------------------------------------------------------------------------------
            Dim SlabValues() As String = Me.GetSlabValues(Slab, DecPoint)
            Dim SegmentCount As Integer = Slab.GetSegmentPerLengthArray(DecPoint).Length
            ' ATs has rows 0 to 8+SegmentCount and columns 0 to ColumnCount+1. Column 0 holds
            ' codes, column 1 names, and the rest values. For 4 segments and 2 columns that is 13
            ' rows by 4 columns.
            Dim ATs(8 + SegmentCount, ColumnCount + 1) As String
            ATs(0, 0) = "SB" : ATs(1, 0) = "A" : ATs(2, 0) = "G"
            ATs(3, 0) = "H"
            ATs(4, 0) = "H" : ATs(5, 0) = "D" : ATs(6, 0) = "W" : ATs(7, 0) = "W" : ATs(8, 0) = "W"
            ATs(0, 1) = "실" : ATs(1, 1) = "면적" : ATs(2, 1) = "둘레" : ATs(3, 1) = "층고" : ATs(4, 1) = "높이" : ATs(5, 1) = "SD"
            ATs(6, 1) = "WD" : ATs(7, 1) = "AW" : ATs(8, 1) = "EST"
            Dim idx As Integer = 1
            ' Segment rows start after the nine fixed rows and are numbered 1, 2, ... with names
            ' L1, L2, matching cQa45's label texts.
            For i As Integer = 9 To 9 + SegmentCount - 1
                ATs(i, 0) = idx.ToString
                ATs(i, 1) = "L" & idx.ToString
                idx += 1
            Next
            For i As Integer = 0 To ColumnCount - 1
                ' SlabValues has exactly one entry per ATs row, so j covers every row, and each
                ' value column receives the same values.
                For j As Integer = 0 To SlabValues.Length - 1
                    ATs(j, i + 2) = SlabValues(j)
                Next
            Next
            Dim rmax As Integer = ATs.GetUpperBound(0)
            Dim cmax As Integer = ATs.GetUpperBound(1)
            Dim ColumnWidth(cmax) As Double
            ColumnWidth(0) = boxwidth
            For i As Integer = 1 To cmax
                ColumnWidth(i) = boxheight
            Next
            '----------------------------------------------------------------------------------
            Dim pt As Point3d = ppr.Value
            Dim startX As Double = pt.X
            Dim startZ As Double = pt.Z
            ' Columns are drawn left to right, and each column restarts at the picked Y and fills
            ' rows downward. Cell (r, c) therefore has its top-left corner at the picked X plus
            ' the widths of earlier columns, and at the picked Y minus r row heights.
            For c As Integer = 0 To cmax
                Dim startY As Double = pt.Y
                For r As Integer = 0 To rmax
                    Dim pline As New Polyline
                    With pline
                        Call .SetDatabaseDefaults()
                        Call .AddVertexAt(0, New Point2d(startX, startY), 0, 0, 0)
                        Call .AddVertexAt(1, New Point2d(startX + ColumnWidth(c), startY), 0, 0, 0)
                        Call .AddVertexAt(2, New Point2d(startX + ColumnWidth(c), startY - textheight), 0, 0, 0)
                        Call .AddVertexAt(3, New Point2d(startX, startY - textheight), 0, 0, 0)
                        .Closed = True
                        .ColorIndex = ColorIndex
                        .Layer = "!임시텍스트"
                    End With
                    Call CurrentSpace.AppendEntity(pline)
                    Call Trans.AddNewlyCreatedDBObject(pline, True)
                    '----------------------------------------------------------------------------------
                    Dim ATText As New DBText()
                    ATText.TextString = ATs(r, c)
                    ATText.Layer = "!임시텍스트"
                    ATText.Height = CDbl(fh)
                    ATText.ColorIndex = gCAD_COLOR_BYLAYER
                    ' The baseline sits one TextWidth in from the left and two font heights below
                    ' the cell top. A text one font height tall then occupies the middle third of
                    ' the three-height row; for a cell top at Y = 1000 and height 50, the baseline
                    ' is at 900.
                    ATText.Position = New Point3d(startX + TextWidth, startY - CDbl(fh) * 2, startZ)
                    Call Common.AutoCad.Version.SetTextStyleId(ATText, SolArialId)
                    Call CurrentSpace.AppendEntity(ATText)
                    Call Trans.AddNewlyCreatedDBObject(ATText, True)
                    '----------------------------------------------------------------------------------
                    startY -= textheight
                Next
                ' startX advances only after a whole column, which is why startY is reset at the
                ' top of the column loop.
                startX += ColumnWidth(c)
            Next
            Trans.Commit()
            Admin.AutoCad.Editor.WriteMessageComplete(Editor, QaCmdText)
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, QaCmdText, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' NOTE: 
    ''' SB(실명칭), A(실면적), G(슬라브둘레,바닥판둘레), 
    ''' H(층고), H(높이), D(SD), W(WD), W(AW), W(EST), 
    ''' 1(벽체(코어)길이), 2(벽체(코어)길이)
    ''' </summary>
    ''' <param name="Slab"></param>
    ''' <param name="DecPoint"></param>
    Private Function GetSlabValues(ByVal Slab As cPolyline, ByVal DecPoint As Integer) As String()
        Dim SegmentLengthAry As Decimal() = Slab.GetSegmentPerLengthArray(DecPoint)
        ' SegmentCount here is the last index, not the count. ary therefore gets 9 entries plus
        ' one per segment, matching the rows of ATs in Run, and the loop below includes every
        ' segment.
        Dim SegmentCount As Integer = SegmentLengthAry.Length - 1
        Dim ary(9 + SegmentCount) As String
        ary(0) = "마감명" ' SB(실명칭), 
        ' Area and perimeter are divided by the drawing unit factors and rounded to DecPoint
        ' places away from zero. With DecPoint 0, for example, 2.5 becomes 3.
        ary(1) = Math.Round(Slab.BasePolyline.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        ary(2) = Math.Round(Slab.BasePolyline.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        ' Rows 3 to 8 receive "0" in every value column.
        For i As Integer = 3 To 8
            ary(i) = "0"
        Next
        Dim idx As Integer = 9
        For i As Integer = 0 To SegmentCount
            ary(idx) = SegmentLengthAry(i)
            idx += 1
        Next
        Return ary
    End Function
    ''' <summary>
    ''' 화면에서 슬라브 선택하기
    ''' </summary>
    ''' <param name="Editor"></param>
    Private Function GetSlabAtScreen(ByRef Editor As Editor) As SelectionSet
        ' Uses the same slab criteria as cQa45: lightweight polylines on the fixed slab layer
        ' within the area from GetCADScreenSize. It returns Nothing when none are found, which
        ' makes Run stop.
        Dim filList(3) As TypedValue
        filList.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        filList.SetValue(New TypedValue(DxfCode.LayerName, "-0004"), 1)
        filList.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
        filList.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)
        Dim SelFil As New SelectionFilter(filList)
        Dim UserArea As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim Res As PromptSelectionResult = Editor.SelectCrossingWindow(UserArea.MinPoint, UserArea.MaxPoint, SelFil)
        If Res.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf Res.Value.Count = 0 Then
            Return Nothing
        Else
            Return Res.Value
        End If
    End Function
    Private Function GetSymbolTextUserSelection(ByRef Editor As Editor) As SelectionSet
        ' Selects texts on a fixed symbol layer with no height condition. It returns Nothing on
        ' cancel or an empty pick.
        Dim filList(3) As TypedValue
        filList.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        filList.SetValue(New TypedValue(DxfCode.LayerName, "!솔부호"), 1)
        filList.SetValue(New TypedValue(DxfCode.Start, "Text"), 2)
        filList.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)
        Dim Opts As New PromptSelectionOptions
        Opts.MessageForAdding = ControlChars.Lf & "'!솔부호' 레이어 선택: "
        Dim SelFil As New SelectionFilter(filList)
        Dim Res As PromptSelectionResult = Editor.GetSelection(Opts, SelFil)
        If Res.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf Res.Value.Count = 0 Then
            Return Nothing
        Else
            Return Res.Value
        End If
    End Function
End Class
End Namespace
