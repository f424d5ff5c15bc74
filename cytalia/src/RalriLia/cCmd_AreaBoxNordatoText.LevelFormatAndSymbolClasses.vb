' Formats an Excel worksheet with a two-row quantity and cost header, and defines helper classes
' that hold data read from drawing text and polylines. _SymbolBox keeps a polyline's extents and
' its upper-left corner. _SymbolText records one text's string, color, truncated position and a
' small window around that position. It also collects _NordaToText entries, each parsed from text
' shaped like "<kind> code [formula]". _SymbolText_Sorter orders symbol texts by box text, then
' text, then X and Y position.
Imports Microsoft.Office.Interop.Excel
Imports cytalia.Admin.AutoCad

Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText

    ''' <summary>
    ''' Page setup comes first and depends on _ExcelOption. Construct mode puts the project name,
    ''' floor and company in the left header, center header and right footer, while other modes use
    ''' the sheet name as the center header. The "&amp;9" and "&amp;12" codes are Excel font-size
    ''' codes, and vbLf moves the text down one line.
    ''' </summary>
    Private Sub ExcelDefaultSet_Complex_Level(ByRef sWS As Object)
        Dim sPageSetup As Object = sWS.PageSetup
        If _ExcelOption = ExcelOption.Construct Then
            sPageSetup.LeftHeader = "&9" & vbLf & " " & _Construct_ProjectName
            sPageSetup.CenterHeader = "&""돋움,굵게""&12 " & _Construct_Floor
            sPageSetup.RightFooter = "&9" & vbLf & vbLf & _Construct_Company
        Else
            sPageSetup.CenterHeader = "&""돋움,굵게""&12 " & sWS.Name
        End If
        sPageSetup = Nothing

        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = XlVAlign.xlVAlignCenter

            ' Columns A through G each span both header rows through the merges. Columns H through
            ' O form four merged two-column groups, and row 2 splits each group into unit price
            ' and amount.
            .Range("A1").Value = "자재코드"
            .Range("B1").Value = "명칭"
            .Range("C1").Value = "규격"
            .Range("D1").Value = "단위"
            .Range("E1").Value = "산출수량"
            .Range("F1").Value = "재료할증"
            .Range("G1").Value = "수량"
            .Range("A1:A2").Merge()
            .Range("B1:B2").Merge()
            .Range("C1:C2").Merge()
            .Range("D1:D2").Merge()
            .Range("E1:E2").Merge()
            .Range("F1:F2").Merge()
            .Range("G1:G2").Merge()

            .Range("H1").Value = "재료비"
            .Range("J1").Value = "노무비"
            .Range("L1").Value = "경비"
            .Range("N1").Value = "합계"

            .Range("H1:I1").Merge()
            .Range("J1:K1").Merge()
            .Range("L1:M1").Merge()
            .Range("N1:O1").Merge()

            .Range("H2").Value = "단가"
            .Range("I2").Value = "금액"
            .Range("J2").Value = "단가"
            .Range("K2").Value = "금액"
            .Range("L2").Value = "단가"
            .Range("M2").Value = "금액"
            .Range("N2").Value = "단가"
            .Range("O2").Value = "금액"

            .Columns("A:A").ColumnWidth = 10
            .Columns("B:B").ColumnWidth = 25
            .Columns("C:C").ColumnWidth = 25
            .Columns("D:D").ColumnWidth = 4
            .Columns("E:O").ColumnWidth = 12

            ' In Construct mode the cost columns H:O are hidden, so only the quantity columns A:G
            ' stay visible.
            If _ExcelOption = ExcelOption.Construct Then
                .Cells.Columns("H:O").EntireColumn.Hidden = True
            End If

            ' DisplayZeros belongs to a window, not a sheet. Activating the sheet first makes the
            ' application's active window show this sheet, so the zero-hiding applies here.
            .Activate()
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            .Range("A1:O2").VerticalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:O2").HorizontalAlignment = XlHAlign.xlHAlignCenter

            ' The "@" text format stores codes, names, specifications and units as typed, so a
            ' value such as a leading-zero code is not turned into a number. The cost columns take
            ' the format returned by gfExcelRoundFormat(0).
            .Range("A:D").NumberFormatLocal = "@"
            .Range("H:O").NumberFormatLocal = gfExcelRoundFormat(0)

            ' Thin automatic-color borders are drawn only around and inside the header block
            ' A1:O2. Data rows below it get no borders from this method.
            With .Range("A1:O2")
                With .Borders(XlBordersIndex.xlEdgeTop)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeLeft)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeRight)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeBottom)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(XlBordersIndex.xlInsideVertical)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
                With .Borders(XlBordersIndex.xlInsideHorizontal)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = XlColorIndex.xlColorIndexAutomatic
                End With
            End With
        End With
    End Sub

    ''' <summary>
    ''' Holds a polyline's bounding box. CheckPosition is the corner with minimum X and maximum Y,
    ''' so extents (10,20)-(50,80) give a check point of (10,80).
    ''' </summary>
    Private Class _SymbolBox
        Public MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MaxPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public CheckPosition As Autodesk.AutoCAD.Geometry.Point3d

        ''' <summary>
        ''' [Sub New]
        ''' </summary>
        Public Sub New(ByRef Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            MinPoint = Polyline.GeometricExtents.MinPoint
            MaxPoint = Polyline.GeometricExtents.MaxPoint

            CheckPosition = New Autodesk.AutoCAD.Geometry.Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
        End Sub
    End Class

    ''' <summary>
    ''' Holds one entry parsed from a drawing text. It has the symbol and part name split out of the
    ''' kind, plus the entry code and the formula.
    ''' </summary>
    Private Class _NordaToText
        Public SymbolText As String         'Symbol 및 부재명
        Public PartText As String           '부재명
        Public EntryCode As String
        Public Formula As String
        Public SanQty As Decimal                   '산출수량

        ''' <summary>
        ''' [Sub New]
        ''' </summary>
        Public Sub New(ByRef DBText As Autodesk.AutoCAD.DatabaseServices.DBText)
            Dim sText As String = DBText.TextString

            Dim sTexts() As String = GetFormulaTextParse(sText)
            ' When parsing fails, SymbolText is set to empty and the other fields stay Nothing.
            ' Callers test SymbolText.Length to skip such texts.
            If sTexts Is Nothing Then
                SymbolText = ""
                Exit Sub
            End If

            ' The kind is split on the shared delimiter. The first piece becomes SymbolText and
            ' the second becomes PartText, and any further pieces are dropped. With no delimiter
            ' present, PartText is empty.
            Dim asKinds() As String = sTexts(0).Split({Sol.SolGlobal.gSanKindNameDelimiter}, StringSplitOptions.None)
            SymbolText = asKinds(0)
            PartText = If(asKinds.Length > 1, asKinds(1), "")

            EntryCode = sTexts(1)
            Formula = sTexts(2)
        End Sub

        ''' <summary>
        ''' [Method] GetFormulaTextParse
        ''' </summary>
        Private Function GetFormulaTextParse(sText As String) As String()
            ' Returns {kind, code, formula}, each trimmed and uppercased, or Nothing. For "<col>
            ' c12 [2*3]" the positions are "<"=0, ">"=4, "["=10 and "]"=14, which gives
            ' {"COL","C12","2*3"}. The code between ">" and "[" may be empty, but the kind and
            ' formula may not.
            Dim nPos1 As Integer = sText.IndexOf("<")
            If nPos1 = -1 Then Return Nothing

            Dim nPos2 As Integer = sText.IndexOf(">", nPos1)
            If nPos2 = -1 Then Return Nothing

            Dim sKind As String = sText.Substring(nPos1 + 1, nPos2 - nPos1 - 1).Trim.ToUpper
            If sKind.Length = 0 Then Return Nothing

            ' The "[" search starts at ">" and the "]" search at "[", so brackets inside the kind
            ' are not picked up.
            nPos1 = sText.IndexOf("[", nPos2)
            If nPos1 = -1 Then Return Nothing

            Dim nPos3 As Integer = sText.IndexOf("]", nPos1)
            If nPos3 = -1 Then Return Nothing

            Dim sCode As String = sText.Substring(nPos2 + 1, nPos1 - nPos2 - 1).Trim.ToUpper
            Dim sFormula As String = sText.Substring(nPos1 + 1, nPos3 - nPos1 - 1).Trim.ToUpper
            If sFormula.Length = 0 Then Return Nothing

            Return {sKind, sCode, sFormula}
        End Function
    End Class

    ''' <summary>
    ''' Gathers one symbol text from the drawing with its position data. The box text is set later
    ''' through SetBoxText, and the parsed entries are added through Add.
    ''' </summary>
    Private Class _SymbolText
        Public BoxText As String          '분류
        Public BoxKinds As String()             '문자 분리
        Public BoxKindSans As String()
        Public Text As String
        Public ColorIndex As Integer
        Public Position As Autodesk.AutoCAD.Geometry.Point3d
        Public PosMinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public PosMaxPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public SymbolBox As _SymbolBox
        Public Entry As String
        Public NordaToTextList As List(Of _NordaToText)


        ''' <summary>
        ''' [Sub New]
        ''' </summary>
        Public Sub New(ByRef DBText As Autodesk.AutoCAD.DatabaseServices.DBText,
                       ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                       ExcelOption As ExcelOption)

            Text = DBText.TextString
            ' A text whose color equals gCAD_COLOR_BYLAYER is stored as 255 rather than by its own
            ' index.
            ColorIndex = If(DBText.ColorIndex = gCAD_COLOR_BYLAYER, 255, DBText.ColorIndex)

            ' Entry is read from the extension dictionary only in ComplexPerEntry mode and is
            ' Nothing otherwise.
            If ExcelOption = ExcelOption.ComplexPerEntry Then
                Entry = ExtDict.GetEntityValue_Entry(Trans, DBText).Trim
            End If
            With DBText
                ' Coordinates are truncated toward zero, so 12.7 becomes 12 and -3.4 becomes -3.
                ' PosMinPoint and PosMaxPoint then make a 2-by-2 window in X and Y around that
                ' point, keeping its Z.
                Position =
                    New Autodesk.AutoCAD.Geometry.Point3d(Math.Truncate(.Position.X),
                                                          Math.Truncate(.Position.Y),
                                                          Math.Truncate(.Position.Z))
                PosMinPoint =
                    New Autodesk.AutoCAD.Geometry.Point3d(Position.X - 1.0, Position.Y - 1.0, Position.Z)
                PosMaxPoint =
                    New Autodesk.AutoCAD.Geometry.Point3d(Position.X + 1.0, Position.Y + 1.0, Position.Z)
            End With
            NordaToTextList = New List(Of _NordaToText)
        End Sub

        ''' <summary>
        ''' [Method] Add
        ''' </summary>
        Public Sub Add(ByRef DBText As Autodesk.AutoCAD.DatabaseServices.DBText)
            ' The text is parsed once only to test it, and texts without a parsed kind are not
            ' added. A passing text is parsed again to create the stored entry.
            If (New _NordaToText(DBText)).SymbolText.Length = 0 Then Exit Sub
            NordaToTextList.Add(New _NordaToText(DBText))
        End Sub

        ''' <summary>
        ''' [Method] SetBoxText
        ''' </summary>
        Public Sub SetBoxText(Text As String)
            BoxText = Text
        End Sub
    End Class

    ''' <summary>
    ''' 객체정렬 _SymbolText_Sorter
    ''' </summary>
    Private Class _SymbolText_Sorter
        Implements IComparer(Of _SymbolText)

        Private ObjectCompare As New System.Collections.CaseInsensitiveComparer()
        Public Sub New()

            ObjectCompare = New System.Collections.CaseInsensitiveComparer()
        End Sub

        ''' <summary>
        ''' Sorts by BoxText, then Text, comparing strings without regard to case. Ties are broken
        ''' by the truncated X and then Y position, and texts equal on all four compare as 0.
        ''' </summary>
        Friend Function Compare(ByVal x As _SymbolText,
                                ByVal y As _SymbolText) As Integer _
                                Implements System.Collections.Generic.IComparer(Of _SymbolText).Compare
            Dim nResult = ObjectCompare.Compare(x.BoxText, y.BoxText)
            If nResult = 0 Then nResult = ObjectCompare.Compare(x.Text, y.Text)
            If nResult = 0 Then nResult = ObjectCompare.Compare(x.Position.X, y.Position.X)
            If nResult = 0 Then nResult = ObjectCompare.Compare(x.Position.Y, y.Position.Y)

            Return nResult
        End Function
    End Class

End Class
End Namespace
