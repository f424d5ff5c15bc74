' Runs a command that takes a user selection and builds girder data from it with
' AutoDraw.Girder.GetList, using the current decimal setting. GetGirderMoldConcreteExcel turns
' that data into quantity rows, and Excel.Output_Excel_Wmf writes the rows together with the
' selection. The transaction is committed only after the output step returns without error.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Admin

Namespace RalriLia
    Public Class cQa366
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aEd = Application.DocumentManager.MdiActiveDocument.Editor
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Editor.WriteMessage(aEd, aCommandText)
            '버림
            Dim aSelectionSet = Selection.GetSelection(aEd)
            ' A cancelled or empty selection comes back as Nothing and ends the command before any
            ' transaction is opened.
            If aSelectionSet Is Nothing Then Exit Sub

            ' The same decimal count is used both for building girders and for the quantity rows,
            ' so both steps round the same way.
            Dim aDecimal As Integer = Formula.GetDecCurrent
            Dim aTrans As Transaction = aEd.Document.Database.TransactionManager.StartTransaction
            Try
                Dim aGirderList As List(Of AutoDraw.Girder) = AutoDraw.Girder.GetList(aTrans, aSelectionSet, aDecimal)
                ' Both early exits below still run the Finally, which disposes the transaction
                ' without committing it.
                If aGirderList.Count = 0 Then
                    aEd.WriteMessage(vbLf & aCommandText & " - 작성 대상 없음")
                    Exit Sub
                End If

                '물량정보 수집
                Dim aClass As New cCmd_WriteTextLineOnRectCenter
                Dim aExcelList As List(Of String) = aClass.GetGirderMoldConcreteExcel(aGirderList, aDecimal)
                If aExcelList.Count = 0 Then Exit Sub
                '엑셀 - 값 입력
                Excel.Output_Excel_Wmf(aEd, aTrans, aSelectionSet, aExcelList, aCommandText)
                '커밋
                aTrans.Commit()
                Editor.WriteMessageComplete(aEd, aCommandText)
            Catch ex As Exception
                ' Any exception, including one raised by the Excel output, skips the commit.
                Editor.WriteMessageError(aEd, aCommandText, ex)
            Finally
                aTrans.Dispose()
            End Try
        End Sub
    End Class
End Namespace
