' Times ways of counting entities that lie inside each work area box. Run compares strategy 1, a
' bounds check over every entity, with strategy 3, a window selection for each area. TestRun
' selects everything in the drawing, gets the work areas, reads the entities in a transaction,
' times only the chosen strategy and returns the time, with the count passed back ByRef. Strategy
' 2, built on EntitySelector2d, is reachable from TestRun but not from Run.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace TestCommand.TestList
    Friend Class FastSelectEntity

#Region " Field "
        Private Const _CircleRadius150 As Double = 150
        Private Const _CircleRadius100 As Double = 100
        Private Const _CircleRadius15 As Double = 15
        Private Const _CircleLength30 As Double = 30
        Private Const _ReducerLength As Double = 100
        Private Const _ReducerMaxLength As Double = 100.1
        Private Const _Tolerance As Double = 0.01
        Private Const _RoundPoint As Integer = 2
#End Region

#Region " Test "
        Public Sub Run()
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sMsg As String = "Select Entity Test"
            Admin.AutoCad.Editor.WriteMessage(oEditor, sMsg)

            ' Nothing gives 0; each TestRun call resets the count through ByRef once selection
            ' succeeds.
            Dim SearchCount As Integer = Nothing
            Dim strTime As String
            Dim LapTimes As New List(Of String)

            strTime = TestRun(1, SearchCount)
            LapTimes.Add("Normal - " & strTime & "(" & SearchCount & ")")
            ' Index 3 follows 1, so the EntitySelector2d strategy, index 2, is not timed here.
            strTime = TestRun(3, SearchCount)
            LapTimes.Add("CAD Selection - " & strTime & "(" & SearchCount & ")")

            oEditor.WriteMessage($"{vbLf}Test Time: {String.Join(",", LapTimes)}")
        End Sub
        '테스트 실행
        Private Function TestRun(ByVal RunIndex As Int32, ByRef SearchCount As Integer) As String
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Dim Sels As SelectionSet = GetAll(oEditor)
            ' An empty drawing or a failed selection gives an empty time and the previous count.
            If Sels Is Nothing Then Return String.Empty
            ' The work areas are fetched before the transaction opens, so reading them is not
            ' timed and not inside the transaction.
            Dim Areas As Admin.AutoCad.SolAreaBox() = Admin.AutoCad.SolAreaBox.GetWorkAreas()

            Dim Trans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction()
            Try
                ' All entities are opened before the timer starts, so the lap time covers only the
                ' selected strategy.
                Dim Entities As List(Of Entity) = Common.AutoCad.Entity.GetEntities(Trans, Sels.GetObjectIds, Nothing)

                SearchCount = 0
                Dim LapTime As New Common.Util.LapTime()
                LapTime.Start()
                Dim ResultCount As Integer
                Select Case RunIndex
                    Case 1 : ResultCount = SelectNormal(Areas, Entities)
                    Case 2 : ResultCount = FaseSelector(Areas, Entities)
                    Case 3 : ResultCount = SelectCAD(oEditor, Areas)
                End Select
                ' Any index other than 1, 2 or 3 leaves ResultCount at 0.
                SearchCount = ResultCount
                Dim res As String = LapTime.EndTime()


                Trans.Commit()
                Return res
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(oEditor, ex)
                Return String.Empty
            Finally
                Trans.Dispose()
            End Try

        End Function
        ''' <summary>
        ''' Sums the window-selection counts of all areas, so an entity inside two overlapping areas
        ''' is counted twice. The view captured before the loop is restored after the last
        ''' selection.
        ''' </summary>
        Private Function SelectCAD(ByVal Editor As Editor, ByVal Areas As Admin.AutoCad.SolAreaBox()) As Integer
            '엔터티의 총 갯수 찾기
            Dim VTR As ViewTableRecord = Editor.GetCurrentView()

            Dim SearchCount As Integer = Nothing
            For Each Area As Admin.AutoCad.SolAreaBox In Areas
                '다각형영역 선택 : 같은 선 엔터티 같은 좌표로 엔터티(선)단위로 있는경우 관련된 엔터티 분리 
                Dim fltEntities As New Dictionary(Of Entity, Boolean)

                Dim res As PromptSelectionResult
                ' The polyline is used only as the selection boundary and is disposed right after
                ' the call.
                Using AreaPoly As Polyline = MakePolyline(Area)
                    res = Common.AutoCad.Selection.SelectByPolygon(Editor, False, AreaPoly, Common.AutoCad.Selection.PolygonSelectionMode.Window, New TypedValue() {})
                End Using
                ' Any status other than OK, including an area with nothing in it, adds nothing to
                ' the count.
                If res.Status = PromptStatus.OK Then
                    SearchCount += res.Value.Count
                End If
            Next

            Editor.SetCurrentView(VTR)
            Return SearchCount
        End Function
        ''' <summary>
        ''' Builds a four-vertex polyline on the box corners in the order min, (minX, maxY), max,
        ''' (maxX, minY); a Nothing box gives Nothing.
        ''' </summary>
        Private Function MakePolyline(AreaBox As Admin.AutoCad.SolAreaBox) As Polyline
            Dim Path As Polyline

            If AreaBox Is Nothing Then Return Nothing

            Path = New Polyline
            Path.SetDatabaseDefaults()

            Path.AddVertexAt(0, New Point2d(AreaBox.MinPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)
            Path.AddVertexAt(1, New Point2d(AreaBox.MinPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            Path.AddVertexAt(2, New Point2d(AreaBox.MaxPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            Path.AddVertexAt(3, New Point2d(AreaBox.MaxPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)

            Return Path
        End Function
        ''' <summary>
        ''' An entity counts when both corners of its bounds satisfy Area.IsContain; entities
        ''' without bounds are skipped. The dictionary is renewed for each area, so duplicates are
        ''' filtered only within one area, and an entity inside two areas adds 2.
        ''' </summary>
        Private Function SelectNormal(ByVal Areas As Admin.AutoCad.SolAreaBox(), ByVal Entities As List(Of Entity)) As Integer
            Dim res As Integer
            For Each Area As Admin.AutoCad.SolAreaBox In Areas
                Dim fltEntities As New Dictionary(Of Entity, Boolean)

                For Each enti As Entity In Entities
                    Dim Ext As Extents3d? = enti.Bounds
                    If Not Ext.HasValue Then Continue For
                    If Area.IsContain(Ext.Value.MinPoint) Then
                        If Area.IsContain(Ext.Value.MaxPoint) Then
                            If fltEntities.ContainsKey(enti) = False Then
                                fltEntities.Add(enti, True)
                                res += 1
                            End If
                        End If
                    End If
                Next
            Next

            Return res
        End Function
        ''' <summary>
        ''' The selector is built once over all entities with 1000, and its SearchCount after each
        ''' area's SelectEntities is added to the total.
        ''' </summary>
        Private Function FaseSelector(ByVal Areas As Admin.AutoCad.SolAreaBox(), ByVal Entities As List(Of Entity)) As Integer
            'Fast Selector
            Dim FastSelector As New Common.AutoCad.EntitySelector2d(Entities, 1000)
            Dim ResultCount As Integer
            For Each Area As Admin.AutoCad.SolAreaBox In Areas
                FastSelector.SelectEntities(Area.MinPoint, Area.MaxPoint)
                ResultCount += FastSelector.SearchCount
            Next

            Return ResultCount
        End Function
        ''' <summary>
        ''' Selects every entity with no filter; a failed or empty selection gives Nothing.
        ''' </summary>
        Private Overloads Function GetAll(ByRef Editor As Editor) As SelectionSet
            Dim res As PromptSelectionResult = Editor.SelectAll()

            '선택이 완료 되지않으면
            If Not res.Status = PromptStatus.OK Then Return Nothing
            If res.Value.Count = 0 Then Return Nothing

            Return res.Value
        End Function
#End Region

#Region " Temp Class "
        ''' <summary>
        ''' Endpoint holder with the same key scheme as in FastFindPoint: X and Y rounded to two
        ''' places, halves away from zero, joined by "|".
        ''' </summary>
        Private Class _Block
            Public Position As Point3d
            Public Key As String
            Public Sub New(Position As Point3d)
                Me.Position = Position
                Me.Key = CStr(Math.Round(Position.X, _RoundPoint, MidpointRounding.AwayFromZero)) & "|" & CStr(Math.Round(Position.Y, _RoundPoint, MidpointRounding.AwayFromZero))
            End Sub
            Public Overloads Function IsContain(ByVal BlockArea As _Block) As Boolean
                ' True when the two positions are closer than 30 in the XY plane.
                Return Common.AutoCad.Geometry.GetLineLength2d(Me.Position, BlockArea.Position) < _CircleLength30
            End Function
        End Class
#End Region
    End Class
End Namespace
