' Totals quantities per code from selected text entities and writes the result through the grid
' tools. Each text's string is evaluated as an expression to get its quantity, and its CODE
' extension entry is the grouping key; texts with a blank code are skipped. The per-code totals go
' to CalcSum.Calc, whose list becomes a grid, then GridData, then WriteGrid output. The project
' must open before the transaction starts. It is closed in Finally on every path past that point,
' including the early message-box exits.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.MainSan
Imports cytalia.Common.CFlexGrid
Imports cytalia.Sol

Namespace RalriLia
Public Class cQa407 : Inherits MelteLorCommand

    ''' <summary>
    ''' Opened by OpenProject and closed by CloseProject. It is held in a field so Run's Finally
    ''' block can reach it.
    ''' </summary>
    Private _SolProject As SolProject
    Private Const _Msg_WorkNothing As String = "작성할 내용이 없습니다"

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdText As String = gQACommands.GetCommandText(Me.GetType.Name)

        '선택
        Global.cytalia.Admin.AutoCad.Editor.WriteMessage(oEditor, cmdText)

        Dim sel As SolSelect = New SolSelect
        Dim oSelection As SelectionSet = sel.GetSolTypeTextUserSelection(oEditor, String.Empty)
        If oSelection Is Nothing Then Exit Sub

        '폴더 체크
        If OpenProject() = False Then
            Exit Sub
        End If

        '실행
        Dim trans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
        Try
            '도면에서 원하는 자료 추출
            Dim codeQtyDict = GetCodeQtyDict(trans, oSelection)
            If codeQtyDict.Count = 0 Then
                MessageBox.Show(_Msg_WorkNothing, cmdText)
                Exit Sub
            End If

            Dim oCalcSum As New Admin.CalcSum
            Dim lst = oCalcSum.Calc(codeQtyDict)
            If lst.Count = 0 Then
                MessageBox.Show(_Msg_WorkNothing, cmdText)
                Exit Sub
            End If

            Dim grid = Admin.Grid.MakeGridForNeSum(lst)

            Dim oGridData As New GridData(grid, "", 200, True, False, Common.CFlexGrid.Range.All)
            If oGridData.IsNull Then
                MessageBox.Show(_Msg_WorkNothing, cmdText)
                Exit Sub
            End If

            Dim oWriteGrid As New WriteGrid
            oWriteGrid.RunGridDataOfCodeNameSizeUnit(oGridData)

            trans.Commit()

        Catch ex As Exception
            Global.cytalia.Admin.AutoCad.Editor.WriteMessageError(oEditor, cmdText, ex)

        Finally
            CloseProject()
            trans.Dispose()
        End Try
    End Sub

    Private Function OpenProject() As Boolean
        _SolProject = New SolProject()

        If _SolProject.FileCheck(True) = False Then Return False
        If _SolProject.Open() = False Then Return False

        Return True
    End Function

    Private Sub CloseProject()
        _SolProject.Close()
    End Sub

    ''' <summary>
    ''' Builds one SanRecord per code with empty name, size and unit fields, adding up the
    ''' quantities of texts that share a code. For example, two texts with code A evaluating to 6
    ''' and 1.5 give Qty 7.5.
    ''' </summary>
    Private Function GetCodeQtyDict(Trans As Transaction, Sels As SelectionSet) As Dictionary(Of String, SanRecord)
        Dim dict As New Dictionary(Of String, SanRecord)
        For Each selOne As SelectedObject In Sels
            '도면에서 글자 추출
            Dim ent As DBText = Trans.GetObject(selOne.ObjectId, OpenMode.ForRead)

            Dim extValueCode As ExtDict.KeyValue = ExtDict.GetEntityValue(Trans, ent, "CODE")
            ' Concatenating with String.Empty turns a Nothing TextString into an empty string. The
            ' value is rounded to three decimals with halves away from zero, e.g. 0.1236 becomes
            ' 0.124. It is evaluated before the code check, so this runs for every selected text.
            Dim dQty As Decimal = Math.Round(gCalc.Evaluate((String.Empty & ent.TextString).Trim), 3, MidpointRounding.AwayFromZero)

            Dim keyCode As String = extValueCode.Value
            If keyCode.Trim.Length = 0 Then
                Continue For
            End If

            If dict.ContainsKey(keyCode) Then
                dict(keyCode).Qty += dQty
            Else
                Dim item As New SanRecord(keyCode, String.Empty, String.Empty, String.Empty, dQty)
                dict.Add(keyCode, item)
            End If
        Next

        Return dict
    End Function
End Class
End Namespace
