' Draws a pair of parallel lines along each selected two-vertex wall or retaining-wall polyline,
' spaced by an LX width read from an Access variable dictionary. Run takes the user's polyline
' selection, opens the dictionary, and reads every matching text visible on screen. Each text
' string is looked up in the 목록 table and then in 변수 for its LX, and for LY in deflect mode. Each
' polyline takes its width from the first text whose small box touches it. Earlier output is
' erased and the new lines are written in one transaction.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.FileIO
Imports cytalia.Admin
Imports Recordset = Microsoft.Office.Interop.Access.Dao.Recordset
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
Friend Class cCmd_DrawWidthLine
  ''' <summary>
  ''' Copies a text's string and position together with its resolved LX/LY, so later geometry work
  ''' needs no open database objects.
  ''' </summary>
  Private Class _Text
    Public Text As String
    Public Position As Point3d
    Public LXValue As Double
    Public LYValue As Double

    Public Sub New(ByRef Text As DBText, ByVal LXValue As Double, ByVal LYValue As Double)
      Me.Text = Text.TextString
      Me.Position = Text.Position
      Me.LXValue = LXValue
      Me.LYValue = LYValue
    End Sub
  End Class

  ''' <summary>
  ''' Offsets one source segment to both sides by half its LX, giving the end points of the two new
  ''' lines.
  ''' </summary>
  Private Class _Polyline
    Public StartMinPoint As Point3d
    Public StartMaxPoint As Point3d
    Public EndMinPoint As Point3d
    Public EndMaxPoint As Point3d
    Public LXValue As Double
    Public LYValue As Double

    Public Sub New(ByRef Polyline As Polyline, ByRef TextList As List(Of _Text))
      With Polyline
        LXValue = 0
        LYValue = 0
        For Each Text As _Text In TextList
          ' Each text gets a 2×2 box around its insertion point, and the first box that meets the
          ' segment decides the width, so TextList order breaks ties.
          Dim sMinPoint As Point3d = New Point3d(Text.Position.X - 1, Text.Position.Y - 1, Text.Position.Z)
          Dim sMaxPoint As Point3d = New Point3d(Text.Position.X + 1, Text.Position.Y + 1, Text.Position.Z)
          If gfIsIntersectBoxLine(sMinPoint, sMaxPoint, .StartPoint, .EndPoint) = True Then
            LXValue = Text.LXValue : LYValue = Text.LYValue : Exit For
          End If
        Next
        ' A nonzero LXValue serves as the "found" marker, because Run only adds texts whose LX is
        ' positive.
        If LXValue <> 0 Then
          Dim MinPoint As Point3d = gfPoint3dMinRound4(.StartPoint, .EndPoint)
          Dim MaxPoint As Point3d = gfPoint3dMaxRound4(.StartPoint, .EndPoint)
          ' Assuming GetAngle returns degrees, a horizontal segment from (0,0) to (1000,0) with LX
          ' 200 gives Angle 90, so the End points move up by 100.
          Dim Angle As Double = (GetAngle(MinPoint, MaxPoint) + 90) Mod 360
          Dim MoveLength As Double = Math.Round(LXValue / 2, 4, MidpointRounding.AwayFromZero)
          Me.EndMinPoint = gfGetMovePoint(MinPoint, Angle, MoveLength)
          Me.EndMaxPoint = gfGetMovePoint(MaxPoint, Angle, MoveLength)

          ' Reversing the angle and moving the full LX from the End points puts the Start points
          ' LX/2 on the other side, e.g. y = -100 in that example.
          Angle = (Angle + 180) Mod 360
          Me.StartMinPoint = gfGetMovePoint(Me.EndMinPoint, Angle, LXValue)
          Me.StartMaxPoint = gfGetMovePoint(Me.EndMaxPoint, Angle, LXValue)
        End If
      End With
    End Sub
  End Class


  Private _Entry_TextHeight As Double

  ''' <summary>
  ''' Reads the entry font height setting and falls back to 200 when it is empty.
  ''' </summary>
  Public Sub New()
    Dim sText As String = GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
    If sText.Length = 0 Then sText = 200
    _Entry_TextHeight = CDbl(sText)
  End Sub

  ''' <summary>
  ''' These are fields rather than locals so that both Catch blocks in Run can close whatever was
  ''' opened before the failure.
  ''' </summary>
  Private _DB As Microsoft.Office.Interop.Access.Dao.Database
  Private _ListRS As Recordset
  Private _VarRS As Recordset
  Private Const _VAR_LX As String = "LX"
  Private Const _VAR_LY As String = "LY"

  ''' <summary>
  ''' Returns True only after the new lines are committed; every early exit returns False and leaves
  ''' the drawing unchanged.
  ''' </summary>
  Public Function Run(ByVal IsDeflectUse As Boolean) As Boolean

    Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

    Dim cmdText As String
    Dim cmdLayer As String
    Dim cmdColor As Integer
    ' Deflect mode adds LXDEFLECT to LX, fills LY, and writes to layer -0006; otherwise it uses
    ' the plain LX on a temporary text layer.
    If IsDeflectUse = True Then
      cmdText = "데크 보폭(LX+LX증감) 그리기"
      cmdLayer = "-0006"
      cmdColor = 6
    Else
      cmdText = "보/옹벽 부호(LX)로 벽 두께 그리기"
      cmdLayer = "!임시텍스트"
      cmdColor = 255
    End If

    Editor.WriteMessage(cmdText)
    Dim oDatabase As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

    Dim Transaction As Transaction = oDatabase.TransactionManager.StartTransaction

    Try
      '선택폴리라인(벽/옹벽) 선셋
      Dim sset As SelectionSet = gfGetPolylineUserSelection(Editor, New String() {"-0003", "-0005", cmdLayer})
      If sset Is Nothing Then Return False

      '데이터베이스 경로
      Dim dbPath As String = gfGetVarDicFile()
      If dbPath.Length = 0 Then Return False

      Try
        '데이터베이스 업그레이드
        If gfUpgradeVarDicDB(dbPath) = False Then Return False

        '데이터베이스 오픈
        _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(dbPath)

        '레코드셋 오픈
        _ListRS = _DB.OpenRecordset("목록")
        _VarRS = _DB.OpenRecordset("변수")

        '인덱스
        _ListRS.Index = "명칭"
        _VarRS.Index = "목록키변수"
      Catch ex As Exception
        If _VarRS Is Nothing = False Then _VarRS.Close() : _VarRS = Nothing
        If _ListRS Is Nothing = False Then _ListRS.Close() : _ListRS = Nothing
        If _DB Is Nothing = False Then _DB.Close() : _DB = Nothing
        MessageBox.Show(ex.Message, cmdText, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
      End Try

      '데크 보폭(LX+LX증감)-상부슬라브 미포함
      Dim LXDEFLECT As Double
      ' Val reads only the leading number, so a non-numeric setting counts as 0.
      Dim sDeflectText As String = GetFileValue("LXDEFLECT")
      If sDeflectText.Length = 0 Then sDeflectText = 0
      LXDEFLECT = Val(sDeflectText)

      '모든 텍스트 선택
      Dim TextList As New List(Of _Text)

      Dim LX As New Dictionary(Of String, Double)
      Dim LY As New Dictionary(Of String, Double)

      Dim sText_SSet As SelectionSet = pfGetTextAllScreen(Editor)
      If sText_SSet IsNot Nothing Then
        For Each Id As SelectedObject In sText_SSet
          ' The selection filter does not restrict entity type, so anything that is not
          ' single-line text is skipped here.
          Dim Text As DBText = TryCast(Transaction.GetObject(Id.ObjectId, OpenMode.ForRead), DBText)
          If Text Is Nothing Then Continue For
          Dim sText As String = Text.TextString
          Dim lxValue As Double = 0
          Dim lyValue As Double = 0

          ' Only positive LX values are cached, so unmatched strings are sought again each time
          ' they appear.
          If LX.ContainsKey(sText) = True Then
            lxValue = LX(sText)
          Else
            ' A text string maps to a list key through the 명칭 index, then the key and variable
            ' name locate the 산식 value in 변수.
            _ListRS.Seek("=", sText)
            If _ListRS.NoMatch = True Then Continue For
            Dim lKey As Integer = _ListRS.Fields("키").Value
            _VarRS.Seek("=", lKey, _VAR_LX)
            If _VarRS.NoMatch = True Then Continue For

            If IsDeflectUse = True Then
              ' The deflect offset is added before scaling: 산식 300 with LXDEFLECT 50 gives 350 ×
              ' Unit.Length.
              lxValue = Val("" & _VarRS.Fields("산식").Value) + LXDEFLECT
              If lxValue <= 0 Then Continue For
              lxValue *= Unit.Length
            Else
              lxValue = Val("" & _VarRS.Fields("산식").Value) * Unit.Length
              If lxValue <= 0 Then Continue For
            End If

            LX.Add(sText, lxValue)
          End If

          ' A missing or non-positive LY does not drop the text; it is kept with LY 0.
          If IsDeflectUse = True Then
            If LY.ContainsKey(sText) = True Then
              lyValue = LY(sText)
            Else
              _ListRS.Seek("=", sText)
              If _ListRS.NoMatch = False Then
                Dim lKey As Integer = _ListRS.Fields("키").Value
                _VarRS.Seek("=", lKey, _VAR_LY)
                If _VarRS.NoMatch = False Then
                  lyValue = Val("" & _VarRS.Fields("산식").Value) * Unit.Length
                  If lyValue > 0 Then LY.Add(sText, lyValue)
                End If
              End If
            End If
          End If

          TextList.Add(New _Text(Text, lxValue, lyValue))
        Next
      End If

      'DIC 클리어
      LX.Clear() : LX = Nothing
      LY.Clear() : LY = Nothing

      'DB 클로즈
      _VarRS.Close() : _VarRS = Nothing
      _ListRS.Close() : _ListRS = Nothing
      _DB.Close() : _DB = Nothing

      '텍스트가 없으면 화면 밖에 선택된 폴리라인이 있을 수 있으므로
      If TextList.Count = 0 Then Return False

      Dim cIds As New ObjectIdCollection
      Dim Polylines As New List(Of _Polyline)

      '선택폴리라인 목록 만들기
      For Each Object_Selected As SelectedObject In sset

        Dim oPolyline As Polyline = CType(Transaction.GetObject(Object_Selected.ObjectId, OpenMode.ForRead), Polyline)

        '기존에 보폭선 있으면 삭제
        If oPolyline.Layer = cmdLayer Then
          oPolyline.UpgradeOpen()
          oPolyline.Erase()

          cIds.Add(Object_Selected.ObjectId)
        ElseIf oPolyline.NumberOfVertices = 2 Then
          Dim SelPolyline As New _Polyline(oPolyline, TextList)
          If SelPolyline.LXValue <> 0 Then Polylines.Add(SelPolyline)
        End If
      Next
      ' Returning here disposes the transaction without a commit, so the erasures above are rolled
      ' back.
      If Polylines.Count = 0 Then Return False

      Dim LayerTable As LayerTable = CType(Transaction.GetObject(oDatabase.LayerTableId, OpenMode.ForWrite), LayerTable)

      CreateLayer(Transaction, oDatabase, LayerTable, cmdLayer, cmdColor)

      '폴리라인 생성
      Dim btr As BlockTableRecord = CType(Transaction.GetObject(oDatabase.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

      ' Counts the created lines, two per source segment.
      Dim crtCount As Integer = 0

      For Each PL As _Polyline In Polylines
        '1번 보폭선
        crtCount += 1
        Dim Polyline_1 As New Polyline
        With Polyline_1
          .SetDatabaseDefaults()
          .AddVertexAt(0, New Point2d(PL.StartMinPoint.X, PL.StartMinPoint.Y), 0, 0, 0)
          .AddVertexAt(1, New Point2d(PL.StartMaxPoint.X, PL.StartMaxPoint.Y), 0, 0, 0)
          .Layer = cmdLayer
          ' Thickness carries LY as an extrusion height, so it is 0 outside deflect mode.
          .Thickness = PL.LYValue
        End With
        btr.AppendEntity(Polyline_1)
        Transaction.AddNewlyCreatedDBObject(Polyline_1, True)

        '2번 보폭선
        crtCount += 1
        Dim Polyline_2 As New Polyline
        With Polyline_2
          .SetDatabaseDefaults()
          .AddVertexAt(0, New Point2d(PL.EndMinPoint.X, PL.EndMinPoint.Y), 0, 0, 0)
          .AddVertexAt(1, New Point2d(PL.EndMaxPoint.X, PL.EndMaxPoint.Y), 0, 0, 0)
          .Layer = cmdLayer
          .Thickness = PL.LYValue
        End With
        btr.AppendEntity(Polyline_2)
        Transaction.AddNewlyCreatedDBObject(Polyline_2, True)
      Next

      ' Reclaiming erased objects only makes sense once the erasure is committed.
      Transaction.Commit()
      [Erase].ReclaimMemory(Editor, cIds)
      Editor.WriteMessage(vbLf & cmdText & " 완료! (" & crtCount & "개)")
      Return True
    Catch ex As Exception
      If _VarRS Is Nothing = False Then _VarRS.Close() : _VarRS = Nothing
      If _ListRS Is Nothing = False Then _ListRS.Close() : _ListRS = Nothing
      If _DB Is Nothing = False Then _DB.Close() : _DB = Nothing
      Editor.WriteMessageError(cmdText, ex)
      Return False
    Finally
      Transaction.Dispose()
    End Try

  End Function

  '화면에 보이는 텍스트 다중선택
  Private Function pfGetTextAllScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
    ' Matches entities on layer !솔부호 whose color is 3 or 5.
    Dim tv As TypedValue() = New TypedValue() {New TypedValue(CType(DxfCode.Operator, Integer), "<and"), New TypedValue(CType(DxfCode.LayerName, Integer), "!솔부호"), New TypedValue(CType(DxfCode.Operator, Integer), "<or"), New TypedValue(CType(DxfCode.Color, Integer), 3), New TypedValue(CType(DxfCode.Color, Integer), 5), New TypedValue(CType(DxfCode.Operator, Integer), "or>"), New TypedValue(CType(DxfCode.Operator, Integer), "and>")}

    Dim sf As New SelectionFilter(tv)

    Dim areaBox As SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)

    ' A crossing window over the current view also takes texts that only partly overlap the
    ' screen.
    Dim result As PromptSelectionResult = Editor.SelectCrossingWindow(areaBox.MinPoint, areaBox.MaxPoint, sf)
    If result.Status <> PromptStatus.OK Then Return Nothing
    If result.Value.Count = 0 Then Return Nothing

    Return result.Value
  End Function

End Class
End Namespace
