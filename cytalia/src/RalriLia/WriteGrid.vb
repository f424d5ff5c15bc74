' Builds AutoCAD output from a tab-separated grid file whose path is read from the registry value
' GridFile in the WriteGrid section. Each public Run entry point passes a RunKind to Run, which
' loads the file into a GridData and hands it to RunGridData. RunGridData asks for an insertion
' point and, in one transaction, lets a TextBoxGrid draw the table in the form chosen by RunKind.
' RunExtPropCopy reads five-column rows from the same file and writes them as CODE, NAME, SIZE and
' UNIT values onto selected entities whose layer matches a row. RunGridDataLayer and
' RunGridDataOfCodeNameSizeUnit take their data from the caller and do not read the file.
Imports System.IO

Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
    Friend Class WriteGrid
        Private Const _RegSection As String = "WriteGrid"
        Private Const _RegKeyGridFile As String = "GridFile"
        Private Const _PrintNameGrid As String = "PrintGridData"
        ''' <summary>
        ''' Selects which TextBoxGrid print method RunGridData calls; among this class's entry
        ''' points, only RunGridDataOfCodeNameSizeUnit passes WriteGridOfCode.
        ''' </summary>
        Public Enum RunKind
            WriteGrid = 0
            WriteGridOfCode = 1
            WriteGridOfRemarkFormula = 2
            WriteGridOfRemarkFormulaSanList = 3
            WriteGridOfRemarkFormulaSanListEx = 4
            WriteGridOfConstKindRemarkFormula = 5
            WriteGridOfConstKindRemarkFormulaSumLoop = 6
            WriteGridOfDic = 7
        End Enum
        Public Sub Run()
            Run(RunKind.WriteGrid)
        End Sub
        Public Sub RunExtPropCopy()
            ExtPropCopy()
        End Sub
        Public Sub RunOfRemarkFormula()
            Run(RunKind.WriteGridOfRemarkFormula)
        End Sub
        Public Sub RunOfRemarkFormulaSanList()
            Run(RunKind.WriteGridOfRemarkFormulaSanList)
        End Sub
        Public Sub RunOfRemarkFormulaSanListEx()
            Run(RunKind.WriteGridOfRemarkFormulaSanListEx)
        End Sub
        Public Sub RunOfConstKindRemarkFormula()
            Run(RunKind.WriteGridOfConstKindRemarkFormula)
        End Sub
        Public Sub RunOfConstKindRemarkFormulaSumLoop()
            Run(RunKind.WriteGridOfConstKindRemarkFormulaSumLoop)
        End Sub
        Public Sub RunOfDic()
            Run(RunKind.WriteGridOfDic)
        End Sub
        Private Sub ExtPropCopy()
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim WorkName As String = "산출을지 확장 속성 복사"
            Admin.AutoCad.Editor.WriteMessage(Editor, WorkName)
            ' An empty or missing setting ends the command silently, before any file is read.
            Dim GridFile As String = GetSetting("SOLNETAPI", _RegSection, _RegKeyGridFile, "")
            If GridFile.Length = 0 Then Exit Sub
            Dim SourceFileList As List(Of String())
            Dim l() As String
            Dim val As String
            Dim col As String
            Dim cnt As Integer


            SourceFileList = New List(Of String())
            Try
                ' Each line is split on tabs and kept only when it has exactly five fields (layer
                ' number, code, name, size, unit as used below), so any other line is dropped
                ' without notice.
                Using sr = New StreamReader(GridFile)
                    While sr.Peek >= 0
                        l = sr.ReadLine.Split(vbTab)
                        If l.Length <> 5 Then Continue While
                        SourceFileList.Add(l)
                    End While
                    sr.Close()
                End Using
                ' A file with no five-field line, or a read error, stops the command before the
                ' user is asked to select anything.
                If SourceFileList.Count = 0 Then
                    MessageBox.Show("작업 내용이 없습니다.")
                    Exit Sub
                End If
            Catch exp As Exception
                MessageBox.Show(exp.Message)
                Exit Sub
            End Try
            Dim selectionSet = GetSolTypeSelection(Editor, "대상")
            If selectionSet Is Nothing Then Exit Sub

            ' Entities are changed only if Commit is reached; an exception skips Commit, so the
            ' transaction is disposed without saving any values.
            Using transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim dict = New Dictionary(Of String, List(Of ExtDict.KeyValue))
                    ' Maps a layer name to the four values to write. The key is the first field
                    ' with a dash in front, so a row starting "1234" gives key "-1234", which fits
                    ' the "-####" selection filter. Rows whose key fails Layer.IsSolTypeLayer are
                    ' ignored, and for a repeated key only the first row counts.
                    For Each sf In SourceFileList
                        val = "-" & sf(0)
                        If Not Layer.IsSolTypeLayer(val) Then Continue For
                        If dict.ContainsKey(val) Then Continue For
                        col = sf(1)
                        Dim name = sf(2)
                        Dim size = sf(3)
                        Dim unit = sf(4)
                        Dim values = New List(Of ExtDict.KeyValue)
                        values.Add(New ExtDict.KeyValue("CODE", col, String.Empty))
                        values.Add(New ExtDict.KeyValue("NAME", name, String.Empty))
                        values.Add(New ExtDict.KeyValue("SIZE", size, String.Empty))
                        values.Add(New ExtDict.KeyValue("UNIT", unit, String.Empty))
                        dict.Add(val, values)
                    Next
                    ' Only entities whose layer has an entry in the map get values; cnt counts
                    ' those, not the whole selection.
                    For Each selectedObject As SelectedObject In selectionSet
                        Dim entity As Entity = CType(transaction.GetObject(selectedObject.ObjectId, OpenMode.ForRead), Entity)
                        Dim key As String = entity.Layer
                        If Not dict.ContainsKey(key) Then Continue For
                        ExtDict.SetEntityValues(transaction, entity, dict.Item(key))
                        cnt += 1
                    Next selectedObject

                    transaction.Commit()
                    Editor.WriteMessage(vbLf & WorkName & " 완료!" & " (" & cnt & " 개)")
                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, WorkName, ex)
                End Try
            End Using
        End Sub
        ''' <summary>
        ''' Prompts for objects with a DXF filter that only accepts layers matching the wildcard
        ''' "-####", where each # matches one digit, so "-1234" passes and "-123" or "-12A4" do not.
        ''' Returns Nothing on a cancelled prompt or an empty selection, so callers need one check.
        ''' </summary>
        Private Shared Function GetSolTypeSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Message As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim filters As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
            filters.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"))
            filters.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"))
            filters.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"))

            Dim selectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
            selectionOptions.MessageForAdding = vbLf & Message & " '-####' 선택: "
            Dim filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filters.ToArray())
            Dim selectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(selectionOptions, filter)

            If selectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
            If selectionResult.Value.Count = 0 Then Return Nothing
            Return selectionResult.Value
        End Function
        Private Sub Run(RunKind As RunKind)
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' The command title comes from the class name, so it is the same for every RunKind.
            Dim WorkName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(MyClass.GetType().Name)
            Dim GridFile As String = GetSetting("SOLNETAPI", _RegSection, _RegKeyGridFile, "")
            If GridFile.Length = 0 Then Exit Sub
            ' If GridData reports IsNull the command ends without a message; if it loaded but
            ' Datas is Nothing, the user is told there is nothing to write.
            Dim GridData As New GridData(GridFile, 200)
            If Not GridData.IsNull Then
                If GridData.Datas Is Nothing Then
                    Editor.WriteMessage(vbLf & WorkName & ": 작성할 데이타가 없습니다")
                    Exit Sub
                End If
                RunGridData(Editor, WorkName, GridData, RunKind)
            End If
        End Sub
        Public Sub RunGridDataOfCodeNameSizeUnit(GridData As GridData)
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim WorkName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(MyClass.GetType().Name)
            RunGridData(Editor, WorkName, GridData, RunKind.WriteGridOfCode)
        End Sub
        ''' <summary>
        ''' Draws a table from the caller's list with TextBoxGrid.PrintLayer instead of from the
        ''' grid file.
        ''' </summary>
        Public Sub RunGridDataLayer(WorkName As String, KCNSNTLList As List(Of Admin.KCNSNTL))
            Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & WorkName)
            Dim promptPointOptions As PromptPointOptions = New PromptPointOptions(vbLf & "표의 삽입점 : ")
            Dim promptPointResult As PromptPointResult = Editor.GetPoint(promptPointOptions)
            If (promptPointResult.Status = PromptStatus.OK) Then
                Dim insertionPoint As Point3d = promptPointResult.Value
                ' The document lock lets the database be written when this runs outside an AutoCAD
                ' command, for example from a form; it is released only after the transaction is
                ' committed or disposed.
                Using Editor.Document.LockDocument()
                    Dim db As Database = Editor.Document.Database
                    Using transaction As Transaction = db.TransactionManager.StartTransaction()
                        Try
                            ' The current space is opened for write so the table can be added to
                            ' it, and the layer table so it can be passed to Layer.CreateLayer.
                            Dim blockTableRecord As BlockTableRecord = transaction.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                            Dim layerTable As LayerTable = transaction.GetObject(db.LayerTableId, OpenMode.ForWrite)
                            Layer.CreateLayer(transaction, db, layerTable, "!임시텍스트", 256)
                            ' The returned style id is the text style the printer draws the table
                            ' with.
                            Dim StyleId As ObjectId = SolTextStyle.CreateStyleSolArial(transaction, db.TextStyleTableId)

                            Dim TextBoxGrid As New TextBoxGrid()

                            TextBoxGrid.PrintLayer(transaction, blockTableRecord, insertionPoint, StyleId, KCNSNTLList)
                            transaction.Commit()

                            Common.AutoCad.Util.ActivateApplication()
                            Editor.WriteMessage(vbLf & WorkName & " 완료!")
                        Catch ex As System.Exception
                            Editor.WriteMessage(vbLf & WorkName & " 오류! " & ex.Message)
                        End Try
                    End Using
                End Using
            End If
        End Sub
        ''' <summary>
        ''' Shared drawing step for every RunKind: asks for the table's insertion point, prepares
        ''' the same layer and text style as RunGridDataLayer, then calls the TextBoxGrid method
        ''' that matches RunKind. Cancelling the point prompt ends the command before a transaction
        ''' starts.
        ''' </summary>
        Public Sub RunGridData(Editor As Autodesk.AutoCAD.EditorInput.Editor, WorkName As String, GridData As GridData, RunKind As RunKind)
            Editor.WriteMessage(vbLf & WorkName)

            Dim PromptPointOptions As PromptPointOptions = New PromptPointOptions(vbLf & "표의 삽입점 : ")
            Dim PromptPointResult As PromptPointResult = Editor.GetPoint(PromptPointOptions)
            If PromptPointResult.Status <> PromptStatus.OK Then Exit Sub
            Dim InsertionPoint As Point3d = PromptPointResult.Value
            Dim Db As Database = Editor.Document.Database
            Using Transaction As Transaction = Db.TransactionManager.StartTransaction()
                Try
                    Dim BlockTableRecord As BlockTableRecord = Transaction.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
                    Dim LayerTable As LayerTable = Transaction.GetObject(Db.LayerTableId, OpenMode.ForWrite)
                    Layer.CreateLayer(Transaction, Db, LayerTable, "!임시텍스트", 256)
                    Dim StyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Transaction, Db.TextStyleTableId)

                    Dim GridText As New TextBoxGrid()
                    ' A RunKind outside the listed cases prints nothing, yet the transaction still
                    ' commits and completion is reported.
                    Select Case RunKind
                        Case RunKind.WriteGrid
                            GridText.Print(Transaction, BlockTableRecord, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfCode
                            GridText.PrintOfCodeNameSizeUnit(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfRemarkFormula
                            GridText.PrintOfRemarkFormula(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfRemarkFormulaSanList
                            GridText.PrintRemarkFormulaSanList(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfRemarkFormulaSanListEx
                            GridText.PrintRemarkFormulaSanListEx(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfConstKindRemarkFormula
                            GridText.PrintOfConstKindRemarkFormula(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfConstKindRemarkFormulaSumLoop
                            GridText.PrintOfConstKindRemarkFormulaSumLoop(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                        Case RunKind.WriteGridOfDic
                            GridText.PrintOfDic(Transaction, Db, BlockTableRecord, LayerTable, InsertionPoint, StyleId, GridData)
                    End Select
                    ' Commit follows the print call, so an exception from any print method leaves
                    ' the drawing unchanged and only the error message is shown.
                    Transaction.Commit()

                    Common.AutoCad.Util.ActivateApplication()
                    Editor.WriteMessage(vbLf & WorkName & " 완료!")
                Catch ex As System.Exception
                    Editor.WriteMessage(vbLf & WorkName & " 오류! " & ex.Message)
                End Try
            End Using
        End Sub

    End Class
End Namespace
