' Reads tab-separated rows from the clipboard and totals their quantities per valid code. It
' expands those totals through CalcSum and writes the resulting records into the drawing as a
' grid. Run opens the project, builds the code-to-quantity dictionary, passes it to CalcSum, turns
' the records into a grid, wraps that in GridData and hands it to WriteGrid. The dictionary, the
' record list and the GridData are each checked, and any empty one ends the command with a
' "nothing to write" message.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Imports System
Imports System.Windows.Forms
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application  ' 별칭으로 선언 
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports cytalia.Sol
Imports cytalia.Common
Imports cytalia.Admin
Namespace RalriLia
Public Class cQa417
    Inherits MelteLorCommand


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Set by OpenProject and closed by CloseProject within the same Run call.
    ''' </summary>
    Private _SolProject As SolProject
    Private Const _Msg_WorkNothing = "작성할 내용이 없습니다"
    Public Overrides Sub Run()
        Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
        Dim _CmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(_Editor, _CmdText)
        ' A failed file check or open ends the command before a transaction is started.
        If Not OpenProject() Then Exit Sub
        Dim oTn As Transaction = _Editor.Document.Database.TransactionManager.StartTransaction

        Try
            Dim oDic As Dictionary(Of String, MainSan.SanRecord) = GetCodeQtyDict()
            ' The early exits here and below still pass through Finally, which disposes the
            ' transaction without committing it.
            If oDic.Count = 0 Then MessageBox.Show(_Msg_WorkNothing, _CmdText) : Exit Sub
            Dim oCalcSum As New CalcSum
            Dim oSanRecordExs As List(Of MainSan.SanRecordEx) = oCalcSum.Calc(oDic)
            If oSanRecordExs.Count = 0 Then MessageBox.Show(_Msg_WorkNothing, _CmdText) : Exit Sub
            Dim oGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Admin.Grid.MakeGridForNeSum(oSanRecordExs)
            Dim oGridData As New Admin.AutoCad.GridData(oGrid, "", 200, True, False, Common.CFlexGrid.Range.All)
            If oGridData.IsNull Then MessageBox.Show(_Msg_WorkNothing, _CmdText) : Exit Sub
            Dim oWriteGrid As New WriteGrid
            oWriteGrid.RunGridDataOfCodeNameSizeUnit(oGridData)
            ' The project is closed after the grid has been written and before the commit.
            CloseProject()
            oTn.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(_Editor, _CmdText, ex)
        Finally
            oTn.Dispose()
        End Try
    End Sub
    Private Function OpenProject() As Boolean
        _SolProject = New SolProject
        ' FileCheck must succeed before Open is tried; if either returns False, the field keeps
        ' the new, unopened SolProject.
        If Not _SolProject.FileCheck(True) Then Return False
        If Not _SolProject.Open() Then Return False
        Return True
    End Function
    Private Sub CloseProject()
        _SolProject.Close()
    End Sub
    ''' <summary>
    ''' Uses the stored path if its file exists. Otherwise it reads the project database's MKindDic
    ''' property, takes the text after the first "|" and joins it to gDicPath. For example,
    ''' "A|B.mdb" gives gDicPath\B.mdb. If that file is also missing, the user is asked to choose
    ''' one.
    ''' </summary>
    Private Function GetSubDicFile(ProjectFile As String) As String
        Dim Result As String = RalriLia.mRalriLiaAutoCAD.gfGetMainSubMDBFile()
        If Result.Length = 0 Then '최초로 설정하는 것
            Dim db As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)
            Result = SolGlobal.gDicPath & "\" & CType(db.Properties("MKindDic").Value, String).Split("|")(1)
            If Not System.IO.File.Exists(Result) Then Result = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
        Else
            If Not System.IO.File.Exists(Result) Then
                Dim db As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)
                Result = SolGlobal.gDicPath & "\" & CType(db.Properties("MKindDic").Value, String).Split("|")(1)
                db.Close()
                If Not System.IO.File.Exists(Result) Then Result = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Rows without exactly five tab fields, or whose first field fails IsCode, are skipped. The
    ''' fifth field is evaluated as an expression and rounded to three places away from zero, and
    ''' quantities for repeated codes are added together. For example, quantities 2.0005 and 1 for
    ''' one code give 2.001 + 1 = 3.001.
    ''' </summary>
    Private Function GetCodeQtyDict() As Dictionary(Of String, MainSan.SanRecord)
        Dim oDic As New Dictionary(Of String, MainSan.SanRecord)
        Dim oTexts As List(Of String) = SClipBoard.GetTabTextList
        For Each item As String In oTexts
            Dim strs As String() = item.Split(vbTab)
            If strs.Length <> 5 Then Continue For
            Dim strCode As String = strs(0)
            If Not Admin.Code.IsCode(strCode) Then Continue For
            Dim strQty As String = (String.Empty & strs(4)).Trim
            Dim qty As Decimal = Math.Round(SolGlobal.gCalc.Evaluate(strQty), 3, MidpointRounding.AwayFromZero)
            If oDic.ContainsKey(strCode) Then
                oDic(strCode).Qty += qty
            Else
                Dim oMainRec As New MainSan.SanRecord(strCode, String.Empty, String.Empty, String.Empty, qty)
                oDic.Add(strCode, oMainRec)
            End If
        Next
        Return oDic
    End Function
End Class
End Namespace
