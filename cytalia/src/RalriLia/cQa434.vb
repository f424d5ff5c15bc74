' Writes selected texts into an Excel workbook, each at the cell address stored as an entry on its
' text entity. The texts are read through a transaction that is never committed, and texts lacking
' either a string or an address are skipped. The remaining texts are written in one pass through
' late-bound COM calls. Afterwards the Excel settings are restored and the COM objects released,
' with the application object last.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.Runtime.InteropServices
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Editor
Imports Excel = Microsoft.Office.Interop.Excel


Namespace RalriLia
Public Class cQa434
    Inherits MelteLorCommand

    ''' <summary>
    ''' Pairs a text's string with the cell address read from its entry.
    ''' </summary>
    Private Class _SolTypeEntryText
        Public Text As String
        Public Address As String

        Public Sub New(ByVal Text As String, ByVal Address As String)
            Me.Text = Text
            Me.Address = Address
        End Sub
    End Class

    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName = gQACommands.GetCommandText(Me.GetType.Name)
        WriteMessage(Editor, CommandName)

        Dim Transaction = Editor.Document.Database.TransactionManager.StartTransaction

        Try
            Dim Selection = New SolSelect().GetSolTypeTextUserSelection(Editor, String.Empty)

            If Selection Is Nothing Then Exit Sub

            Dim SolTypeEntryTexts = New List(Of _SolTypeEntryText)

            For Each S As SelectedObject In Selection
                Dim DBText = CType(Transaction.GetObject(S.ObjectId, OpenMode.ForRead), DBText)
                Dim Text = DBText.TextString
                If String.IsNullOrEmpty(Text) Then Continue For
                ' The address comes from GetEntityValue_Entry on the text entity; a text without
                ' one is skipped.
                Dim Address = GetEntityValue_Entry(Transaction, DBText)
                If String.IsNullOrEmpty(Address) Then Continue For
                SolTypeEntryTexts.Add(New _SolTypeEntryText(Text, Address))
            Next

            If SolTypeEntryTexts.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 엑셀 주소 엔트리가 있는 문자가 없습니다")
                Exit Sub
            End If

            Dim ObjExcel As Object = Nothing
            Dim ObjWorkBooks As Object = Nothing
            Dim ObjWorkBook As Object = Nothing

            ' Kept in a field so the Finally block knows whether there are COM objects to restore
            ' and release.
            _IsExcelOpened = Common.Excel.GetOrCreateExcel(ObjExcel, ObjWorkBooks, ObjWorkBook, False)

            If Not _IsExcelOpened Then Exit Sub

            Common.Excel.ActivateApplication(ObjExcel)

            Try
                For Each SolTypeEntryText In SolTypeEntryTexts
                    Try
                        ' A late-bound call on the workbook object; a failure at one address is
                        ' swallowed so the remaining texts are still written.
                        ObjWorkBook.Range(SolTypeEntryText.Address).Value = SolTypeEntryText.Text
                    Catch
                    End Try
                Next
            Catch ex As Exception
                Common.AutoCad.Util.ActivateApplication()
                WriteMessageError(Editor, CommandName, ex)
            Finally
                If _IsExcelOpened Then
                    ' Restores screen updating, automatic calculation, events and the default
                    ' cursor on the application.
                    With ObjExcel
                        .ScreenUpdating = True
                        .Calculation = Excel.XlCalculation.xlCalculationAutomatic
                        .EnableEvents = True
                        .Cursor = Excel.XlMousePointer.xlDefault
                    End With

                    ' The workbook and its collection are released before the application object.
                    Common.Excel.ReleaseObject(ObjWorkBook, False)
                    Common.Excel.ReleaseObject(ObjWorkBooks, False)
                    Common.Excel.ReleaseObject(ObjExcel, True) 'Key Point!
                End If
            End Try

            WriteMessageComplete(Editor, CommandName)
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Transaction.Dispose()
        End Try
    End Sub

    Private _IsExcelOpened As Boolean
End Class
End Namespace
