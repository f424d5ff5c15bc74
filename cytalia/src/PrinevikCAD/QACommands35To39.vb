' Implements a set of drawing commands, each a class whose Run method is the entry point. Some
' hand off to drawing helpers (pillar entry, slab by girder). The rest work on the active drawing
' inside one AutoCAD transaction that Run starts, commits when it writes and disposes in Finally.
' One command checks selected text against a DAO table, one copies one text's string onto others,
' one stores a polyline's thickness on another polyline, and one strips underline codes from text.
' Each looks up its display name by class name and uses it as a prefix for messages and dialog
' titles.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin
Imports cytalia.DotNet
Imports Dao = Microsoft.Office.Interop.Access.Dao

Namespace PrinevikCAD
    Public Class cQa35
        Inherits MelteLorCommand

        ''' <summary>
        ''' Delegates everything to cCmd_DrawingEntity, choosing the pillar drawing option with the
        ''' value-input method.
        ''' </summary>
        Public Overrides Sub Run()
            Dim obj As New cCmd_DrawingEntity
            obj.DrawEntity(cCmd_DrawingEntity.DrawOption.Pillar, cCmd_DrawingEntity.DrawMethodOption.InputValue)
        End Sub
    End Class
    Public Class cQa36
        Inherits MelteLorCommand

        Dim _Entry_TextHeight As Double

        ''' <summary>
        ''' Reads a per-file setting as a string and falls back to 200 when it is empty, then
        ''' converts it into the Double field; a non-numeric value would make the conversion throw
        ''' here.
        ''' </summary>
        Public Sub New()
            Dim fv As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If 0 = fv.Length Then fv = 200
            _Entry_TextHeight = fv
        End Sub

        Public Overrides Sub Run()
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
            Dim cn As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Dim db As Dao.Database = Nothing
            Dim rs As Dao.Recordset = Nothing

            Try
                ' 변수사전 정보 가져오기
                Dim vardicfile As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
                If vardicfile.Length = 0 Then
                    MessageBox.Show("변수사전 설정이 없습니다.")
                    Exit Sub
                End If
                ' 변수사전 데이터베이스 연결
                Try
                    ' Exit Sub here and at the validation above still runs the outer Finally, so
                    ' any opened recordset and database are closed.
                    If Not Sol.SolDatabase.gfUpgradeVarDicDB(vardicfile) Then Exit Sub
                    db = Common.Database.MDB.DaoDBEngine.OpenDatabase(vardicfile)
                    rs = db.OpenRecordset("목록")
                    ' Selecting the index is what allows the Seek calls below; each lookup matches
                    ' one text against that indexed column.
                    rs.Index = "명칭"
                Catch ex As Exception
                    ' Closes and clears both objects before leaving, so the outer Finally finds
                    ' them Nothing and does not close them a second time.
                    If rs IsNot Nothing Then
                        rs.Close()
                        rs = Nothing
                    End If
                    If db IsNot Nothing Then
                        db.Close()
                        db = Nothing
                    End If
                    MessageBox.Show(ex.Message, cn, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' Objects already selected before the command started take priority; the filtered
                ' prompt is used only when there is no such selection.
                Dim prs As PromptSelectionResult = ed.SelectImplied()
                Dim ss As SelectionSet = Nothing
                If prs.Status = PromptStatus.OK Then
                    ss = prs.Value
                Else
                    ss = mAutoCADSelection.gfGetSolSymbolUserSelection(ed, {2, 3, 4, 5}, "부호문자 선택")
                End If
                If ss Is Nothing Then Exit Sub

                Dim lst As New List(Of String)
                Dim tCount As Integer = 0
                For Each obj As SelectedObject In ss
                    Dim ent As Entity = tr.GetObject(obj.ObjectId, OpenMode.ForWrite)
                    If TypeOf ent Is DBText Then
                        tCount += 1
                        ' Trims and upper-cases the text before the lookup, so " a1" and "A1" both
                        ' seek "A1" and are reported once at most.
                        Dim txt As String = CType(ent, DBText).TextString.Trim.ToUpper
                        rs.Seek("=", txt)
                        If rs.NoMatch Then
                            If Not lst.Contains(txt) Then lst.Add(txt)
                        End If
                    End If
                Next

                ' Distinguishes three outcomes: nothing to check (no DBText in the selection),
                ' every name found, or a count of missing names plus a sorted, comma-joined list
                ' of them.
                If tCount = 0 Then
                    ed.WriteMessage(vbLf & cn & " (확인 할 텍스트가 없습니다)")
                ElseIf lst.Count = 0 Then
                    ed.WriteMessage(vbLf & cn & " (전부 존재합니다)")
                Else
                    ed.WriteMessage(vbLf & cn & " (" & lst.Count & " 개가 존재하지 않습니다)")
                    lst.Sort()
                    MessageBox.Show("없는 목록!" & vbCrLf & vbCrLf & Join(lst.ToArray, ","), cn, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                lst.Clear()
                lst = Nothing

            Catch ex As Exception
                ed.WriteMessage(vbLf & cn & " Error! " & ex.Message)
            Finally
                If rs IsNot Nothing Then
                    rs.Close()
                    rs = Nothing
                End If
                If db IsNot Nothing Then
                    db.Close()
                    db = Nothing
                End If
                ' The transaction is never committed, so disposing it leaves the drawing as it
                ' was.
                tr.Dispose()
            End Try
        End Sub
    End Class
    Public Class cQa37
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim db As Database = ed.Document.Database
            Dim tr As Transaction = db.TransactionManager.StartTransaction()
            Dim cn As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Dim preText As String
            Dim prs As PromptEntityResult
            Dim textEnt As DBText
            Try
                prs = Common.AutoCad.Selection.GetTextSingleEntity(ed, "복사할 텍스트를 선택하세요!")
                If prs.Status <> PromptStatus.OK Then Exit Sub
                ' The source string is read once; every later pick receives this same value.
                preText = CType(tr.GetObject(prs.ObjectId, OpenMode.ForRead), DBText).TextString

                ' Repeats until a pick is cancelled or fails, and the resulting Exit Sub is the
                ' only way out of the loop.
                Do
                    prs = Common.AutoCad.Selection.GetTextSingleEntity(ed, "바꿀 텍스트를 선택하세요!")
                    If prs.Status <> PromptStatus.OK Then Exit Sub
                    textEnt = tr.GetObject(prs.ObjectId, OpenMode.ForWrite)
                    Dim preChangeText As String = textEnt.TextString
                    textEnt.TextString = preText
                    ' Commits after each replacement, so earlier changes stay in place when the
                    ' user later cancels; the next pass then needs the fresh transaction started
                    ' below.
                    tr.Commit()
                    tr.Dispose()

                    ed.WriteMessage(vbLf & cn & " (" & preChangeText & " -> " & preText & ")" & vbLf)
                    tr = db.TransactionManager.StartTransaction
                Loop

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, cn, ex)
                Exit Sub
            Finally
                ' Disposes whichever transaction is current, which is the unused one opened after
                ' the last commit when the user cancels.
                tr.Dispose()
            End Try
        End Sub
    End Class
    Public Class cQa38
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim obj As New cCmd_DrawingSlab
            obj.RunStepSelect(cCmd_DrawingSlab.DRAWTYPEENUM.ByGirder)
        End Sub
    End Class
    Public Class cQa39
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim cn As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(ed, cn)


            Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
            Try
                Dim ss As SelectionSet = GetPolylineUserSelection(ed)
                If ss Is Nothing Then Exit Sub

                ' Requires exactly two polylines, one per layer; any other count ends the command
                ' silently.
                If ss.Count <> 2 Then Exit Sub
                Dim plH As Polyline = Nothing
                Dim plT As Polyline = Nothing
                For Each obj As SelectedObject In ss
                    Dim pl As Polyline = tr.GetObject(obj.ObjectId, OpenMode.ForWrite)
                    Dim ly As String = pl.Layer
                    ' Layer decides the role. If both picks are on the same layer, one role stays
                    ' Nothing and the checks below exit without writing.
                    If ly = "-0005" Then
                        plH = pl
                    ElseIf ly = "-0006" Then
                        plT = pl
                    End If
                Next

                If plH Is Nothing Then Exit Sub
                If plT Is Nothing Then Exit Sub
                ' Builds the value from the thickness of the "-0006" polyline, e.g. thickness 150
                ' gives "T150", and stores it on the "-0005" polyline.
                Dim value As String = "T" & plT.Thickness
                Admin.AutoCad.ExtDict.SetEntityEntryValue(tr, plH, value)

                tr.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(ed, cn)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, cn, ex)
            Finally
                tr.Dispose()
            End Try

        End Sub

        Private Function GetPolylineUserSelection(ByRef Editor As Editor) As SelectionSet
            ' The -4 grouping codes form the filter (layer "-0005" OR layer "-0006") AND entity
            ' type LWPolyline.
            Dim tvs() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(-4, "<or"), New TypedValue(DxfCode.LayerName, "-0005"), New TypedValue(DxfCode.LayerName, "-0006"), New TypedValue(-4, "or>"), New TypedValue(DxfCode.Start, "LWPolyline"), New TypedValue(-4, "and>")}
            Dim pso As New PromptSelectionOptions
            pso.MessageForAdding = vbLf & " 폴리선(레이어(-0005,-0006)) 선택: "
            Dim sf As New SelectionFilter(tvs)
            Dim prs As PromptSelectionResult = Editor.GetSelection(pso, sf)
            If prs.Status <> PromptStatus.OK Then Return Nothing
            ' An empty result is treated the same as a cancelled prompt, so callers only need to
            ' test for Nothing.
            If prs.Value.Count = 0 Then Return Nothing
            Return prs.Value
        End Function
    End Class
    Public Class cQa40
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim cn As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(ed, cn)

            Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
            Try
                Dim ss As SelectionSet = mAutoCADSelection.gfGetTextUserSelection(ed, "-Sol-E1")
                If ss Is Nothing Then Exit Sub

                Dim tCount As Integer = 0
                ' "%%U" is the AutoCAD underline control code; both the upper- and lower-case
                ' forms are removed.
                Dim tc As String = "%%U"
                Dim tcL As String = "%%U".ToLower
                For Each obj As SelectedObject In ss
                    Dim textEnt As DBText = tr.GetObject(obj.ObjectId, OpenMode.ForRead)
                    ' Upper-case matches are checked first. A string with both forms only loses
                    ' the upper-case occurrences in this pass, and it is counted once.
                    If textEnt.TextString.Contains(tc) Then
                        ' Opened for read and upgraded only when a replacement is needed, so
                        ' unchanged texts are not opened for write.
                        textEnt.UpgradeOpen()
                        textEnt.TextString = textEnt.TextString.Replace(tc, "")
                        tCount += 1
                    ElseIf textEnt.TextString.Contains(tcL) Then
                        textEnt.UpgradeOpen()
                        textEnt.TextString = textEnt.TextString.Replace(tcL, "")
                        tCount += 1
                    Else
                        textEnt = Nothing
                    End If
                Next

                ' Commits even when no text changed; the count in the message shows how many texts
                ' were edited.
                tr.Commit()
                ed.WriteMessage(vbLf & cn & " 완료! (" & tCount & ")")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, cn, ex)
            Finally
                tr.Dispose()
            End Try
        End Sub
    End Class
End Namespace
