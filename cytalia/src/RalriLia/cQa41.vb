' Turns selected text entities into entries of a new grouping in an Access database opened through
' DAO. Run gets the text from pfGetText and opens the file. It adds a uniquely named row to 분류,
' then a 목록 row that points to it by key, then one 사전 row per text that points to that 목록 row.
' Each entry's fields come from the dash-separated parts of the text's layer name plus the text
' itself. The AutoCAD transaction is only read from, and it is disposed with every recordset and
' the database in the Finally block.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa41 : Inherits MelteLorCommand
    ''' <summary>
    ''' Stored as the 색상 value for entries whose text color is ByLayer, in place of a color index.
    ''' </summary>
    Const _ENTRY_COLOR = 255

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' The command title is looked up by this class's type name and is used in messages and
        ' dialog captions.
        Dim sCmdName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, $"{sCmdName}")

        Dim DBSan As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim RsFind As Recordset = Nothing
        Dim RsBook As Recordset = Nothing
        Dim RsSan As Recordset = Nothing

        ' Started before the selection so GetObject can read the picked text; it is never
        ' committed.
        Dim Tr As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Dim setText As SelectionSet = Nothing
        Dim sAddCount As Integer

        Try
            ' Nothing covers both a cancelled prompt and an empty selection; Exit Sub here still
            ' runs the Finally block.
            setText = pfGetText(Editor, "-???????????-*") : If setText Is Nothing Then Exit Sub

            Dim sSanDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetSanDicFile()

            Try
                ' The file must be upgraded successfully before it is opened; a failed upgrade
                ' ends the command with no message.
                If Not Sol.SolDatabase.gfUpgradeSanEntryDicDB(sSanDicFile) Then Exit Sub

                DBSan = Common.Database.MDB.DaoDBEngine.OpenDatabase(sSanDicFile)

                RsFind = DBSan.OpenRecordset("분류")
                RsBook = DBSan.OpenRecordset("목록")
                RsSan = DBSan.OpenRecordset("사전")
            Catch ex As Exception
                MessageBox.Show(ex.Message, sCmdName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            '  분류 존재 여부
            RsFind.Index = "명칭"
            Dim NameSuffix = ""
            Dim index = 0
            Dim title As String

            ' Seek needs the 명칭 index set above. The loop tries "새 분류", then "새 분류 1", "새 분류 2"
            ' and so on until nothing matches; with the first two taken, the title becomes "새 분류
            ' 2".
            Do
                title = "새 분류" & NameSuffix

                RsFind.Seek("=", title)
                If RsFind.NoMatch = True Then
                    Exit Do
                End If

                index = index + 1
                NameSuffix = " " & index.ToString
            Loop

            Dim RsCnt = DBSan.OpenRecordset("Select Count(*) From 분류")
            ' The new grouping goes after all existing ones: with 3 rows in 분류, the display order
            ' becomes 4.
            Dim nOrder% = CInt(RsCnt.Fields(0).Value + 1)

            RsCnt.Close()

            Dim bKey As Integer

            Try
                RsFind.AddNew()
                ' The key is read from the pending new row before Update, and it later links the
                ' 목록 row to this one.
                bKey = CInt(RsFind.Fields("키").Value)
                RsFind.Fields("명칭").Value = title
                RsFind.Fields("화면순서").Value = nOrder
                RsFind.Update(, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message, sCmdName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            '  목록 존재 여부
            RsBook.Index = "명칭"
            NameSuffix = ""
            index = 0

            ' Same free-name search as for 분류, run on the 목록 table.
            Do
                title = "새 목록" & NameSuffix

                RsBook.Seek("=", title)
                If RsBook.NoMatch = True Then
                    Exit Do
                End If

                index = index + 1
                NameSuffix = " " & index.ToString
            Loop

            ' Only 목록 rows under the new 분류 key are counted, so display order is numbered within
            ' that grouping.
            RsCnt = DBSan.OpenRecordset("Select Count(*) From 목록 Where 분류키=" & bKey)
            nOrder = CInt(RsCnt.Fields(0).Value + 1)

            RsCnt.Close()

            Dim lKey As Integer

            Try
                RsBook.AddNew()

                RsBook.Fields("분류키").Value = bKey
                lKey = CInt(RsBook.Fields("키").Value)
                RsBook.Fields("명칭").Value = title
                RsBook.Fields("화면순서").Value = nOrder
                RsBook.Update(, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message, sCmdName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Dim uAttrProperty$ = "4"

            Dim nIndex%

            nIndex = 1
            ' Walks the selection from last to first; nIndex still numbers the inserted rows 1, 2,
            ' 3 in that walking order.
            For i = setText.Count - 1 To 0 Step -1
                Dim oObject As DBText = Tr.GetObject(setText(i).ObjectId, OpenMode.ForRead)
                ' A layer such as "-A-B-C-D" splits into an empty first part, then code, name,
                ' spec and unit. Fewer than five parts means the text is skipped without a
                ' message.
                Dim cInfo() As String = oObject.Layer.Split("-")
                If cInfo.Length < 5 Then Continue For

                Dim uSanCode$ = cInfo(1)
                Dim uFullName$ = cInfo(2)
                Dim uSpec$ = cInfo(3)
                Dim uUnit$ = cInfo(4)

                ' The entry name is the text content, trimmed and upper-cased.
                Dim uEntryName$ = oObject.TextString.Trim.ToUpper

                Try
                    RsSan.AddNew()
                    RsSan.Fields("목록키").Value = lKey
                    RsSan.Fields("자재코드").Value = uSanCode
                    RsSan.Fields("명칭").Value = uFullName
                    RsSan.Fields("규격").Value = uSpec
                    RsSan.Fields("단위").Value = uUnit
                    RsSan.Fields("요소").Value = uEntryName
                    If oObject.Color.IsByLayer Then
                        RsSan.Fields("색상").Value = _ENTRY_COLOR
                    Else
                        RsSan.Fields("색상").Value = oObject.Color.ColorIndex
                    End If
                    RsSan.Fields("산식").Value = ""
                    RsSan.Fields("속성").Value = uAttrProperty
                    RsSan.Fields("화면순서").Value = nIndex
                    RsSan.Update(, False)

                    ' Both counters advance only after a successful Update. A failed row therefore
                    ' leaves no gap in 화면순서 and is not counted, and its error is swallowed.
                    nIndex = nIndex + 1
                    sAddCount = sAddCount + 1
                Catch ex As Exception
                End Try
            Next

            Editor.WriteMessage($"{vbLf}{sCmdName} 완료! ({sAddCount} 개)")

        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, sCmdName, ex)
        Finally
            ' Disposing without Commit just ends the read-only transaction. Recordsets are closed
            ' before the database they came from.
            Tr.Dispose()

            If Not RsSan Is Nothing Then
                RsSan.Close() : RsSan = Nothing
            End If

            If Not RsBook Is Nothing Then
                RsBook.Close() : RsBook = Nothing
            End If

            If Not RsFind Is Nothing Then
                RsFind.Close() : RsFind = Nothing
            End If

            If Not DBSan Is Nothing Then
                DBSan.Close() : DBSan = Nothing
            End If
        End Try
    End Sub

    ' 요소 선택
    Private Function pfGetText(ByRef Editor As Editor, sLayerName As String) As SelectionSet
        ' The filter requires both the layer-name wildcard and the TEXT entity type; in the
        ' pattern each ? matches one character and * matches any rest.
        Dim typeVal(3) As TypedValue

        typeVal.SetValue(New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"), 0)
        typeVal.SetValue(New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, sLayerName), 1)
        typeVal.SetValue(New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"), 2)
        typeVal.SetValue(New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"), 3)

        Dim FilterList As New SelectionFilter(typeVal)
        Dim PromptResult As PromptSelectionResult = Editor.GetSelection(FilterList)

        ' A cancelled or failed prompt and an empty selection both give Nothing, so the caller
        ' needs a single check.
        If PromptResult.Status <> PromptStatus.OK Then
            Return Nothing
        Else
            If PromptResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PromptResult.Value
            End If
        End If
    End Function
End Class
End Namespace
