Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
    ''' <summary>
    ''' Tallies the selected texts into groups keyed by an extension-dictionary entry value plus the
    ''' text string, then prints one table row per group through cQa134.PrintTable.
    ''' </summary>
    Public Class cQa123 '-- 창호 부호표 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

            ' The selection helper is given "-Sol-WD". A Nothing result ends the command before
            ' any transaction is opened.
            Dim Sels As SelectionSet = mAutoCADSelection.gfGetTextUserSelection(Editor, "-Sol-WD")
            If Sels Is Nothing Then Exit Sub

            ' 창호부호(엔트리)|창호문자 => 개소
            Dim Counts As New SortedDictionary(Of String, Integer)
            ' Sizes gets a value only when a key is first seen, so each text string is parsed
            ' once, however many copies are selected.
            Dim Sizes As New Dictionary(Of String, Admin.[Structure].HoriVert)
            ' This transaction only reads and is never committed; End Using disposes it.
            Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                For Each Sel As SelectedObject In Sels
                    Dim Text As DBText = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                    ' The entry value and the text are joined with "|", so entry "A" with text "B"
                    ' gives the key "A|B". Two texts are counted together only when both parts
                    ' match.
                    Dim Key As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Text) & "|" & Text.TextString
                    If Counts.ContainsKey(Key) Then
                        Counts(Key) += 1
                    Else
                        Counts.Add(Key, 1)
                        Sizes.Add(Key, Admin.AutoCad.Formula.GetHoriVertByWindowText(Text.TextString))
                    End If
                Next
            End Using

            Dim Rows As New List(Of Admin.AutoCad.TextBoxGrid.RowTextData)
            Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"창호부호", "창호문자", "가로", "세로", "개소"}))
            ' Counts is a SortedDictionary, so rows come out in key order, which is the entry
            ' value first and then the text.
            For Each Key As String In Counts.Keys
                ' Items(0) is the entry value and Items(1) is the text string, as built into the
                ' key above.
                Dim Items() As String = Key.Split("|"c)
                Dim Hv As Admin.[Structure].HoriVert = Sizes(Key)
                ' When the parsed size IsNull, the two size columns are left blank but the row is
                ' still written with its count.
                Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({Items(0), Items(1), If(Hv.IsNull, "", CStr(Hv.Hori)), If(Hv.IsNull, "", CStr(Hv.Vert)), CStr(Counts(Key))}))
            Next

            ' PrintTable asks for an insertion point. Cancelling there discards the tally and
            ' writes nothing.
            cQa134.PrintTable(Editor, CmdName, Rows)
        End Sub
    End Class

    Public Class cQa124 '-- 창호 정보 삭제
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

            ' 창호 정보 = '-Sol-WD' 창호 문자
            Dim Sels As SelectionSet = mAutoCADSelection.gfGetTextUserSelection(Editor, "-Sol-WD")
            If Sels Is Nothing Then Exit Sub

            Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    ' All selected ids are erased in one transaction. If Erase throws, Commit is
                    ' skipped and nothing is removed.
                    Common.AutoCad.[Erase].ObjectIds(Editor, Trans, New ObjectIdCollection(Sels.GetObjectIds))
                    Trans.Commit()
                    ' The count shown is the size of the selection, not a count returned by the
                    ' erase call.
                    Editor.WriteMessage(vbLf & CmdName & " 완료! (" & Sels.Count.ToString & " 개)")
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
                End Try
            End Using
        End Sub
    End Class
End Namespace
