' Implements layer visibility commands for the active AutoCAD drawing: turn every layer on, turn
' off the layers of selected objects, keep only those layers on, and switch layers by the
' Admin.AutoCad.Layer.IsSolTypeLayer test. Each command takes the active document's editor and
' opens one transaction and the layer table. It hands both to a private helper that flips
' LayerTableRecord.IsOff and returns how many layers changed, and it commits only when that count
' is above zero. The selection commands first use the pickfirst set, fall back to
' mAutoCADSelection.gfGetUserSelection, and then reduce the selected entities to layer names. The
' two public OnOffLayer overloads serve other callers: one runs its own transaction for a single
' layer, the other works inside a caller's transaction.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices

Namespace RalriLia
Partial Friend Class cCmd_LayerOnOff

    ''' <summary>
    ''' 전체 레이어 ON
    ''' </summary>
    Public Sub OnAll()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "레이어 전체 켜기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database
        Dim TotCnt As Integer = 0

        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                ' The helper counts only layers that were off and are now on, so a drawing whose
                ' layers are all on already gives 0.
                TotCnt = Me.OnLayerAll(Trans, LayerTB)

                ' With a count of 0 the transaction is disposed without Commit, which aborts it;
                ' the completion message below is still printed and shows 0.
                If TotCnt > 0 Then Trans.Commit()
                Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 선택 레이어만 끄기
    ''' </summary>
    Public Sub OffSelect()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "선택 레이어만 끄기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database
        Dim Sels As SelectionSet

        ' Objects already selected before the command (the pickfirst set) are used first; the user
        ' is prompted only when there are none.
        Dim PsR As PromptSelectionResult = Ed.SelectImplied
        If PsR.Status = PromptStatus.OK Then
            Sels = PsR.Value
        Else
            Sels = mAutoCADSelection.gfGetUserSelection(Ed)
        End If

        ' A Nothing selection, such as a cancelled prompt, ends the command with no completion
        ' message.
        If Sels IsNot Nothing Then
            Dim TotCnt As Integer = 0
            Using Trans As Transaction = Db.TransactionManager.StartTransaction()
                Try
                    Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                    ' Each selected entity contributes its layer once; for example, entities on A,
                    ' B and A give the two names A and B.
                    Dim LayerNameList() As String = Me.GetLayerNameList(Trans, Sels)
                    ' Nothing here means no layer names were collected, so nothing is turned off
                    ' and the reported count stays 0.
                    If LayerNameList IsNot Nothing Then
                        TotCnt = Me.OffLayer(Trans, LayerTB, LayerNameList)
                        If TotCnt > 0 Then Trans.Commit()
                    End If

                    Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 선택 레이어만 남기기 (그외 레이어 끄기)
    ''' </summary>
    Public Sub OffSelectOther()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "선택 레이어만 남기기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database
        Dim Sels As SelectionSet

        Dim PsR As PromptSelectionResult = Ed.SelectImplied
        If PsR.Status = PromptStatus.OK Then
            Sels = PsR.Value
        Else
            Sels = mAutoCADSelection.gfGetUserSelection(Ed)
        End If

        If Sels IsNot Nothing Then
            Dim TotCnt As Integer = 0
            Using Trans As Transaction = Db.TransactionManager.StartTransaction()
                Try
                    Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                    ' The list is the complement: every layer in the table whose name no selected
                    ' entity uses. With layers 0, A, B and C and a selection all on A, the list is
                    ' 0, B, C.
                    Dim LayerNameList() As String = Me.GetOtherLayerNameList(Trans, LayerTB, Sels)
                    If LayerNameList IsNot Nothing Then
                        TotCnt = Me.OffLayer(Trans, LayerTB, LayerNameList)
                        If TotCnt > 0 Then Trans.Commit()
                    End If

                    Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 솔 레이어만 켜기
    ''' </summary>
    Public Sub OnSolOnly()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "솔 레이어만 켜기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database

        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                ' With True, layers passing IsSolTypeLayer are turned on and all others are turned
                ' off; the count adds both kinds of change.
                Dim TotCnt As Integer = Me.OnOffSolLayerOnly(Trans, LayerTB, True)

                If TotCnt > 0 Then Trans.Commit()
                Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 솔 레이어만 끄기
    ''' </summary>
    Public Sub OffSolOnly()
        Dim Ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdTitle As String = "솔 레이어만 끄기"
        Admin.AutoCad.Editor.WriteMessage(Ed, CmdTitle)

        Dim Db As Database = Ed.Document.Database
        Dim TotCnt As Integer = 0

        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                ' With False the test is inverted: layers failing IsSolTypeLayer are turned on and
                ' those passing it are turned off, so non-sol layers can also change and be
                ' counted.
                TotCnt = Me.OnOffSolLayerOnly(Trans, LayerTB, False)

                If TotCnt > 0 Then Trans.Commit()
                Ed.WriteMessage(vbLf & CmdTitle & " 완료! (" & TotCnt.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, CmdTitle, ex)
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Sets one named layer to the given IsOff state and returns True only when the state actually
    ''' changed and was committed.
    ''' </summary>
    Public Function OnOffLayer(ByVal LayerName As String, ByVal IsOff As Boolean) As Boolean
        Dim Db As Database = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database
        Using Trans As Transaction = Db.TransactionManager.StartTransaction()
            Try
                Dim LayerTB As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)

                ' Indexing the table with a name it does not hold throws, which lands in the Catch
                ' below: a message box and False.
                Dim Obj As LayerTableRecord = Trans.GetObject(LayerTB(LayerName), OpenMode.ForWrite)

                ' Returning here leaves the Using block, so an unchanged layer returns False and
                ' the transaction is disposed without Commit.
                If Obj.IsOff <> IsOff Then Obj.IsOff = IsOff Else Return False

                Trans.Commit()

                Return True
            Catch ex As Exception
                MessageBox.Show("레이어 온/오프 오류: " & ex.Message)
                Return False
            End Try
        End Using
    End Function

#Region "공용 메소드: 선택객체에서 레이어리스트 추출"

    ''' <summary>
    ''' 선택 객체에서 레이어리스트 추출
    ''' </summary>
    Private Function GetLayerNameList(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As String()
        ' The Dictionary serves as a set of names; its Boolean values are never read.
        Dim Hs As New Dictionary(Of String, Boolean)

        For Each Sel As SelectedObject In Sels
            Dim Ent As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
            If Hs.ContainsKey(Ent.Layer) = False Then Hs.Add(Ent.Layer, True)
        Next

        ' An empty selection yields Nothing rather than an empty array, and the callers check for
        ' Nothing.
        If Hs.Count = 0 Then Return Nothing

        Dim rtnArry(Hs.Count - 1) As String
        ' The array's upper bound is Count - 1, so the index starts at -1 and is incremented
        ' before each store, filling slots 0 through Count - 1.
        Dim iCnt As Integer = -1
        For Each Key As String In Hs.Keys
            iCnt += 1 : rtnArry(iCnt) = Key
        Next
        Hs.Clear() : Hs = Nothing

        Return rtnArry
    End Function

    ''' <summary>
    ''' 선택 객체의 레이어를 제외한 나머지 레이어명 리턴
    ''' </summary>
    Private Function GetOtherLayerNameList(ByVal Trans As Transaction, ByVal LayerTB As LayerTable, ByVal Sels As SelectionSet) As String()

        '선택객체의 레이어명 해셋에 입력
        Dim Hs As New Dictionary(Of String, Boolean)
        For Each Sel As SelectedObject In Sels
            Dim Ent As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
            If Hs.ContainsKey(Ent.Layer) = False Then Hs.Add(Ent.Layer, True)
        Next

        Dim rtnList As New List(Of String)

        '전체 레이어명 조회후 선택객체 레이어와 다를경우 레이어 리턴리스트 입력
        For Each ObjID As ObjectId In LayerTB
            Using LayerTB_Rcd As LayerTableRecord = Trans.GetObject(ObjID, OpenMode.ForRead)
                ' Name matching uses the Dictionary's default string comparer, which is
                ' case-sensitive.
                If Hs.ContainsKey(LayerTB_Rcd.Name) Then Continue For
                rtnList.Add(LayerTB_Rcd.Name)
            End Using
        Next
        Hs.Clear() : Hs = Nothing

        ' If the selected objects cover every layer, Nothing is returned and the caller turns
        ' nothing off.
        If rtnList.Count = 0 Then Return Nothing

        Dim rtnArry(rtnList.Count - 1) As String
        rtnList.CopyTo(rtnArry)
        rtnList.Clear() : rtnList = Nothing

        Return rtnArry
    End Function

    ''' <summary>
    ''' Turns a single layer off and returns True even when it was already off; a missing name or
    ''' any other failure returns False.
    ''' </summary>
    Private Function OffLayer(ByVal Trans As Transaction, ByVal LayerTB As LayerTable, ByVal LayerName As String) As Boolean
        Try
            Using Obj As LayerTableRecord = Trans.GetObject(LayerTB(LayerName), OpenMode.ForWrite)
                Obj.IsOff = True
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns off each named layer that is currently on and returns how many changed; layers that
    ''' are already off are not counted.
    ''' </summary>
    Private Function OffLayer(ByVal Trans As Transaction, ByVal LayerTB As LayerTable, ByVal LayerNameList() As String) As Integer
        Dim CmdCnt As Integer
        For Each LayerName As String In LayerNameList
            ' An error for one name, such as a name not in the table, is swallowed so the
            ' remaining names are still processed.
            Try
                Using Obj As LayerTableRecord = Trans.GetObject(LayerTB(LayerName), OpenMode.ForWrite)
                    If Obj.IsOff = False Then Obj.IsOff = True : CmdCnt += 1
                End Using
            Catch ex As Exception

            End Try

        Next

        Return CmdCnt
    End Function

    ''' <summary>
    ''' 전체 레이어 : ON
    ''' </summary>
    Private Function OnLayerAll(ByVal Trans As Transaction, ByVal LayerTB As LayerTable) As Integer
        Dim CmdCnt As Integer
        For Each ObjID As ObjectId In LayerTB
            ' Every record is opened for write, including those that are already on and will not
            ' change.
            Using LayerTB_Rcd As LayerTableRecord = Trans.GetObject(ObjID, OpenMode.ForWrite)
                Try
                    If LayerTB_Rcd.IsOff Then LayerTB_Rcd.IsOff = False : CmdCnt += 1
                Catch ex As Exception
                End Try
            End Using
        Next

        Return CmdCnt
    End Function

    ''' <summary>
    ''' 솔레이어만 On/Off
    ''' </summary>
    Private Function OnOffSolLayerOnly(ByVal Trans As Transaction, ByVal LayerTB As LayerTable, ByVal IsOn As Boolean) As Integer
        Dim CmdCnt As Integer
        For Each ObjID As ObjectId In LayerTB
            Using LayerTB_Rcd As LayerTableRecord = Trans.GetObject(ObjID, OpenMode.ForWrite)
                Try
                    ' A layer is turned on when its IsSolTypeLayer result equals IsOn. For
                    ' example, with IsOn False and a sol layer, False <> True, so it falls through
                    ' and is turned off.
                    If IsOn = Admin.AutoCad.Layer.IsSolTypeLayer(LayerTB_Rcd.Name) Then
                        If LayerTB_Rcd.IsOff Then LayerTB_Rcd.IsOff = False : CmdCnt += 1
                        ' Continue For skips the off branch below, and leaving the Using block
                        ' this way still disposes the record.
                        Continue For
                    End If

                    'On제외
                    If LayerTB_Rcd.IsOff = False Then LayerTB_Rcd.IsOff = True : CmdCnt += 1
                Catch ex As Exception
                End Try
            End Using
        Next

        Return CmdCnt
    End Function

#End Region

#Region "front일 경우 front레이어, rear일 경우 rear레이어 이외 나머지 레이어 끄기"
    ''' <summary>
    ''' Leaves only the layers named in OnLayerHS visible: names in the set are turned on, all
    ''' others are turned off, and only real changes are counted. The caller owns the transaction
    ''' and decides whether to commit. For example, a set holding FRONT, with FRONT off and REAR on,
    ''' gives 2 changes, and layer 0 adds one more if it was on.
    ''' </summary>
    Public Function OnOffLayer(ByVal Trans As Transaction, ByVal LayerTB As LayerTable, ByVal OnLayerHS As HashSet(Of String)) As Integer
        Dim CmdCnt As Integer
        For Each ObjID As ObjectId In LayerTB
            Using LayerTB_Rcd As LayerTableRecord = Trans.GetObject(ObjID, OpenMode.ForWrite)
                Try
                    ' Membership follows whatever comparer the caller built the HashSet with.
                    Dim IsOff As Boolean = Not OnLayerHS.Contains(LayerTB_Rcd.Name)
                    If LayerTB_Rcd.IsOff <> IsOff Then LayerTB_Rcd.IsOff = IsOff : CmdCnt += 1
                Catch ex As Exception
                End Try
            End Using
        Next

        Return CmdCnt
    End Function
#End Region

End Class
End Namespace
