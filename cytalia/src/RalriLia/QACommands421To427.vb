' Holds the QA commands cQa421 to cQa427, each overriding Run. Most follow one pattern: take the
' active editor, echo the command text, get a selection, work inside one drawing transaction, then
' commit and report a count, with exceptions written through WriteMessageError. cQa421 sums the
' numbers from selected texts by their CODE value and writes them into a fresh copy of the project
' database. cQa423 copies extension dictionary values from one entity per layer, found inside
' '-Sol-WD' polylines, onto user-selected entities on the same layers. cQa424 runs RotateLanding
' on closed lightweight polylines, and the other commands hand their work to helpers.
Namespace RalriLia


    ''' <summary>
    ''' QA 명령어 클래스
    ''' </summary>
    Public Class cQa421
        Inherits MelteLorCommand

        ''' <summary>
        ''' Shown in a message box when every selected text has a blank CODE, so nothing is written.
        ''' </summary>
        Const _Msg_WorkNothing As String = "작성할 내용이 없습니다"

#Region "Property"

        ''' <summary>
        ''' Set by OpenProject before the drawing transaction starts and closed in Run's Finally
        ''' block, so it stays open for all of CreateNewProject.
        ''' </summary>
        Private _SolProject As Sol.SolProject

#End Region

#Region "Public Function"

        ''' <summary>
        ''' Selects texts, groups their calculated values by CODE, builds a new project file from
        ''' the sums and reports its path; the project is opened only after a selection exists.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

            Dim SolSelect As New Admin.AutoCad.SolSelect
            ' A Nothing result ends the command before the project is opened, so CloseProject is
            ' never reached without an open.
            Dim SelSet As Autodesk.AutoCAD.EditorInput.SelectionSet = SolSelect.GetSolTypeTextUserSelection(Editor, String.Empty)
            If SelSet Is Nothing Then Exit Sub
            ' 프로젝트 오픈
            If OpenProject() = False Then Exit Sub

            ' Everything runs inside this Try, so the Finally closes the project after success,
            ' after an exception, and after the early Exit Sub below. The drawing is only read, so
            ' the transaction holds no changes.
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try

                    ' Key is the CODE value and the value is the running sum. Duplicate codes add
                    ' up: two texts coded the same with values 1.5 and 2.25 give one entry of
                    ' 3.75.
                    Dim SanRecordDic As New Dictionary(Of String, Decimal)
                    For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In SelSet
                        ' Opened for read because only the text string and the extension
                        ' dictionary are read.
                        Dim DBText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(SelObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        Dim CodeKeyValue As Admin.AutoCad.ExtDict.KeyValue = Admin.AutoCad.ExtDict.GetEntityValue(Trans, DBText, "CODE")
                        ' The text is made non-null by concatenating it to an empty string, then
                        ' trimmed, passed to gfSanMaxCon with the first gMainSanLineMax value, and
                        ' evaluated by gfTextCalc. The result is converted to Decimal and rounded
                        ' to three decimals with AwayFromZero for midpoints.
                        Dim F As Decimal = Common.Util.MathUtil.Round(CDec(Prinevik.PrinevikGeneral.gfTextCalc(Prinevik.PrinevikGeneral.gfSanMaxCon((String.Empty & DBText.TextString).Trim, Sol.SolGlobal.gMainSanLineMax(0), False), False)), 3, MidpointRounding.AwayFromZero)
                        Dim Code As String = CodeKeyValue.Value
                        ' Texts with a blank code are skipped without affecting the others.
                        If Code.Trim.Length = 0 Then Continue For
                        If SanRecordDic.ContainsKey(Code) = True Then
                            SanRecordDic(Code) += F
                        Else
                            SanRecordDic.Add(Code, F)
                        End If
                    Next

                    ' The Exit Sub leaves the transaction uncommitted; disposing it in the Using
                    ' block aborts it, and the Finally still closes the project.
                    If SanRecordDic.Count = 0 Then
                        MessageBox.Show(_Msg_WorkNothing, CommandText)
                        Exit Sub
                    End If

                    ' 잠정 프로젝트 데이터에 저장할 리스트 작성
                    Dim SanRecordList As New List(Of Admin.MainSan.SanRecord)
                    ' Produces one SanRecord per distinct code, holding the summed quantity and
                    ' three empty strings.
                    For Each SanRecord As KeyValuePair(Of String, Decimal) In SanRecordDic
                        Dim aSanRecord As New Admin.MainSan.SanRecord(SanRecord.Key, String.Empty, String.Empty, String.Empty, SanRecord.Value)
                        SanRecordList.Add(aSanRecord)
                    Next

                    ' 잠정 프로젝트 데이터로 프로젝트 작성 후 오픈 
                    Dim NewFileName As String
                    If SanRecordList.Count = 0 Then
                        NewFileName = String.Empty
                    Else
                        ' CompareTo is culture-sensitive, and this order decides the order of the
                        ' rows and their 화면순서 numbers in CreateNewProject.
                        SanRecordList.Sort(Function(Record1, Record2) Record1.Code.CompareTo(Record2.Code))
                        NewFileName = CreateNewProject(SanRecordList)
                    End If

                    ' Committed only after the new file has been written, so a database failure
                    ' skips the success message and goes to the Catch.
                    Trans.Commit()
                    If NewFileName.Length = 0 Then
                        Editor.WriteMessage(vbLf & CommandText & " - 작성 파일 없음")
                    Else
                        Editor.WriteMessage(vbLf & CommandText & " 완료!" & vbLf & "(" & NewFileName & ")")
                    End If

                Catch ex As Exception
                    ' The project is still closed by the Finally after the error is reported.
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                Finally
                    ' 프로젝트 닫기
                    CloseProject()
                End Try
            End Using

        End Sub

#End Region

#Region "Private Function"

        ''' <summary>
        ''' Copies the current project database to a new file, empties 산출 and 내역, resets the MCal
        ''' property, writes two fixed rows and then one row per record whose code is found in 사전 or
        ''' 산목. Returns the new file's path.
        ''' </summary>
        Private Function CreateNewProject(SanRecordList As List(Of Admin.MainSan.SanRecord)) As String
            ' 기존 프로젝트 파일
            Dim SolProjectFileName As String = Sol.SolGlobal.gMainDBName
            ' 항목만 있는 파일
            Dim BlankFileName As String = Common.IO.File.NewWritableFile(SolProjectFileName, String.Empty)
            ' 항목만 있는 파일 생성
            System.IO.File.Copy(SolProjectFileName, BlankFileName)
            ' Dao DB 파일 오픈
            Dim DaoDB As Microsoft.Office.Interop.Access.Dao.Database = Common.Database.MDB.OpenDatabase(BlankFileName, Nothing, Nothing, Nothing)
            ' 산출, 내역 테이블 데이터 삭제
            DaoDB.Execute("Delete * From 산출")
            DaoDB.Execute("Delete * From 내역")
            ' Resets the database property MCal to a fixed value in the new copy; the source file
            ' is not touched.
            DaoDB.Properties("MCal").Value = "계산전||0|0|0"
            ' 산출 RecordSet
            Dim MainSanRS As Microsoft.Office.Interop.Access.Dao.Recordset = DaoDB.OpenRecordset("산출")
            ' 사전 RecordSet
            Dim DicRS As Microsoft.Office.Interop.Access.Dao.Recordset = DaoDB.OpenRecordset("사전")
            ' 산목 RecordSet
            Dim MaterialRS As Microsoft.Office.Interop.Access.Dao.Recordset = DaoDB.OpenRecordset("산목")
            ' RecordSet에 레코드 추가
            Try
                ' All row additions happen between BeginTrans and CommitTrans. On any exception
                ' Rollback runs and the exception is rethrown to Run's Catch.
                Common.Database.MDB.BeginTrans()
                ' Field counts are passed to CopyRecord so it knows how many fields of the source
                ' row to copy.
                Dim Dic_Fld_Count As Integer = DicRS.Fields.Count
                Dim Mat_Fld_Count As Integer = MaterialRS.Fields.Count
                ' DAO Seek needs a current index on a table-type recordset, so both lookup tables
                ' search their sIndex3 index by code.
                DicRS.Index = "sIndex3"
                MaterialRS.Index = "sIndex3"
                ' 공종 생성
                CreateKind(MainSanRS)
                ' Every record row gets this path. It extends the paths of the fixed rows, which
                ' are "\" and "\01\".
                Dim RootPath As String = "\01\01\"
                Dim ScreenOrder As Integer = 0
                For Each SanRecord As Admin.MainSan.SanRecord In SanRecordList
                    DicRS.Seek("=", SanRecord.Code)
                    ' The counter rises before the lookup and falls back when neither table
                    ' matches, so written rows stay consecutive. Codes A found, B missing and C
                    ' found give 1 and 2.
                    ScreenOrder += 1
                    ' The new row is started before the lookup; CancelUpdate discards it when the
                    ' code is in neither table.
                    MainSanRS.AddNew()
                    ' 사전 takes precedence; 산목 is searched only when 사전 has no match.
                    If DicRS.NoMatch = True Then
                        MaterialRS.Seek("=", SanRecord.Code)
                        If MaterialRS.NoMatch = True Then
                            ScreenOrder -= 1
                            MainSanRS.CancelUpdate()
                            Continue For
                        Else
                            Common.Database.DaoProcClr.CopyRecord(MaterialRS, MainSanRS, Mat_Fld_Count)
                        End If
                    Else
                        Common.Database.DaoProcClr.CopyRecord(DicRS, MainSanRS, Dic_Fld_Count)
                    End If
                    ' 사용자 정보 넣어준다
                    MainSanRS!수량 = SanRecord.Qty
                    MainSanRS!산식 = SanRecord.Qty
                    MainSanRS!비고 = String.Empty
                    MainSanRS!재료할증 = 0
                    MainSanRS!노임할증 = 0
                    MainSanRS!화면순서 = ScreenOrder
                    MainSanRS!경로명 = RootPath
                    ' Writes the row. MainSanRS moves on to the next record only after this call.
                    MainSanRS.Update(1, 0)
                Next
                Common.Database.MDB.CloseRS(MainSanRS)
                Common.Database.MDB.CloseRS(DicRS)
                Common.Database.MDB.CloseRS(MaterialRS)
                Common.Database.MDB.CloseDB(DaoDB)
                Common.Database.MDB.CommitTrans()
            Catch ex As Exception
                Common.Database.MDB.Rollback()
                Throw
            End Try
            ' Reached only when the commit succeeded; Run shows this path in its completion
            ' message.
            Return BlankFileName
        End Function
        ''' <summary>
        ''' Adds the two fixed rows, both with 공종코드 and 자재코드 "01", a 수량 of 1 and 화면순서 1. They differ
        ''' in 명칭, 속성 and 경로명.
        ''' </summary>
        Private Sub CreateKind(MainSanRS As Microsoft.Office.Interop.Access.Dao.Recordset)

            MainSanRS.AddNew()
            MainSanRS!공종코드 = "01"
            MainSanRS!자재코드 = "01"
            MainSanRS!명칭 = "내역 공종"
            MainSanRS!규격 = String.Empty
            MainSanRS!단위 = "식"
            MainSanRS!수량 = 1
            MainSanRS!산식 = String.Empty
            MainSanRS!비고 = String.Empty
            MainSanRS!화면순서 = 1
            MainSanRS!속성 = "+\1\1\1\1\1"
            MainSanRS!경로명 = "\"
            MainSanRS.Update(1, 0)

            MainSanRS.AddNew()
            MainSanRS!공종코드 = "01"
            MainSanRS!자재코드 = "01"
            MainSanRS!명칭 = "산출 공종"
            MainSanRS!규격 = String.Empty
            MainSanRS!단위 = "식"
            MainSanRS!수량 = 1
            MainSanRS!산식 = String.Empty
            MainSanRS!비고 = String.Empty
            MainSanRS!화면순서 = 1
            MainSanRS!속성 = "+\2\1\1\1\1"
            MainSanRS!경로명 = "\01\"
            MainSanRS.Update(1, 0)
        End Sub
        ''' <summary>
        ''' Creates a new SolProject and stores it in the field before any check. Returns False when
        ''' FileCheck or Open fails, and then Run ends without calling CloseProject.
        ''' </summary>
        Private Function OpenProject() As Boolean
            _SolProject = New Sol.SolProject
            If _SolProject.FileCheck(True) = False Then Return False
            If _SolProject.Open = False Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Depends on OpenProject having set _SolProject; Run calls this only from the Finally that
        ''' follows a successful open.
        ''' </summary>
        Private Sub CloseProject()
            _SolProject.Close()
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Hands the whole command to IncreaseSolTypeLayer, passing the class name.
    ''' </summary>
    Public Class cQa422
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Admin.AutoCad.Layer.IncreaseSolTypeLayer(Me.GetType.Name)
        End Sub
    End Class

    Public Class cQa423 ' QA 명령어 클래스
        Inherits MelteLorCommand

        ''' <summary>
        ''' Asks the user for target entities, then gathers one entity per layer from inside every
        ''' '-Sol-WD' polyline, and copies that entity's dictionary values onto selected entities
        ''' with the same layer.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)

            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)

            ' 오토캐드 Editor에서 객체 선택 함수 호출 
            Dim SolSelSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolTypeUserSelection(Editor, "대상")
            ' Nothing covers both a cancelled prompt and an empty selection.
            If SolSelSet Is Nothing Then Exit Sub

            Using tr As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try

                    ' 영역 선택한다 
                    Dim SolWDAreaSelection As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolWDAreaSelection(Editor)
                    ' Without any '-Sol-WD' polyline the transaction is committed with no changes
                    ' and the command stops.
                    If SolWDAreaSelection Is Nothing Then
                        tr.Commit()
                        Editor.WriteMessage(vbLf & CommandText & " - '-Sol-WD' 영역(폴리선)이 없습니다")
                        Exit Sub
                    End If

                    ' -Sol- 명령어같이 객체 선택할 때 
                    ' 하나의 대표 객체  
                    ' 대표 객체 KeyValueList 
                    ' Key: Layer, Value: 대표 객체
                    ' Key: Layer, Value: 대표 객체 KeyValueList
                    ' 를 수집한다

                    '  각각의 영역에서 객체를 선택한다 
                    Dim SolTypeEntityDic As New Dictionary(Of String, Autodesk.AutoCAD.DatabaseServices.Entity)
                    ' The first entity seen on a layer becomes its representative for all areas,
                    ' because both dictionaries live across the whole loop. Later entities on that
                    ' layer, even in other areas, are ignored.
                    Dim SolTypeKeyValueListDic As New Dictionary(Of String, List(Of Admin.AutoCad.ExtDict.KeyValue))
                    For Each SolWDPoly As Autodesk.AutoCAD.EditorInput.SelectedObject In SolWDAreaSelection
                        ' The filter allows only LWPolyline entities, so the cast to Polyline
                        ' holds. The search uses the bounding box of the polyline, not its
                        ' outline.
                        Dim Extents3d As Autodesk.AutoCAD.DatabaseServices.Extents3d = CType(tr.GetObject(SolWDPoly.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Polyline).GeometricExtents
                        ' 영역 내에 객체 선택
                        Dim SolTypeSolectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolTypeSelection(Editor, Extents3d.MinPoint, Extents3d.MaxPoint)
                        ' 선택 된 객체가 있으면 
                        If SolTypeSolectionSet Is Nothing = False Then
                            ' Sol 객체 대표, 대표객체 확장 데이터 리스트 
                            For Each SolObj As Autodesk.AutoCAD.EditorInput.SelectedObject In SolTypeSolectionSet
                                Dim SolEntity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(tr.GetObject(SolObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                                ' 대표 객체 부여
                                Dim SolLayer As String = SolEntity.Layer
                                If SolTypeEntityDic.ContainsKey(SolLayer) = False Then
                                    SolTypeEntityDic.Add(SolLayer, SolEntity)
                                    ' The values are read once, when the layer is first seen, and
                                    ' reused for every matching target.
                                    SolTypeKeyValueListDic.Add(SolLayer, Admin.AutoCad.ExtDict.GetEntityDict(tr, SolEntity).Values.ToList)
                                End If
                            Next
                        End If
                    Next

                    ' 대표 객체의 Key: Layer, Value: 대표 객체, Key: Layer, Value: 대표 객체 KeyValueList
                    ' 선택한 객체에 대입한다 
                    Dim EntityCount As Integer
                    ' Only targets whose layer has a representative are changed. A representative
                    ' that is also selected receives its own values.
                    For Each CommonSelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In SolSelSet
                        Dim CommonSolEntity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(tr.GetObject(CommonSelObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                        Dim CommonLayer As String = CommonSolEntity.Layer
                        If SolTypeEntityDic.ContainsKey(CommonLayer) = True Then
                            Dim SolEntity As Autodesk.AutoCAD.DatabaseServices.Entity = SolTypeEntityDic(CommonLayer)
                            Admin.AutoCad.ExtDict.SetEntityValues(tr, CommonSolEntity, SolTypeKeyValueListDic(CommonLayer))
                            ' Counts changed entities for the completion message.
                            EntityCount += 1
                        End If
                    Next

                    tr.Commit()
                    Editor.WriteMessage(vbLf & CommandText & " 완료! (" & CStr(EntityCount) & " 개)")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                End Try
            End Using

        End Sub

        ' 오토캐드 Editor에서 객체 선택 함수 
        Private Shared Function GetSolTypeUserSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Message As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' In an AutoCAD wildcard '#' matches one digit, so '-####' accepts layer names made of
            ' a dash and four digits.
            Dim TypeArray As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From
                {
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<And"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-####"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "And>")
            }
            Dim PromptSelectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions With {
                .MessageForAdding = vbLf & Message & " '-####' 선택: "
            }
            Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypeArray.ToArray)
            Dim SelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
            ' A cancelled or failed prompt and an empty set both return Nothing, so callers check
            ' only for Nothing.
            If SelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                If SelectionResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return SelectionResult.Value
                End If
            Else
                Return Nothing
            End If
        End Function

        ' 오토캐드 Editor에서 객체 선택 함수 
        Private Shared Function GetSolTypeSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                                    MinPoint As Autodesk.AutoCAD.Geometry.Point3d,
                                                    MaxPoint As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' Uses the same layer filter as GetSolTypeUserSelection, applied inside the given box
            ' rather than from a user prompt.
            Dim TypeArray As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From
                {
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-####"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")
            }
            Dim SolAreaBox As New Admin.AutoCad.SolAreaBox(MinPoint, MaxPoint)
            Dim SelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, True, SolAreaBox, Common.AutoCad.Selection.PolygonSelectionMode.Window, TypeArray.ToArray)
            If SelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                If SelectionResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return SelectionResult.Value
                End If
            Else
                Return Nothing
            End If
        End Function

        ' 오토캐드 Editor에서 객체 선택 함수 
        Private Shared Function GetSolWDAreaSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' Accepts only lightweight polylines on the '-Sol-WD' layer.
            Dim TypeArray As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From
                {
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-Sol-WD"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "LWPolyline"),
                New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")
            }
            Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypeArray.ToArray)
            ' SelectAll searches the whole drawing without prompting the user.
            Dim SelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(SelectionFilter)

            If SelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                If SelectionResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return SelectionResult.Value
                End If
            Else
                Return Nothing
            End If
        End Function
    End Class

    ''' <summary>
    ''' QA 명령어 클래스
    ''' </summary>
    Public Class cQa424
        Inherits MelteLorCommand
        ''' <summary>
        ''' Runs RotateLanding on each selected closed polyline and counts the calls that return
        ''' True. Open polylines are skipped without counting.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            ' 오토캐드 Editor에서 객체 선택 함수 호출 
            Dim SelSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectionPolyline(Editor)
            If SelSet Is Nothing Then Exit Sub

            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim Count As Integer
                    For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In SelSet
                        ' The filter allows only LWPolyline entities, so the assignment to
                        ' Polyline holds.
                        Dim Poly As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(SelObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        If Poly.Closed = True Then
                            If Common.AutoCad.PolylineTool.RotateLanding(Poly, False) = True Then
                                Count += 1
                            End If
                        End If
                    Next

                    Trans.Commit()
                    Editor.WriteMessage(vbLf & CommandText & " 완료! (" & CStr(Count) & " 개)")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                End Try
            End Using
        End Sub
        ''' <summary>
        ''' Filters by entity type alone, so polylines on any layer qualify; Nothing is returned on
        ''' cancel or when nothing is picked.
        ''' </summary>
        Private Function GetSelectionPolyline(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim TypeArray() As Autodesk.AutoCAD.DatabaseServices.TypedValue =
                {
                  New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
                  New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "LWPolyline"),
                  New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")
                }

            Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypeArray)
            Dim SelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(SelectionFilter)

            If SelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                If SelectionResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return SelectionResult.Value
                End If
            Else
                Return Nothing
            End If
        End Function
    End Class

    ''' <summary>
    ''' QA 명령어 클래스
    ''' </summary>
    Public Class cQa425
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            ' Builds a new helper per run and hands the work to CurtainBoxEtc.
            Dim Cmd_WriteTextLineOnRectCenter As New cCmd_WriteTextLineOnRectCenter
            Cmd_WriteTextLineOnRectCenter.CurtainBoxEtc()
        End Sub
    End Class

    Public Class cQa426 ' QA 명령어 클래스
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim Cmd_WriteTextLineOnRectCenter As New cCmd_WriteTextLineOnRectCenter
            ' Same helper as cQa427, with the Window kind selected.
            Cmd_WriteTextLineOnRectCenter.WindowOrDoorReinforce(cCmd_WriteTextLineOnRectCenter.ReinforceKind.Window)
        End Sub
    End Class

    Public Class cQa427 ' QA 명령어 클래스
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim Cmd_WriteTextLineOnRectCenter As New cCmd_WriteTextLineOnRectCenter
            ' Same helper as cQa426, with the Door kind selected.
            Cmd_WriteTextLineOnRectCenter.WindowOrDoorReinforce(cCmd_WriteTextLineOnRectCenter.ReinforceKind.Door)
        End Sub
    End Class

End Namespace
