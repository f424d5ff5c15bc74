' Repeatedly lets the user select drawing entities, shows their current layer and entry value in a
' dialog, and writes the values the user confirms back to every selected entity that is not on a
' locked layer. Each pass of the loop is one selection with its own transaction. A first loop over
' the selection collects the distinct layers, entries and entity types so the dialog can show
' either the shared value or a marker for mixed values. A second loop applies the result. Layers
' are created on demand, and the chosen layer becomes the current layer. The loop ends when the
' selection is cancelled, the dialog is aborted or an error occurs.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common

Namespace RalriLia
    ''' <summary>
    ''' 기구 정보용
    ''' </summary>
    Friend Class cCmd_ToolInput
        ''' <summary>
        ''' A layer or entry value that begins with this character is taken to mean that field
        ''' should be left unchanged on every entity.
        ''' </summary>
        Private Const _NoUpdateChar As Char = "*"c

        ''' <summary>
        ''' Starts with the no-update character, so if the dialog hands a mixed-value marker back
        ''' unchanged, that field is skipped rather than written as a literal layer or entry.
        ''' </summary>
        Private Const _DIFFERENCEVALUE As String = "*다양함"
        Private _MousePoint As Point3d

#Region "Public"
        ''' <summary>
        ''' IsMoveForm only decides whether an exception thrown by the selection prompt ends the
        ''' loop quietly (True) or escapes Run (False). Both branches otherwise treat the prompt
        ''' result the same way.
        ''' </summary>
        Sub Run(ByVal IsMoveForm As Boolean)
            '-------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim _Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim _CmdString As String = "기구 정보 설정"
            admin.AutoCad.Editor.WriteMessage(_Ed, _CmdString)

            Dim _SelSet As SelectionSet
            Dim _Db As Database
            Dim _Tr As Transaction

            ' Each pass either continues to a new selection after success or a dialog Cancel, or
            ' leaves the loop on cancel, Abort or error.
            Do
                '------------------------------------------------------------------------------------------

                If IsMoveForm = True Then
                    Try
                        Dim _PromptSelectionResult = _Ed.GetSelection()

                        ' An Error status and an empty selection both prompt again. Any other
                        ' non-OK status, such as the user cancelling, ends the command.
                        If _PromptSelectionResult.Status = PromptStatus.Error Then
                            Continue Do
                        ElseIf _PromptSelectionResult.Status <> PromptStatus.OK Then
                            Exit Do
                        ElseIf _PromptSelectionResult.Value.Count = 0 Then
                            Continue Do
                        Else
                            _SelSet = _PromptSelectionResult.Value
                            If _SelSet Is Nothing Then Exit Do
                        End If
                    Catch ex As System.Exception
                        Exit Do
                    End Try
                Else
                    Dim _PromptSelectionResult = _Ed.GetSelection()

                    If _PromptSelectionResult.Status = PromptStatus.Error Then
                        Continue Do
                    ElseIf _PromptSelectionResult.Status <> PromptStatus.OK Then
                        Exit Do
                    ElseIf _PromptSelectionResult.Value.Count = 0 Then
                        Continue Do
                    Else
                        _SelSet = _PromptSelectionResult.Value
                        If _SelSet Is Nothing Then Exit Do
                    End If
                End If

                _Db = _Ed.Document.Database
                ' A new transaction is opened for each selection and disposed in the Finally
                ' below, whether the pass commits, continues or fails.
                _Tr = _Db.TransactionManager.StartTransaction

                Try
                    Dim _Layer = ""
                    Dim _Entry = ""
                    Dim _EntityClassName = ""

                    Dim _LayerDict As New Dictionary(Of String, Boolean)
                    Dim _EntryDict As New Dictionary(Of String, Boolean)
                    Dim _EntityDict As New Dictionary(Of String, Boolean)

                    Dim _ToolEntityCount As Integer = 0

                    Dim _EntityX As Double = 0.0
                    Dim _EntityY As Double = 0.0

                    Dim _MaxPointX As Double = 0.0
                    Dim _MaxPointY As Double = 0.0

                    ' The first pass over the selection only reads. Its dictionaries act as sets
                    ' of distinct values, and the last value seen is kept for the case where
                    ' exactly one distinct value exists.
                    For Each _SelectedObject As SelectedObject In _SelSet
                        '-----------------------------------------------------------------------------------------------------------
                        Dim _Entity = DirectCast(_Tr.GetObject(_SelectedObject.ObjectId, OpenMode.ForRead), Entity)
                        '-----------------------------------------------------------------------------------------------------------
                        Dim _ExtentsBestFit = Common.AutoCad.Geometry.GeometryExtentsBestFit(_Entity)
                        _EntityClassName = _Entity.GetType.Name

                        ' Entities whose extents cannot be read are still counted and have their
                        ' layer, entry and type collected, because the exception is swallowed
                        ' here.
                        Try
                            _EntityX = _ExtentsBestFit.MaxPoint.X
                            _EntityY = _ExtentsBestFit.MaxPoint.Y


                            If _MaxPointX < _EntityX Then _MaxPointX = _EntityX
                            If _MaxPointY < _EntityY Then _MaxPointY = _EntityY
                        Catch ex As System.Exception

                        End Try

                        _Layer = _Entity.Layer
                        If _LayerDict.ContainsKey(_Layer) = False Then _LayerDict.Add(_Layer, True)
                        '================================================================================
                        _Entry = admin.AutoCad.ExtDict.GetEntityValue_Entry(_Tr, _Entity).Trim

                        If _EntryDict.ContainsKey(_Entry) = False Then _EntryDict.Add(_Entry, True)
                        '================================================================================
                        If _EntityDict.ContainsKey(_EntityClassName) = False Then _EntityDict.Add(_EntityClassName, True)
                        _ToolEntityCount += 1
                    Next

                    ' For example, two lines on layer A and one circle on layer B with the same
                    ' entry give Layer "*다양함", the shared entry, EntityClassName "*다양함" and a
                    ' count of 3.
                    If _LayerDict.Count > 1 Then _Layer = _DIFFERENCEVALUE
                    If _EntryDict.Count > 1 Then _Entry = _DIFFERENCEVALUE
                    If _EntityDict.Count > 1 Then _EntityClassName = _DIFFERENCEVALUE
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------
                    Dim _Form = New Prinevik.frmInputLayerEntry()

                    ' The dialog receives the shared or mixed values plus the total number of
                    ' selected entities.
                    _Form.Init(_Layer, _Entry, _ToolEntityCount, _EntityClassName)
                    '===============================================================================
                    _Form.ShowDialog()
                    '===============================================================================
                    If _Form.DialogResult = DialogResult.Abort Then
                        _Form.Dispose()
                        Exit Do
                    End If
                    If _Form.DialogResult = DialogResult.Cancel Then
                        _Form.Dispose()
                        Continue Do
                    End If

                    _Layer = _Form.LayerNumber
                    _Entry = _Form.Entry
                    '------------------------------------------------------------------------------------------------------------------------------------------------------
                    _Form.Close()
                    _Form.Dispose()
                    _Form = Nothing

                    Dim _LayerToNumberOK As Boolean = False

                    ' A five-character value starting with "-" is kept exactly as typed and goes
                    ' through plain CreateLayer. Any other numeric value is converted to a layer
                    ' name by number and later created with CreateLayerSolNumberType.
                    If _Layer.StartsWith("-") AndAlso _Layer.Length = 5 Then
                        '800-807
                    ElseIf IsNumeric(_Layer) Then
                        _LayerToNumberOK = True
                        _Layer = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CInt(_Layer))
                    End If
                    '=================================================================================================================================================================
                    '----------------------------------------------------------------------------------------------------------------------
                    Dim _LayerTable = DirectCast(_Tr.GetObject(_Db.LayerTableId, OpenMode.ForWrite), LayerTable)
                    Dim _BlockTableRecord = DirectCast(_Tr.GetObject(_Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------
                    Dim _LockLayerDict = New Dictionary(Of String, Boolean)

                    ' Locked layers are gathered once per pass so the update loop can skip their
                    ' entities with a dictionary lookup.
                    For Each _objid As ObjectId In _LayerTable
                        Using _LayerTableRecord As LayerTableRecord = _Tr.GetObject(_objid, OpenMode.ForRead)
                            If _LayerTableRecord.IsLocked Then
                                _LockLayerDict.Add(_LayerTableRecord.Name, True)
                            End If
                        End Using
                    Next

                    Dim _CheckUnLock = _LockLayerDict.Count > 0
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------
                    Dim _ToolEntityUpdateCount As Integer = 0

                    For Each _SelectedObject As SelectedObject In _SelSet
                        '-----------------------------------------------------------------------------------------------------------
                        Dim _Entity = DirectCast(_Tr.GetObject(_SelectedObject.ObjectId, OpenMode.ForRead), Entity)
                        '-----------------------------------------------------------------------------------------------------------
                        If _CheckUnLock = True Then
                            ' Entities on locked layers are neither opened for write nor counted
                            ' as updated.
                            If _LockLayerDict.ContainsKey(_Entity.Layer) Then Continue For
                        End If
                        _Entity.UpgradeOpen()
                        '-------------------------------------------------------------------------------------------------------------------------------------------------------
                        Dim _EntityUpdate As Boolean = False
                        '-------------------------------------------------------------------------------------------------------------------------------------------------------
                        If _Layer.StartsWith(_NoUpdateChar) = False Then
                            '--------------------------------------------------------------------------------------------------------------------------------------------
                            If _LayerToNumberOK = True Then
                                admin.AutoCad.Layer.CreateLayerSolNumberType(_Tr, _Db, _LayerTable, _Layer)
                            Else
                                admin.AutoCad.Layer.CreateLayer(_Tr, _Db, _LayerTable, _Layer)
                            End If
                            '-------------------------------------------------------------------------------------------------------------------------------------------------------
                            _Entity.Layer = _Layer
                            _EntityUpdate = True
                        End If
                        '----------------------------------------------------------------------------------------------------------------------
                        If _Entry.StartsWith(_NoUpdateChar) = False Then
                            '-------------------------------------------------------------------------------------------------------------------------------------------------------
                            If _Entry.Length = 0 Then
                                If admin.AutoCad.ExtDict.SetEntityEntryValue(_Tr, _Entity, String.Empty) Then
                                    _EntityUpdate = True
                                End If
                            Else
                                admin.AutoCad.ExtDict.SetEntityEntryValue(_Tr, _Entity, _Entry)
                                _EntityUpdate = True
                            End If
                            '-------------------------------------------------------------------------------------------------------------------------------------------------------
                        End If

                        '----------------------------------------------------------------------------------------------------------------------

                        If _EntityUpdate Then
                            ' An entity is counted once even when both its layer and its entry
                            ' were written.
                            _ToolEntityUpdateCount += 1
                        End If
                    Next

                    Dim _CheckSetCurrentLayer As Boolean = False
                    ' The chosen layer becomes the current layer only when it was not a no-update
                    ' value and exists in the table after the updates.
                    If _Layer.StartsWith(_NoUpdateChar) = False AndAlso _LayerTable.Has(_Layer) Then
                        Dim _LayerTableRecord As LayerTableRecord = DirectCast(_Tr.GetObject(_LayerTable.Item(_Layer), OpenMode.ForWrite), LayerTableRecord)
                        _CheckSetCurrentLayer = Common.AutoCad.LayerTool.SetCurrentLayer(_Db, _LayerTableRecord)
                    End If
                    '===============================================================================================================================================================
                    _Tr.Commit()
                    '===============================================================================================================================================================
                    If _CheckSetCurrentLayer Then
                        ' Printed only after the commit succeeded and SetCurrentLayer reported a
                        ' change.
                        _Ed.WriteMessage(vbLf & admin.AutoCad.Layer.MessageSetCurrentLayer(_Layer))
                    End If


                    ' The completion message is shown only when at least one entity was changed. A
                    ' pass where everything was skipped prints nothing.
                    If _ToolEntityUpdateCount > 0 Then
                        _Ed.WriteMessage(vbLf & _CmdString & " 완료! (" & _ToolEntityUpdateCount.ToString & " 개)")
                    End If
                    '================================================================================
                    Continue Do
                Catch ex As System.Exception
                    ' Any failure in this pass is reported and ends the command. The transaction
                    ' is disposed uncommitted in the Finally.
                    admin.AutoCad.Editor.WriteMessageError(_Ed, _CmdString, ex)
                    Exit Do
                Finally
                    _Tr.Dispose()
                End Try
            Loop

        End Sub
#End Region

    End Class
End Namespace
