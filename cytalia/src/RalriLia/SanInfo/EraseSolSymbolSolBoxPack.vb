' Erases entities that SolSelect finds inside one or more work areas and reports the count on the
' command line. Each public method builds a message label, starts a transaction on the active
' document's database, gathers entities through a SolSelect query and hands them to
' EntitiesForTransactionOnly. That helper erases them, commits the transaction and reclaims memory
' for the erased IDs. Callers only dispose the transaction in Finally, so the commit belongs
' inside the helper. A helper result of -1 makes the caller return False.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad

Imports IO = System.IO
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Namespace RalriLia.SanInfo
Friend Class EraseSolSymbolSolBoxPack
    ''' <summary>
    ''' Erases each listed entity inside the caller's transaction and then commits it. Returns the
    ''' number erased, or -1 after printing the error; on -1 nothing is committed unless the
    ''' exception came after Commit succeeded.
    ''' </summary>
    Private Function EntitiesForTransactionOnly(Editor As Editor, Trans As Transaction, EntityList As List(Of Entity)) As Integer
        Dim nEntity As Integer = 0
        Try
            Dim ShowMeter As Boolean = True

            Dim Meter As New ProgressMeter
            ' ShowMeter is fixed at True, so the meter always runs, and its limit equals the list
            ' length so that one MeterProgress per entity fills it.
            If ShowMeter = True Then Meter.SetLimit(EntityList.Count) : Meter.Start("Entity 삭제")



            Dim IDC As New ObjectIdCollection
            Try
                For Each Entity As Entity In EntityList

                    If ShowMeter = True Then Meter.MeterProgress()

                    ' Erase needs write access, so UpgradeOpen raises an entity opened for read.
                    ' The IDs are kept for ReclaimMemory once the erase is committed.
                    IDC.Add(Entity.ObjectId) : Entity.UpgradeOpen() : Entity.Erase() : nEntity += 1
                Next
            Finally
                ' This runs even when an Erase throws, so the meter is always closed. The
                ' exception then reaches the outer Catch with the transaction still uncommitted.
                If ShowMeter = True Then Meter.Stop() : Meter.Dispose()
            End Try
            ' ReclaimMemory runs only after Commit, when the erasures are final.
            Trans.Commit() : Common.AutoCad.Erase.ReclaimMemory(Editor, IDC)

        Catch ex As Exception
            Editor.WriteMessage(vbLf + "Entity 삭제 오류: " + ex.Message)
            Return -1
        End Try
        Return nEntity
    End Function

    ''' <summary>
    ''' Copies the overload above for List(Of DBText), because List(Of T) is not covariant and
    ''' cannot be passed where List(Of Entity) is expected. EraseSolSymbol relies on this overload.
    ''' </summary>
    Private Function EntitiesForTransactionOnly(Editor As Editor, Trans As Transaction, EntityList As List(Of DBText)) As Integer
        Dim nEntity As Integer = 0
        Try
            Dim ShowMeter As Boolean = True

            Dim Meter As New ProgressMeter
            If ShowMeter = True Then Meter.SetLimit(EntityList.Count) : Meter.Start("Entity 삭제")



            Dim IDC As New ObjectIdCollection
            Try
                For Each Entity As Entity In EntityList

                    If ShowMeter = True Then Meter.MeterProgress()

                    IDC.Add(Entity.ObjectId) : Entity.UpgradeOpen() : Entity.Erase() : nEntity += 1
                Next
            Finally
                If ShowMeter = True Then Meter.Stop() : Meter.Dispose()
            End Try
            Trans.Commit() : Common.AutoCad.Erase.ReclaimMemory(Editor, IDC)

        Catch ex As Exception
            Editor.WriteMessage(vbLf + "Entity 삭제 오류: " + ex.Message)
            Return -1
        End Try
        Return nEntity
    End Function

    ''' <summary>
    ''' Collects entities from all areas into one list so that a single commit erases them together;
    ''' if any area query throws, nothing is erased. An empty HeadCommandDescription uses the base
    ''' label alone, and otherwise the head text is prefixed with " - ".
    ''' </summary>
    Public Function EraseSolBoxPack(WorkAreas() As SolAreaBox, HeadCommandDescription As String) As Boolean
        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database


        Dim CommandDescription As String
        If HeadCommandDescription = "" Then
            CommandDescription = "산출 박스 삭제"
        Else
            CommandDescription = HeadCommandDescription + " - 산출 박스 삭제"
        End If

        ' Finally disposes the transaction on every path. Disposing after the helper's commit
        ' keeps the changes, while disposing without a commit aborts the erasures.
        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try


            ' This meter tracks only the collection loop and is stopped before the helper starts
            ' its own meter for the erase.
            Dim Loop_Meter As New ProgressMeter
            Loop_Meter.SetLimit(WorkAreas.Length)
            Loop_Meter.Start(CommandDescription)

            Dim nEntity As Integer


            Dim pSelect As New SolSelect


            Dim EntityList As New List(Of Entity)
            For Each pArea As Admin.AutoCad.SolAreaBox In WorkAreas
                Loop_Meter.MeterProgress()
                Dim List As List(Of Entity) = pSelect.GetSolBoxPackList(pEditor, pTransaction, pArea)
                If List.Count > 0 Then EntityList.AddRange(List)
                ' AddRange has already copied the references, so clearing the per-area list leaves
                ' EntityList intact.
                List.Clear()
            Next

            Loop_Meter.Stop() : Loop_Meter.Dispose()

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            ' The helper has already printed its error, so the caller returns False without a
            ' second message.
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (Entity " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Single-area variant with no progress meter for the collection step; it follows the same
    ''' label rule.
    ''' </summary>
    Public Function EraseSolBoxPack(WorkArea As Admin.AutoCad.SolAreaBox, HeadCommandDescription As String) As Boolean
        Dim CommandDescription As String = "산출 박스 삭제"

        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database


        If HeadCommandDescription <> "" Then CommandDescription = HeadCommandDescription + " - 산출 박스 삭제"

        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try

            Dim nEntity As Integer
            Dim pSelect As New SolSelect

            Dim EntityList As List(Of Entity) = pSelect.GetSolBoxPackList(pEditor, pTransaction, WorkArea)

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (Entity " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Follows the same flow as the array overload of EraseSolBoxPack, but queries each area with
    ''' GetSolSymbolSolBoxPackList and uses a label that names both symbols and boxes.
    ''' </summary>
    Public Function ds(WorkAreas() As SolAreaBox, HeadCommandDescription As String) As Boolean
        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database

        Dim CommandDescription As String
        If HeadCommandDescription = "" Then
            CommandDescription = "산출 부호/박스 삭제"
        Else
            CommandDescription = HeadCommandDescription + " - 산출 부호/박스 삭제"
        End If

        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try

            Dim Loop_Meter As New ProgressMeter
            Loop_Meter.SetLimit(WorkAreas.Length)
            Loop_Meter.Start(CommandDescription)

            Dim nEntity As Integer


            Dim pSelect As New SolSelect


            Dim EntityList As New List(Of Entity)
            For Each pArea As Admin.AutoCad.SolAreaBox In WorkAreas
                Loop_Meter.MeterProgress()
                Dim List As List(Of Entity) = pSelect.GetSolSymbolSolBoxPackList(pEditor, pTransaction, pArea)
                If List.Count > 0 Then EntityList.AddRange(List)
                List.Clear()
            Next

            Loop_Meter.Stop() : Loop_Meter.Dispose()

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (Entity " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Takes its arguments in reverse order compared with the other methods. The query returns
    ''' List(Of DBText), which selects the DBText overload of the helper, and its last argument is
    ''' passed as Nothing.
    ''' </summary>
    Public Function EraseSolSymbol(HeadCommandDescription As String, WorkArea As Admin.AutoCad.SolAreaBox) As Boolean
        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database

        Dim CommandDescription As String
        If HeadCommandDescription = "" Then
            CommandDescription = "산출 부호 삭제"
        Else
            CommandDescription = HeadCommandDescription + " - 산출 부호 삭제"
        End If

        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try
            Dim nEntity As Integer

            Dim pSelect As New SolSelect

            Dim EntityList As List(Of DBText) = pSelect.GetSolSymbolList(pEditor, pTransaction, WorkArea, Nothing)

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (부호 " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Asks the user for the work area through SolAreaBox.SelectWorkArea, then erases what
    ''' GetSolSymbolList returns for the string "P*" in that area. The prompt runs after the
    ''' transaction has started, so the transaction stays open while the user picks.
    ''' </summary>
    Public Function EraseSolSymbolPolyline() As Boolean
        Dim CommandDescription As String = "폴리라인 부호 삭제"

        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database


        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try

            Dim nEntity As Integer
            Dim pWorkArea As SolAreaBox = SolAreaBox.SelectWorkArea(pEditor, CommandDescription)
            Dim pSelect As New SolSelect

            Dim EntityList As List(Of Entity) = pSelect.GetSolSymbolList(pEditor, pTransaction, "P*", pWorkArea)

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (부호 " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Same as EraseSolSymbolPolyline except that the query gets "L*" and the label differs.
    ''' </summary>
    Public Function EraseSolSymbolLine() As Boolean
        Dim CommandDescription As String = "라인 부호 삭제"

        Dim pEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim pDatabase As Database = pEditor.Document.Database


        Dim pTransaction As Transaction = pDatabase.TransactionManager.StartTransaction()
        Try

            Dim nEntity As Integer
            Dim pWorkArea As SolAreaBox = SolAreaBox.SelectWorkArea(pEditor, CommandDescription)
            Dim pSelect As New SolSelect

            Dim EntityList As List(Of Entity) = pSelect.GetSolSymbolList(pEditor, pTransaction, "L*", pWorkArea)

            nEntity = EntitiesForTransactionOnly(pEditor, pTransaction, EntityList)
            If nEntity < 0 Then Return False
            pEditor.WriteMessage(vbLf + CommandDescription + " 완료! (부호 " + nEntity.ToString() + " 개)")
            Return True
        Catch ex As Exception
            pEditor.WriteMessage(vbLf + CommandDescription + " 오류! " + ex.Message)
            Return False
        Finally
            pTransaction.Dispose()
        End Try
    End Function

End Class
End Namespace
