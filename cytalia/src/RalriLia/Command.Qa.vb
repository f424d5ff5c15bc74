' Four QA commands that act on entities in the active AutoCAD drawing. cQa26 writes a user-typed
' entry value into each chosen entity through Admin.AutoCad.ExtDict.SetEntityEntryValue, and
' RunAtSanArea does the same for a single given object id. cQa27 hands off to cSymbolColorChange.
' cQa28 picks one DBText on layer "-Sol-BIM" and opens a property form on it. cQa29 erases
' entities on layers listed in a stored setting, then reclaims them.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices

Namespace RalriLia
''' <summary>
''' QA 커맨드 번호 276~ 296 
''' </summary>
Public Class cQa26
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oDoc = Acad.DocumentManager.MdiActiveDocument
        Dim oEd As Editor = oDoc.Editor
        Dim oDb As Database = oEd.Document.Database
        Dim sTitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

        ' A pickfirst selection made before the command starts takes priority; the user is
        ' prompted only when there is none.
        Dim oRt As PromptSelectionResult = oEd.SelectImplied
        Dim oSS As SelectionSet
        If oRt.Status = PromptStatus.OK Then
            oSS = oRt.Value
        Else
            oSS = gfGetUserSelection(oEd)
        End If

        If oSS Is Nothing Then Exit Sub
        Dim nQty As Integer = 0
        Dim sValue As String
        Using frm As New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Code)
            frm.Text = sTitle
            frm.lblDescription.Text = "엔트리(요소) 값을 입력하세요!"
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
            sValue = frm.ReturnText
            If sValue Is Nothing Then sValue = ""
        End Using
        ' Cancelled or whitespace-only input stops the command before any transaction opens, so
        ' nothing changes. Accepted input is stored untrimmed.
        If sValue.Trim.Length = 0 Then Exit Sub
        ' Every entity is written inside one transaction. If any GetObject or write throws, Commit
        ' is skipped and disposing the transaction discards all of the changes, so the count
        ' message appears only on full success.
        Using oTr As Transaction = oDb.TransactionManager.StartTransaction
            Try
                For Each oObjID As SelectedObject In oSS
                    Dim oEnt As Entity = oTr.GetObject(oObjID.ObjectId, OpenMode.ForWrite)
                    Admin.AutoCad.ExtDict.SetEntityEntryValue(oTr, oEnt, sValue)
                    nQty += 1
                Next
                oTr.Commit()
                oEd.WriteMessage(vbLf & sTitle & " " & sValue & " " & nQty & "개 완료!")
            Catch ex As Exception
                oEd.WriteMessage(vbLf & sTitle & " Error! " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 산출공종에서 호출 (QA에서 실행한 것 아님)
    ''' </summary>
    Public Overloads Function RunAtSanArea(SanAreaObjectId As ObjectId) As Boolean
        ' Works on one known object id with no selection step. It returns True only after the
        ' commit, and False on empty input or any exception.
        Dim oDoc = Acad.DocumentManager.MdiActiveDocument
        Dim oEd As Editor = oDoc.Editor
        ' Refreshes the display before the modal input dialog takes focus.
        oEd.UpdateScreen()
        Dim oDb As Database = oEd.Document.Database
        Dim sTitle As String = "산출공종 폴리선 엔트리(요소) 값 바꾸기"

        Dim nQty As Integer = 0
        Dim sValue As String
        Using frm As New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Code)
            frm.Text = sTitle
            frm.lblDescription.Text = "산출공종 폴리선 엔트리(요소) 값을 입력하세요!"
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
            sValue = frm.ReturnText
            If sValue Is Nothing Then sValue = ""
        End Using
        If sValue.Trim.Length = 0 Then
            Return False
        End If
        Using oTr As Transaction = oDb.TransactionManager.StartTransaction
            Try
                Dim oEnt As Entity = oTr.GetObject(SanAreaObjectId, OpenMode.ForWrite)
                Admin.AutoCad.ExtDict.SetEntityEntryValue(oTr, oEnt, sValue)
                nQty += 1
                oTr.Commit()
                oEd.WriteMessage(vbLf & sTitle & " " & sValue & " " & nQty & "개 완료!")
                Return True
            Catch ex As Exception
                oEd.WriteMessage(vbLf & sTitle & " Error! " & ex.Message)
                Return False
            End Try
        End Using
    End Function
End Class
Public Class cQa27
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oSymbolColorChange As New cSymbolColorChange
        ' Runs the reset with the ScreenOnly option; the actual work lives in cSymbolColorChange.
        oSymbolColorChange.RunReSetByLine(cSymbolColorChange.RunOption.ScreenOnly)

    End Sub
End Class
Public Class cQa28
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oDoc = Acad.DocumentManager.MdiActiveDocument
        Dim oEd As Editor = oDoc.Editor
        Dim oDb As Database = oEd.Document.Database
        ' The transaction is not in a Using block. The Finally below disposes it, including on the
        ' Exit Sub paths. Nothing is opened for write or committed here.
        Dim oTr As Transaction = oDb.TransactionManager.StartTransaction
        Dim sTitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)


        Dim oEntObjID As ObjectId = New ObjectId
        Try
            Dim oRt As PromptSelectionResult = oEd.SelectImplied
            Dim oSS As SelectionSet
            If oRt.Status = PromptStatus.OK Then
                oSS = oRt.Value
            Else
                oSS = gfGetTextUserSelection(oEd, "-Sol-BIM")
            End If
            If oSS Is Nothing Then Exit Sub

            ' Only the first selected object is checked. If it is not a DBText on "-Sol-BIM", the
            ' command ends without showing the form. Otherwise its id is kept and the loop stops.
            For Each oObjID As SelectedObject In oSS
                Dim oEnt As Entity = oTr.GetObject(oObjID.ObjectId, OpenMode.ForRead)
                If Not oEnt.Layer = "-Sol-BIM" Then Exit Sub
                If Not TypeOf oEnt Is DBText Then Exit Sub
                oEntObjID = oEnt.ObjectId
                Exit For
            Next

        Catch ex As Exception
            oEd.WriteMessage(vbLf & sTitle & " Error! " & ex.Message)
        Finally
            oTr.Dispose()
        End Try
        ' A null id here means nothing qualified or an error occurred. The form receives only the
        ' id, after the transaction has already been disposed.
        If oEntObjID.IsNull Then Exit Sub
        Using frm As New Prinevik.frmNordaToTextProp
            frm._ObjectId = oEntObjID
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
        End Using
    End Sub
End Class
Public Class cQa29
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oDoc = Acad.DocumentManager.MdiActiveDocument
        Dim oEd As Editor = oDoc.Editor
        Dim sTitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Global.cytalia.Admin.AutoCad.Editor.WriteMessage(oEd, sTitle)
        Dim oTr As Transaction = oEd.Document.Database.TransactionManager.StartTransaction
        Try
            ' Reads the comma-separated layer list from the VB application settings store,
            ' defaulting to empty when the key is absent.
            Dim sLayerList As String = GetSetting("SOLNETAPI", "Config", "LayerList", "")
            If sLayerList.Trim.Length = 0 Then
                oEd.WriteMessage(vbLf & "레이어 목록이 없습니다.")
                Exit Sub
            End If
            ' Spaces are stripped and empty items dropped. For example, "A, B,,C" becomes "A,B,,C"
            ' and then {"A","B","C"}. Layer names containing spaces therefore cannot match as
            ' written.
            Dim sLayers As String() = sLayerList.Replace(" ", "").Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            Dim oSS As SelectionSet = gfGetEntityUserSelection(oEd, sLayers)
            If oSS Is Nothing Then Exit Sub
            Dim oObjIDColl As New ObjectIdCollection
            Dim nErasedQty As Integer = 0
            ' Each selected entity is opened for write and erased. Its id is also collected so the
            ' erased objects can be passed to the reclaim step below.
            For Each oObjID As SelectedObject In oSS
                Dim oEnt As Entity = oTr.GetObject(oObjID.ObjectId, OpenMode.ForWrite)
                nErasedQty += 1
                oEnt.Erase()
                oObjIDColl.Add(oObjID.ObjectId)
            Next
            oTr.Commit()

            ' Runs only after the commit succeeds, using exactly the ids erased in this
            ' transaction.
            Global.cytalia.Common.AutoCad.Erase.ReclaimMemory(oEd, oObjIDColl)  '메모리에서 제거 (화면에서 안보일뿐만 아니라 파일에서도)

            oEd.WriteMessage(vbLf & sTitle & " 완료! (" & nErasedQty.ToString & " 개)")
        Catch ex As Exception
            Global.cytalia.Admin.AutoCad.Editor.WriteMessageError(oEd, sTitle, ex)
        Finally
            ' Disposal here also covers the early Exit Sub paths when the list or the selection is
            ' empty, which leave the drawing unchanged.
            oTr.Dispose()
        End Try
    End Sub
End Class
End Namespace
