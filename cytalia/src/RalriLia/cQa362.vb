' Runs a command that calls UpgradeEntry on the active drawing's database, inside a document lock
' and a single transaction. It then reports the outcome from the count that call returns: -1 is
' reported as an error, 0 as nothing to process, and any other value as the number of items
' handled.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.ExtDict

Namespace RalriLia
    Public Class cQa362
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aEditor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Editor.WriteMessage(aEditor, aCommandText)
            Dim aDb = aEditor.Document.Database
            ' The document lock is held for the whole transaction, so the database is locked while
            ' UpgradeEntry works on it.
            Using aLock = aEditor.Document.LockDocument
                Using aTrans = aDb.TransactionManager.StartTransaction
                    Dim aCount = UpgradeEntry(aDb, aTrans)
                    ' -1 is the failure signal, and it is checked before the zero case so that an
                    ' error is never reported as "no target".
                    If aCount = -1 Then
                        aEditor.WriteMessage(vbLf & aCommandText & " - " & "오류")
                        Exit Sub
                    End If
                    '
                    If aCount = 0 Then
                        aEditor.WriteMessage(vbLf & aCommandText & " - " & "대상 없음")
                        Exit Sub
                    End If
                    '
                    aEditor.WriteMessage(vbLf & aCommandText & " 완료 - " & aCount & " 개")
                End Using
            End Using
        End Sub
    End Class
End Namespace
