Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Common.AutoCad

''' <summary>
''' 선택 관련 기능 집합 모듈
''' </summary>
Public Class Selection

  Public Enum PolygonSelectionMode
    ' 마우스 드레그 방향에 따른 영역 선택 모드
    Crossing
    Window
  End Enum

  ''' <summary>
  ''' 단일 텍스의 선택 관련 기능
  ''' </summary>
  Public Shared Function GetTextSingleEntity(
    Editor As Autodesk.AutoCAD.EditorInput.Editor) As PromptEntityResult

    Return GetTextSingleEntity(Editor, "텍스트를 선택하세요!")
  End Function


  ''' <summary>
  ''' 단일 텍스의 선택 관련 기능
  ''' </summary>
  Public Shared Function GetTextSingleEntity(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    Message As String) As PromptEntityResult


    ' The leading line feed starts the prompt on a new command line.
    Dim Options As New Autodesk.AutoCAD.EditorInput.PromptEntityOptions("" & vbLf & Message)

    Options.SetRejectMessage("" & vbLf & "텍스트만 선택할 수 있습니다.")
    ' True matches DBText exactly, so attribute definitions and references, which derive from it,
    ' are rejected.
    Options.AddAllowedClass(GetType(Autodesk.AutoCAD.DatabaseServices.DBText), True)

    Return Editor.GetEntity(Options)

  End Function

  ''' <summary>
  ''' 텍스트 선택 관련 기능
  ''' </summary>
  Public Shared Function GetText(
    ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor,
    Message As String) As SelectionSet

    ' "Text" matches single-line TEXT only; MTEXT is not selected.
    Dim Filter = New SelectionFilter(
    {New TypedValue(DxfCode.Start, "Text")})

    Dim Options = New PromptSelectionOptions With {
      .MessageForAdding = vbLf & Message
      }

    Dim Result = Editor.GetSelection(Options, Filter)

    ' Cancel and an empty selection both give Nothing, so callers cannot tell them apart.
    If Result.Status <> PromptStatus.OK Then
      Return Nothing
    End If

    If Result.Value.Count = 0 Then
      Return Nothing
    End If

    Return Result.Value

  End Function

  ''' <summary>
  ''' Polygon으로 선택 (코어 기능: 모든 타입)
  ''' </summary>
  ''' <param name="Filter">필터링 object type을 DxfCode 형태로 입력(배열입력 가능, Zero 인 경우 전체 Object 선택)</param>
  Public Shared Function SelectByPolygon(
Editor As Autodesk.AutoCAD.EditorInput.Editor,
ViewReset As Boolean,
Polyline As Polyline,
Mode As PolygonSelectionMode,
ParamArray Filter() As TypedValue) As PromptSelectionResult

    If Editor Is Nothing Then
      Throw New ArgumentNullException(NameOf(Editor))
    End If

    If Polyline Is Nothing Then

      ' Without a polyline the whole drawing is searched: no zoom happens and Mode is ignored.
      Return Editor.SelectAll(New SelectionFilter(Filter))
    End If

    ' Points are taken before the zoom; they are in world coordinates, so the view change does not
    ' move them.
    Dim PointCollectionWCS = Geometry.GetPointCollectionWCS(Editor, Polyline)
    Dim Current_View As ViewTableRecord

    If ViewReset = True Then
      ' The view is saved only when it is to be restored afterwards.
      Current_View = Editor.GetCurrentView
    Else
      Current_View = Nothing
    End If

    ' Polygon selection only finds objects drawn on screen, so the view always zooms to the
    ' polyline extents, even when ViewReset is False.
    View.ZoomWindow(Editor, Polyline.GeometricExtents.MinPoint, Polyline.GeometricExtents.MaxPoint)

    Dim Result As PromptSelectionResult

    If Mode = PolygonSelectionMode.Crossing Then
      ' 너비가 음수
      If Filter Is Nothing Then
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    Else
      ' 너비가 양수
      If Filter Is Nothing Then
        Result = Editor.SelectWindowPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectWindowPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    End If

    ' The saved view is put back after selection, so the user's screen is unchanged.
    If ViewReset = True Then
      Editor.SetCurrentView(Current_View)
    End If


    Return Result
  End Function

  ''' <summary>
  ''' Polygon으로 선택 (코어 기능: 모든 타입)
  ''' </summary>
  ''' <param name="Filter">필터링 object type을 DxfCode 형태로 입력(배열입력 가능, Zero 인 경우 전체 Object 선택)</param>
  Public Shared Function SelectByPolygonNoZoom(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    Polyline As Polyline,
    Mode As PolygonSelectionMode,
    ParamArray Filter() As TypedValue) As PromptSelectionResult

    If Editor Is Nothing Then
      Throw New ArgumentNullException(NameOf(Editor))
    End If

    If Polyline Is Nothing Then
      Throw New ArgumentNullException(NameOf(Polyline))
    End If

    Dim PointCollectionWCS = Geometry.GetPointCollectionWCS(Editor, Polyline)
    Dim Result As PromptSelectionResult

    If Mode = PolygonSelectionMode.Crossing Then
      ' 너비가 음수
      If Filter Is Nothing Then
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    Else
      ' 너비가 양수
      If Filter Is Nothing Then
        Result = Editor.SelectWindowPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectWindowPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    End If

    Return Result
  End Function


  ''' <summary>
  ''' Polygon으로 선택 (코어 기능: 모든 타입)
  ''' </summary>
  Public Shared Function SelectByPolygonNoZoom(
  Editor As Autodesk.AutoCAD.EditorInput.Editor,
  Mode As PolygonSelectionMode,
  ParamArray Filter() As TypedValue) As PromptSelectionResult

    If Editor Is Nothing Then
      Throw New ArgumentNullException(NameOf(Editor))
    End If

    ' Current Screen의 넓이 계산
    Dim Current_View = Editor.GetCurrentView
    ' CenterPoint is held relative to Target, so Target's X and Y are added to get the screen
    ' centre.
    Dim ZoomC_Point As New Point3d((Current_View.CenterPoint.X + Current_View.Target.X), (Current_View.CenterPoint.Y + Current_View.Target.Y), Current_View.Target.Z)
    Dim ZoomMin_Point As New Point3d(ZoomC_Point.X - (Current_View.Width / 2), ZoomC_Point.Y - (Current_View.Height / 2), 0)
    Dim ZoomMax_Point As New Point3d(ZoomC_Point.X + (Current_View.Width / 2), ZoomC_Point.Y + (Current_View.Height / 2), 0)


    ' The visible rectangle becomes the selection polygon, so this selects what is on screen in
    ' the given mode.
    Dim PointCollectionWCS = Geometry.GetPointCollection(ZoomMin_Point, ZoomMax_Point)
    Dim Result As PromptSelectionResult

    If Mode = PolygonSelectionMode.Crossing Then
      ' 너비가 음수
      If Filter Is Nothing Then
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectCrossingPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    Else
      ' 너비가 양수
      If Filter Is Nothing Then
        Result = Editor.SelectWindowPolygon(PointCollectionWCS)
      Else
        Result = Editor.SelectWindowPolygon(PointCollectionWCS, New SelectionFilter(Filter))
      End If
    End If

    Return Result
  End Function

  ''' <summary>
  ''' 선택 또는 암시적 선택 객체 취득 (커스텀 필터 사용)
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <param name="Filter">선택 필터</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelectionOrImplied(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    Filter As SelectionFilter) As SelectionSet

    ' The pickfirst set survives only if the calling command keeps it (CommandFlags.UsePickSet);
    ' otherwise the user is prompted.
    Dim Result As PromptSelectionResult = Editor.SelectImplied

    If Result.Status = PromptStatus.OK Then
      ' A preselection with no objects returns Nothing and does not fall back to a prompt.
      If Result.Value.Count = 0 Then
        Return Nothing
      End If

      ' GetSelection takes up the pickfirst set and applies the filter to it.
      If Filter IsNot Nothing Then
        Return GetSelection(Editor, Filter)
      End If

      Return Result.Value
    Else
      ' The filter applies to the prompted selection and to a preselected set alike.
      Return GetSelection(Editor, Filter)
    End If

  End Function

  ''' <summary>
  ''' 선택 또는 암시적 선택 객체 취득
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelectionOrImplied(
    Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet

    Dim Result As PromptSelectionResult = Editor.SelectImplied

    If Result.Status = PromptStatus.OK Then
      If Result.Value.Count = 0 Then
        Return Nothing
      End If

      Return Result.Value
    Else
      Return GetSelection(Editor)
    End If
  End Function

  ''' <summary>
  ''' 선택 또는 암시적 선택 객체 취득 (단일 선택 옵션)
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <param name="SingleOnly">단일 객체만 선택할지 여부</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelectionOrImplied(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    SingleOnly As Boolean) As SelectionSet

    Dim Result As PromptSelectionResult = Editor.SelectImplied

    If Result.Status = PromptStatus.OK Then
      If Result.Value.Count = 0 Then
        Return Nothing
      Else
        Return Result.Value
      End If
    Else
      If SingleOnly = True Then

        Dim SingleEntityResult As PromptEntityResult

        SingleEntityResult = Editor.GetEntity(vbLf & "객체 선택:")

        ' Cancel and every other non-OK status both give Nothing.
        If SingleEntityResult.Status = PromptStatus.Cancel Then
          Return Nothing
        ElseIf SingleEntityResult.Status <> PromptStatus.OK Then
          Return Nothing
        Else
          ' A single pick is wrapped in a SelectionSet so callers handle both paths with one type.
          Return SelectionSet.FromObjectIds({SingleEntityResult.ObjectId})
        End If
      Else
        Return GetSelection(Editor)
      End If
    End If
  End Function

  ''' <summary>
  ''' 암시적 선택 집합 취득
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelectionImplied(
    Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet

    Dim Result As PromptSelectionResult = Editor.SelectImplied

    If Result.Status = PromptStatus.OK Then
      If Result.Value.Count = 0 Then
        Return Nothing
      End If

      Return Result.Value
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' 명시적 선택 집합 취득
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelection(
    Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet

    Dim Result As PromptSelectionResult = Editor.GetSelection

    If Result.Status = PromptStatus.OK Then
      If Result.Value.Count = 0 Then
        Return Nothing
      End If

      Return Result.Value
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' 사용자 지정 필터를 사용한 명시적 선택 취득
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <param name="Filter">선택 필터</param>
  ''' <returns>선택 집합 또는 Nothing</returns>
  Public Shared Function GetSelection(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    Filter As SelectionFilter) As SelectionSet

    Dim Result As PromptSelectionResult

    Result = Editor.GetSelection(Filter)

    If Result.Status = PromptStatus.OK Then
      If Result.Value.Count = 0 Then
        Return Nothing
      End If

      Return Result.Value
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' 선택 또는 암시된 객체 선택 해제
  ''' </summary>
  ''' <param name="Editor"></param>
  Public Shared Sub ClearImpliedSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor)
    Dim Result = Editor.SelectImplied

    ' The pickfirst set is cleared only when something is preselected.
    If Result.Status <> PromptStatus.OK Then Exit Sub
    If Result.Value Is Nothing Then Exit Sub

    ' Passing Nothing empties the pickfirst set.
    Editor.SetImpliedSelection(CType(Nothing, ObjectId()))
  End Sub



  Public Shared Sub ClearImpliedSelection()

    ' This requires an active document; the editor is taken from MdiActiveDocument.
    ClearImpliedSelection(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor)

  End Sub

  ''' <summary>
  ''' 선택 관련 기능: 폴리라인 2D 선택
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <param name="SelectionMessage">사용자 메시지</param>
  Public Shared Function GetSelectionPolyline2d(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    SelectionMessage As String) As SelectionSet

    ' Test Code
    Dim TypeValues = New List(Of TypedValue) From {
      New TypedValue(DxfCode.Operator, "<and"),
      New TypedValue(DxfCode.Start, "Polyline"),
      New TypedValue(DxfCode.Operator, "<or"),
      New TypedValue(DxfCode.Int16, 0), ' Open
      New TypedValue(DxfCode.Int16, 1), ' Close
      New TypedValue(DxfCode.Operator, "or>"),
      New TypedValue(DxfCode.Operator, "and>")
      }

    ' "Polyline" matches old-style POLYLINE entities, not LWPOLYLINE. The flag (group 70) must
    ' equal 0 or 1 exactly, so curve-fit, spline or other flagged polylines are left out.
    Dim Filter As New SelectionFilter(TypeValues.ToArray)

    Dim Result As PromptSelectionResult
    ' An empty message uses AutoCAD's default selection prompt.
    If SelectionMessage.Length > 0 Then
      Dim Options As New PromptSelectionOptions With {
       .MessageForAdding = vbLf & SelectionMessage
       }
      Result = Editor.GetSelection(Options, Filter)
    Else
      Result = Editor.GetSelection(Filter)
    End If

    If Result.Status <> PromptStatus.OK Then
      Return Nothing
    End If

    If Result.Value.Count = 0 Then
      Return Nothing
    End If

    Return Result.Value

  End Function

  ''' <summary>
  ''' 선택 관련 기능: 폴리라인 3D 선택
  ''' </summary>
  ''' <param name="Editor">편집기</param>
  ''' <param name="SelectionMessage">사용자 메시지</param>
  Public Shared Function GetSelectionPolyline3d(
    Editor As Autodesk.AutoCAD.EditorInput.Editor,
    SelectionMessage As String) As SelectionSet

    ' Test Code
    Dim TypeValues = New List(Of TypedValue) From {
      New TypedValue(DxfCode.Operator, "<and"),
      New TypedValue(DxfCode.Start, "Polyline"),
      New TypedValue(DxfCode.Operator, "<or"),
      New TypedValue(DxfCode.Int16, 8), ' 3D-Open
      New TypedValue(DxfCode.Int16, 9), ' 3D-Close
      New TypedValue(DxfCode.Operator, "or>"),
      New TypedValue(DxfCode.Operator, "and>")
      }

    ' Flags 8 and 9 are matched exactly; a 3D polyline with any further bit set is not selected.
    Dim Filter As New SelectionFilter(TypeValues.ToArray)

    Dim Result As PromptSelectionResult
    If SelectionMessage.Length > 0 Then
      Dim Options As New PromptSelectionOptions With {
       .MessageForAdding = vbLf & SelectionMessage
       }
      Result = Editor.GetSelection(Options, Filter)
    Else
      Result = Editor.GetSelection(Filter)
    End If

    If Result.Status <> PromptStatus.OK Then
      Return Nothing
    End If

    If Result.Value.Count = 0 Then
      Return Nothing
    End If

    Return Result.Value

  End Function


End Class

End Namespace
