Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices

Namespace RalriLia
Partial Friend Class cCmd_LayerOnOff

    ''' <summary>
    ''' 블록만 보기: 화면에 블록이 있는 레이어만 켜기
    ''' </summary>
    Public Sub OnBlockLayerOnly()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "블록만 보기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database

        ' Returns Nothing when no block reference is found on screen; the command then stops
        ' before any transaction is opened.
        Dim Sels As SelectionSet = mAutoCADSelection.gfGetBlockRefAtScreen(Ed, "*")
        If Sels Is Nothing Then
            Ed.WriteMessage(vbLf & CmdTitle & " - 화면에 블록이 없습니다.")
            Exit Sub
        End If

        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                ' The layer table is opened for write so OnOffLayer can change layers within this
                ' transaction.
                Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                ' The HashSet removes repeated layer names from the selected blocks, so each layer
                ' is passed once; OnOffLayer returns the count it changed.
                Dim TotCnt As Integer = Me.OnOffLayer(Trans, LayerTB, New HashSet(Of String)(Me.GetLayerNameList(Trans, Sels)))

                ' With a count of 0 nothing is committed, so disposing the transaction aborts it;
                ' the message still reports 0.
                If TotCnt > 0 Then Trans.Commit()
                Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
            Catch ex As Exception
                ' An exception skips the commit, so the Using block ends with the transaction
                ' aborted.
                Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 블록 객체만 보기: 블록 이외의 객체 감추기 (QA244 로 해제)
    ''' </summary>
    Public Sub VisibleBlockOnly()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "블록 객체만 보기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database

        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                Dim TotCnt As Integer = Common.AutoCad.Entity.VisibleOnBlock(Trans, Db)

                ' Unlike OnBlockLayerOnly, this commits even when the count is 0.
                Trans.Commit()
                Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
            End Try
        End Using
    End Sub

End Class
End Namespace
