' Finds text and box entities in the drawing, pairs each text with the rectangle that encloses it,
' and sets up the header of the Excel sheet for the results. The screen-selection functions return
' raw selection sets, filtered by layer, entity type and color or text height. Each box polyline
' becomes a _SolBox and each text becomes a _NordaToText. GetSolBox and GetNordaToTextList then
' remove what they match from shared lists, so each box and each text is paired at most once.
' Every selection function returns Nothing on cancel or on an empty result, so callers must check
' for it.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Microsoft.Office.Interop.Access
Imports cytalia.RalriLia._CMD_
Imports cytalia.RalriLia.Common
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem
#Region "사용하지 않는 사용자 지정 구조 개체"
    Private Structure _CODEANDPROPSTRU
        Dim ListKey As Integer
        Dim Code As String
        Dim Prop As Char
    End Structure

    Private Structure _CodeRange
        Dim StartCode As String
        Dim EndCode As String
    End Structure
#End Region

#Region "엑셀 출력 구조"
    Public Enum ExcelOption
        Part = 0
        ClassName = 1
        SymbolColor = 2
    End Enum

    Private Structure _REC_STRU
        Dim Code As String
        Dim Name As String
        Dim Size As String
        Dim Unit As String
        Dim SanQty As Decimal
        Dim ItemPremium As Decimal
        Dim Price1 As Decimal
        Dim Price2 As Decimal
        Dim Price3 As Decimal
        Dim Prop As Char
        Dim FigureChange As Decimal
    End Structure

    Private Structure _PART_STRU
        Dim Part As String
        Dim RecordCode As List(Of String)
        Dim Record As List(Of _REC_STRU)
    End Structure
#End Region

#Region "솔박스 구조"
    ''' <summary>
    ''' Keeps the extents of one box polyline, plus a small square around its upper-left corner that
    ''' GetSolBox uses for point matching.
    ''' </summary>
    Private Class _SolBox
        ''' <summary>
        ''' 삽입 점
        ''' </summary>
        Public InsertPoint As Point3d

        ''' <summary>
        ''' 최소 점
        ''' </summary>
        Public MinPoint As Point3d

        ''' <summary>
        ''' 최대 점
        ''' </summary>
        Public MaxPoint As Point3d

        ''' <summary>
        ''' 최소 삽입 점
        ''' </summary>
        Public InsertMinPoint As Point3d

        ''' <summary>
        ''' 최대 삽입 점
        ''' </summary>
        Public InsertMaxPoint As Point3d

        Public Sub New(ByRef Polyline As Polyline)
            With Polyline
                MinPoint = .GeometricExtents.MinPoint
                MaxPoint = .GeometricExtents.MaxPoint
                InsertPoint = New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
                InsertMinPoint = New Point3d(InsertPoint.X - 0.0001, InsertPoint.Y - 0.0001, InsertPoint.Z)
                InsertMaxPoint = New Point3d(InsertPoint.X + 0.0001, InsertPoint.Y + 0.0001, InsertPoint.Z)
            End With
        End Sub


    End Class
#End Region

#Region "솔공간 문자 구조"
    ''' <summary>
    ''' Copies the string, color index and position of a DBText into plain fields, so matching and
    ''' output work on these values rather than on the entity.
    ''' </summary>
    Private Class _NordaToText
        Public TextString As String
        Public ColorIndex As Integer
        Public SymbolColorText As String
        Public Position As Point3d

        Public Sub New(ByRef DBText As DBText, SymbolColorText As String)
            With DBText
                Me.TextString = .TextString
                Me.ColorIndex = .ColorIndex
                Me.Position = .Position
                Me.SymbolColorText = SymbolColorText
            End With
        End Sub
    End Class
#End Region

#Region "변수"
    ''' <summary>
    ''' Exact text height used by the selection filter in GetNordaToTextAndColorE1Text.
    ''' </summary>
    Private _ColorText_TextHeight As Double

    Public Sub New()
        Dim sValue As String = ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT")
        ' If the stored value is empty, the integer 200 is converted to the string "200". Val then
        ' reads the leading number, so non-numeric text yields 0.
        If sValue.Length = 0 Then sValue = 200
        _ColorText_TextHeight = Val(sValue)
    End Sub
#End Region

    ''' <summary>
    ''' Builds a two-row header on a late-bound Excel worksheet. Single columns A–L and U are merged
    ''' down both rows. The cost groups M–T each span two columns, with unit price and amount in row
    ''' 2.
    ''' </summary>
    Private Sub psExcelSanHeader(ByRef sWS As Object)

        With sWS
            .Range("A1").Value = "부호"
            .Range("B1").Value = "부위"
            .Range("C1").Value = "수식 레이어"
            .Range("D1").Value = "수식"
            .Range("E1").Value = "수식 값"
            .Range("F1").Value = "자재코드"
            .Range("G1").Value = "명칭"
            .Range("H1").Value = "규격"
            .Range("I1").Value = "단위"
            .Range("J1").Value = "산출수량"
            .Range("K1").Value = "재료할증"
            .Range("L1").Value = "수량"
            .Range("M1").Value = "재료비"
            .Range("O1").Value = "노무비"
            .Range("Q1").Value = "경비"
            .Range("S1").Value = "합계"
            .Range("U1").Value = "부위|코드"

            .Range("M2").Value = "단가"
            .Range("N2").Value = "금액"
            .Range("O2").Value = "단가"
            .Range("P2").Value = "금액"
            .Range("Q2").Value = "단가"
            .Range("R2").Value = "금액"
            .Range("S2").Value = "단가"
            .Range("T2").Value = "금액"

            .Range("A1:A2").Merge()
            .Range("B1:B2").Merge()
            .Range("C1:C2").Merge()
            .Range("D1:D2").Merge()
            .Range("E1:E2").Merge()
            .Range("F1:F2").Merge()
            .Range("G1:G2").Merge()
            .Range("H1:H2").Merge()
            .Range("I1:I2").Merge()
            .Range("J1:J2").Merge()
            .Range("K1:K2").Merge()
            .Range("L1:L2").Merge()
            .Range("M1:N1").Merge()
            .Range("O1:P1").Merge()
            .Range("Q1:R1").Merge()
            .Range("S1:T1").Merge()
            .Range("U1:U2").Merge()
        End With

    End Sub

    ''' <summary>
    ''' The index name depends on _IsOldDB. The DAO Index property applies to table-type recordsets
    ''' and chooses the index that a later Seek uses, so this must run before seeking.
    ''' </summary>
    Private Sub psSetIndex3(ByRef RS As Dao.Recordset)

        If _IsOldDB = True Then
            RS.Index = "SoltevikIndex3"
        Else
            RS.Index = "sIndex3"
        End If

    End Sub

    ''' <summary>
    ''' 화면의 솔공간 문자 찾기
    ''' </summary>
    Private Function GetNordatoTextAtScreen(ByRef Editor As Editor) As SelectionSet

        ' DxfCode.Start "Text" matches only single-line TEXT entities, not MTEXT, on layer
        ' -Sol-BIM.
        Dim filList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-Sol-BIM"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim filter As SelectionFilter = New SelectionFilter(filList)

        ' The crossing window covers the visible screen area, so text that lies only partly on
        ' screen is included too.
        Dim Area As SolAreaBox = Util.GetCADScreenSize(Editor)
        Dim pStrRes As PromptSelectionResult = Editor.SelectCrossingWindow(Area.MinPoint, Area.MaxPoint, filter)

        If pStrRes.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        If pStrRes.Value.Count = 0 Then
            Return Nothing
        End If

        Return pStrRes.Value

    End Function

    ''' <summary>
    ''' 화면의 솔박스 찾기
    ''' </summary>
    Private Function GetSolBoxAtScreen(ByRef Editor As Editor) As SelectionSet

        ' Group code 62 is the entity color number. Only polylines whose color is set explicitly
        ' to 190 match; a color of ByLayer does not.
        Dim filList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!솔박스"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(62, 190),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim filter As SelectionFilter = New SelectionFilter(filList)

        Dim Area As SolAreaBox = Util.GetCADScreenSize(Editor)
        Dim pStrRes As PromptSelectionResult = Editor.SelectCrossingWindow(Area.MinPoint, Area.MaxPoint, filter)

        If pStrRes.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        If pStrRes.Value.Count = 0 Then
            Return Nothing
        End If

        Return pStrRes.Value

    End Function

    ''' <summary>
    ''' Returns the first box whose upper-left tolerance square contains FindPoint, and removes it
    ''' from the list so later searches cannot return it again. Return follows the Remove at once,
    ''' so the loop never moves on after the list has changed.
    ''' </summary>
    Private Function GetSolBox(ByRef SolBoxs As List(Of _SolBox), FindPoint As Point3d) As _SolBox

        For Each SolBox As _SolBox In SolBoxs
            If gfIsContainBoxPoint_Round(SolBox.InsertMinPoint, SolBox.InsertMaxPoint, FindPoint) = True Then
                SolBoxs.Remove(SolBox)
                Return SolBox
            End If
        Next

        Return Nothing

    End Function

    Private Function GetNordaToTextList(ByRef NordaToTexts As List(Of _NordaToText), ByRef SolBox As _SolBox, SymbolColorText As String) As List(Of _NordaToText)

        Dim NordaToTextList As New List(Of _NordaToText)

        ' Runs backwards so that removing an item does not shift the items still to be visited. As
        ' a result, matches appear in reverse list order.
        For i As Integer = NordaToTexts.Count - 1 To 0 Step -1

            Dim NordaToText As _NordaToText = NordaToTexts.Item(i)

            ' This is set on every text visited, whether or not it lies in the box.
            NordaToText.SymbolColorText = SymbolColorText

            If gfIsContainBoxPoint_Round(SolBox.MinPoint, SolBox.MaxPoint, NordaToText.Position) = True Then
                NordaToTextList.Add(NordaToText)
                ' _NordaToText is a class, so Remove finds this same instance by reference.
                NordaToTexts.Remove(NordaToText)
            End If

        Next

        ' Returns Nothing instead of an empty list, so a caller can test for a box with no text.
        If NordaToTextList.Count = 0 Then
            Return Nothing
        End If

        Return NordaToTextList

    End Function

    ''' <summary>
    ''' 모델스페이스 선택 문자 체크
    ''' </summary>
    Public Function GetNordaToTextAndColorE1Text(ByRef Editor As Editor) As SelectionSet

        ' A text matches if it is any text on "!솔부호", or a text on "-Sol-E1" whose height exactly
        ' equals _ColorText_TextHeight, which the constructor reads from BLOCKANDLINE_TEXTHEIGHT.
        Dim filList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<or"),
                New TypedValue(DxfCode.Operator, "<and"),
                    New TypedValue(DxfCode.LayerName, "!솔부호"),
                    New TypedValue(DxfCode.Start, "Text"),
                New TypedValue(DxfCode.Operator, "and>"),
                New TypedValue(DxfCode.Operator, "<and"),
                    New TypedValue(DxfCode.LayerName, "-Sol-E1"),
                    New TypedValue(DxfCode.TextHeight, _ColorText_TextHeight),
                    New TypedValue(DxfCode.Start, "Text"),
                New TypedValue(DxfCode.Operator, "and>"),
            New TypedValue(DxfCode.Operator, "or>")
        }

        ' The prompt shows the required text height, so the user knows which -Sol-E1 texts the
        ' filter will accept.
        Dim prSSOpts As New PromptSelectionOptions() With
        {
            .MessageForAdding = vbLf & "!솔부호, -Sol-E1(크기 " & _ColorText_TextHeight.ToString() & ") 문자 선택"
        }

        Dim filter As SelectionFilter = New SelectionFilter(filList)
        ' Asks the user to select objects interactively; entities that fail the filter are dropped
        ' silently.
        Dim pStrRes As PromptSelectionResult = Editor.GetSelection(prSSOpts, filter)

        If pStrRes.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        If pStrRes.Value.Count = 0 Then
            Return Nothing
        End If

        Return pStrRes.Value

    End Function

End Class
End Namespace
