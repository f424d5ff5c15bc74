' Defines AutoCAD QA commands, each a MelteLorCommand subclass with a Run entry point. cQa0 reads
' TEXT entities selected by the user, arranges them into a row/column grid and writes that grid
' into Excel from a start cell the user picks. cQa1 looks up each selected pillar label's width
' and height formulas in an Access variable dictionary and draws a closed rectangle on layer
' "-0002", replacing any rectangle already found there. The other classes forward to other command
' classes with a fixed option.
Imports System.Runtime.InteropServices
Imports cytalia.RalriLia.RalriLiaGlobal
Imports cytalia.Sol
'------- 자동화 명령(Macro)
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry


Namespace RalriLia
    Public Class cQa0
        Inherits MelteLorCommand
        ''' <summary>
        ''' True once GetOrCreateExcel has returned the Excel objects; the Finally block checks it
        ''' so that only those objects are refreshed and released.
        ''' </summary>
        Private _IsExcelOpened As Boolean

        Public Overrides Sub Run()

            Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor '편집기
            ' The command's display text comes from gQACommands by class name, so it prefixes
            ' every message this command writes.
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)

            Admin.AutoCad.Editor.WriteMessage(ed, CommandText)

            '작업단계 : START
            Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
            ' The transaction is only used to read the selected text entities and is disposed in
            ' the outer Finally without a commit.
            Try
                ' A single-entry filter on DxfCode.Start limits the prompt to single-line TEXT
                ' entities, so MTEXT and other objects cannot be picked.
                Dim tvs(0) As TypedValue
                tvs.SetValue(New TypedValue(DxfCode.Start, "Text"), 0)
                Dim ssfil As New SelectionFilter(tvs)
                Dim psr As PromptSelectionResult = ed.GetSelection(ssfil)
                If psr.Status <> PromptStatus.OK Then
                    ed.WriteMessage(vbLf & CommandText & " 취소")
                    Exit Sub
                End If

                Dim ss As SelectionSet = psr.Value

                ' GetPositionTexts returns a two-dimensional array indexed (row, column), or
                ' Nothing when there is nothing to place; a slot can be empty where no text fell
                ' at that grid position.
                Dim oPositionTexts(,) As Admin.AutoCad.PositionText = Admin.AutoCad.PositionText.GetPositionTexts(tr, ss)
                If oPositionTexts Is Nothing Then
                    ed.WriteMessage(vbLf & CommandText & " - 대상 문자가 없습니다")
                    Exit Sub
                End If


                Dim oApp As Object = Nothing
                Dim oBooks As Object = Nothing
                Dim oSheet As Object = Nothing
                ' The three objects are passed ByRef and filled in by GetOrCreateExcel; when it
                ' fails, nothing is written and the Finally skips the release because the flag is
                ' False.
                _IsExcelOpened = Common.Excel.GetOrCreateExcel(oApp, oBooks, oSheet, False)
                If _IsExcelOpened = False Then Exit Sub
                Common.Excel.ActivateApplication(oApp)
                Dim bWritten As Boolean = False


                Try
                    '시작셀
                    Dim o시작셀 As Object = Nothing

                    Try
                        o시작셀 = oApp.ActiveCell.Address
                        With oApp
                            ' Excel's InputBox with Type 8 returns a Range for the picked cell,
                            ' defaulting to the active cell's address. If the user cancels, it
                            ' returns the Boolean False instead.
                            o시작셀 = .InputBox(Prompt:="시작 셀을 선택하세요!", Title:="셀 지정", Default:=o시작셀, Type:=8)
                        End With
                    Catch ex As Exception
                        Common.AutoCad.Util.ActivateApplication() '?MsgBox오류방지
                        MessageBox.Show(ex.Message)
                    End Try
                    ' Exit Try jumps straight to the Finally block, so bWritten stays False and no
                    ' completion message is printed.
                    If o시작셀 Is Nothing Then
                        Exit Try
                    End If

                    ' A Boolean here means the user cancelled the InputBox, as opposed to getting
                    ' an error.
                    If TypeOf o시작셀 Is Boolean Then
                        Exit Try
                    End If

                    ' Screen updating is switched off for the bulk write; the Finally block turns
                    ' it back on even when the write fails.
                    Common.Excel.RefreshOff(oApp)

                    Dim nStartColumn As Integer = o시작셀.Column
                    Dim nStartRow As Integer = o시작셀.Row
                    ' The upper bounds are inclusive, so a grid of 3 rows by 2 columns gives
                    ' nMaxRow 2 and nMaxColumn 1.
                    Dim nMaxRow As Integer = oPositionTexts.GetUpperBound(0)
                    Dim nMaxColumn As Integer = oPositionTexts.GetUpperBound(1)

                    Dim sStartColumn As String = Common.Excel.ColumntoAlpha(nStartColumn)
                    ' With start cell C5 and that 3×2 grid, sStartColumn is "C", sMaxColumn is
                    ' "D", and the rows run from 5 to 7, so the target block is C5:D7.
                    Dim sMaxColumn As String = Common.Excel.ColumntoAlpha(nStartColumn + nMaxColumn)
                    Dim sStartRow As String = nStartRow
                    Dim sMaxRow As String = nStartRow + nMaxRow


                    '셀 서식지정(텍스트)
                    oSheet.Range(sStartColumn & sStartRow & ":" & sMaxColumn & sMaxRow).NumberFormatLocal = "@"

                    With oSheet
                        For iR As Integer = 0 To nMaxRow
                            Dim nRow As Integer = nStartRow + iR
                            For iC As Integer = 0 To nMaxColumn
                                Dim nColumn As Integer = nStartColumn + iC
                                Dim oPositionText As Admin.AutoCad.PositionText = oPositionTexts(iR, iC)
                                ' Empty grid slots leave their cells untouched.
                                If oPositionText Is Nothing = False Then
                                    .Cells(nRow, nColumn).Value = oPositionText.TextString
                                    ' An alignment of zero is treated as "not set", so the cell
                                    ' keeps the sheet's default alignment.
                                    If oPositionText.TextAlign Then
                                        .Cells(nRow, nColumn).HorizontalAlignment = oPositionText.TextAlign
                                    End If
                                End If
                            Next
                        Next
                    End With


                    ' Rebuilds the same block address as above, straight from the picked cell, and
                    ' passes it to LineDraw for the borders.
                    Dim sRange As String = Common.Excel.ColumntoAlpha(o시작셀.Column) & o시작셀.Row & ":" & Common.Excel.ColumntoAlpha(o시작셀.Column + nMaxColumn) & (o시작셀.Row + nMaxRow)

                    '메인라인 그리기
                    Admin.Excel.LineDraw(oSheet, sRange)
                    '열너비 자동맞춤
                    oSheet.Cells.EntireColumn.AutoFit()
                    bWritten = True
                Catch ex As Exception
                    Common.AutoCad.Util.ActivateApplication() '?MsgBox오류방지
                    Admin.AutoCad.Editor.WriteMessageError(ed, CommandText, ex)
                Finally
                    ' Sheet and workbook are released before the application, and only the
                    ' application call gets True.
                    If _IsExcelOpened Then
                        Common.Excel.RefreshOn(oApp)
                        Common.Excel.ReleaseObject(oSheet, False)
                        Common.Excel.ReleaseObject(oBooks, False)
                        Common.Excel.ReleaseObject(oApp, True)
                    End If
                End Try

                If bWritten Then Admin.AutoCad.Editor.WriteMessageComplete(ed, CommandText)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, CommandText, ex)
            Finally
                '마무리
                tr.Dispose()
            End Try
        End Sub


        '문자 정보
        Private Structure _TEXTSTRU
            Dim Text As String
            Dim TextAlign As Short
            Dim X As Double
            Dim Y As Double
        End Structure

        '엑셀 문자열 정보
        Private Structure _EXCELTEXTSTRU
            Dim Text As String
            Dim TextAlign As Short
        End Structure


    End Class
    Public Class cQa1
        Inherits MelteLorCommand
        ''' <summary>
        ''' The DAO database and its two recordsets are opened fresh in each Run and closed and
        ''' cleared in its Finally block.
        ''' </summary>
        Private _DB As Microsoft.Office.Interop.Access.Dao.Database
        Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset '목록테이블
        Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset '변수테이블
        Private _Entry_TextHeight As Double
        Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다."

        Public Sub New()
            ' The default height comes from a file value; an empty result falls back to 200 before
            ' conversion to Double.
            Dim _strValue As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If _strValue.Length = 0 Then
                _strValue = 200.0
            End If
            _Entry_TextHeight = CDbl(_strValue)
        End Sub

        Public Overrides Sub Run()
            ' Reads the names of the variables whose formulas give the pillar's horizontal and
            ' vertical size. The defaults are "CX" and "CY" when no registry setting exists.
            Dim _strHori As String = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Hori", "CX")
            Dim _strVert As String = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Vert", "CY")
            ' An empty name only triggers a warning; the command still carries on.
            If _strHori.Length = 0 Then
                MessageBox.Show("기둥 그리기 가로 변수 값이 없습니다.")
            End If

            If _strVert.Length = 0 Then
                MessageBox.Show("기둥 그리기 세로 변수 값이 없습니다.")
            End If


            Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor '편집기
            Dim CommandText As String = "기둥 그리기(기둥 문자(가로:" & _strHori & ", 세로:" & _strVert & ") 변수사전 참조)"

            Admin.AutoCad.Editor.WriteMessage(ed, CommandText)

            '작업단계 : START
            Dim objDB As Database = ed.Document.Database
            Dim tr As Transaction = objDB.TransactionManager.StartTransaction()

            Try
                '선택
                Dim ss As SelectionSet = gfGetSolSymbolUserSelection(ed, {gENUM_SOLSYMBOL_TYPE.Pillar}, "!솔부호 선택:")
                If ss Is Nothing Then
                    Exit Sub
                End If

                Dim strVarDicFile As String = gfGetVarDicFile()
                If strVarDicFile.Length = 0 Then
                    Exit Sub
                End If
                Try
                    '업그레이드(가능하면)
                    If Sol.SolDatabase.gfUpgradeVarDicDB(strVarDicFile) = False Then
                        Exit Sub
                    End If

                    _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(strVarDicFile)
                    _ListRS = _DB.OpenRecordset("목록")
                    _VarRS = _DB.OpenRecordset("변수")
                    ' Seek needs the current index. The list table is searched by name, and the
                    ' variable table by the compound key (list key, variable name), which matches
                    ' the two-value Seek calls below.
                    _ListRS.Index = "명칭"

                    _VarRS.Index = "목록키변수"

                Catch ex As Exception
                    MessageBox.Show(ex.Message, CommandText, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try


                ' IDs of erased polylines are collected here and reclaimed only after the commit.
                Dim oReclaimMemories As New ObjectIdCollection

                ' The layer table is opened for write so the target layer can be created with
                ' color 2 when it is missing.
                Dim blkTbl As LayerTable = tr.GetObject(objDB.LayerTableId, OpenMode.ForWrite)
                If blkTbl.Has("-0002") = False Then
                    Admin.AutoCad.Layer.CreateLayer(tr, objDB, blkTbl, "-0002", 2)
                End If


                Dim tableBlkRec As BlockTableRecord = tr.GetObject(objDB.CurrentSpaceId, OpenMode.ForWrite)

                Dim oDBText As DBText
                Dim blText As String

                For Each pSS As SelectedObject In ss
                    oDBText = tr.GetObject(pSS.ObjectId, OpenMode.ForRead)

                    ' Labels are upper-cased before the lookup, so names in the list table must be
                    ' stored in upper case to match.
                    blText = oDBText.TextString.ToUpper

                    _ListRS.Seek("=", blText)
                    If _ListRS.NoMatch = False Then
                        Dim key As Integer = _ListRS.Fields("키").Value
                        _VarRS.Seek("=", key, _strHori)
                        If _VarRS.NoMatch = False Then
                            ' Prefixing "" turns a Null formula field into an empty string before
                            ' evaluation.
                            Dim sz As String = "" & _VarRS.Fields("산식").Value
                            ' The formula result is scaled by the drawing unit. For example, a
                            ' result of 0.6 with a unit length of 1000 gives 600. Zero or negative
                            ' sizes skip the label.
                            Dim dLengthHori As Double = gCalc.Evaluate(sz) * Common.AutoCad.Unit.Length
                            If Not (dLengthHori <= 0) Then
                                _VarRS.Seek("=", key, _strVert)
                                If _VarRS.NoMatch = False Then
                                    sz = "" & _VarRS.Fields("산식").Value
                                    Dim dLengthVert As Double = gCalc.Evaluate(sz) * Common.AutoCad.Unit.Length

                                    If Not (dLengthVert <= 0) Then

                                        '사각박스 폴리선
                                        Dim pts(3) As Point3d
                                        ' The text insertion point is the rectangle's bottom-right
                                        ' corner; the box grows left by the width and up by the
                                        ' height. Position (1000,2000) with width 600 and height
                                        ' 400 gives corners (400,2000), (400,2400), (1000,2400)
                                        ' and (1000,2000).
                                        pts(0) = New Point3d(oDBText.Position.X - dLengthHori, oDBText.Position.Y, oDBText.Position.Z)
                                        pts(1) = New Point3d(oDBText.Position.X - dLengthHori, oDBText.Position.Y + dLengthVert, oDBText.Position.Z)
                                        pts(2) = New Point3d(oDBText.Position.X, oDBText.Position.Y + dLengthVert, oDBText.Position.Z)
                                        pts(3) = New Point3d(oDBText.Position.X, oDBText.Position.Y, oDBText.Position.Z)


                                        '기존 기둥 폴리선 찾아서 지우기
                                        Dim oSearch As SelectionSet
                                        ' Polylines on the pillar layer found at the label's
                                        ' position are erased first, so running the command again
                                        ' replaces the box instead of stacking copies.
                                        oSearch = mAutoCADSelection.gfGetPolylineAtScreen(ed, oDBText.Position, "-0002")
                                        If oSearch Is Nothing = False Then
                                            For Each pSS1 As SelectedObject In oSearch
                                                Dim Entity As Polyline
                                                Entity = tr.GetObject(pSS1.ObjectId, OpenMode.ForWrite)
                                                Entity.Erase()
                                                oReclaimMemories.Add(pSS1.ObjectId)
                                            Next
                                        End If


                                        '폴리선 작성
                                        Dim polLine As New Polyline
                                        With polLine
                                            .SetDatabaseDefaults()
                                            For i As Integer = 0 To 3
                                                ' Vertices are 2D with zero bulge and widths, giving
                                                ' straight edges; the Z of the text is not carried
                                                ' into the polyline.
                                                .AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), 0, 0, 0)
                                            Next
                                            .Layer = "-0002"
                                            .Closed = True
                                        End With
                                        '폴리선 저장
                                        tableBlkRec.AppendEntity(polLine)
                                        tr.AddNewlyCreatedDBObject(polLine, True)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                ' The commit happens once, after all labels are processed; any exception jumps to
                ' the Catch before it, so no rectangle from this run is kept.
                tr.Commit()

                Common.AutoCad.Erase.ReclaimMemory(ed, oReclaimMemories)
                Admin.AutoCad.Editor.WriteMessageComplete(ed, CommandText)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, CommandText, ex)
            Finally
                '마무리
                tr.Dispose()

                ' Recordsets are closed before the database that owns them, and each field is
                ' cleared so a later Run reopens them.
                If _VarRS Is Nothing = False Then
                    _VarRS.Close()
                    _VarRS = Nothing
                End If

                If _ListRS Is Nothing = False Then
                    _ListRS.Close()
                    _ListRS = Nothing
                End If

                If _DB Is Nothing = False Then
                    _DB.Close()
                    _DB = Nothing
                End If
            End Try
        End Sub
    End Class
    Public Class cQa10
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim cMakeSanBlock As New cCmd_MakeSanBlock
            ' Forwards to cCmd_MakeSanBlock with the first argument True and the combined
            ' pillar/girder/slab/wall mode.
            cMakeSanBlock.Run(True, RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall)
        End Sub
    End Class
    Public Class cQa2
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim cDrawingSlab As New cCmd_DrawingSlab
            ' The class name is passed on, which lets cCmd_DrawingSlab identify the calling
            ' command.
            cDrawingSlab.RunAuto(Me.GetType().Name)
        End Sub
    End Class
    Public Class cQa3
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolCount
            ' Runs the symbol-count writer with option 0.
            _Class.Run(0)
        End Sub
    End Class
    Public Class cQa4
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolText()
            ' Each of cQa4 to cQa8 runs cCmd_WriteSymbolText with one WriteKindOption (pillar,
            ' girder, slab, wall or all) and an empty second argument.
            _Class.Run(cCmd_WriteSymbolText.WriteKindOption.Pillar, "")
        End Sub
    End Class
    Public Class cQa5
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolText()
            _Class.Run(cCmd_WriteSymbolText.WriteKindOption.Girder, "")
        End Sub
    End Class
    Public Class cQa6
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolText()
            _Class.Run(cCmd_WriteSymbolText.WriteKindOption.Slab, "")
        End Sub
    End Class
    Public Class cQa7
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolText()
            _Class.Run(cCmd_WriteSymbolText.WriteKindOption.Wall, "")
        End Sub
    End Class
    Public Class cQa8
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim _Class As New cCmd_WriteSymbolText
            _Class.Run(cCmd_WriteSymbolText.WriteKindOption.All, "")
        End Sub
    End Class
    Public Class cQa9
        Inherits MelteLorCommand
        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor '편집기
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
            Dim objDB As Database = ed.Document.Database

            Admin.AutoCad.Editor.WriteMessage(ed, CommandText)

            '영역추출
            Dim oBox As Admin.AutoCad.SolAreaBox
            ' SelectWorkArea asks the user for the work area; Nothing means no area was picked,
            ' and the command ends.
            oBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(ed, CommandText)
            If oBox Is Nothing Then Exit Sub


            Dim cSymbol As New PipeAttachWriteSymbol
            ' The single selected area is wrapped in a one-element array and processed in
            ' TextMulty mode.
            cSymbol.Run(PipeAttachWriteSymbol.RunOption.TextMulty, True, False, {oBox}, CommandText)

        End Sub
    End Class
End Namespace
