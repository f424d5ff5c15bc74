' Deletes drawing elements in the active AutoCAD document, and is compiled only when the _64BIT
' symbol is not defined. DeleteSanBox collects box polylines through SolSelect, and
' DeleteSolBoxAndInnerText erases each box along with the texts and marked polylines whose centers
' fall inside it. DeleteSymbol erases the symbols that SolSelect returns for a text height read
' from the drawing's stored settings. DeleteSymbolPolyline and DeleteSymbolLine instead ask the
' user to pick text on the '!솔규격' layer at that height starting with P or L. Each public entry
' point works in one transaction, commits only on success, and reports either a count or an error
' on the editor.
#If Not _64BIT Then

Namespace Old

    ''' <summary>
    ''' Keeps no state; every method works on the currently active document.
    ''' </summary>
    Friend Class Old_EraseSolSymbolSolBoxPack

#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.
        ''' <summary>
        ''' 산출박스 삭제
        ''' </summary>
        Public Function DeleteSanBox(ByVal WorkArea As Admin.AutoCad.SolAreaBox) As Boolean
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim FunctionName As String = "산출박스 삭제"
            Admin.AutoCad.Editor.WriteMessage(Editor, FunctionName)
            ' Everything below runs in this one transaction. Any return before Commit, including
            ' the empty-list case and the catch path, lets Using dispose it uncommitted, so no
            ' erase is kept.
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim SelectClass As New Admin.AutoCad.SolSelect
                    Dim SolBoxList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity) = SelectClass.OLD_GetSolBoxList(Editor, Trans, WorkArea)
                    If SolBoxList.Count = 0 Then Return False

                    ' The helper erases the boxes and their inner items in this same transaction.
                    ' Its result counts boxes only, so three boxes show (3) however many texts
                    ' were removed with them.
                    Dim BoxCount As Integer = DeleteSolBoxAndInnerText(Editor, Trans, SolBoxList)
                    Trans.Commit()
                    Editor.WriteMessage(vbLf & FunctionName & " " & "완료!" & " (" & BoxCount.ToString & ")")

                    Return True
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, FunctionName, ex)
                    Return False
                End Try
            End Using
        End Function
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

        ''' <summary>
        ''' 산출박스 삭제
        ''' </summary>
        Public Function DeleteSolBoxAndInnerText(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal SolBoxList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)) As Integer
            ' Each list item must be a Polyline, because the For Each casts to that type. Any
            ' other entity throws InvalidCastException, which DeleteSanBox's catch turns into an
            ' uncommitted failure.
            Dim Count As Integer = 0
            For Each SolBoxRect As Autodesk.AutoCAD.DatabaseServices.Polyline In SolBoxList
                ' The extents are captured before the box is erased. They serve twice: as the
                ' corners of the selection window and as the bounds for the center test.
                Dim BoxMinPoint As Autodesk.AutoCAD.Geometry.Point3d = SolBoxRect.GeometricExtents.MinPoint
                Dim BoxMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = SolBoxRect.GeometricExtents.MaxPoint
                ' UpgradeOpen switches the box to write mode so that Erase is allowed inside the
                ' caller's transaction.
                SolBoxRect.UpgradeOpen()
                SolBoxRect.Erase()
                Count += 1
                ' The window selection only gathers candidates; the type check and the center test
                ' below decide what is actually erased.
                Dim SS As Autodesk.AutoCAD.EditorInput.SelectionSet = GetAllByBox(Editor, {BoxMinPoint, BoxMaxPoint})
                If SS Is Nothing = False Then
                    For Each ObjectId As Autodesk.AutoCAD.EditorInput.SelectedObject In SS
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(ObjectId.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        ' Only the inner-item kinds pass; any other entity inside the window stays
                        ' untouched.
                        If IsDeleteSanBoxInnerItem(Entity) = False Then Continue For
                        Dim ObjBestFit As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                        ' Membership is decided by the center of the entity's best-fit extents,
                        ' checked against the box with the rounded containment test. Part of an
                        ' item may therefore stick out of the box and it is still erased.
                        Dim ObjectCenter As Autodesk.AutoCAD.Geometry.Point3d = Common.AutoCad.Geometry.GetCenter2d(ObjBestFit.MinPoint, ObjBestFit.MaxPoint)
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(BoxMinPoint, BoxMaxPoint, ObjectCenter) = True Then
                            Entity.UpgradeOpen()
                            Entity.Erase()
                        End If
                    Next
                End If
            Next
            Return Count
        End Function

        ''' <summary>
        ''' The inner-item rule: any DBText qualifies. A Polyline qualifies only when it is on layer
        ''' '!솔규격' and has color index exactly 210. Every other type, or a polyline failing either
        ''' check, gives False.
        ''' </summary>
        Private Function IsDeleteSanBoxInnerItem(ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Boolean
            Select Case True
                Case TypeOf (Entity) Is Autodesk.AutoCAD.DatabaseServices.DBText : Return True
                Case TypeOf (Entity) Is Autodesk.AutoCAD.DatabaseServices.Polyline
                    If (Entity.Layer = "!솔규격" AndAlso Entity.ColorIndex = 210) = True Then
                        Return True
                    End If
            End Select
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing both for a cancelled or failed prompt and for an empty result, so
        ''' callers need only a Nothing check. BoundPoint must hold at least two points; only the
        ''' first two are used as window corners.
        ''' </summary>
        Private Function GetAllByBox(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal BoundPoint() As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim SSPRet As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectWindow(BoundPoint(0), BoundPoint(1))
            If SSPRet.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
            If SSPRet.Value.Count = 0 Then Return Nothing
            Return SSPRet.Value
        End Function


#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

        ''' <summary>
        ''' 부호 삭제
        ''' </summary>
        ''' <returns></returns>
        Public Function DeleteSymbol(ByVal Area As Admin.AutoCad.SolAreaBox) As Boolean
            Dim FunctionName As String = "부호 삭제"
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database = Editor.Document.Database
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction
                Try
                    ' The height comes from a value stored in the drawing under
                    ' SOLCAD_ENTRY_FONTHEIGHT; an empty value falls back to 200.
                    Dim FontHeight As String = Admin.AutoCad.ExtDict.GetFileValue(Database, Trans, "SOLCAD_ENTRY_FONTHEIGHT")

                    If FontHeight.Length = 0 Then
                        FontHeight = CStr(200.0)
                    End If

                    ' Val reads the leading number, so "250" gives 250.0 and text with no leading
                    ' digits gives 0.
                    Dim DataHeight As Double = Val(FontHeight)

                    Dim SelectClass As New Admin.AutoCad.SolSelect
                    Dim SymbolList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity) = _
                        SelectClass.OLD_GetSymbolList(Editor, Trans, Area, DataHeight)
                    If SymbolList.Count = 0 Then Return False

                    ' The helper commits this transaction itself and returns -1 on error, so
                    ' nothing is committed here. A negative count means the erase failed.
                    Dim TotalCount As Integer = EntitiesForTrasactionOnly(Editor, Trans, SymbolList)
                    If TotalCount < 0 Then Return False
                    Editor.WriteMessage(vbLf & FunctionName & " " & "완료!" & " (" & TotalCount.ToString & " 개)")

                    Return True
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, FunctionName, ex)
                    Return False
                End Try
            End Using
        End Function
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

        Private Function EntitiesForTrasactionOnly(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal EntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)) As Integer
            ' LogOn is fixed to True, so the progress meter always runs. It is sized to the list
            ' count and advanced once per entity.
            Dim LogOn As Boolean = True
            Dim ProgressMeter As New Common.AutoCad.ProgressMeter
            Try
                If LogOn Then
                    ProgressMeter.SetLimit(EntityList.Count)
                    ProgressMeter.Start("Entity 삭제")
                End If

                Dim cnt As Integer = 0
                Dim objIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                For Each Entity As Autodesk.AutoCAD.DatabaseServices.Entity In EntityList
                    If LogOn Then ProgressMeter.MeterProgress()
                    ' Each id is collected while erasing so that the set can be handed to
                    ' ReclaimMemory after the commit.
                    objIds.Add(Entity.ObjectId)
                    Entity.UpgradeOpen()
                    Entity.Erase()
                    cnt += 1
                Next
                ' Commit comes before ReclaimMemory, which then receives the ids of the erased
                ' objects.
                Trans.Commit()
                Common.AutoCad.Erase.ReclaimMemory(Editor, objIds)
                Return cnt

            Catch ex As Exception
                Editor.WriteMessage(vbLf & "Entity 삭제 오류: " + ex.Message)
                ' -1 signals failure to DeleteSymbol. If the error came before Commit, the
                ' caller's Using discards the uncommitted erases.
                Return -1
            Finally
                ' The meter is stopped and disposed on every path, whether the erase succeeded or
                ' failed.
                If LogOn Then
                    ProgressMeter.Stop()
                    ProgressMeter.Dispose()
                End If
            End Try
        End Function
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

        ''' <summary>
        ''' 폴리라인 부호 삭제
        ''' </summary>
        ''' <returns></returns>
        Public Function DeleteSymbolPolyline() As Boolean
            Dim FunctionName As String = "폴리라인 부호 삭제"
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database = Editor.Document.Database
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction
                Try
                    Dim FontHeight As String = Admin.AutoCad.ExtDict.GetFileValue(Database, Trans, "SOLCAD_ENTRY_FONTHEIGHT")

                    If FontHeight.Length = 0 Then
                        FontHeight = CStr(200.0)
                    End If

                    Dim DataHeight As Double = Val(FontHeight)
                    ' Only text whose content starts with P is offered. The user picks
                    ' interactively, and a cancel or an empty pick returns False before anything
                    ' is erased.
                    Dim ss As Autodesk.AutoCAD.EditorInput.SelectionSet = GetPolylineSymbolTextUserSelection(Editor, "P*", DataHeight)
                    If ss Is Nothing = True Then Return False

                    Dim count As Integer = 0
                    Dim objIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                    For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In ss
                        Dim id As Autodesk.AutoCAD.DatabaseServices.ObjectId = SelObj.ObjectId
                        ' The selection filter admits only TEXT entities, so the cast to DBText
                        ' holds. Opening ForWrite lets Erase run without UpgradeOpen.
                        Dim entity As Autodesk.AutoCAD.DatabaseServices.DBText = CType(Trans.GetObject(id, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.DBText)
                        entity.Erase()
                        count += 1
                        objIds.Add(id)
                    Next
                    Trans.Commit()
                    Common.AutoCad.Erase.ReclaimMemory(Editor, objIds)
                    Editor.WriteMessage(vbLf & FunctionName & " " & "완료!" & " (" & count.ToString & " 개)")

                    Return True
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, FunctionName, ex)
                    Return False
                End Try
            End Using
        End Function
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.
#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

        ''' <summary>
        ''' 라인 부호 삭제
        ''' </summary>
        ''' <returns></returns>
        Public Function DeleteSymbolLine() As Boolean
            Dim FunctionName As String = "라인 부호 삭제"
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database = Editor.Document.Database
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction
                Try
                    Dim FontHeight As String = Admin.AutoCad.ExtDict.GetFileValue(Database, Trans, "SOLCAD_ENTRY_FONTHEIGHT")

                    If FontHeight.Length = 0 Then
                        FontHeight = CStr(200.0)
                    End If

                    Dim DataHeight As Double = Val(FontHeight)
                    ' Same flow as DeleteSymbolPolyline, except that the filter matches text
                    ' starting with L.
                    Dim ss As Autodesk.AutoCAD.EditorInput.SelectionSet = GetPolylineSymbolTextUserSelection(Editor, "L*", DataHeight)
                    If ss Is Nothing = True Then Return False
                    Dim count As Integer = 0
                    Dim objIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                    For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In ss
                        Dim id As Autodesk.AutoCAD.DatabaseServices.ObjectId = SelObj.ObjectId
                        Dim entity As Autodesk.AutoCAD.DatabaseServices.DBText = CType(Trans.GetObject(id, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.DBText)
                        entity.Erase()
                        count += 1
                        objIds.Add(id)
                    Next
                    Trans.Commit()
                    Common.AutoCad.Erase.ReclaimMemory(Editor, objIds)
                    Editor.WriteMessage(vbLf & FunctionName & " " & "완료!" & " (" & count.ToString & " 개)")

                    Return True
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, FunctionName, ex)
                    Return False
                End Try
            End Using
        End Function

        Private Function GetPolylineSymbolTextUserSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal LikeText As String, ByVal TextHeight As Double) As Autodesk.AutoCAD.EditorInput.SelectionSet

            ' The filter ANDs four conditions: layer '!솔규격', entity type TEXT, group code 40 (text
            ' height) equal to TextHeight, and group code 1 (text content) matching the wildcard
            ' LikeText. For example, TextHeight 200 with "P*" picks TEXT on that layer at height
            ' 200 whose string begins with P.
            Dim Values(5) As Autodesk.AutoCAD.DatabaseServices.TypedValue
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"), 0)
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔규격"), 1)
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"), 2)
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Real, TextHeight), 3)
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Text, LikeText), 4)
            Values.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"), 5)
            Dim SelectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
            SelectionOptions.MessageForAdding = vbLf & "'!솔박스'레이어 문자(크기: " & TextHeight & ") 선택: "
            Dim SelectionFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(Values)

            Dim PsRet As Autodesk.AutoCAD.EditorInput.PromptSelectionResult
            PsRet = Editor.GetSelection(SelectionOptions, SelectionFilter)
            ' A cancel, an error or an empty set all yield Nothing.
            If PsRet.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
            If PsRet.Value.Count = 0 Then Return Nothing
            Return PsRet.Value

        End Function

#Enable Warning BC42105 ' 모든 경로에서 값이 반환되는 것은 아닙니다.

    End Class
End Namespace

#End If
