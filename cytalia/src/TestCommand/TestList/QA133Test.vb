' Times three variants of a block-building command over one work area that the user picks. Run
' stops when no area is chosen, otherwise calls TestRun for variants 1, 2 and 3 and prints each
' time. TestRun starts the timer, runs SanSymbol on the area, returns an empty time if that fails,
' and then runs the chosen variant with identical arguments.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Namespace TestCommand.TestList
    Friend Class QA133Test
        Public Sub Run()
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sMsg As String = "Select Entity Test"
            Admin.AutoCad.Editor.WriteMessage(oEditor, sMsg)

            Dim WorkArea As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(oEditor, sMsg)
            Dim SearchCount As Integer = Nothing
            ' Cancelling the area pick ends the test after the opening message, before any run.
            If WorkArea Is Nothing Then Return

            Dim strTime As String

            Dim LapTimes As New List(Of String)

            strTime = TestRun(1, WorkArea, SearchCount)
            LapTimes.Add("Old - " & strTime & "(" & SearchCount & ")")
            strTime = TestRun(2, WorkArea, SearchCount)
            LapTimes.Add("New1 - " & strTime & "(" & SearchCount & ")")
            strTime = TestRun(3, WorkArea, SearchCount)
            LapTimes.Add("New2 - " & strTime & "(" & SearchCount & ")")

            oEditor.WriteMessage($"{vbLf}Test Time: {String.Join(",", LapTimes)}")

        End Sub
        'NEWSAN블럭
        '단위테스트 실행
        Private Function TestRun(ByVal RunIndex As Int32, ByVal WorkArea As Admin.AutoCad.SolAreaBox, ByRef SearchCount As Integer) As String
            ' The count passed back is ResultCount, which stays 0 in this method, so each lap
            ' reports (0).
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            SearchCount = 0
            Dim LapTime As New Common.Util.LapTime()
            ' The timer starts before SanSymbol, so its time is part of every lap.
            LapTime.Start()
            Dim oCommand As New RalriLia.cCmd_WriteText
            Dim ResultCount As Integer
            ' A False result ends the run with an empty time and no variant is run.
            If oCommand.SanSymbol(WorkArea, "") = False Then Return String.Empty

            Select Case RunIndex
                Case 1
                    Dim ss = New cytalia.RalriLia.cCmd_MakeSanBlock_SimpleOld()
                    ss.Run(True, False, True, False, False, WorkArea, False, "")
                Case 2
                    Dim ss = New cytalia.RalriLia.cCmd_MakeSanBlock_Simple(False)
                    ss.Run(True, False, True, False, False, WorkArea, False, "")
                Case 3
                    Dim ss = New cytalia.RalriLia.cCmd_MakeSanBlock_SimpleOld1(False)
                    ss.Run(True, False, True, False, False, WorkArea, False, "")
            End Select


            SearchCount = ResultCount
            Return LapTime.EndTime()
        End Function
    End Class
End Namespace
