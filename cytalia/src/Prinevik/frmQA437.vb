' Lists a given set of drawing objects (lines and references to one block) in a grid, lets the
' user type a number per row, and on run moves each object onto a layer named after that number.
' The constructor wires lifecycle events raised by frmQAToolBase to the handlers here.
' CaseInitGrid lays out the columns, CaseLoadGrid fills one row per object and keeps its ObjectId
' in RowData, and CaseRun reads the typed numbers and relabels the rows only after its transaction
' commits. CaseGetSelectObjectIds maps a grid row back to its drawing object through the same
' RowData.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Namespace Prinevik
	Public Class frmQA437
		Inherits frmQAToolBase

		''' <summary>
		''' Serves both as the block whose icon is refreshed and as the image-list key for the
		''' picture shown on block-reference rows.
		''' </summary>
		Private Const _BlockName = "-Sol-E1"
		''' <summary>
		''' Handles of the objects to show; CaseLoadGrid resolves each one to an ObjectId in the
		''' active drawing, and an empty list leaves only the header row.
		''' </summary>
		Public DBObjectHandleList As List(Of Autodesk.AutoCAD.DatabaseServices.Handle)
		Sub New(CommandClassName As String, DBObjectHandleList As List(Of Autodesk.AutoCAD.DatabaseServices.Handle))
			MyBase.New(CommandClassName)

			Call SetImageSizeScale(Me.Controls)

			AddHandler MyBase.CaseInit, AddressOf CaseInit
			AddHandler MyBase.CaseShown, AddressOf CaseShown
			AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
			AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
			AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
			AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
			AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
			AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
			AddHandler MyBase.CaseRun, AddressOf CaseRun
			AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds

			Me.DBObjectHandleList = DBObjectHandleList

		End Sub

		''' <summary>
		''' Refreshing the icon and rebuilding the image list puts an image under _BlockName, which
		''' CaseLoadGrid reads for block-reference rows.
		''' </summary>
		Private Sub CaseShown(ByVal sender As Object, ByVal e As EventArgs)
			Common.AutoCad.Block.RefreshBlockIcon(_BlockName)
			SetImageList(_BlockName)
		End Sub

		Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)
			_IsMakeImageList = False
			' The work-area combo is disabled and holds a single placeholder item, so no area
			' choice is offered on this form.
			Me.mnuWorkAfterOption.Visible = False

			' 작업영역
			_IsAreaComboReady = False

			Me.tscWorkArea.Enabled = False
			Dim itm As String = "영역 없음"
			Me.tscWorkArea.Items.Add(itm)
			Me.tscWorkArea.SelectedIndex = 0
		End Sub

		Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)
			Call psLoadFormSize(Me)
			Call Common.Windows.Form.EnsureVisible(Me)
		End Sub


		Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)
			Call psSaveFormSize(Me)
		End Sub


		''' <summary>
		''' No form-specific options are loaded or saved by this form.
		''' </summary>
		Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)

		End Sub


		Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)

		End Sub


		''' <summary>
		''' Columns: 0 holds the running number and a colour or block picture, 1 the layer, 2 the
		''' number the user types, 3 the result; the first two are fixed so only 2 and 3 are
		''' editable cells.
		''' </summary>
		Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)
			'GridQuty display
			With Me.grdList
				.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

				.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
				.ExtendLastCol = True
				.Cols = 4
				.Rows = 1
				.FixedCols = 2
				.FixedRows = 1
				' Dropping back to the header row clears any rows from an earlier load.
				.Rows = .FixedRows

				.ColWidth(0) = gCOLWIDTH

				.ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
				.ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
				.ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

				'Set Captions
				.TextMatrix(0, 1) = _CONST_LAYER
				.TextMatrix(0, 2) = _CONST_INPUTNUMBER
				.TextMatrix(0, 3) = _CONST_RESULT
				.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
			End With
		End Sub

		Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)

			Dim iCounter As Integer = 0
			Dim iTotal As Integer = 0

			' Returning here also skips SetSelectItem, so an empty handle list leaves the grid
			' untouched.
			If (DBObjectHandleList.Count = 0) Then
				Return
			End If

			Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
			Call gsStatus(Me, "로딩...")
			With Me.grdList
				.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
				.Rows = .FixedRows

				Dim database As Database = Editor.Document.Database
				Dim tr As Transaction = database.TransactionManager.StartTransaction()

				Try
					Dim layerTable As LayerTable = tr.GetObject(database.LayerTableId, OpenMode.ForRead)
					Dim EntityList = New List(Of Entity)()

					' Layer names are gathered first so that each layer's colour is read from its
					' record once, not once per entity.
					Dim layerNames As HashSet(Of String) = New HashSet(Of String)()

					For Each objHandle In DBObjectHandleList
						Dim objId As ObjectId = database.GetObjectId(False, objHandle, 0)

						Dim entity As Entity = tr.GetObject(objId, OpenMode.ForRead)

						' 레이어명을 수집 (중복 방지)
						Dim layerName = entity.Layer
						If Not layerNames.Contains(layerName) Then
							layerNames.Add(layerName)
						End If

						EntityList.Add(entity)
					Next

					' 레이어별 색상을 미리 조회 (각 레이어당 1번만)
					Dim layerColors As Dictionary(Of String, Color) = New Dictionary(Of String, Color)()

					For Each layerName In layerNames
						If Not layerColors.ContainsKey(layerName) Then
							Dim layerId As ObjectId = layerTable(layerName)
							Dim c As Color
							Using layerRecord As LayerTableRecord = tr.GetObject(layerId, OpenMode.ForRead)
								c = layerRecord.Color
								layerColors.Add(layerName, c)
							End Using
						End If
					Next

					' 색상별 이미지를 미리 생성 (같은 색상이면 재사용)
					Dim colorImages As Dictionary(Of Color, System.Drawing.Image) = New Dictionary(Of Color, System.Drawing.Image)()

					For Each entity As Entity In EntityList
						Dim layername = entity.Layer

						' Only lines and block references get rows; every other entity type is
						' skipped and not counted.
						If TypeOf entity Is Line Then
							Dim o2 = CType(entity, Line)
							' Line 객체 처리

							Dim lineColor As Color
							' A ByLayer line takes its layer's colour; images are cached per
							' colour, so ten red lines share one bitmap.
							If o2.Color.IsByLayer Then
								lineColor = layerColors(layername)
							Else
								lineColor = o2.Color
							End If

							Dim linetypeImage As System.Drawing.Image

							If colorImages.ContainsKey(lineColor) Then
								linetypeImage = colorImages(lineColor)
							Else
								linetypeImage = GetLineColorImage(lineColor.ColorValue)
								colorImages.Add(lineColor, linetypeImage)
							End If

							iTotal = iTotal + 1
							' Rows are appended at the end, so the count taken before AddItem is
							' the new row's index.
							Dim rowIndex As Integer = .Rows
							' Tab-separated cells: number in column 0, layer in 1, and an empty
							' column 2 for the user's input.
							.AddItem(iTotal & vbTab & o2.Layer & vbTab)
							.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, rowIndex, 0) = linetypeImage
							' The ObjectId stored here is what CaseRun edits and
							' CaseGetSelectObjectIds returns.
							.RowData(rowIndex) = o2.ObjectId

							iCounter += 1
						ElseIf TypeOf entity Is BlockReference Then
							Dim o3 = CType(entity, BlockReference)

							iTotal = iTotal + 1
							Dim rowIndex2 As Integer = .Rows
							.AddItem(iTotal & vbTab & o3.Layer & vbTab)
							.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, rowIndex2, 0) = _ImageList.Images(_BlockName)
							.RowData(rowIndex2) = o3.ObjectId

							iCounter += 1
						End If
					Next

					Call AutoResizeGrid()

					Call gsStatus(Me, iCounter & "개 객체")

				Catch ex As System.Exception
					' Rows added before the failure stay in the grid; the read-only transaction is
					' disposed without commit.
					MessageBox.Show(ex.Message)
				Finally
					.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
					tr.Dispose()
				End Try

			End With

			Call SetSelectItem()
		End Sub

		''' <summary>
		''' e.Bool is set only on success; an exception exits before it, while Finally and the Using
		''' block still restore redraw and release the lock.
		''' </summary>
		Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)
			Dim iCnt As Integer = 0
			Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
			Dim Database As Database = Editor.Document.Database

			Using DocLock As DocumentLock = Editor.Document.LockDocument()
				Dim tr As Transaction = Database.TransactionManager.StartTransaction()
				Try
					Call gsStatus(Me, "번호 매기기...")
					Call gsProgress(Me, 0)
					Dim iPer As Integer
					Dim iOldPer As Integer
					Me.grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
					' Opened for write so new layers can be added to the table.
					Dim layerTable As LayerTable = tr.GetObject(Database.LayerTableId, OpenMode.ForWrite)
					Dim changedRows As New Dictionary(Of Integer, String)()

					Dim iTotal As Integer = Me.grdList.Rows - Me.grdList.FixedRows
					Dim iCnt_ As Integer = Me.grdList.FixedRows - 1
					For i As Integer = Me.grdList.FixedRows To Me.grdList.Rows - 1
						' Progress is the share of rows done: with one header row and 3 data rows,
						' row 1 gives 33 and row 3 gives 100; an empty grid never enters the loop.
						iPer = Convert.ToInt32(((i - iCnt_) / iTotal) * 100)
						If iPer <> iOldPer Then
							iOldPer = iPer
							Call gsProgress(Me, iPer)
						End If

						Dim iValue As String = Me.grdList.TextMatrix(i, 2)
						If iValue.Trim().Length <> 0 Then
							' Non-numeric text throws here, which aborts the whole run before
							' commit, so no object keeps a new layer.
							Dim iNo = Convert.ToInt32(iValue)
							' Numbers outside 1 to 9999 are ignored and their result cell is left
							' as it was.
							If iNo >= 1 AndAlso iNo <= 9999 Then
								' Colour index wraps at 255 with 0 mapped to 255: 300 gives 45,
								' 510 gives 255, 256 gives 1.
								Dim iColor As Integer = (iNo Mod 255)

								If iColor = 0 Then
									iColor = 255
								End If

								' Four digits with a leading dash: 7 becomes "-0007", 1234 becomes
								' "-1234".
								Dim LayerName = Format(iNo, "-0000")

								Dim o As Entity

								o = tr.GetObject(Me.grdList.RowData(i), OpenMode.ForRead)

								' An object already on its target layer is marked "0" and not
								' counted.
								If o.Layer = LayerName Then
									Me.grdList.TextMatrix(i, 3) = "0"
								Else
									If Not o.IsWriteEnabled Then
										o.UpgradeOpen()
									End If
									' Called for every changed object, even when an earlier row
									' asked for the same layer name.
									cytalia.Admin.AutoCad.Layer.CreateLayer(tr, Database, layerTable, LayerName, iColor)
									o.Layer = LayerName
									' The new layer is shown in place of the old one once the run commits.
									changedRows(i) = LayerName

									iCnt += 1
								End If

							End If
						End If
					Next

					tr.Commit()

					' Grid cells change only after a successful commit; a "1" in the result column
					' marks a moved object.
					For Each kv In changedRows
						Me.grdList.TextMatrix(kv.Key, 1) = kv.Value
						Me.grdList.TextMatrix(kv.Key, 3) = "1"
					Next

					Editor.UpdateScreen()

					Call gsProgress(Me, 100)
					Call gsStatus(Me, "완료! (" & iCnt.ToString() & " 개)")

				Catch exS As System.Exception
					Call gsStatus(Me, "오류 - " & exS.Message)
					Exit Sub
				Finally
					Me.grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
					tr.Dispose()
				End Try

				e.Bool = True
			End Using
		End Sub

		Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As ObjectIdsEventArgs)

			' Each grid row maps to exactly one object through its RowData.
			e.ObjectIds = New ObjectId() {
				Me.grdList.RowData(e.Row)
			}
		End Sub
		''' <summary>
		''' Searches the whole drawing for block references (INSERT entities) with the given block
		''' name; returns Nothing when the selection fails or finds none.
		''' </summary>
		Private Function GetSelectAllBlockAtName(Editor As Editor, BlockName As String) As SelectionSet
			Dim sfb As TypedValue() = New TypedValue() {
				New TypedValue(CInt(DxfCode.Operator), "<and"),
					New TypedValue(CInt(DxfCode.BlockName), BlockName),
					New TypedValue(CInt(DxfCode.Start), "Insert"),
					New TypedValue(CInt(DxfCode.Operator), "and>")
				}
			Dim sf = New SelectionFilter(sfb)
			Dim printingPoints = Editor.SelectAll(sf)
			If printingPoints.Status <> PromptStatus.OK Then
				Return Nothing
			End If

			Dim SelectionSet = printingPoints.Value
			If SelectionSet.Count = 0 Then
				Return Nothing
			End If

			Return SelectionSet
		End Function

		''' <summary>
		''' Selects every line on a layer matching "-####", where each # matches one digit, the same
		''' shape of name CaseRun gives its layers.
		''' </summary>
		Private Function GetSelectAllPrinevikTypeLine(Editor As Editor) As SelectionSet
			Dim sfb As TypedValue() = New TypedValue() {
				New TypedValue(CInt(DxfCode.Operator), "<and"),
					New TypedValue(CInt(DxfCode.LayerName), "-####"),
					New TypedValue(CInt(DxfCode.Start), "Line"),
					New TypedValue(CInt(DxfCode.Operator), "and>")
				}

			Dim sf = New SelectionFilter(sfb)
			Dim printingPoints = Editor.SelectAll(sf)
			If printingPoints.Status <> PromptStatus.OK Then
				Return Nothing
			End If

			Dim SelectionSet = printingPoints.Value
			If SelectionSet.Count = 0 Then
				Return Nothing
			End If

			Return SelectionSet
		End Function
	End Class

End Namespace
