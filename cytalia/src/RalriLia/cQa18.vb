' Counts how often each distinct string occurs among user-selected texts on the -Sol-BIM layer. It
' then writes the tally into model space as a two-column table at a picked point. Run collects the
' counts in a dictionary, turns them into a list sorted by string, and passes that list to
' psWriteText, which creates the text entities inside Run's open transaction. Run commits only
' after writing finishes and reports the row total that psWriteText accumulates in _WritedCount.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
Public Class cQa18
    Inherits MelteLorCommand

    Dim _IsExcelOpened As Boolean
    ''' <summary>
    ''' Counts the rows psWriteText writes, one per distinct string. It is never reset, so it keeps
    ''' growing if Run is called again on the same instance.
    ''' </summary>
    Dim _WritedCount As Integer

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
        Dim Database As Database = Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
        Try
            '선택
            Dim SelectionSet As SelectionSet = mAutoCADSelection.gfGetTextUserSelection(Editor, "-Sol-BIM")
            ' Exiting inside Try still runs Finally, which disposes the uncommitted transaction,
            ' so a cancelled selection or point pick leaves the drawing unchanged.
            If SelectionSet Is Nothing Then Exit Sub
            '집계
            Dim OPT As New PromptPointOptions(vbLf & "표 삽입점을 선택하세요!")
            Dim PPR As PromptPointResult = Editor.GetPoint(OPT)
            If PPR.Status <> PromptStatus.OK Then Exit Sub
            Dim TX As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
            Dim finstTextStyle As Boolean = True
            Dim prog = New Common.AutoCad.ProgressMeter()
            prog.Start("'-Sol-BIM' 문자 집계")
            prog.SetLimit(SelectionSet.Count)
            Dim TextStyleId As ObjectId
            For Each SO As SelectedObject In SelectionSet
                prog.MeterProgress()
                ' The cast throws for any selected object that is not a DBText; Catch then reports
                ' the error and nothing is committed.
                Dim textOne = CType(Trans.GetObject(SO.ObjectId, OpenMode.ForRead), DBText)
                ' Only the first text's style is captured, and every text that is written uses it.
                If finstTextStyle Then
                    finstTextStyle = False
                    TextStyleId = Common.AutoCad.Version.GetTextStyleId(textOne)
                End If
                Dim value As String = textOne.TextString
                ' Tally example: texts A, B, A give A=2 and B=1, which later become two rows.
                If TX.ContainsKey(value) Then
                    TX(value) += 1
                Else
                    TX.Add(value, 1)
                End If
            Next
            Dim Datas As List(Of gNordaToTextStru) = New List(Of gNordaToTextStru)()
            For Each item In TX.Keys
                Dim TextStru As gNordaToTextStru
                TextStru.Key = item
                TextStru.Value = TX(item)
                Datas.Add(TextStru)
            Next
            TX.Clear()
            TX = Nothing
            '문자열 정렬
            Datas.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            prog.Stop()
            Dim BlockTable As BlockTable = CType(Trans.GetObject(Database.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim BTR As BlockTableRecord = CType(Trans.GetObject(BlockTable.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
            '문자 입력
            psWriteText(Trans, BTR, Datas, TextStyleId, PPR.Value)
            Datas.Clear()
            Datas = Nothing
            Trans.Commit()
            Editor.WriteMessage(vbLf & CommandText & " 완료! (" & _WritedCount & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub

    Private Sub psWriteText(
        ByRef sTrans As Transaction,
        ByRef sBlockRecord As BlockTableRecord,
        ByRef sSolBimdata As List(Of gNordaToTextStru),
        ByVal sTextStyleId As ObjectId,
        ByVal sPointer As Point3d
        )
        ' Each row drops 200 before and 200 after its texts, so rows sit 400 apart and the first
        ' baseline is 200 below the pick. For a pick at (1000,5000), the first string starts at
        ' (1000,4800), its count ends right-aligned at (500,4800), and the next row sits at
        ' y=4400.
        Dim XVal = sPointer.X
        Dim YVal = sPointer.Y
        Dim XVal2 = sPointer.X - 500

        Dim prog = New Common.AutoCad.ProgressMeter()
        prog.Start("'-Sol-BIM' 집계 문자 쓰기")
        prog.SetLimit(sSolBimdata.Count)
        For i = 0 To sSolBimdata.Count - 1
            prog.MeterProgress()
            _WritedCount += 1
            YVal -= 200
            Dim TextStru = sSolBimdata(i)
            Dim DBText1 As New DBText
            DBText1.Height = 200
            DBText1.Layer = "-Sol-BIM"
            Common.AutoCad.Version.SetTextStyleId(DBText1, sTextStyleId)
            With DBText1
                .TextString = TextStru.Key
                .Position = New Point3d(XVal, YVal, 0)
            End With
            Dim DBText2 As New DBText
            DBText2.Height = 200
            DBText2.Layer = "-Sol-BIM"
            Common.AutoCad.Version.SetTextStyleId(DBText2, sTextStyleId)
            With DBText2
                ' The integer count is converted to text implicitly. With right alignment,
                ' AlignmentPoint, not Position, fixes where the count sits, so every count ends on
                ' the same vertical at XVal2.
                .TextString = TextStru.Value
                .HorizontalMode = TextHorizontalMode.TextRight
                .AlignmentPoint = New Point3d(XVal2, YVal, 0)
            End With
            '문자열
            sBlockRecord.AppendEntity(DBText1)
            ' Registering the entity with the transaction makes it part of Run's commit, and it is
            ' dropped if Run fails before committing.
            sTrans.AddNewlyCreatedDBObject(DBText1, True)
            '숫자열
            sBlockRecord.AppendEntity(DBText2)
            sTrans.AddNewlyCreatedDBObject(DBText2, True)
            YVal -= 200
        Next
        prog.Stop()
    End Sub

End Class
End Namespace
