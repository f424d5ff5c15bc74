' Lists a preselected set of single-line drawing texts in a two-column grid of entry value and
' text string, and lets the user edit entries, convert text strings, copy a chosen text into the
' drawing and build a table from the rows. The constructor stores the selection set and hooks the
' active document's implied-selection event. The grid is filled only on the first Activated event,
' through LoadGrid, SetTextList, InitGrid and ListUpAll. Each grid row keeps its text's ObjectId
' in RowData, which the edit, copy and conversion handlers read back to open the object inside a
' locked transaction. Copies go to one fixed layer, rotated 45 degrees, and visible texts on that
' layer are checked first to skip duplicates.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Windows
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol

    ''' <summary>
    ''' Modeless form whose grid rows map one-to-one to DBText objects through RowData, so row order
    ''' and ObjectIds must stay in step with WindowTextList.
    ''' </summary>
    Public Class frmWindowText

        ''' <summary>
        ''' Header caption of the entry column, also stored as the row-0 cell data that StartEdit,
        ''' AfterEdit and ModifyEntry use to find the column by name rather than by index.
        ''' </summary>
        Private Const _Name_Entry = "엔트리"
        ''' <summary>
        ''' Header caption of the text column; ListUpAll and SetConvertWindowText still address this
        ''' column by fixed index 1.
        ''' </summary>
        Private Const _Name_Text = "문자"
        ''' <summary>
        ''' Makes LoadGrid run only on the first activation, so later reactivations do not rebuild
        ''' the grid and discard its sort order and row selection.
        ''' </summary>
        Private _Loaded As Boolean
        ''' <summary>
        ''' Selection passed to the constructor and read only by SetTextList, which casts every
        ''' member to DBText; a cast failure is swallowed there, leaving the list with the texts
        ''' read before it, unsorted.
        ''' </summary>
        Private _Sels As SelectionSet
        ''' <summary>
        ''' Text height for new copies, read from the stored RoomInfo_TextHeight setting with a
        ''' default of 100 and converted implicitly from the setting string; both copy methods
        ''' reread it before each run.
        ''' </summary>
        Private _TextHeight As Double
        ''' <summary>
        ''' True while the insert-point prompt loop is running; it blocks a second loop from
        ''' starting and lets FormClosing stop the loop and cancel the pending prompt.
        ''' </summary>
        Private _RunningCommand As Boolean
        ''' <summary>
        ''' Cell text captured in BeforeEdit and put back in AfterEdit, so an edited cell shows the
        ''' new value only after ModifyEntry has stored it on the object.
        ''' </summary>
        Private _BeforeText As String
        ''' <summary>
        ''' Document the selection handler was attached to, kept so RemoveSelectEvent detaches from
        ''' that same document even if another drawing is active when the form closes.
        ''' </summary>
        Private _SelectEventDoc As Document

        ''' <summary>
        ''' Filled by LoadGrid in sorted position order; ListUpAll writes item i into grid row i +
        ''' 1.
        ''' </summary>
        Public Property WindowTextList As List(Of WindowText)

        ''' <summary>
        ''' The selection set should contain only DBText objects, because SetTextList casts each
        ''' member to DBText.
        ''' </summary>
        Public Sub New(WndowTextSels As SelectionSet)

            ' 화면 설계 지원에 이 호출이 필요합니다.
            InitializeComponent()

            ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
            Call Prinevik.PrinevikGeneral.SetImageSizeScale(MyBase.Controls)

            '최소화 버튼 숨기기
            MyBase.MinimizeBox = False

            ' The selection is read only later, on first activation, so the form can be
            ' constructed before it is shown.
            _Sels = WndowTextSels

            ' Restores the saved bounds before EnsureVisible runs, so a stored position that lies
            ' off the current screens is then brought back into view.
            Call psLoadFormSize()

            Call Common.Windows.Form.EnsureVisible(Me)

            ' Kept for consistency; the copy methods reread this setting before every copy.
            _TextHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")


            ' Attaches the handler first, then calls it once by hand with a Nothing sender, so the
            ' copy-to-selected menu item reflects whatever is already preselected when the form
            ' opens.
            Call AddSelectEvent()
            Call EnabledSelectEntity(Nothing, New System.EventArgs())


        End Sub

        '선택 객체의 복사를 활성화 하기 위한 이벤트 연결
        '--------------------------------------------------------------------------------
        Private Sub AddSelectEvent()
            ' With no drawing open, MdiActiveDocument is Nothing and AddHandler throws; the form
            ' still opens but the menu state then never tracks selection changes.
            Try
                _SelectEventDoc = Application.DocumentManager.MdiActiveDocument
                AddHandler _SelectEventDoc.ImpliedSelectionChanged, AddressOf EnabledSelectEntity
            Catch ex As Exception

            End Try
        End Sub
        '선택 객체의 복사를 활성화 하기 위한 이벤트 제거
        '--------------------------------------------------------------------------------
        Private Sub RemoveSelectEvent()
            Try
                ' Any failure here is swallowed so that closing the form always continues.
                RemoveHandler _SelectEventDoc.ImpliedSelectionChanged, AddressOf EnabledSelectEntity
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Activated fires on every focus change, hence the _Loaded guard.
        ''' </summary>
        Private Sub frmWindowText_Activated(sender As Object, e As EventArgs) Handles Me.Activated
            If _Loaded = False Then
                _Loaded = True
                Call LoadGrid()
            End If
        End Sub

        ''' <summary>
        ''' Detaches the event before clearing the implied selection, so the clear does not call
        ''' back into a form that is closing.
        ''' </summary>
        Private Sub frmWindowText_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

            '객체 선택 이벤트 제거
            Call RemoveSelectEvent()

            '선택 객체 선택 해제
            Call Selection.ClearImpliedSelection()

            '창호문자 동적 입력 종료..........................................................................
            If _RunningCommand = True Then
                ' Clearing the flag before cancelling lets the prompt loop exit at its flag check
                ' even if a point had already been returned.
                _RunningCommand = False
                Call Util.CommandCancel()
            End If

            Call psSaveFormSize()
        End Sub

        ''' <summary>
        ''' Disposing after close releases the form once the window is gone.
        ''' </summary>
        Private Sub frmWindowText_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            Me.Dispose()
        End Sub

        ''' <summary>
        ''' Saved bounds use the format left|top|width|height in DPI-independent units; for example
        ''' "100|200|640|480" is split into four parts and each part is scaled back by
        ''' Dpi.ConvertDpi for the current display.
        ''' </summary>
        Private Sub psLoadFormSize()
            Dim formLeft As Integer
            Dim formTop As Integer
            Dim formWidth As Integer
            Dim formHeight As Integer
            formLeft = Dpi.InvertDpi(Me.Left)
            formTop = Dpi.InvertDpi(Me.Top)
            formWidth = Dpi.InvertDpi(Me.Width)
            formHeight = Dpi.InvertDpi(Me.Height)

            ' The default is built from the designer bounds, so a missing setting leaves the form
            ' where it already is.
            Dim defaultValue As String = formLeft & "|" & formTop & "|" & formWidth & "|" & formHeight

            Dim value As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", defaultValue)

            Dim values() As String = value.Split("|")

            ' A stored value without exactly four parts is replaced by the default rather than
            ' partly applied.
            If values.Length <> 4 Then
                values = defaultValue.Split("|")
            End If

            ' A non-numeric part makes CInt throw; the empty Catch then keeps the designer
            ' location and size.
            Try
                For i As Integer = 0 To values.Length - 1
                    ' The scaled integer is stored back as a string in the same array and parsed
                    ' again below.
                    values(i) = Dpi.ConvertDpi(CInt(values(i)))
                Next

                Me.Location = New Point(CInt(values(0)), CInt(values(1)))
                Me.Size = New Size(CInt(values(2)), CInt(values(3)))

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Writes the same four-part format that psLoadFormSize reads, undoing the DPI scale so the
        ''' value moves between displays.
        ''' </summary>
        Private Sub psSaveFormSize()

            Dim formLeft As Integer
            Dim formTop As Integer
            Dim formWidth As Integer
            Dim formHeight As Integer
            formLeft = Dpi.InvertDpi(Me.Left)
            formTop = Dpi.InvertDpi(Me.Top)
            formWidth = Dpi.InvertDpi(Me.Width)
            formHeight = Dpi.InvertDpi(Me.Height)

            Dim value As String = formLeft & "|" & formTop & "|" & formWidth & "|" & formHeight

            SaveSetting("SOLNETAPI", Me.Name, "FormSize", value)

        End Sub

        ''' <summary>
        ''' Rebuilds the grid from scratch with one fixed header row and two columns, then fills and
        ''' autosizes it; the list-box selection mode lets several rows be selected at once, which
        ''' ModifyEntry and the selected-range commands depend on.
        ''' </summary>
        Private Sub InitGrid()

            grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
            grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
            grdList.BackColorFixed = Color.LightGray
            grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox

            ' Setting columns to zero and rows to one clears any earlier contents before the
            ' header is rebuilt.
            grdList.Cols = 0
            grdList.Rows = 1
            grdList.FixedCols = 0
            grdList.FixedRows = 1

            'Fixed Row 추가
            grdList.Rows = grdList.FixedRows
            '------------------------------------------------------------------------------------------------------

            'Fixed Columns 추가
            grdList.Cols = 2
            grdList.TextMatrix(0, 0) = _Name_Entry
            grdList.TextMatrix(0, 1) = _Name_Text

            For i As Integer = grdList.FixedCols To grdList.Cols - 1
                Dim colName As String = grdList.TextMatrix(0, i)

                ' The caption is copied into the cell data so column lookups by name still work if
                ' the header text is changed.
                grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, i) = colName

                ' Only the entry column header takes the body back color, setting the one editable
                ' column apart from the gray fixed header.
                If colName = _Name_Entry Then
                    grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 0, i) = grdList.BackColor
                End If
            Next
            '------------------------------------------------------------------------------------------------------

            Call ListUpAll()

            Call ResizeGridAuto()

        End Sub

        Private Sub ResizeGridAuto()

            ' Fits every column, header included, to its content; called again after each edit
            ' because entry values change width.
            grdList.AutoSizeCols(0, grdList.Cols - 1, 10)
        End Sub

        ''' <summary>
        ''' Copies WindowTextList into the grid, one row per item after the single fixed row; with a
        ''' Nothing or empty list the grid keeps only its header.
        ''' </summary>
        Private Sub ListUpAll()
            Dim row As Integer

            If (WindowTextList Is Nothing) Then
                Exit Sub
            End If

            If (WindowTextList.Count = 0) Then
                Exit Sub
            End If

            ' Starts one row above the first data row because the loop increments before writing,
            ' so the first item lands in row 1.
            row = grdList.FixedRows - 1

            ' Count + 1 assumes exactly one fixed row, which InitGrid sets.
            grdList.Rows = WindowTextList.Count + 1

            For Each item As WindowText In WindowTextList
                row += 1

                grdList.TextMatrix(row, 0) = item.Entry
                grdList.TextMatrix(row, 1) = item.TextString

                ' The ObjectId stored here is the only link from a row back to its drawing object
                ' for the later handlers.
                grdList.RowData(row) = item.ObjectId
            Next

        End Sub

        ''' <summary>
        ''' Reads the texts from the drawing before InitGrid, because InitGrid fills the grid from
        ''' WindowTextList.
        ''' </summary>
        Private Sub LoadGrid()

            WindowTextList = SetTextList()

            '그리드 초기화
            '----------------------------------------------------------------------------------------------
            Call InitGrid()
            '----------------------------------------------------------------------------------------------

        End Sub

        ''' <summary>
        ''' Opens each selected object read-only in a transaction that is never committed, so
        ''' disposing it only ends the read; each text is paired with its value from
        ''' GetEntityValue_Entry and the list is sorted top to bottom, then left to right.
        ''' </summary>
        Private Function SetTextList() As List(Of WindowText)

            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Editor.Document.Database
            Dim textList As List(Of WindowText) = New List(Of WindowText)

            Using t As Transaction = db.TransactionManager.StartTransaction()

                Try

                    For Each so As SelectedObject In _Sels
                        Dim oText As DBText = CType(t.GetObject(so.ObjectId, OpenMode.ForRead), DBText)
                        Dim entryText As String = GetEntityValue_Entry(t, oText)

                        textList.Add(New WindowText(oText, entryText))

                    Next

                    ' Sorting is skipped when there is nothing to order.
                    If textList.Count > 1 Then
                        textList.Sort(New _TextPosition_Sorter)
                    End If

                    ' Any exception in the loop is swallowed, so the caller receives the texts
                    ' read before the failure, unsorted.
                    Exit Try
                Catch ex As Exception

                End Try

            End Using

            ' Always returns a list, possibly empty, never Nothing.
            SetTextList = textList
        End Function

        ''' <summary>
        ''' Prompts for insertion points repeatedly and copies the selected row's text to each one
        ''' until the user cancels the prompt.
        ''' </summary>
        Private Sub mnuToolCopyToInsertPoint_Click(sender As Object, e As EventArgs) Handles mnuToolCopyToInsertPoint.Click
            ' Row below FixedRows means no data row is current, so there is no source text.
            If grdList.Row < grdList.FixedRows Then
                Exit Sub
            End If

            Dim commandDescription As String = "삽입점에 복사"
            Dim ed As Editor = Nothing

            Try
                ' With no drawing open the active document is Nothing and reading Editor throws.
                ed = Application.DocumentManager.MdiActiveDocument.Editor
            Catch ex As Exception
                MessageBox.Show("도면을 먼저 여세요", "SolNetApi")
                Exit Sub
            End Try

            Call Admin.AutoCad.Editor.WriteMessage(ed, commandDescription)

            '창호문자 동적 입력 시작..........................................................................
            If _RunningCommand = True Then
                ' A second click while the loop is waiting returns here, after the command name
                ' has already been echoed.
                Exit Sub
            End If

            _RunningCommand = True

            ' Only a non-OK prompt result or the flag cleared by FormClosing ends this loop.
            Do While True
                Dim result1 As PromptPointResult = ed.GetPoint(vbLf & "삽입점 : ")

                If result1.Status <> PromptStatus.OK Then
                    Exit Do
                End If

                Dim insertPoint As Point3d = result1.Value
                ' Rescanned on each pass, so a text copied on an earlier pick counts as a
                ' duplicate if the same point is picked again.
                Dim tempTextSels As SelectionSet = GetTempTextSelection(ed)

                ' FormClosing may have cleared the flag while the prompt was waiting; stops before
                ' touching a closing form's grid.
                If _RunningCommand = False Then
                    Exit Do
                End If

                ' The current row is read on every pass, so changing the grid selection mid-loop
                ' changes the source text of the next copy.
                CopyToInsertPoint(commandDescription, grdList.RowData(grdList.Row), insertPoint, tempTextSels)
            Loop

            _RunningCommand = False
            '창호문자 동적 입력 종료..........................................................................

        End Sub

        ''' <summary>
        ''' Copies the selected row's text onto every preselected drawing object, placing each copy
        ''' at a point derived from that object's geometry.
        ''' </summary>
        Private Sub mnuToolCopyToEntity_Click(sender As Object, e As EventArgs) Handles mnuToolCopyToSelectedEntity.Click
            If grdList.Row < grdList.FixedRows Then
                Exit Sub
            End If

            Dim commandDescription As String = "선택 객체에 복사"
            Dim ed As Editor = Nothing

            Try
                ed = Application.DocumentManager.MdiActiveDocument.Editor
            Catch ex As Exception
                MessageBox.Show("도면을 먼저 여세요", "SolNetApi")
                Exit Sub
            End Try

            ' Uses the pickfirst set made in the drawing before the menu was clicked; no new
            ' selection prompt is shown.
            Dim entResult As PromptSelectionResult = ed.SelectImplied()
            Dim textId As ObjectId = Nothing


            If entResult.Status <> PromptStatus.OK OrElse entResult.Value.Count = 0 Then
                Prinevik.PrinevikGeneral.gsStatus(Me, "도면에 선택된 객체가 없습니다")
                MessageBox.Show("도면에 선택된 객체가 없습니다", commandDescription)
                Exit Sub
            End If

            textId = grdList.RowData(grdList.Row)

            Call Admin.AutoCad.Editor.WriteMessage(ed, commandDescription)
            ' Moves focus to the drawing view before the copy runs.
            Call Common.AutoCad.Version.SetFocusToDwgView()

            Dim tempTextSels As SelectionSet = GetTempTextSelection(ed)

            CopyToSelectedEntity(commandDescription, textId, entResult.Value, tempTextSels)

        End Sub

        ''' <summary>
        ''' Called both by the implied-selection event and directly from the constructor, so it must
        ''' accept a Nothing sender.
        ''' </summary>
        Private Sub EnabledSelectEntity(sender As Object, e As EventArgs)
            mnuToolCopyToSelectedEntity.Enabled = IsEntitySelected()
        End Sub

        ''' <summary>
        ''' True only when the pickfirst query returns OK with at least one object; an empty or
        ''' failed query gives False.
        ''' </summary>
        Private Function IsEntitySelected() As Boolean
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor
            Dim es As PromptSelectionResult = ed.SelectImplied()

            IsEntitySelected = (es.Status = PromptStatus.OK AndAlso es.Value.Count > 0)

        End Function

        ''' <summary>
        ''' Copies one text to a picked point unless a visible temporary text already has its
        ''' alignment point there; the document lock is needed because the modeless form writes to
        ''' the drawing from outside a command.
        ''' </summary>
        Private Sub CopyToInsertPoint(CommandDescription As String, ObjectId As ObjectId, InsertPoint As Point3d, TempTextSels As SelectionSet)

            ' Rereads the height so a setting changed while the form is open applies to the next
            ' copy.
            _TextHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database

            Using doclock As DocumentLock = ed.Document.LockDocument()

                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Try
                        Dim count As Integer

                        '중복 문자 검사
                        '-----------------------------------------------------------------------------------
                        If TempTextSels IsNot Nothing Then

                            For Each obj As SelectedObject In TempTextSels
                                Dim oText As DBText = CType(trans.GetObject(obj.ObjectId, OpenMode.ForRead), DBText)

                                ' On a duplicate, Exit Sub leaves both Using blocks without a
                                ' commit, so the transaction is discarded and nothing is written.
                                If EqualPoint2d(InsertPoint, oText.AlignmentPoint) = True Then
                                    ed.WriteMessage(vbLf & CommandDescription & " - 중복")
                                    Exit Sub
                                End If

                            Next

                        End If
                        '-----------------------------------------------------------------------------------

                        Dim layerTbl As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)
                        ' Current space, so the copy goes into whichever of model or paper space
                        ' is active.
                        Dim blockRecord As BlockTableRecord = CType(trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                        '임시 텍스트 레이어 만들기...........................................................
                        CreateLayer(trans, db, layerTbl, "!임시텍스트", 255)
                        '--------------------------------------------------------------------------------------

                        Dim oText2 As DBText = CType(trans.GetObject(ObjectId, OpenMode.ForRead), DBText)

                        '텍스트 복사
                        '--------------------------------------------------------------------------------------
                        CopyText(ed, trans, blockRecord, oText2, InsertPoint)
                        ' Always ends at 1 here; it exists to match the completion message format
                        ' of the other commands.
                        count += 1
                        '--------------------------------------------------------------------------------------

                        trans.Commit()

                        ' Reported only after the commit succeeds; any exception goes to the error
                        ' message instead.
                        Admin.AutoCad.Editor.WriteMessageComplete(ed, CommandDescription, count)

                        Exit Try
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
                    End Try

                End Using

            End Using


        End Sub

        ''' <summary>
        ''' Clones the source text and restyles the clone as a temporary marker: 45 degree rotation,
        ''' middle-center justification, the configured height and the fixed layer, then mapped
        ''' through the current UCS and added to the given block record.
        ''' </summary>
        Private Sub CopyText(Editor As Editor, Trans As Transaction, BlockRecord As BlockTableRecord, _
                             Text As DBText, Position As Point3d)

            ' The entry value is read from the source before cloning and applied to the copy only
            ' after the copy is in the database and registered with the transaction.
            Dim entryValue As String = GetEntityValue_Entry(Trans, Text)

            Dim newText As DBText = CType(Text.Clone(), DBText)

            newText.Rotation = GetRadianFromDegree(45)
            ' With middle-center justification the alignment point is the text's anchor, which is
            ' the point both duplicate checks compare against.
            newText.Justify = AttachmentPoint.MiddleCenter
            newText.AlignmentPoint = Position
            newText.Height = _TextHeight
            newText.Layer = "!임시텍스트"

            '도면의 현재 ucs 좌표로 변환
            newText.TransformBy(Editor.CurrentUserCoordinateSystem)

            BlockRecord.AppendEntity(newText)

            Trans.AddNewlyCreatedDBObject(newText, True)

            SetEntityEntryValue(Trans, newText, entryValue)


        End Sub

        ''' <summary>
        ''' Derives one anchor point per preselected entity, skips entities of other types and
        ''' anchors already occupied by a visible temporary text, copies the source text to the
        ''' rest, then commits once and reports both counts.
        ''' </summary>
        Private Sub CopyToSelectedEntity(CommandDescription As String, ObjectId As ObjectId, Sels As SelectionSet, TempTextSels As SelectionSet)

            _TextHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database

            Using doclock As DocumentLock = ed.Document.LockDocument()

                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Try
                        Dim count As Integer
                        Dim passCount As Integer
                        Dim layerTbl As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)
                        Dim blockRecord As BlockTableRecord = CType(trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        ' The source text is opened once and reused for every copy in this call.
                        Dim oText As DBText = CType(trans.GetObject(ObjectId, OpenMode.ForRead), DBText)
                        Dim entities As New List(Of Entity)

                        '복사 대상 객체 리스트 만들기
                        '-----------------------------------------------------------------------------------
                        For Each so As SelectedObject In Sels
                            ' All targets are opened and collected before the first copy is
                            ' written.
                            Dim ent As Entity = CType(trans.GetObject(so.ObjectId, OpenMode.ForRead), Entity)
                            entities.Add(ent)
                        Next
                        '-------------------------------------------------------------------------------------------

                        '임시 텍스트 레이어 만들기...........................................................
                        CreateLayer(trans, db, layerTbl, "!임시텍스트", 255)
                        '--------------------------------------------------------------------------------------

                        Dim pos As Point3d = oText.Position



                        '텍스트 복사
                        '--------------------------------------------------------------------------------------
                        For Each ent As Entity In entities
                            Dim pos2 As Point3d

                            Select Case True

                                ' Polyline here is the lightweight type; Polyline2d and Polyline3d
                                ' are separate classes and fall to Case Else. Closed polylines use
                                ' their centroid, open ones a point from GetCenterOnPoint.
                                Case TypeOf (ent) Is Polyline
                                    Dim polyline1 As Polyline = CType(ent, Polyline)
                                    Dim cPolyline1 As New RalriLia.cPolyline(polyline1)

                                    If polyline1.Closed Then
                                        pos2 = cPolyline1.GetCentroid()
                                    Else
                                        pos2 = cPolyline1.GetCenterOnPoint()
                                    End If

                                Case TypeOf (ent) Is Line
                                    Dim line1 As Line = CType(ent, Line)

                                    ' A line is anchored with GetCenter2d applied to its two end
                                    ' points.
                                    pos2 = GetCenter2d(line1.StartPoint, line1.EndPoint)

                                Case TypeOf (ent) Is Arc
                                    Dim circle1 As Arc = CType(ent, Arc)

                                    pos2 = circle1.Center

                                Case TypeOf (ent) Is Circle
                                    Dim circle1 As Circle = CType(ent, Circle)

                                    pos2 = circle1.Center


                                Case TypeOf (ent) Is Ellipse
                                    Dim ellipse1 As Ellipse = CType(ent, Ellipse)

                                    pos2 = ellipse1.Center

                                Case TypeOf (ent) Is BlockReference
                                    Dim block1 As BlockReference = CType(ent, BlockReference)

                                    pos2 = block1.Position

                                Case TypeOf (ent) Is Hatch
                                    Dim hatch1 As Hatch = CType(ent, Hatch)

                                    ' A hatch is anchored with the same GetCenter2d helper applied
                                    ' to the corners of its bounding box.
                                    pos2 = GetCenter2d(hatch1.GeometricExtents.MinPoint, hatch1.GeometricExtents.MaxPoint)

                                Case TypeOf (ent) Is DBText
                                    Dim text1 As DBText = CType(ent, DBText)

                                    ' Plain texts use their insertion position, not their
                                    ' alignment point.
                                    pos2 = text1.Position

                                Case TypeOf (ent) Is MText
                                    Dim mText1 As MText = CType(ent, MText)

                                    pos2 = mText1.Location

                                Case Else
                                    ' Unsupported types are skipped and counted in neither the
                                    ' copy count nor the duplicate count.
                                    Continue For
                            End Select

                            ' With no visible temporary text the selection is Nothing and every
                            ' anchor is copied.
                            If TempTextSels IsNot Nothing Then
                                Dim isDuplicate As Boolean = False

                                For Each obj As SelectedObject In TempTextSels
                                    Dim oText2 As DBText = CType(trans.GetObject(obj.ObjectId, OpenMode.ForRead), DBText)

                                    If EqualPoint2d(pos2, oText2.AlignmentPoint) = True Then
                                        isDuplicate = True
                                        ' Incremented once per matching temporary text, so two
                                        ' stacked texts at one anchor add 2 to the duplicate
                                        ' count.
                                        passCount += 1
                                    End If
                                Next

                                If isDuplicate Then
                                    Continue For
                                End If
                            End If

                            ' Every copy in this call comes from the same source text.
                            CopyText(ed, trans, blockRecord, oText, pos2)
                            count += 1
                        Next
                        '--------------------------------------------------------------------------------------

                        trans.Commit()
                        ' Clearing the preselection after commit raises the selection event, which
                        ' disables the copy-to-selected menu item until something new is selected.
                        Selection.ClearImpliedSelection()

                        ed.WriteMessage(vbLf & CommandDescription & " 완료! (" & count & " 개, 중복: " & passCount & " 개)")

                        Exit Try
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)

                    End Try

                End Using

            End Using


        End Sub

        ''' <summary>
        ''' Writes one entry value to every selected row's object, not only the edited cell; a row
        ''' whose object cannot be opened for write or updated is skipped and left unchanged in the
        ''' grid.
        ''' </summary>
        Private Sub ModifyEntry(EditText As String)
            Dim commandDescription As String = "엔트리 수정"
            ' Concatenating with an empty string turns a Nothing argument into an empty string
            ' before Trim.
            Dim editText2 As String = (String.Empty & EditText).Trim()
            ' Rows come from the grid selection at call time, so with several rows selected an
            ' edit in one cell applies to all of them.
            Dim rowList As List(Of Integer) = GetRowList(grdList, CFlexGrid.Range.Selected, False)
            Dim message As String

            If rowList.Count = 0 Then
                Exit Sub
            End If

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Using doclock As DocumentLock = ed.Document.LockDocument()
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database

                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Try
                        Dim count As Integer
                        ' The entry column is located by its header data rather than a fixed
                        ' index.
                        Dim col As Integer = SolGrid.gfGridCol(grdList, _Name_Entry)
                        Dim id As ObjectId
                        Dim ent As Entity

                        For Each row As Integer In rowList
                            id = grdList.RowData(row)
                            ent = CType(trans.GetObject(id, OpenMode.ForRead), Entity)

                            Try
                                ' Objects are opened read-only and upgraded one at a time, so a
                                ' failed upgrade affects only that row.
                                ent.UpgradeOpen()

                                SetEntityEntryValue(trans, ent, editText2)
                                ' The grid cell is updated only after the object accepted the
                                ' value, keeping grid and drawing in step.
                                grdList.TextMatrix(row, col) = editText2
                                count += 1
                            Catch ex As Exception

                            End Try

                        Next

                        ' Committed once for all rows; rows that failed are simply absent from the
                        ' count.
                        trans.Commit()

                        message = commandDescription & " 완료 (" & count & " 개)"

                        ed.WriteMessage(vbLf & message)

                        Exit Try
                    Catch ex As Exception
                        message = commandDescription & " 오류! " & ex.Message
                        ed.WriteMessage(vbLf & message)
                    End Try

                End Using
            End Using

        End Sub

        ''' <summary>
        ''' 임시 텍스트 레이어의 문자 객체가 화면에 있는 경우 해당 객체 반환, 없는 경우 Nothing 반환
        ''' </summary>
        Private Function GetTempTextSelection(Editor As Editor) As SelectionSet
            ' Matches only plain single-line texts, with the DXF type name Text, on the temporary
            ' layer, and only inside the crossing window of the current screen bounds, so
            ' temporary texts off screen are not seen by the duplicate checks.
            Dim typeValues As New List(Of TypedValue)

            ' DXF group code -4 opens and closes a grouped condition; both entries inside it must
            ' match.
            typeValues.Add(New TypedValue(-4, "<and"))
            typeValues.Add(New TypedValue(DxfCode.LayerName, "!임시텍스트"))
            typeValues.Add(New TypedValue(DxfCode.Start, "Text"))
            typeValues.Add(New TypedValue(-4, "and>"))

            Dim filter As New SelectionFilter(typeValues.ToArray)
            Dim extents As Extents3d = Util.GetCADScreenBounds(Editor)
            Dim result As PromptSelectionResult = Editor.SelectCrossingWindow(extents.MinPoint, extents.MaxPoint, filter)

            ' Returns Nothing instead of an empty set, which is why callers test for Nothing
            ' before looping.
            If result.Status <> PromptStatus.OK OrElse result.Value.Count = 0 Then
                Return Nothing
            End If

            Return result.Value
        End Function

        '폼 포커스 => CAD화면 포커스 자동 전환
        '--------------------------------------------------------------------------------
        Private Sub frmWindowText_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
            ' MouseLeave also fires when the pointer moves from the form onto a child control, so
            ' FormMouseLeave checks the real pointer position.
            Call FormMouseLeave()
        End Sub
        Private Sub grdList_MouseLeave(sender As Object, e As EventArgs) Handles grdList.MouseLeave
            Call FormMouseLeave()
        End Sub
        Private Sub ms_MouseLeave(sender As Object, e As EventArgs) Handles ms.MouseLeave
            Call FormMouseLeave()
        End Sub
        Private Sub ss_MouseLeave(sender As Object, e As EventArgs) Handles ss.MouseLeave
            Call FormMouseLeave()
        End Sub

        'CAD화면 포커스 => 폼 포커스 자동 전환
        '--------------------------------------------------------------------------------
        Private Sub grdList_MouseEnter(sender As Object, e As EventArgs) Handles grdList.MouseEnter
            ' Entering any of these controls pulls focus back from the drawing view to the form.
            Call FormMouseEnter()
        End Sub
        Private Sub ms_MouseEnter(sender As Object, e As EventArgs) Handles ms.MouseEnter
            Call FormMouseEnter()
        End Sub
        Private Sub ss_MouseEnter(sender As Object, e As EventArgs) Handles ss.MouseEnter
            Call FormMouseEnter()
        End Sub

        '폼 벗어나면 CAD화면 포커스 전환
        '--------------------------------------------------------------------------------
        Private Sub FormMouseLeave()
            ' Focus moves to the drawing only when the pointer is outside the whole client area,
            ' not merely outside one control.
            If Not Me.ClientRectangle.Contains(Me.PointToClient(MousePosition)) Then
                Common.AutoCad.Version.SetFocusToDwgView()
            End If

        End Sub
        '폼 위로 진입하면 폼 포커스 전환
        '--------------------------------------------------------------------------------
        Private Sub FormMouseEnter()
            ' Activate raises the window and Select gives it keyboard focus, so grid editing works
            ' without an extra click.
            Me.Activate()
            Me.Select()
        End Sub



        ''' <summary>
        ''' Shared by the all-rows and selected-rows menu items, told apart by the late-bound Name
        ''' of the sender; the menu item's text serves as the command description.
        ''' </summary>
        Private Sub mnuEdit_ChangeMeter_Click(sender As Object, e As EventArgs) Handles mnuEdit_ChangeMeterSelect.Click, mnuEdit_ChangeMeterAll.Click
            ' Fewer than two rows means only the header exists.
            If grdList.Rows < 2 Then
                Exit Sub
            End If

            Dim output As Prinevik.Cad.GridOutput = New Cad.GridOutput(grdList)
            Dim rowRange As CFlexGrid.Range

            If sender.Name = mnuEdit_ChangeMeterAll.Name Then
                rowRange = CFlexGrid.Range.All
            Else
                rowRange = CFlexGrid.Range.Selected
            End If

            Dim rowList As List(Of Integer) = GetRowList(grdList, rowRange, False)

            Call SetConvertWindowText(sender.Text, rowList)

        End Sub
        ''' <summary>
        ''' Converts each listed row's text string with ConvertWindowText inside one transaction and
        ''' updates the grid only after commit; an exception anywhere discards every change and
        ''' leaves the grid untouched.
        ''' </summary>
        Private Sub SetConvertWindowText(CommandDescription As String, RowList As List(Of Integer))

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Using doclock As DocumentLock = ed.Document.LockDocument()
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database

                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Try
                        Dim count As Integer
                        ' New strings are kept at the same index as RowList so the grid update
                        ' after commit matches them row for row.
                        Dim textList As List(Of String) = New List(Of String)

                        For Each row As Integer In RowList
                            Dim idText As ObjectId = grdList.RowData(row)
                            ' Opened for write directly, since every listed row is changed.
                            Dim oText As DBText = CType(trans.GetObject(idText, OpenMode.ForWrite), DBText)
                            Dim newText As String = Admin.AutoCad.Formula.ConvertWindowText(oText.TextString)

                            oText.TextString = newText

                            textList.Add(newText)

                            count += 1

                        Next

                        trans.Commit()

                        ' Runs only after a successful commit, so the grid never shows a
                        ' conversion the drawing does not have.
                        For i As Integer = 0 To RowList.Count - 1
                            Dim row As Integer = RowList.Item(i)
                            Dim newText As String = textList.Item(i)

                            grdList.TextMatrix(row, 1) = newText
                        Next

                        Prinevik.PrinevikGeneral.gsStatus(Me, CommandDescription & " 완료! (" & count & " 개)")

                        Exit Try
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, CommandDescription)
                    End Try

                End Using

            End Using

        End Sub

        ''' <summary>
        ''' Cancels editing in any column whose header data is not the entry caption, leaving the
        ''' text column read-only in the grid.
        ''' </summary>
        Private Sub grdList_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.StartEdit

            '엔트리가 아닌 경우 편집 불가..............................................................................
            Dim list As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            Dim colTitle As String = CStr(list.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))

            If colTitle <> _Name_Entry Then
                e.Cancel = True
                Exit Sub
            End If
            '----------------------------------------------------------------------------------------------------------

        End Sub

        ''' <summary>
        ''' Stores the cell's text before editing so AfterEdit can restore it.
        ''' </summary>
        Private Sub grdList_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.BeforeEdit
            Dim list As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

            _BeforeText = list.Text

        End Sub

        ''' <summary>
        ''' Reads the trimmed new text, restores the old cell text, then lets ModifyEntry write the
        ''' value. For example, typing " A1 " over "B2" with rows 1 and 3 selected resets the cell
        ''' to "B2", then sets "A1" on both objects and both entry cells.
        ''' </summary>
        Private Sub grdList_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.AfterEdit
            Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            Dim col As Integer = e.Col
            Dim colName As String = CStr(grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, col))
            Dim editText As String = grid.Text.Trim()

            grid.Text = _BeforeText

            ' The check repeats StartEdit's rule, so only the entry column reaches ModifyEntry.
            If colName = _Name_Entry Then
                ModifyEntry(editText)
            End If

            ' Resized after every edit because the new value may be wider or narrower.
            Call ResizeGridAuto()

        End Sub

        ''' <summary>
        ''' Matched by object identity, so a sender that is neither item does nothing.
        ''' </summary>
        Private Sub mnuTool_NewTable_Click(sender As Object, e As EventArgs) Handles mnuTool_NewTableAll.Click, mnuTool_NewTableSelect.Click
            If sender Is mnuTool_NewTableAll Then
                Call MakeTable(CFlexGrid.Range.All)
            ElseIf sender Is mnuTool_NewTableSelect Then
                Call MakeTable(CFlexGrid.Range.Selected)
            End If

        End Sub

        ''' <summary>
        ''' Builds a table from the grid rows in the given range at a picked point, using the stored
        ''' text height; the form is hidden during the pick and closes after the write whether it
        ''' succeeded or failed.
        ''' </summary>
        Private Sub MakeTable(Range As CFlexGrid.Range)
            Dim commandDescription As String = "새 테이블 만들기"
            Dim textHeight As Double
            ' The setting is parsed with the current culture; a failed parse is reported and no
            ' table is made.
            Dim result As Boolean = Double.TryParse(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"), textHeight)

            If result = False Then
                MessageBox.Show("실 정보 문자 높이값이 Double형이 아닙니다", commandDescription)
                Exit Sub
            End If

            ' Zero or negative heights are refused before any drawing work begins.
            If textHeight <= 0 Then
                MessageBox.Show("문자 높이가 0 보다 커야 합니다", commandDescription)
                Exit Sub
            End If

            Dim data As GridData = New GridData(grdList, "", textHeight, True, True, Range)

            If data.IsNull Then
                MessageBox.Show("작성할 테이블 문자가 없습니다", commandDescription)
                Exit Sub
            End If

            ' Proceeds only when GridData holds both its data and its column widths.
            If data IsNot Nothing AndAlso data.IsNull = False AndAlso data.Datas IsNot Nothing AndAlso data.ColWidths IsNot Nothing Then
                ' Hidden so the form does not cover the drawing while the insertion point is
                ' picked.
                MyBase.Hide()
                Call Common.AutoCad.Version.SetFocusToDwgView()

                Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim options As New PromptPointOptions("표의 삽입점 : ")
                Dim result2 As PromptPointResult = ed.GetPoint(options)

                If result2.Status <> PromptStatus.OK Then
                    ' A cancelled pick brings the form back unchanged.
                    MyBase.Show()

                    Exit Sub
                End If

                Dim startPos As Point3d = result2.Value

                'Cad Lock 걸기
                '------------------------------------------------------------------------------------------
                Using docLock As DocumentLock = ed.Document.LockDocument
                    ' BeginTrans----------------------------------------------------------------------------------------
                    Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
                    ' Not in a Using block; the Finally below disposes it.
                    Dim trans As Transaction = db.TransactionManager.StartTransaction

                    Try
                        Dim blockTR As BlockTableRecord = CType(trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                        Dim layerTR As LayerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)

                        CreateLayer(trans, db, layerTR, "!임시텍스트", 256)

                        ' The style id comes from SolTextStyle.CreateStyleSolArial and is passed
                        ' to the table printer.
                        Dim textStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(trans, db.TextStyleTableId)
                        Dim tableBox As TextBoxGrid = New TextBoxGrid

                        tableBox.Print(trans, blockTR, startPos, textStyleId, data)

                        trans.Commit()

                        ed.WriteMessage(vbLf & commandDescription & " 완료!")

                        Exit Try
                    Catch ex As Exception
                        ed.WriteMessage(vbLf & commandDescription & " 오류! " & ex.Message)
                    Finally
                        trans.Dispose()
                        ' Closing here, then Dispose in FormClosed, ends the form after either
                        ' outcome.
                        MyBase.Close()
                    End Try
                    '------------------------------------------------------------------------------------------------
                End Using
            End If

        End Sub

        ''' <summary>
        ''' Orders texts in reading order: higher Y first, then lower X, on coordinates rounded to
        ''' four decimals. For example (10.00004, 5) and (3, 5.00003) both round to Y 5.0000, so X
        ''' decides and the first sorts after the second.
        ''' </summary>
        Private Class _TextPosition_Sorter
            Implements IComparer(Of WindowText)

            ''' <summary>
            ''' Returns -1 when x comes first, 1 when y comes first and 0 for the same rounded
            ''' position.
            ''' </summary>
            Friend Function Compare(x As WindowText, y As WindowText) As Integer Implements IComparer(Of WindowText).Compare
                Dim point1 As Point3d = GetPoint3dRound4(x.Position)
                Dim point2 As Point3d = GetPoint3dRound4(y.Position)

                '도면상 위쪽에 위치해 있으면 우선(내림차순, 0.0001 단위로 반올림)
                '--------------------------------------------------------------------------------------
                If point1.Y > point2.Y Then
                    Compare = -1
                    Exit Function
                ElseIf point1.Y < point2.Y Then
                    Compare = 1
                    Exit Function
                End If
                '--------------------------------------------------------------------------------------

                '도면상 왼쪽에 위치해 있으면 우선(오름차순, 0.0001 단위로 반올림)
                '--------------------------------------------------------------------------------------
                If point1.X < point2.X Then
                    Compare = -1
                    Exit Function
                ElseIf point1.X > point2.X Then
                    Compare = 1
                    Exit Function
                End If
                '--------------------------------------------------------------------------------------

                Compare = 0
            End Function

            ''' <summary>
            ''' Rounding to four decimals with midpoint away from zero makes 2.00004 and 2.00001
            ''' compare equal; Z is set to 0 because only X and Y are compared.
            ''' </summary>
            Private Function GetPoint3dRound4(Point As Point3d) As Point3d

                GetPoint3dRound4 = New Point3d( _
                                                        Math.Round(Point.X, 4, MidpointRounding.AwayFromZero),
                                                        Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero),
                                                        0.0R)
            End Function
        End Class

    End Class

End Namespace
