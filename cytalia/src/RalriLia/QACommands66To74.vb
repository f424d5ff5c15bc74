' Gives QA commands 66 through 74 their Run bodies. cQa66 does its own work: it asks the user to
' pick a row in an Excel sheet and reads X from column D and Y from column E of that row. It then
' pans the AutoCAD view to that point, finds an LWPolyline on layer "!솔박스" lying there, and zooms
' the view to fit it. Every other class builds a command object and calls one of its methods with
' a fixed option, so each QA number is a preset of an existing command.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Public Class cQa66 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sCommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            Admin.AutoCad.Editor.WriteMessage(oEditor, sCommandName)
            ' Every Exit Sub below leaves the Using block without Commit, so the transaction is
            ' disposed uncommitted; only the path that reaches Trans.Commit keeps its changes.
            Using Trans = oEditor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim oExcel As Object = Nothing
                    Dim oWorkbook As Object = Nothing
                    Dim oWorksheet As Object = Nothing
                    ' GetOrCreateExcel fills the three Excel objects by reference; on False there
                    ' is nothing to read, so the command ends without a message.
                    If Common.Excel.GetOrCreateExcel(oExcel, oWorkbook, oWorksheet, True) = False Then
                        Exit Sub
                    End If
                    Dim SelectedCell_X As String()
                    Dim SelectedCell_Y As String()
                    Try
                        Dim oCellRange As Object
                        Try
                            ' Excel is brought to the front so the user sees the input box; an
                            ' error while showing it ends the command silently.
                            Common.Windows.Misc.ActivateApplication(oExcel.Hwnd)
                            ' Type:=8 makes Excel's InputBox return a Range object; when the user
                            ' cancels it returns the Boolean False instead, which the next check
                            ' catches.
                            oCellRange = oExcel.InputBox(Prompt:="좌표를 찾을 행의 셀을 선택하세요!", Title:="셀 지정", Type:=8)
                        Catch ex As Exception
                            Exit Sub
                        End Try
                        If TypeOf (oCellRange) Is Boolean Then
                            Exit Sub
                        End If
                        ' Only the row of the picked cell is used and its column is ignored; for a
                        ' multi-cell pick Row gives the first row of the range.
                        Dim RowIndex As Integer = oCellRange.Row
                        oExcel.WindowState = Common.Excel.xlMinimized

                        ' The cell text is trimmed and split on spaces and only the last piece is
                        ' used later, so "X 1250.5" yields 1250.5; an empty cell splits to a
                        ' single empty string.
                        SelectedCell_X = CStr("" & oWorksheet.Range("D" & RowIndex).Value).Trim.Split(" ")
                        SelectedCell_Y = CStr("" & oWorksheet.Range("E" & RowIndex).Value).Trim.Split(" ")

                    Catch ex As Exception
                        Common.AutoCad.Util.ActivateApplication()
                        MessageBox.Show(ex.Message)
                        Exit Sub
                    Finally
                        Common.Excel.ReleaseObject(oWorksheet, False)
                        Common.Excel.ReleaseObject(oWorkbook, False)
                        Common.Excel.ReleaseObject(oExcel, True)
                    End Try

                    ' Val reads the leading number of the last piece and returns 0 when there is
                    ' none, so unreadable cell text sends the view toward the origin instead of
                    ' raising an error.
                    Dim X As Double = Val(SelectedCell_X(SelectedCell_X.Length - 1))
                    Dim Y As Double = Val(SelectedCell_Y(SelectedCell_Y.Length - 1))

                    ' CenterPoint of a ViewTableRecord is measured relative to the view target,
                    ' hence the subtraction. Centering first matters because SelectCrossingWindow
                    ' in GetSolBox only finds entities in the visible drawing area.
                    Dim oView As ViewTableRecord = oEditor.GetCurrentView
                    oView.CenterPoint = New Point2d(X - oView.Target.X, Y - oView.Target.Y)
                    oEditor.SetCurrentView(oView)

                    Dim oSelSet As SelectionSet
                    oSelSet = GetSolBox(oEditor, X, Y)
                    ' When no polyline crosses the point, the command ends without the completion
                    ' message.
                    If oSelSet Is Nothing Then Exit Sub

                    ' Only the first selected polyline is used when several cross the tiny window.
                    Dim oPoly As Polyline = Trans.GetObject(oSelSet(0).ObjectId, OpenMode.ForRead)

                    Dim oMinPoint As Point3d = oPoly.GeometricExtents.MinPoint
                    Dim oMaxPoint As Point3d = oPoly.GeometricExtents.MaxPoint


                    ' Zoom to the polyline: width and height become the extents' size and the
                    ' center becomes their midpoint. Extents (100,200)-(300,260) give a 200 by 60
                    ' view centered on (200,230), again shifted by the target.
                    oView = oEditor.GetCurrentView
                    oView.Width = oMaxPoint.X - oMinPoint.X
                    oView.Height = oMaxPoint.Y - oMinPoint.Y
                    oView.CenterPoint = New Point2d(oMinPoint.X + oView.Width / 2 - oView.Target.X,
                                                oMinPoint.Y + oView.Height / 2 - oView.Target.Y)
                    oEditor.SetCurrentView(oView)

                    Trans.Commit()
                    Admin.AutoCad.Editor.WriteMessageComplete(oEditor, sCommandName)

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(oEditor, sCommandName, ex)
                    Exit Sub
                End Try

            End Using

        End Sub

        ''' <summary>
        ''' Returns the LWPolylines on layer "!솔박스" that cross a square 0.0002 units wide centered
        ''' on (X, Y). It returns Nothing when the selection fails or is empty. The point must be on
        ''' screen for the crossing window to find anything.
        ''' </summary>
        Public Function GetSolBox(Editor As Editor, X As Double, Y As Double) As SelectionSet
            Dim dPoint As Double = 0.0001

            Dim minPoint As New Point3d(X - dPoint, Y - dPoint, 0)
            Dim maxPoint As New Point3d(X + dPoint, Y + dPoint, 0)

            Dim filterList As TypedValue() = New TypedValue() {
                                                    New TypedValue(DxfCode.Operator, "<and"),
                                                    New TypedValue(DxfCode.LayerName, "!솔박스"),
                                                    New TypedValue(DxfCode.Start, "LWPolyline"),
                                                    New TypedValue(DxfCode.Operator, "and>")
                                                 }

            Dim selFilter As New SelectionFilter(filterList)

            Dim oPoints As New Point3dCollection(New Point3d() {
                                                    New Point3d(X - dPoint, Y - dPoint, 0),
                                                    New Point3d(X - dPoint, Y + dPoint, 0),
                                                    New Point3d(X + dPoint, Y + dPoint, 0),
                                                    New Point3d(X + dPoint, Y - dPoint, 0)}
                                                           )


            Dim selRes As PromptSelectionResult = Editor.SelectCrossingWindow(minPoint, maxPoint, selFilter)

            If selRes.Status <> PromptStatus.OK Then Return Nothing
            If selRes.Value.Count = 0 Then Return Nothing

            Return selRes.Value

        End Function

    End Class


    Public Class cQa67 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            ' cQa67 and cQa68 make the same RunExcel call with False as the first argument and
            ' differ only in ExcelOption, per color index versus per entry.
            Dim oCmd As New cCmd_AreaBoxNordatoText
            oCmd.RunExcel(False, cCmd_AreaBoxNordatoText.ExcelOption.ComplexPerColorIndex)

        End Sub
    End Class

    Public Class cQa68 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_AreaBoxNordatoText
            oCmd.RunExcel(False, cCmd_AreaBoxNordatoText.ExcelOption.ComplexPerEntry)

        End Sub
    End Class

    Public Class cQa69 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_AreaNordatoText
            ' cQa69 uses a different object, cCmd_AreaNordatoText, whose RunExcel takes only the
            ' List option.
            oCmd.RunExcel(cCmd_AreaNordatoText.ExcelOption.List)

        End Sub
    End Class

    Public Class cQa70 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            ' cQa70 calls the object's plain Run, while cQa71 and cQa72 call RunByLine with All
            ' and ScreenOnly respectively.
            Dim oCmd As New cSymbolColorChange
            oCmd.Run()

        End Sub

    End Class

    Public Class cQa71 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cSymbolColorChange
            oCmd.RunByLine(cSymbolColorChange.RunOption.All)

        End Sub

    End Class

    Public Class cQa72 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cSymbolColorChange
            oCmd.RunByLine(cSymbolColorChange.RunOption.ScreenOnly)

        End Sub

    End Class

    Public Class cQa73 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            ' cQa73 and cQa74 call two different entry methods of the same cCmd_WriteText class;
            ' BlockAndLine gets False.
            Dim oCmd As New cCmd_WriteText
            oCmd.BlockAndLine(False)

        End Sub

    End Class

    Public Class cQa74 : Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim oCmd As New cCmd_WriteText
            oCmd.SanSymbolTextOnly()

        End Sub

    End Class

End Namespace
