' Three AutoCAD commands that move values between drawing text and other places. cQa428 groups
' selected quantity texts by their CODE extension value and runs an Admin.CalcSum summary. It then
' totals three cost columns from the resulting grid and draws a two-row heading/total table at a
' picked point. cQa429 sends selected texts, in the order
' Admin.AutoCad.PositionText.GetYPositionTexts returns them, down one Excel column. cQa430 writes
' clipboard lines into selected texts. Each Run opens a transaction and disposes it in Finally,
' and only cQa428 and cQa430 commit, so cQa429 leaves the drawing unchanged.
Imports System.Windows.Forms
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Public Class cQa428 : Inherits cytalia.MelteLorCommand

        ''' <summary>
        ''' Set by OpenProject and closed by CloseProject; Run uses it only between those two calls.
        ''' </summary>
        Private _SolProject As Sol.SolProject
        Private Const _Msg_WorkNothing As String = "작성할 내용이 없습니다"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim Db As Database
            Dim Trans As Transaction

            Dim Ed As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
            Dim PgmNm As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Ed, PgmNm)
            Dim Sels As SelectionSet = New Admin.AutoCad.SolSelect().GetSolTypeTextUserSelection(Ed, String.Empty)

            ' A cancelled or empty selection ends the command before the project is opened or a
            ' transaction is started, so Finally has nothing to undo.
            If Sels Is Nothing Then Exit Sub

            ' The project must open before the transaction starts, because the Finally block below
            ' calls CloseProject without checking whether opening succeeded.
            If Not OpenProject() Then Exit Sub

            Db = Ed.Document.Database
            Trans = Db.TransactionManager.StartTransaction

            Try
                ' Every early Exit Sub inside this Try still runs Finally, which disposes the
                ' transaction without Commit, so no text is added to the drawing on those paths.
                Dim pDic As Dictionary(Of String, Admin.MainSan.SanRecord) = GetCodeQtyDict(Trans, Sels)

                If pDic.Count = 0 Then
                    MessageBox.Show(_Msg_WorkNothing, PgmNm)
                    Exit Sub
                End If

                Dim pSum As New Admin.CalcSum
                Dim pNeSumList As List(Of Admin.MainSan.SanRecordEx) = pSum.Calc(pDic)

                If pNeSumList.Count = 0 Then
                    MessageBox.Show(_Msg_WorkNothing, PgmNm)
                    Exit Sub
                End If

                Dim pWageQty As Decimal

                ' When the summary reports IsCalc as false, pWageQty keeps its default of 0, and
                ' that is the value shown under the headcount heading.
                If pSum.IsCalc Then pWageQty = pSum.SumWageQty(pNeSumList)

                Dim pGrid = Admin.Grid.MakeGridForNeSum(pNeSumList)

                Dim pWageHeader As String = "예상인원", pWonHeader As String = "금액"
                Dim pHeader1 As String = "재료비", pHeader2 As String = "노무비", pHeader3 As String = "경비"
                Dim pHeader1Won As String = "재료비 " & pWonHeader, pHeader2Won As String = "노무비 " & pWonHeader, pHeader3Won As String = "경비 " & pWonHeader
                Dim pCodeCol As Integer = Sol.SolGrid.gfGridCol(pGrid, "자재코드")

                Sol.SolGrid.gfGridCol(pGrid, "수량")
                Sol.SolGrid.gfGridCol(pGrid, "단위")
                Dim pHeader1WonCol As Integer = Sol.SolGrid.gfGridCol(pGrid, pHeader1Won)
                Dim pHeader2WonCol As Integer = Sol.SolGrid.gfGridCol(pGrid, pHeader2Won)
                Dim pHeader3WonCol As Integer = Sol.SolGrid.gfGridCol(pGrid, pHeader3Won)
                Dim pWonCol As Integer = Sol.SolGrid.gfGridCol(pGrid, pWonHeader)
                Dim pFixedRowCnt As Integer = pGrid.FixedRows
                Dim pFixedColCnt As Integer = pGrid.FixedCols
                Dim pRowCnt As Integer = pGrid.Rows - pFixedRowCnt
                Dim pColCnt As Integer = pGrid.Cols - pFixedColCnt
                Dim pCat1Sum As Decimal, pCat2Sum As Decimal, pCat3Sum As Decimal

                ' Rows whose material code cell is blank are skipped, so only coded rows add to
                ' the category totals.
                For tRow As Integer = pFixedRowCnt To pRowCnt
                    If Not String.IsNullOrWhiteSpace(pGrid.TextMatrix(tRow, pCodeCol)) Then
                        Dim tCat1 As Decimal, tCat2 As Decimal, tCat3 As Decimal

                        ' A cell that does not parse as a decimal leaves its value at 0, so that
                        ' row adds nothing to that category.
                        Decimal.TryParse(pGrid.TextMatrix(tRow, pHeader1WonCol), tCat1)
                        Decimal.TryParse(pGrid.TextMatrix(tRow, pHeader2WonCol), tCat2)
                        Decimal.TryParse(pGrid.TextMatrix(tRow, pHeader3WonCol), tCat3)
                        pCat1Sum = pCat1Sum + tCat1
                        pCat2Sum = pCat2Sum + tCat2
                        pCat3Sum = pCat3Sum + tCat3
                    End If
                Next

                ' The grand total is just the three category sums added, e.g. 1000 + 250 + 50 =
                ' 1300, not a value read from the grid.
                Dim pSumWonAll As Decimal = pCat1Sum + pCat2Sum + pCat3Sum
                Dim pWageView As String = Prinevik.PrinevikGeneral.gfNumberView(pWageQty.ToString)
                Dim pCat1SumView As String = Prinevik.PrinevikGeneral.gfNumberView(pCat1Sum.ToString)
                Dim pCat2SumView As String = Prinevik.PrinevikGeneral.gfNumberView(pCat2Sum.ToString)
                Dim pCat3SumView As String = Prinevik.PrinevikGeneral.gfNumberView(pCat3Sum.ToString)
                Dim pSumAllView As String = Prinevik.PrinevikGeneral.gfNumberView(pSumWonAll.ToString)
                Dim PointOpt As PromptPointOptions
                Dim PointRes As PromptPointResult

                PointOpt = New PromptPointOptions(vbLf & "표의 삽입점 : ")
                PointRes = Ed.GetPoint(PointOpt)

                ' Cancelling the point prompt exits without Commit, so the table is not drawn.
                If PointRes.Status <> PromptStatus.OK Then Exit Sub

                ' Text height comes from the user's registry setting (default 100), and character
                ' width is then derived from that height and the Arial style.
                Dim pTextHeight As Double = GetRoomInfoTextHeight()
                Dim pTextArial As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Db.TextStyleTableId)
                Dim pTextArialWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(pTextHeight, pTextArial)
                Dim pStPoint As Point3d = PointRes.Value
                Dim pGapCnt As Integer = 2
                Dim pHLenTitle As Integer = Prinevik.PrinevikGeneral.gfLenH(pWageHeader)
                Dim pHLen1Header As Integer = Prinevik.PrinevikGeneral.gfLenH(pHeader1)
                Dim pHLen2Header As Integer = Prinevik.PrinevikGeneral.gfLenH(pHeader2)
                Dim pHLen3Header As Integer = Prinevik.PrinevikGeneral.gfLenH(pHeader3)
                Dim pHlenWon As Integer = Prinevik.PrinevikGeneral.gfLenH(pWonHeader)
                Dim pWageHLen As Integer = Prinevik.PrinevikGeneral.gfLenH(pWageView)
                Dim pHLen1Qty As Integer = Prinevik.PrinevikGeneral.gfLenH(pCat1SumView)
                Dim pHLen2Qty As Integer = Prinevik.PrinevikGeneral.gfLenH(pCat2SumView)
                Dim pHLen3Qty As Integer = Prinevik.PrinevikGeneral.gfLenH(pCat3SumView)
                Dim pHLenSumAll As Integer = Prinevik.PrinevikGeneral.gfLenH(pSumAllView)

                ' Each column is as wide as the longer of its heading and its formatted total, so
                ' neither overlaps the next column.
                If pHLenTitle < pWageHLen Then pHLenTitle = pWageHLen
                If pHLen1Header < pHLen1Qty Then pHLen1Header = pHLen1Qty
                If pHLen2Header < pHLen2Qty Then pHLen2Header = pHLen2Qty
                If pHLen3Header < pHLen3Qty Then pHLen3Header = pHLen3Qty

                ' Column X positions accumulate from the picked point: if the first column
                ' measures 4 units with a gap of 2 and a character width of 80, the second column
                ' starts at X + (4 + 2) * 80 = X + 480. The last column needs no width because
                ' nothing follows it.
                Dim pWagePoint As Decimal = pStPoint.X
                Dim pHeader1Point As Decimal = pWagePoint + (pHLenTitle + pGapCnt) * pTextArialWidth
                Dim pHeader2Point As Decimal = pHeader1Point + (pHLen1Header + pGapCnt) * pTextArialWidth
                Dim pHeader3Point As Decimal = pHeader2Point + (pHLen2Header + pGapCnt) * pTextArialWidth
                Dim pSumQtyPoint As Decimal = pHeader3Point + (pHLen3Header + pGapCnt) * pTextArialWidth

                ' The layer table is opened for write so CreateLayer can add missing layers, and
                ' the current space is opened for write so WriteText can append entities.
                Dim pLayerT As LayerTable = CType(Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite), LayerTable)
                Dim pBlockTRecord As BlockTableRecord = CType(Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                '레이어 생성
                Admin.AutoCad.Layer.CreateLayer(Trans, Db, pLayerT, "!솔규격", 256)
                Admin.AutoCad.Layer.CreateLayer(Trans, Db, pLayerT, "!임시텍스트", 256)

                Dim pColArr() As Decimal = {pWagePoint, pHeader1Point, pHeader2Point, pHeader3Point, pSumQtyPoint}
                Dim pColArrMax As Integer = pColArr.Length - 1
                Dim pY As Double = pStPoint.Y - pTextHeight
                Dim pZ As Double = 0.0#
                Dim pTitleArr() As String = {pWageHeader, pHeader1, pHeader2, pHeader3, pWonHeader}
                Dim pQtyArr() As String = {pWageView, pCat1SumView, pCat2SumView, pCat3SumView, pSumAllView}

                For tCol As Integer = 0 To pColArrMax
                    Dim tPoint As New Point3d(pColArr(tCol), pY, pZ)

                    ' Headings use color index 2 and totals use color index 4, both on the
                    ' "!임시텍스트" layer.
                    WriteText(Trans, pBlockTRecord, pTextArial, "!임시텍스트", 2, pTextHeight, pTitleArr(tCol), tPoint)
                Next

                pY = pY - pTextHeight * 2.0#

                For tCol As Integer = 0 To pColArrMax
                    Dim tPoint As New Point3d(pColArr(tCol), pY, pZ)

                    WriteText(Trans, pBlockTRecord, pTextArial, "!임시텍스트", 4, pTextHeight, pQtyArr(tCol), tPoint)
                Next

                ' Commit is reached only after both rows are written, so a failure partway through
                ' leaves none of the table.
                Trans.Commit()
                Exit Sub
            Catch ex As System.Exception
                ' The error is reported to the command line, and the uncommitted transaction is
                ' discarded when it is disposed.
                Admin.AutoCad.Editor.WriteMessageError(Ed, PgmNm, ex)
            Finally
                ' The project closes before the transaction is disposed, on every exit from the
                ' Try, including the early returns.
                CloseProject()
                Trans.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Creates one single-line text with the given style, layer, color, height and position in
        ''' the given block record. AppendEntity must come before AddNewlyCreatedDBObject so that
        ''' the transaction owns the new entity and commits or discards it with the rest.
        ''' </summary>
        Private Sub WriteText(ByVal Trans As Transaction,
                                   ByVal BlockRecord As BlockTableRecord,
                                   ByVal TextStyleId As ObjectId,
                                   ByVal LayerName As String,
                                   ByVal ColorIndex As Integer,
                                   ByVal TextHeight As Double,
                                   ByVal TextString As String,
                                   ByVal Position As Point3d)

            Dim pText As New DBText

            pText.TextString = TextString
            pText.Layer = LayerName
            pText.Height = TextHeight
            pText.ColorIndex = ColorIndex
            pText.Position = Position

            Common.AutoCad.Version.SetTextStyleId(pText, TextStyleId)

            BlockRecord.AppendEntity(pText)
            Trans.AddNewlyCreatedDBObject(pText, True)

        End Sub

        ''' <summary>
        ''' VB's GetSetting reads the value from the per-user registry settings and falls back to
        ''' "100" when it is absent. Double.Parse throws on a non-numeric stored value, which Run's
        ''' Catch reports.
        ''' </summary>
        Private Function GetRoomInfoTextHeight() As Double
            Dim pRet As Double = Double.Parse(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))

            Return pRet
        End Function

        ''' <summary>
        ''' Both the file check and the open must succeed. The object is assigned first, so
        ''' CloseProject always has an instance once this has been called.
        ''' </summary>
        Private Function OpenProject() As Boolean
            _SolProject = New Sol.SolProject

            If _SolProject.FileCheck(True) = False Then Return False
            If _SolProject.Open = False Then Return False

            Return True
        End Function

        Private Sub CloseProject()
            _SolProject.Close()
        End Sub

        ''' <summary>
        ''' Resolves the sub dictionary file. A stored path is used as is when it exists. If the
        ''' stored path is empty or missing, the project database's MKindDic property is read, and
        ''' its second '|' part is joined to gDicPath. For example, "A|B.mdb" gives gDicPath\B.mdb.
        ''' A property without '|' makes Split(...)(1) throw. If that file does not exist either,
        ''' the user is asked to pick one.
        ''' </summary>
        Private Function GetSubDicFile(ByVal ProjectFile As String) As String
            Dim pSubFullFile As String = RalriLia.mRalriLiaAutoCAD.gfGetMainSubMDBFile

            If pSubFullFile.Length = 0 Then
                Dim pMDB As Microsoft.Office.Interop.Access.Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)

                pSubFullFile = Sol.SolGlobal.gDicPath & "\" & CType(pMDB.Properties("MKindDic").Value, String).Split("|")(1)

                pMDB.Close()

                If IO.File.Exists(pSubFullFile) = False Then
                    pSubFullFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
                End If
            ElseIf System.IO.File.Exists(pSubFullFile) = False Then
                Dim pPrj As Microsoft.Office.Interop.Access.Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)

                pSubFullFile = Sol.SolGlobal.gDicPath & "\" & CType(pPrj.Properties("MKindDic").Value, String).Split("|")(1)

                pPrj.Close()

                If IO.File.Exists(pSubFullFile) = False Then
                    pSubFullFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
                End If
            End If

            Return pSubFullFile
        End Function

        ''' <summary>
        ''' Builds one record per material code, read from each selected text's CODE extension
        ''' value. The text itself is evaluated as an arithmetic expression and rounded to 3
        ''' decimals, away from zero at midpoints, so "1/16" gives 0.063. Texts sharing a code add
        ''' their quantities, so "2" and "1.5" under one code give 3.5. Texts with a blank code are
        ''' ignored.
        ''' </summary>
        Private Function GetCodeQtyDict(ByVal Trans As Transaction,
                                        ByVal Sels As SelectionSet) As Dictionary(Of String, Admin.MainSan.SanRecord)
            Dim pRet As New Dictionary(Of String, Admin.MainSan.SanRecord)

            For Each tEnt As SelectedObject In Sels
                Dim tDBText As DBText = Trans.GetObject(tEnt.ObjectId, OpenMode.ForRead)
                Dim pCodeKV As Admin.AutoCad.ExtDict.KeyValue = Admin.AutoCad.ExtDict.GetEntityValue(Trans, tDBText, "CODE")
                ' Concatenating with "" turns a null TextString into an empty string before Trim
                ' and Evaluate run.
                Dim pQty As Decimal = CType(System.Math.Round(Sol.SolGlobal.gCalc.Evaluate(("" & tDBText.TextString).Trim), 3, MidpointRounding.AwayFromZero), Decimal)
                Dim pCode As String = pCodeKV.Value

                If pCode.Trim.Length = 0 Then Continue For

                If pRet.ContainsKey(pCode) Then
                    pRet(pCode).Qty += pQty
                Else
                    Dim pSanRecord As New Admin.MainSan.SanRecord(pCode, String.Empty, String.Empty, String.Empty, pQty)

                    pRet.Add(pCode, pSanRecord)
                End If
            Next

            Return pRet
        End Function

    End Class

    Public Class cQa429 : Inherits cytalia.MelteLorCommand

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The transaction here is used only to read the selected texts and is never committed.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Ed As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
            Dim PgmNm As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Ed, PgmNm)

            Dim Trans As Transaction = Ed.Document.Database.TransactionManager.StartTransaction

            Try
                Dim Sels As SelectionSet = GetTextSels(Ed)

                If Sels Is Nothing Then Exit Sub

                Dim pTextList As List(Of Admin.AutoCad.PositionText) = Admin.AutoCad.PositionText.GetYPositionTexts(Trans, Sels)

                If pTextList.Count = 0 Then
                    Ed.WriteMessage(vbLf & PgmNm & " - 대상 문자가 없습니다")
                    Exit Sub
                End If

                Dim pExcelApp As Object = Nothing, pWB As Object = Nothing, pWS As Object = Nothing

                ' The flag records whether Excel was obtained, and the inner Finally releases the
                ' Excel objects only when it is true.
                _IsExcelOpened = Common.Excel.GetOrCreateExcel(pExcelApp, pWB, pWS, False)

                If _IsExcelOpened = False Then Exit Sub

                Common.Excel.ActivateApplication(pExcelApp)
                Dim pWritten As Boolean = False

                Try
                    Dim pCellRange As Object = Nothing

                    Try
                        ' The active cell's address is offered as the default. Excel's InputBox
                        ' with Type 8 returns a Range object when a cell is picked and False when
                        ' it is cancelled.
                        pCellRange = pExcelApp.ActiveCell.Address

                        pCellRange = pExcelApp.InputBox(Prompt:="시작 셀을 선택하세요!", Title:="셀 지정", Default:=pCellRange, Type:=8)
                    Catch ex As System.Exception
                        Common.AutoCad.Util.ActivateApplication()
                        MessageBox.Show(ex.Message)
                    End Try

                    If pCellRange Is Nothing Then Exit Try

                    '취소
                    If TypeOf pCellRange Is Boolean Then Exit Try

                    ' Screen refresh is switched off before writing and switched back on in the
                    ' Finally block, even when writing throws.
                    Common.Excel.RefreshOff(pExcelApp)
                    WriteCell(pWS, pTextList, pCellRange.Row, pCellRange.Column)
                    pWritten = True
                Catch ex As System.Exception
                    Common.AutoCad.Util.ActivateApplication()
                    Admin.AutoCad.Editor.WriteMessageError(Ed, PgmNm, ex)
                Finally
                    If _IsExcelOpened Then
                        Common.Excel.RefreshOn(pExcelApp)
                        ' COM references are released from sheet to workbook to application, and
                        ' only the last call passes True.
                        Common.Excel.ReleaseObject(pWS, False)
                        Common.Excel.ReleaseObject(pWB, False)
                        Common.Excel.ReleaseObject(pExcelApp, True)
                    End If
                End Try

                ' Completion is reported only when WriteCell ran without throwing.
                If pWritten Then Admin.AutoCad.Editor.WriteMessageComplete(Ed, PgmNm)
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, PgmNm, ex)
            Finally
                Trans.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Fills a single column with one assignment of an N×1 array rather than cell by cell. With
        ''' Row 5, four texts, and a column letter of C, the range is "C5:C8". An empty list gives
        ''' an empty array and pIdx stays -1, so nothing is written.
        ''' </summary>
        Private Sub WriteCell(ByVal WS As Object, ByVal TextList As List(Of Admin.AutoCad.PositionText), ByVal Row As Integer, ByVal Col As Integer)
            Dim pColAlpha As String = Common.Excel.ColumntoAlpha(Col)
            Dim pTextCnt As Integer = TextList.Count - 1
            Dim pToRow As Integer = Row + pTextCnt
            Dim pIdx As Integer = -1
            Dim pValues(pTextCnt, 0) As Object

            For Each tPositionText As Admin.AutoCad.PositionText In TextList
                pIdx += 1
                pValues(pIdx, 0) = tPositionText.TextString
            Next

            If pIdx > -1 Then
                Try
                    WS.Range(pColAlpha & Row & ":" & pColAlpha & pToRow).Value = pValues
                Finally
                    pValues = Nothing
                End Try
            End If
        End Sub

        ''' <summary>
        ''' The DXF start filter limits the pick to single-line TEXT entities. A cancelled or empty
        ''' selection returns Nothing, which Run treats as nothing to do.
        ''' </summary>
        Private Function GetTextSels(ByVal Editor As Editor) As SelectionSet
            Dim pFltLst As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Start, "Text")
            }
            Dim pFlt As New SelectionFilter(pFltLst.ToArray)
            Dim pPSRes As PromptSelectionResult = Editor.GetSelection(pFlt)

            If pPSRes.Status <> PromptStatus.OK Then Return Nothing
            If pPSRes.Value.Count = 0 Then Return Nothing

            Return pPSRes.Value
        End Function

        ''' <summary>
        ''' Shared between Run's Excel setup and its Finally block, which checks it before releasing
        ''' COM objects.
        ''' </summary>
        Private _IsExcelOpened As Boolean
    End Class

    Public Class cQa430 : Inherits cytalia.MelteLorCommand

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim Ed As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
            Dim PgmNm As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Ed, PgmNm)

            Dim Trans As Transaction = Ed.Document.Database.TransactionManager.StartTransaction

            Try
                Dim Sels As SelectionSet = GetTextSels(Ed)

                ' The texts are selected before the clipboard is read, so a cancelled selection
                ' never touches the clipboard.
                If Sels Is Nothing Then Exit Sub

                Dim pTextList As List(Of String) = Admin.SClipBoard.GetTextList

                If pTextList.Count = 0 Then
                    Ed.WriteMessage(vbLf & PgmNm & " - 클립보드 문자가 없습니다")
                    Exit Sub
                End If

                ' The returned count of updated texts is passed to the completion message. Commit
                ' then applies the changes only when no exception was thrown.
                Dim pCnt As Integer = Admin.AutoCad.PositionText.SetYPositionTexts(Trans, Sels, pTextList)

                Trans.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(Ed, PgmNm, pCnt)
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Ed, PgmNm, ex)
            Finally
                Trans.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Same filter and rules as cQa429's selection: only single-line TEXT entities, and Nothing
        ''' on cancel or an empty pick.
        ''' </summary>
        Private Function GetTextSels(ByVal Editor As Editor) As SelectionSet
            Dim pFltLst As New List(Of TypedValue) From {
                New TypedValue(DxfCode.Start, "Text")
            }
            Dim pFlt As New SelectionFilter(pFltLst.ToArray)
            Dim pPSRes As PromptSelectionResult = Editor.GetSelection(pFlt)

            If pPSRes.Status <> PromptStatus.OK Then Return Nothing
            If pPSRes.Value.Count = 0 Then Return Nothing

            Return pPSRes.Value
        End Function

    End Class

End Namespace
