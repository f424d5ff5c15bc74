' Cuts straight lines into consecutive pieces of a fixed length. The original line is trimmed to
' the first piece and clones of it carry the remaining pieces, so each piece keeps the original's
' properties. SplitMeter prompts for lines and takes a length in drawing units, while
' SplitMeter_AtLockDocument takes ids and a length in meters scaled by Common.AutoCad.Unit.Length.
' Both methods share AddLine to append each extra piece within the same transaction.
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Namespace RalriLia
Partial Friend Class cCmd_SplitLine
	''' <summary>
	''' SplitLength is in drawing units, and the log name converts it to whole meters by dividing by
	''' Common.AutoCad.Unit.Length.
	''' </summary>
	Private Sub SplitMeter(ByVal SplitLength As Double)

		Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
		Dim _CommandLogName As String = "선 " & CInt(SplitLength / Common.AutoCad.Unit.Length).ToString & "미터로 분할하기"
		Admin.AutoCad.Editor.WriteMessage(_Editor, _CommandLogName)

		Dim Database As Database = _Editor.Document.Database
		Dim SelectionSet As SelectionSet = GetUserSelectSolTypeLine(_Editor)
		If SelectionSet Is Nothing Then
			Return
		End If

        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
        Try
            Dim BlockTableRecord_CurrentSpace As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

            Dim Counter1 As Integer = 0
            Dim Counter2 As Integer = 0

            For Each SelectedObject As SelectedObject In SelectionSet

                Dim LineEntity As Line = Transaction.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                ' Lines not longer than SplitLength are left untouched and are not counted.
                If LineEntity.Length <= SplitLength Then Continue For

                Dim StartPoint = LineEntity.StartPoint
                Dim EndPoint = LineEntity.EndPoint

                ' Upgraded to write only for lines that are actually cut.
                LineEntity.UpgradeOpen()
                ' Start and end were saved first, because the original is trimmed to the first
                ' piece here. For example, with length 13000 and SplitLength 6000, the original
                ' becomes 0 to 6000, the loop adds 6000 to 12000, and the last 1000 becomes a
                ' final piece, giving Counter2 = 3.
                LineEntity.EndPoint = gfGetLineOnDistancePoint(StartPoint, EndPoint, SplitLength)
                StartPoint = LineEntity.EndPoint

                Counter2 += 1

                Do

                    ' An exact multiple ends cleanly: with 12000 the remainder after the first
                    ' piece is 6000, which is not greater than SplitLength, so it becomes the last
                    ' piece.
                    If Common.AutoCad.Geometry.GetLineLength2d(StartPoint, EndPoint) <= SplitLength Then
                        '남은 선 길이가 분할길이 보다 작으면 마지막 분할 선 만들기
                        AddLine(Transaction, BlockTableRecord_CurrentSpace, LineEntity, StartPoint, EndPoint)
                        Counter2 += 1
                        Exit Do
                    End If

                    Dim NewPoint = gfGetLineOnDistancePoint(StartPoint, EndPoint, SplitLength)
                    AddLine(Transaction, BlockTableRecord_CurrentSpace, LineEntity, StartPoint, NewPoint)
                    StartPoint = NewPoint
                    Counter2 += 1

                Loop
                ' Counter1 counts lines that were cut, while Counter2 counts all resulting pieces,
                ' including the trimmed original.
                Counter1 += 1
            Next

            Transaction.Commit()

            _Editor.WriteMessage(vbLf & _CommandLogName & " 완료! (선" & Counter1.ToString & " 개, 분할" & Counter2.ToString & " 개)")

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(_Editor, _CommandLogName, ex)
        Finally
            Transaction.Dispose()
        End Try

    End Sub

	''' <summary>
	''' The length arrives in meters and is scaled to drawing units by Common.AutoCad.Unit.Length
	''' before use.
	''' </summary>
	Public Sub SplitMeter_AtLockDocument(ByVal LineList As List(Of ObjectId), ByVal SplitLengthMeter As Integer)

		Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
		Dim _CommandLogName As String = "선 " & SplitLengthMeter.ToString & "미터로 분할하기"
		Admin.AutoCad.Editor.WriteMessage(_Editor, _CommandLogName)

		Dim SplitLength As Double = SplitLengthMeter * Common.AutoCad.Unit.Length
        Dim Database As Database = _Editor.Document.Database

        ' Held for the whole transaction, since the ids come from a caller instead of an
        ' interactive selection.
        Using LockedDocument As DocumentLock = _Editor.Document.LockDocument
            Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
            Try

                Dim BlockTableRecord_CurrentSpace As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim SelectLineCounter As Integer = 0
                Dim Counter2 As Integer = 0

                For Each Id As ObjectId In LineList

                    Dim pLine As Line = Transaction.GetObject(Id, OpenMode.ForRead)

                    If pLine.Length <= SplitLength Then Continue For

                    Dim StartPoint = pLine.StartPoint
                    Dim EndPoint = pLine.EndPoint

                    pLine.UpgradeOpen()
                    pLine.EndPoint = gfGetLineOnDistancePoint(StartPoint, EndPoint, SplitLength)
                    StartPoint = pLine.EndPoint

                    Counter2 += 1

                    Do

                        If Common.AutoCad.Geometry.GetLineLength2d(StartPoint, EndPoint) <= SplitLength Then
                            '남은 선 길이가 분할길이 보다 작으면 마지막 분할 선 만들기
                            AddLine(Transaction, BlockTableRecord_CurrentSpace, pLine, StartPoint, EndPoint)
                            Counter2 += 1
                            Exit Do
                        End If

                        Dim NewPoint = gfGetLineOnDistancePoint(StartPoint, EndPoint, SplitLength)
                        AddLine(Transaction, BlockTableRecord_CurrentSpace, pLine, StartPoint, NewPoint)
                        StartPoint = NewPoint
                        Counter2 += 1

                    Loop

                    SelectLineCounter += 1
                Next

                Transaction.Commit()

                _Editor.WriteMessage(vbLf & _CommandLogName & " 완료! (선" & SelectLineCounter.ToString & " 개, 분할" & Counter2.ToString & " 개)")

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(_Editor, _CommandLogName, ex)
            Finally
                Transaction.Dispose()
            End Try
        End Using

    End Sub

	''' <summary>
	''' The clone keeps the original's properties, but it is not yet in the database, so it must be
	''' appended to the space and registered with the transaction.
	''' </summary>
	Private Sub AddLine(ByVal Trans As Transaction, ByVal BlockTableRecord As BlockTableRecord, ByVal OriginLine As Line, ByVal StartPoint As Point3d, ByVal EndPoint As Point3d)
		Dim NewLine As Line = OriginLine.Clone
		NewLine.StartPoint = StartPoint
		NewLine.EndPoint = EndPoint
		BlockTableRecord.AppendEntity(NewLine)
		Trans.AddNewlyCreatedDBObject(NewLine, True)
	End Sub


End Class
End Namespace
