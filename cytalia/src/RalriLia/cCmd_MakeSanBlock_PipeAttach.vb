' Writes calculation boxes into the active AutoCAD drawing. Each chosen symbol text is matched to
' a line or pipe item, looked up in two Access databases through DAO, and drawn as rows of text
' inside a closed rectangle. Run picks a message and leaves all the work to the _SanBlockList
' constructor. That constructor reads settings, takes the selections, deletes old boxes, opens the
' databases, builds the line list and then the symbol list, and draws. Every drawing change runs
' in one transaction that is committed only at the end. The DAO recordsets are shared fields,
' usable by the helpers only between opening and the Finally that closes them.
Imports cytalia.Sol.Database.SanSum

Namespace RalriLia
Class cCmd_MakeSanBlock_PipeAttach
    Sub New()
    End Sub
    ''' <summary>
    ''' Chooses the description by option. SanSumItem always gets the material text, and SanItem
    ''' gets the block-only or plain text depending on IsBlockOnly. IsBlockOnly is still passed on,
    ''' because it filters symbols in both modes. Constructing _SanBlockList performs the whole
    ''' command, and the instance is not used afterwards.
    ''' </summary>
    Public Sub Run(ByVal WriteOption As WriteOption, ByVal IsBlockOnly As Boolean)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Description As String = "관부속 산출박스 쓰기"
        If WriteOption = cCmd_MakeSanBlock_PipeAttach.WriteOption.SanSumItem Then
            Description = "관부속 산출박스 쓰기(부호+색상)(자재)"
        Else
            If IsBlockOnly Then
                Description = "관부속 산출박스 쓰기(부호+색상)(블록만)"
            Else
                Description = "관부속 산출박스 쓰기(부호+색상)"
            End If
        End If
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, Description)
        Dim SanBlockList As New _SanBlockList(Editor, WriteOption, IsBlockOnly, Description)
    End Sub
    ''' <summary>
    ''' Does all its work in the constructor, so one instance is one run of the command. The fields
    ''' hold state shared between the constructor and the private helpers for that run.
    ''' </summary>
    Private Class _SanBlockList
        Dim _Description As String
        Dim _WriteOption As WriteOption
        Dim _IsBlockOnly As Boolean

        Dim _Editor As Autodesk.AutoCAD.EditorInput.Editor
        Dim _Trans As Autodesk.AutoCAD.DatabaseServices.Transaction

        Dim _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
        Dim _SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset

        Dim _MainDB As Microsoft.Office.Interop.Access.Dao.Database
        Dim _MainDicRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim _MainSanRS As Microsoft.Office.Interop.Access.Dao.Recordset

        Dim _EntryTextHeight As Double
        Dim _NordaToTextHeight As Double
        Dim _NordaToTextDefaultWidth As Double
        Dim _IsBlockAll As Boolean
        Dim _SymbolList As List(Of _Symbol)

        ''' <summary>
        ''' Object ids of the chosen symbol texts and of the screen lines. Both are filled before
        ''' DelOldBlockAll, SetItemList and SetSymbolList, which all read them.
        ''' </summary>
        Dim _TextObjectIds() As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Dim _LineObjectIds() As Autodesk.AutoCAD.DatabaseServices.ObjectId
        ''' <summary>
        ''' Candidate lines that FindItem_Line searches. SetItemList builds the list in selection
        ''' order, so the first matching line wins.
        ''' </summary>
        Dim _ItemList_Line As List(Of _Item)

        ''' <summary>
        ''' One extra character width added to every column, so that neighbouring columns keep a
        ''' gap.
        ''' </summary>
        Private Const _MARGINCHARCOUNT As Double = 1

        Dim _FormulaEntryEditOption As Integer
        ''' <summary>
        ''' Decimal places used when rounding quantities, read from the registry setting with a
        ''' default of 3.
        ''' </summary>
        Dim _SanBlockQtyDecPoint As Integer
        ''' <summary>
        ''' Each Exit Sub inside the Try still passes through Finally, which disposes the
        ''' transaction. Disposing an uncommitted transaction aborts it, so the deletion done by
        ''' DelOldBlockAll is rolled back together with everything else.
        ''' </summary>
        Sub New(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal WriteOption As WriteOption, ByVal IsBlockOnly As Boolean, ByVal Description As String)

            Dim db As Autodesk.AutoCAD.DatabaseServices.Database

            Dim sDicFile As String
            Dim sMainDBFile As String

            _Editor = Editor
            _Description = Description
            _WriteOption = WriteOption
            _IsBlockOnly = IsBlockOnly
            db = _Editor.Document.Database
            _Trans = db.TransactionManager.StartTransaction
            Dim ProgressMeter1 As cytalia.Common.AutoCad.ProgressMeter = Nothing

            Try
                Dim i As Integer = 0
                Dim IsSanBlockZero As Boolean

                ' Registry values under SOLNETAPI/Config. A non-numeric decimal setting makes
                ' CType throw, and the outer Catch reports it.
                _SanBlockQtyDecPoint = CType(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"), Integer)

                ' Only the exact string "1" turns on the skipping of zero rows.
                IsSanBlockZero = (GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1")

                ' Val returns 0 for an empty or non-numeric value, so each height falls back to
                ' its default: 200 for symbol texts and 10 for box texts.
                _EntryTextHeight = Val(cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
                If _EntryTextHeight = 0 Then
                    _EntryTextHeight = 200
                End If

                _NordaToTextHeight = Val(cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
                If _NordaToTextHeight = 0 Then
                    _NordaToTextHeight = 10
                End If

                Dim NordaToTextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId
                ' The per-character width used for all column sizing comes from this style at the
                ' box text height.
                NordaToTextStyleId = cytalia.Admin.AutoCad.SolTextStyle.CreateStyleSolArial(_Trans, db.TextStyleTableId)
                _NordaToTextDefaultWidth = cytalia.Admin.AutoCad.SolTextStyle.GetWidth(_NordaToTextHeight, NordaToTextStyleId)

                '산출부호 Selection 
                Dim SolTextSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet
                ' Only texts whose height equals the entry height exactly pass the filter, so
                ' symbols drawn at another size are never picked.
                SolTextSelectionSet = GetSolSymbolUserSelection(_Editor, _EntryTextHeight)
                If SolTextSelectionSet Is Nothing Then
                    Exit Sub
                End If

                '관부속라인 Selection
                Dim LineSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet
                ' Lines are taken from the current screen without a prompt. A cancelled or empty
                ' result ends the command before anything is committed.
                LineSelectionSet = GetLineSelectionAtScreen(_Editor)
                If LineSelectionSet Is Nothing Then
                    Exit Sub
                End If

                _TextObjectIds = SolTextSelectionSet.GetObjectIds
                _LineObjectIds = LineSelectionSet.GetObjectIds

                ProgressMeter1 = New cytalia.Common.AutoCad.ProgressMeter
                ProgressMeter1.SetLimit(0)
                ' The meter limit is 0 here because the deletion step reports no progress.
                ProgressMeter1.Start("(1/3) 산출박스 작성...(기존데이타 삭제)")
                '삭제 
                DelOldBlockAll()
                ProgressMeter1.Stop()
                ProgressMeter1.Dispose()
                ProgressMeter1 = Nothing

                ' An empty path means there is no dictionary file, and the command stops before
                ' opening any database.
                sDicFile = RalriLia.mRalriLiaAutoCAD.gfGetSanDicFile
                If sDicFile.Length = 0 Then Exit Sub
                Try
                    ' The dictionary file must pass the upgrade check before it is opened. The
                    ' 요소색상 index is set so that GetSanCode can Seek by entry text and color.
                    If Not cytalia.Sol.SolDatabase.gfUpgradeSanEntryDicDB(sDicFile) Then
                        Exit Sub
                    End If
                    _SanDicDB = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(sDicFile)
                    _SanDicRS = _SanDicDB.OpenRecordset("사전")
                    _SanDicRS.Index = "요소색상"
                Catch ex As Exception
                    ' Closes whatever part was opened, recordset before database, and then stops.
                    ' Setting the fields to Nothing keeps the outer Finally from closing them a
                    ' second time.
                    If _SanDicRS IsNot Nothing Then
                        _SanDicRS.Close()
                        _SanDicRS = Nothing
                    End If
                    If _SanDicDB IsNot Nothing Then
                        _SanDicDB.Close()
                        _SanDicDB = Nothing
                    End If

                    MessageBox.Show(ex.Message, _Description, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                sMainDBFile = RalriLia.mRalriLiaAutoCAD.gfGetWorkFile
                If sMainDBFile.Length = 0 Then Exit Sub
                Try
                    ' The work file must be recognised by gfIsOldSolDB. Otherwise a message shows
                    ' the path and the command stops.
                    If Not cytalia.Sol.SolDatabase.gfIsOldSolDB(sMainDBFile) Then
                        Call MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & _
                                        sMainDBFile, vbInformation, "SolNetApi")
                        Exit Sub
                    End If
                    _MainDB = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(sMainDBFile)
                    _MainDicRS = _MainDB.OpenRecordset("사전")
                    _MainSanRS = _MainDB.OpenRecordset("산목")
                    ' The indexes are set once here, and this code does not change them again
                    ' before SanSum reads the recordsets.
                    _MainDicRS.Index = "sIndex3"
                    _MainSanRS.Index = "sIndex2"

                Catch ex As Exception
                    ' Same cleanup order as above: the main recordsets first, then the database.
                    If _MainSanRS IsNot Nothing Then
                        _MainSanRS.Close()
                        _MainSanRS = Nothing
                    End If
                    If _MainDicRS IsNot Nothing Then
                        _MainDicRS.Close()
                        _MainDicRS = Nothing
                    End If
                    If _MainDB IsNot Nothing Then
                        _MainDB.Close()
                        _MainDB = Nothing
                    End If

                    MessageBox.Show(ex.Message, _Description, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try


                Dim oLayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable
                ' The layer table is opened for write so the two helpers can add the box layers
                ' used by the texts and rectangles below.
                oLayerTable = _Trans.GetObject(db.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                cytalia.Admin.AutoCad.Layer.CreateLayerSolBox(_Trans, db, oLayerTable)
                cytalia.Admin.AutoCad.Layer.CreateLayerNordaTo(_Trans, db, oLayerTable)

                ' Boxes go into whichever space is current, model or paper.
                Dim oBtr As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = _Trans.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                ProgressMeter1 = New cytalia.Common.AutoCad.ProgressMeter
                ProgressMeter1.SetLimit(0)
                ProgressMeter1.Start("(2/3) 산출박스 작성...(마스터 셋팅)")
                ' Lines must be listed before symbols, because SetSymbolList calls FindItem_Line
                ' on the line list.
                SetItemList()
                SetSymbolList()
                ProgressMeter1.Stop()
                ProgressMeter1.Dispose()
                ProgressMeter1 = Nothing

                ProgressMeter1 = New cytalia.Common.AutoCad.ProgressMeter
                ' One meter step for each symbol that made it into the list.
                ProgressMeter1.SetLimit(_SymbolList.Count)
                ProgressMeter1.Start("(3/3) 산출박스 작성...(도면쓰기)")


                Dim InsertS As Double
                Dim InsertT As Double
                Dim InsertZ As Double
                Dim ColumnX As Double
                Dim cloneLine As Autodesk.AutoCAD.DatabaseServices.Polyline
                Dim BlockWidth As Double
                Dim BlockBottomY As Double

                For Each Symbol As _Symbol In _SymbolList

                    ProgressMeter1.MeterProgress()
                    ' Rows start one text height below the symbol's insertion point, and each row
                    ' moves down two heights, one before the text and one after. With h 10 and Y
                    ' 1000, two rows sit at 980 and 960 and the box bottom ends at 950.
                    InsertS = Symbol.InsertPoint.X
                    InsertT = Symbol.InsertPoint.Y - _NordaToTextHeight
                    InsertZ = Symbol.InsertPoint.Z
                    For Each Formula As _Formula In Symbol.FormulaList
                        ' Only the exact string "0" is skipped. A skipped row adds no height and
                        ' is not counted in i.
                        If IsSanBlockZero AndAlso Formula.FormulaValue = "0" Then
                            Continue For
                        End If
                        ' ColumnX carries the X of the current column. The order is name at
                        ' X+h, then quantity after WidthFormulaName, then the formula after
                        ' WidthFormulaValue.
                        ColumnX = InsertS
                        InsertT -= _NordaToTextHeight
                        ColumnX += _NordaToTextHeight
                        ' Names built by SetSymbolList contain " / ", so this check only matters
                        ' for an empty name.
                        If Formula.Name.Length > 0 Then
                            Dim DbText As New Autodesk.AutoCAD.DatabaseServices.DBText
                            DbText.TextString = Formula.Name
                            DbText.Layer = "!솔박스"
                            DbText.Height = _NordaToTextHeight
                            DbText.ColorIndex = 255
                            DbText.Position = New Autodesk.AutoCAD.Geometry.Point3d(ColumnX, InsertT, InsertZ)
                            cytalia.Common.AutoCad.Version.SetTextStyleId(DbText, NordaToTextStyleId)
                            oBtr.AppendEntity(DbText)
                            _Trans.AddNewlyCreatedDBObject(DbText, True)
                        End If

                        ColumnX += Symbol.WidthFormulaName
                        ' The value and formula texts are written only when the value is not
                        ' blank. The value uses color 2, and the name and formula columns use
                        ' color 255.
                        If Formula.FormulaValue.Trim.Length > 0 Then
                            Dim dbtext As New Autodesk.AutoCAD.DatabaseServices.DBText
                            dbtext.TextString = Formula.FormulaValue
                            dbtext.Layer = "!솔박스"
                            dbtext.Height = _NordaToTextHeight
                            dbtext.Position = New Autodesk.AutoCAD.Geometry.Point3d(ColumnX, InsertT, InsertZ)
                            dbtext.ColorIndex = 2

                            cytalia.Common.AutoCad.Version.SetTextStyleId(dbtext, NordaToTextStyleId)
                            oBtr.AppendEntity(dbtext)
                            _Trans.AddNewlyCreatedDBObject(dbtext, True)

                        End If

                        ColumnX += Symbol.WidthFormulaValue
                        If Formula.FormulaValue.Trim.Length > 0 Then
                            Dim dbtext As New Autodesk.AutoCAD.DatabaseServices.DBText
                            ' The formula text goes on the -Sol-BIM layer, and the row's material
                            ' code is stored on it as its entry value through ExtDict.
                            dbtext.TextString = Formula.FormulaString
                            dbtext.Layer = "-Sol-BIM"
                            dbtext.Height = _NordaToTextHeight
                            dbtext.Position = New Autodesk.AutoCAD.Geometry.Point3d(ColumnX, InsertT, InsertZ)
                            dbtext.ColorIndex = 255

                            cytalia.Common.AutoCad.Version.SetTextStyleId(dbtext, NordaToTextStyleId)
                            oBtr.AppendEntity(dbtext)
                            _Trans.AddNewlyCreatedDBObject(dbtext, True)
                            cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(_Trans, dbtext, Formula.Code)
                        End If
                        InsertT -= _NordaToTextHeight

                        ' Counts the written rows across all symbols for the completion message.
                        i += 1
                    Next

                    ' BlockWidth is the horizontal extent of the box and BlockBottomY is the Y of
                    ' its bottom edge. A symbol whose rows were all skipped still gets a box one
                    ' text height tall.
                    BlockWidth = _NordaToTextHeight + Symbol.WidthFormulaName + Symbol.WidthFormulaString + Symbol.WidthFormulaValue
                    BlockBottomY = InsertT
                    cloneLine = New Autodesk.AutoCAD.DatabaseServices.Polyline
                    With cloneLine
                        .SetDatabaseDefaults()
                        ' Each vertex is inserted at index 0, so the stored order is the reverse
                        ' of the calls, starting at bottom-left; the closed rectangle is the same
                        ' either way. Its top edge is the symbol's insertion Y, one text height
                        ' above the first row's top offset.
                        .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(Symbol.InsertPoint.X, Symbol.InsertPoint.Y), 0, 0, 0)
                        .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(Symbol.InsertPoint.X + BlockWidth, Symbol.InsertPoint.Y), 0, 0, 0)
                        .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(Symbol.InsertPoint.X + BlockWidth, BlockBottomY), 0, 0, 0)
                        .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(Symbol.InsertPoint.X, BlockBottomY), 0, 0, 0)
                        .Closed = True
                        .Layer = "!솔박스"
                        .ColorIndex = 190
                        .Elevation = InsertZ
                    End With
                    oBtr.AppendEntity(cloneLine)
                    _Trans.AddNewlyCreatedDBObject(cloneLine, True)

                Next
                ProgressMeter1.Stop()
                ProgressMeter1.Dispose()
                ProgressMeter1 = Nothing

                ' Commit happens only after every symbol is drawn, so the deletion and all new
                ' entities become permanent together.
                _Trans.Commit()
                _Editor.WriteMessage(vbLf & _Description & " 완료! (" & i & ")")

            Catch ex As System.Exception
                ' Errors go only to the command line. Without a commit, the disposal in Finally
                ' discards every change.
                _Editor.WriteMessage(vbLf & _Description & " 오류! " & ex.Message)
            Finally
                ' Runs on every exit path and releases in this order: meter, dictionary recordset
                ' and database, main recordsets and database, and finally the transaction.
                If ProgressMeter1 IsNot Nothing Then
                    ProgressMeter1.Stop()
                    ProgressMeter1.Dispose()
                    ProgressMeter1 = Nothing
                End If
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If

                If _MainSanRS IsNot Nothing Then
                    _MainSanRS.Close()
                    _MainSanRS = Nothing
                End If
                If _MainDicRS IsNot Nothing Then
                    _MainDicRS.Close()
                    _MainDicRS = Nothing
                End If
                If _MainDB IsNot Nothing Then
                    _MainDB.Close()
                    _MainDB = Nothing
                End If

                If _Trans IsNot Nothing Then
                    _Trans.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Builds an AND filter of layer !솔부호, entity type Text and exact text height, then prompts
        ''' the user. A cancelled prompt and an empty selection both return Nothing, which the
        ''' caller treats as the end of the command.
        ''' </summary>
        Private Function GetSolSymbolUserSelection(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal sTextHeight As Double) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim vals As Autodesk.AutoCAD.DatabaseServices.TypedValue()
            Dim sOpt As Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
            Dim sFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter
            Dim sRes As Autodesk.AutoCAD.EditorInput.PromptSelectionResult

            vals = New Autodesk.AutoCAD.DatabaseServices.TypedValue() _
            {New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "!솔부호"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Text"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.TxtSize), sTextHeight),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")}

            sOpt = New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
            sOpt.MessageForAdding = vbLf & " 산출부호('!솔부호'레이어(크기:" & sTextHeight.ToString & ")) 선택: "
            sFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(vals)
            sRes = Editor.GetSelection(sOpt, sFilter)

            If sRes.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                Return Nothing
            ElseIf sRes.Value.Count = 0 Then
                Return Nothing
            End If

            Return sRes.Value
        End Function
        ''' <summary>
        ''' Selects, without a prompt, Line entities on layers matching -#### that cross the
        ''' rectangle from GetCADScreenSize; # matches one digit, so a name such as -0123 qualifies.
        ''' Lines outside that area are not found, and Nothing is returned on failure or when no
        ''' line qualifies.
        ''' </summary>
        Private Function GetLineSelectionAtScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim vals As Autodesk.AutoCAD.DatabaseServices.TypedValue()
            Dim sFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter
            Dim sRes As Autodesk.AutoCAD.EditorInput.PromptSelectionResult

            vals = New Autodesk.AutoCAD.DatabaseServices.TypedValue() _
            {New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-####"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Line"),
             New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")}


            sFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(vals)
            Dim Area As cytalia.Admin.AutoCad.SolAreaBox = cytalia.Common.AutoCad.Util.GetCADScreenSize(Editor)

            sRes = Editor.SelectCrossingWindow(Area.MinPoint, Area.MaxPoint, sFilter)


            If sRes.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                Return Nothing
            ElseIf sRes.Value.Count = 0 Then
                Return Nothing
            End If

            Return sRes.Value
        End Function

        ''' <summary>
        ''' Uses the shared transaction, so the removal becomes permanent only when the constructor
        ''' commits.
        ''' </summary>
        Private Sub DelOldBlockAll()
            Dim DeleteSymbolTextBoxNordatoText As cytalia.Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText
            DeleteSymbolTextBoxNordatoText = New cytalia.Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText(_Editor, _Trans)
            Call DeleteSymbolTextBoxNordatoText.DeleteSymbolAll(_TextObjectIds, 0, False)
        End Sub
        ''' <summary>
        ''' Wraps every selected line in a _Line, which copies its endpoints, layer tail and
        ''' converted length while the transaction is open.
        ''' </summary>
        Private Sub SetItemList()
            Dim oLine As Autodesk.AutoCAD.DatabaseServices.Line

            _ItemList_Line = New List(Of _Item)

            For Each _LineObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId In _LineObjectIds
                oLine = _Trans.GetObject(_LineObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                Dim Line As _Line = New _Line(_Trans, oLine)

                _ItemList_Line.Add(Line)
            Next

        End Sub

        ''' <summary>
        ''' For each symbol text, decides which item it measures, looks up its material code, and
        ''' builds a _Symbol with formula rows and column widths. A text is dropped without notice
        ''' if it is shorter than three characters or has no item, no code or no database result.
        ''' </summary>
        Private Sub SetSymbolList()
            _SymbolList = New List(Of _Symbol)

            Dim SanCodeHash As New Dictionary(Of String, String)

            Const cSanMark As String = "-"
            ' SanSum reads the two main recordsets. It is disposed after the loop, before the
            ' constructor closes them.
            Dim SanSumDB As cytalia.Sol.Database.SanSum = New cytalia.Sol.Database.SanSum(_MainSanRS, _MainDicRS)

            For Each _TextObjId In _TextObjectIds
                Dim IsPipeText As Boolean = False
                Dim DBText As Autodesk.AutoCAD.DatabaseServices.DBText = _Trans.GetObject(_TextObjId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                Dim Entry As String = DBText.TextString.ToUpper
                If Entry.Length < 3 Then
                    Continue For
                End If

                Dim Item As _Item = Nothing
                Dim ColorIndex As Integer = DBText.ColorIndex


                ' Pipe texts get a _Block with a base value of 1. In block-only mode every other
                ' text is dropped. Otherwise a text must have five characters with a numeric tail
                ' after the first, such as A0123, and its item is a line with layer tail 0123
                ' under the text.
                If _IsBlockOnly Then
                    If RalriLia.RalriLiaGeneral.gfIsPipeText(Entry) Then
                        Item = New _Block()
                        IsPipeText = True
                    End If
                    If Item Is Nothing Then
                        Continue For
                    End If
                Else
                    If RalriLia.RalriLiaGeneral.gfIsPipeText(Entry) Then
                        Item = New _Block()
                        IsPipeText = True
                    Else
                        If Entry.Length <> 5 Then
                            Continue For
                        End If
                        Dim nNo As String = Entry.Remove(0, 1)
                        If Not IsNumeric(nNo) Then
                            Continue For
                        End If

                        Item = FindItem_Line(DBText.Position, nNo)
                    End If

                    If Item Is Nothing Then
                        Continue For
                    End If
                End If

                ' The lookup uses the upper-cased text plus the text's color, so the same text in
                ' two colors can map to different codes.
                Dim SanCode As String = GetSanCode(Entry, ColorIndex, SanCodeHash)

                If IsPipeText Then
                    ' Fallback for pipe texts only: keeps the first two dash-separated parts, so
                    ' P-100-2 is retried as P-100. Non-pipe texts get no fallback.
                    If SanCode.Length = 0 Then
                        Dim Codes() As String = Entry.Split(cSanMark)
                        Dim Text As String = Codes(0) + cSanMark + Codes(1)
                        SanCode = GetSanCode(Text, ColorIndex, SanCodeHash)
                        If SanCode.Length = 0 Then
                            Continue For
                        End If
                    End If
                Else
                    If SanCode.Length = 0 Then
                        Continue For
                    End If
                End If

                Select Case _WriteOption
                    Case cCmd_MakeSanBlock_PipeAttach.WriteOption.SanSumItem
                        ' SanSumItem writes one row per summed item, and a symbol with no items is
                        ' dropped.
                        Dim SanItemSumList As List(Of cytalia.Sol.Database.SanSum.San) = SanSumDB.GetSanItemSum(SanCode)
                        If SanItemSumList Is Nothing OrElse SanItemSumList.Count = 0 Then
                            Continue For
                        End If

                        Dim Symbol As _Symbol = New _Symbol
                        With Symbol
                            .ColorIndex = ColorIndex
                            .Text = Entry
                            .Item = Item
                            .InsertPoint = DBText.Position
                            ' The entry value stored on the symbol text decides the sign: an entry
                            ' of "-" wraps every quantity text as -(…).
                            .SymbolEntry = cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, DBText)

                            .FormulaList = New List(Of _Formula)

                            For Each SanItemSum As cytalia.Sol.Database.SanSum.San In SanItemSumList
                                ' The quantity text shows the factors, while the value column
                                ' shows the rounded product. With a base of 12.3456, a SanQty of 2
                                ' and 3 decimals, QtyString is 12.3456*2 and the value is 24.691.
                                Dim QtyString As String = GetQtyString(Item.BaseValue, SanItemSum.SanQty)
                                If .SymbolEntry = "-" AndAlso QtyString.Length > 0 Then
                                    QtyString = "-(" & QtyString & ")"
                                End If

                                ' Rounds half away from zero, so with 0 decimals 2.5 becomes 3
                                ' rather than 2.
                                Dim Qty As Double = CDbl(Math.Round(Item.BaseValue * SanItemSum.SanQty, _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero).ToString)

                                Dim FormulaString As _Formula = New _Formula
                                With FormulaString
                                    .Code = SanItemSum.Code
                                    .Name = SanItemSum.Size & " / " & SanItemSum.Unit
                                    ' Formula text layout: <symbol^item name>code[quantity text].
                                    .FormulaString = "<" & Symbol.Text & "^" & SanItemSum.Name & ">" & SanItemSum.Code & "[" & QtyString & "]"
                                    .FormulaValue = CStr(Qty)
                                End With
                                .FormulaList.Add(FormulaString)

                                ' Each column width is (gfLenH of the text plus one margin) times
                                ' the per-character width, and each column keeps its widest row.
                                ' With a width of 7 and a gfLenH of 9, the result is 70.
                                Dim Name As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.Name) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                Dim [String] As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.FormulaString) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                Dim Value As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.FormulaValue) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth

                                If .WidthFormulaName < Name Then
                                    .WidthFormulaName = Name
                                End If

                                If .WidthFormulaString < [String] Then
                                    .WidthFormulaString = [String]
                                End If

                                If .WidthFormulaValue < Value Then
                                    .WidthFormulaValue = Value
                                End If
                            Next

                            ' Skips this symbol without adding it when no row was built. Continue
                            ' For here continues the outer loop over the texts.
                            If .FormulaList.Count = 0 Then
                                Continue For
                            End If
                        End With
                        _SymbolList.Add(Symbol)

                    Case cCmd_MakeSanBlock_PipeAttach.WriteOption.SanItem
                        ' SanItem writes a single row from GetSanItem, and nothing when it returns
                        ' Nothing.
                        Dim SanItemSum As cytalia.Sol.Database.SanSum.San = SanSumDB.GetSanItem(SanCode)
                        If SanItemSum IsNot Nothing Then
                            Dim Symbol As _Symbol = New _Symbol
                            With Symbol
                                .ColorIndex = ColorIndex
                                .Text = Entry
                                .Item = Item
                                .InsertPoint = DBText.Position
                                .SymbolEntry = cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, DBText)

                                .FormulaList = New List(Of _Formula)

                                ' Unlike SanSumItem, the value column here shows QtyString itself,
                                ' so a "-" entry shows -(…) in that column. The bracketed part
                                ' also uses the symbol text instead of the material code.
                                Dim Qty As Double = Math.Round(Item.BaseValue * SanItemSum.SanQty, _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                                Dim QtyString As String = Qty.ToString
                                If .SymbolEntry = "-" AndAlso QtyString.Length > 0 Then
                                    QtyString = "-(" & QtyString & ")"
                                End If

                                Dim FormulaString As _Formula = New _Formula
                                With FormulaString
                                    .Code = SanItemSum.Code
                                    .Name = SanItemSum.Size & " / " & SanItemSum.Unit
                                    .FormulaString = "<" & Symbol.Text & "^" & SanItemSum.Name & ">" & Entry & "[" & QtyString & "]"
                                    .FormulaValue = QtyString
                                End With
                                .FormulaList.Add(FormulaString)

                                Dim Name As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.Name) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                Dim [String] As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.FormulaString) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                Dim Value As Double = (Prinevik.PrinevikGeneral.gfLenH(FormulaString.FormulaValue) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth

                                If .WidthFormulaName < Name Then
                                    .WidthFormulaName = Name
                                End If

                                If .WidthFormulaString < [String] Then
                                    .WidthFormulaString = [String]
                                End If

                                If .WidthFormulaValue < Value Then
                                    .WidthFormulaValue = Value
                                End If

                                If .FormulaList.Count = 0 Then
                                    Continue For
                                End If
                            End With
                            _SymbolList.Add(Symbol)
                        End If
                End Select
            Next
            ' The code cache lives only for this call and is cleared once all symbols are built.
            SanSumDB.Dispose()

            SanCodeHash.Clear()
        End Sub
        ''' <summary>
        ''' Drops a factor equal to 1. At its one call site the first argument is the item's base
        ''' value and the second is the San quantity. So (3.5, 1) gives 3.5, (1, 4) gives 4, and
        ''' (3.5, 4) gives 3.5*4, with the numbers turned into text by implicit conversion.
        ''' </summary>
        Private Function GetQtyString(ByVal SanQty As Double, ByVal SumQty As Double) As String
            If SumQty = 1 Then
                Return SanQty
            ElseIf SanQty = 1 Then
                Return SumQty
            Else
                Return SanQty & "*" & SumQty
            End If
        End Function

        ''' <summary>
        ''' Caches results by text and color, including misses as empty strings, so each pair is
        ''' sought at most once per SetSymbolList call. The index is set again before every Seek on
        ''' the shared recordset.
        ''' </summary>
        Private Function GetSanCode(ByVal Entry As String, ByVal ColorIndex As Integer, ByRef SanCodeHash As Dictionary(Of String, String)) As String
            Dim Key As String = Entry & "|" & ColorIndex

            If SanCodeHash.ContainsKey(Key) Then
                Return SanCodeHash(Key)
            Else
                _SanDicRS.Index = "요소색상"
                _SanDicRS.Seek("=", Entry, ColorIndex)
                If _SanDicRS.NoMatch Then
                    SanCodeHash.Add(Key, "")
                    Return ""
                Else
                    ' A match returns the 자재코드 field. Callers read an empty string as not found.
                    Dim Code As String = _SanDicRS.Fields("자재코드").Value
                    SanCodeHash.Add(Key, Code)

                    Return Code
                End If
            End If
        End Function

        ''' <summary>
        ''' Tests each line against a 2 by 2 square centred on the text position; TopPoint is the
        ''' lower-left corner and BottomPoint the upper-right. The line's layer tail must equal the
        ''' numeric tail exactly, and the first line in list order that meets both tests wins.
        ''' </summary>
        Private Function FindItem_Line(ByVal FindPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal FindLayerNumberString As String) As _Item
            Dim TopPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
            Dim BottomPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)

            For Each Line As _Line In _ItemList_Line
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(TopPoint, BottomPoint, Line.Points(0), Line.Points(1)) AndAlso Line.LayerTail = FindLayerNumberString Then
                    Return Line
                End If
            Next

            Return Nothing
        End Function
        ''' <summary>
        ''' Common shape for what a symbol measures. BaseValue is the multiplier for every database
        ''' quantity.
        ''' </summary>
        Private Class _Item
            Friend InsertPoint As Autodesk.AutoCAD.Geometry.Point3d
            Friend Points() As Autodesk.AutoCAD.Geometry.Point3d
            Friend BaseValue As Double
            Friend LayerTail As String
        End Class
        Private Class _Line
            Inherits _Item
            ''' <summary>
            ''' Drops the first character of the layer name, so -0123 gives 0123 for FindItem_Line.
            ''' BaseValue is the line length passed through Unit.GetLength, and InsertPoint lies
            ''' 49.3% of the way from the start point.
            ''' </summary>
            Sub New(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByRef Line As Autodesk.AutoCAD.DatabaseServices.Line)
                Dim oLine As Autodesk.AutoCAD.DatabaseServices.Line = Line
                LayerTail = oLine.Layer.Remove(0, 1)

                InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(oLine.StartPoint, oLine.EndPoint, 0.493)
                BaseValue = cytalia.Admin.AutoCad.Unit.GetLength(oLine.Length)

                ReDim Points(1)
                Points(0) = oLine.StartPoint
                Points(1) = oLine.EndPoint
                oLine = Nothing
            End Sub
        End Class
        ''' <summary>
        ''' Stands for a pipe text. A BaseValue of 1 writes the database quantity unchanged.
        ''' </summary>
        Private Class _Block
            Inherits _Item
            Friend MinPoint As Autodesk.AutoCAD.Geometry.Point3d
            Friend MaxPoint As Autodesk.AutoCAD.Geometry.Point3d

            Public Sub New()
                InsertPoint = cytalia.Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)

                BaseValue = 1
            End Sub

        End Class
        ''' <summary>
        ''' One box row: Code is stored on the formula text, Name fills the first column,
        ''' FormulaValue the second and FormulaString the third.
        ''' </summary>
        Private Class _Formula
            Public Code As String
            Public Name As String
            Public FormulaString As String
            Public FormulaValue As String
        End Class
        ''' <summary>
        ''' The widths start at 0 and grow to the widest row of each column. The draw loop uses them
        ''' for both the text positions and the box width.
        ''' </summary>
        Private Class _Symbol
            Public Text As String
            Public ColorIndex As Integer
            Public InsertPoint As Autodesk.AutoCAD.Geometry.Point3d
            Public Item As _Item
            Public SymbolEntry As String

            Public FormulaList As List(Of _Formula)

            Public WidthFormulaName As Double
            Public WidthFormulaString As Double
            Public WidthFormulaValue As Double
        End Class
    End Class
    ''' <summary>
    ''' SanSumItem (0) writes every summed item of a code, and SanItem (1) writes a single item.
    ''' </summary>
    Public Enum WriteOption As Integer
        SanSumItem = 0
        SanItem = 1
    End Enum
End Class
End Namespace
