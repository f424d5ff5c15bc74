' Replaces the string of each user-picked symbol text with the string of the nearest temporary
' text within a configured distance. Run takes the symbol texts from the user and the temporary
' texts from a crossing window over the current screen, and copies the temporary texts into
' _TempText snapshots. It then asks GetOffSetInnerText for each symbol's nearest match and writes
' that string back. Symbols with nothing in range keep their string, and all changes are saved in
' one commit.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Namespace RalriLia
Public Class cQa23
    Inherits MelteLorCommand
    ''' <summary>
    ''' Keeps a copy of a text's position and string so the distance search needs no further
    ''' database reads.
    ''' </summary>
    Private Class _TempText
        Public Position As Point3d
        Public TextString As String
        Public Sub New(ByRef DBText As DBText)
            Position = DBText.Position
            TextString = DBText.TextString
        End Sub
    End Class

    Dim _Entry_FontHeight As Double
    Dim _SymbolChange_Offset As Double

    Public Sub New()
        ' The symbol height comes from an extension-dictionary file value, defaults to 200 when
        ' empty, and is converted implicitly. Symbol texts must match this height exactly for the
        ' filter to select them.
        Dim strValue As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If strValue.Length = 0 Then
            strValue = 200
        End If
        _Entry_FontHeight = strValue
        Dim strOffset As String = GetSetting("SOLNETAPI", "Config", "SymbolChange_Offset", 1000)
        If strOffset.Length = 0 Then
            strOffset = 1000
        End If
        ' Val reads a leading number and gives 0 for non-numeric text. With an offset of 0, only a
        ' temporary text at exactly the symbol's position can match.
        _SymbolChange_Offset = Val(strOffset)
    End Sub

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Try
            '기준선택
            Dim SSSymbol As SelectionSet = GetSelection_SymbolText_ByUser(Editor)
            If SSSymbol Is Nothing Then Exit Sub
            ' Temporary texts are gathered only from the area shown on screen, without prompting,
            ' so ones outside the current view are never candidates.
            Dim SSTempText As SelectionSet = GetSelection_TempText_ByScreen(Editor)
            If SSTempText Is Nothing Then Exit Sub
            '임시문자 목록
            Dim TempTextList As New List(Of _TempText)
            For Each SO As SelectedObject In SSTempText
                Dim TempText = CType(Trans.GetObject(SO.ObjectId, OpenMode.ForRead), DBText)
                TempTextList.Add(New _TempText(TempText))
            Next
            '처리
            Dim nCount As Integer
            For Each SO As SelectedObject In SSSymbol
                Dim SymbolText = CType(Trans.GetObject(SO.ObjectId, OpenMode.ForRead), DBText)
                Dim InnerText As String = GetOffSetInnerText(TempTextList, SymbolText.Position)
                ' An empty result means no temporary text was in range, or the nearest one has an
                ' empty string; either way the symbol is left alone.
                If InnerText.Length = 0 Then Continue For
                ' Symbols are opened for read and upgraded only when a change is actually made.
                SymbolText.UpgradeOpen()
                SymbolText.TextString = InnerText
                nCount += 1
            Next
            Trans.Commit()
            Editor.WriteMessage(vbLf & CommandText & " 완료! (" & nCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Scans the list and returns the closest temporary text whose distance from Point is within
    ''' _SymbolChange_Offset, inclusive. Ties keep the earlier entry, because only a strictly
    ''' shorter distance replaces it. Example with offset 1000: candidates at 1200, 800 and 300
    ''' yield the one at 300. If every candidate exceeds 1000, the result is an empty string.
    ''' </summary>
    Private Function GetOffSetInnerText(ByRef TempTextList As List(Of _TempText), ByVal Point As Point3d) As String
        Dim index As Integer = -1
        Dim TempLength As Double
        For i = 0 To TempTextList.Count - 1
            Dim temp = TempTextList(i)
            Dim length = Common.AutoCad.Geometry.GetLineLength2d(Point, temp.Position)
            If length > _SymbolChange_Offset Then Continue For

            If index = -1 Then
                index = i
                TempLength = length
                Continue For
            End If
            If TempLength > length Then
                index = i
                TempLength = length
            End If
        Next
        If index = -1 Then
            Return ""
        Else
            Return TempTextList(index).TextString
        End If
    End Function
    '부호선택
    Private Function GetSelection_SymbolText_ByUser(ByRef Editor As Editor) As SelectionSet
        ' Requiring the TEXT type and an exact height equal to _Entry_FontHeight limits what the
        ' user's pick can include.
        Dim SPV() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!솔부호"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.TextHeight, _Entry_FontHeight),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SPOPT As New PromptSelectionOptions
        SPOPT.MessageForAdding = vbLf & "부호 선택(레이어:!솔부호,문자높이:" & _Entry_FontHeight & "): "
        Dim SOSF As New SelectionFilter(SPV)
        Dim PSR As PromptSelectionResult = Editor.GetSelection(SPOPT, SOSF)
        If PSR.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PSR.Value.Count = 0 Then
            Return Nothing
        Else
            Return PSR.Value
        End If
    End Function
    '화면상 임시문자
    Private Function GetSelection_TempText_ByScreen(ByRef Editor As Editor) As SelectionSet
        Dim SPV() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!임시텍스트"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SOSF As New SelectionFilter(SPV)
        Dim box = Common.AutoCad.Util.GetCADScreenSize(Editor)
        ' The crossing window takes texts lying fully or partly inside the box returned by the
        ' screen-size helper.
        Dim PSR As PromptSelectionResult = Editor.SelectCrossingWindow(box.MinPoint, box.MaxPoint, SOSF)
        If PSR.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PSR.Value.Count = 0 Then
            Return Nothing
        Else
            Return PSR.Value
        End If
    End Function

End Class
End Namespace
