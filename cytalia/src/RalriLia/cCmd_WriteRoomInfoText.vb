' Writes text labels of measured values beside Line and Polyline entities on layers matching
' "-####": area, perimeter, height, window sizes, short and long side or length, and area and
' perimeter times height. Each of the three public Run methods calls ReadConfig first, because the
' item switches, text height and layer option it fills are read later by GetWriteInfoLine and
' WriteInfoLine. Each run then opens a transaction and makes sure the text style and the "!솔규격"
' layer exist. It wraps each entity in a _ClosedLine or _OpenedLine record, and for closed
' polylines fills Window through CalcWindow, using a candidate list of thick closed polylines.
' Each record then passes through WriteInfoClosedLine or WriteInfoOpenedLine into WriteInfoLine,
' which lays out one name text and one value text per enabled row.
Imports System.Text

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Imports cytalia.Sol
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line


Namespace RalriLia
''' <summary>
''' All instance fields are overwritten by ReadConfig at the start of every Run method, so one
''' instance can serve many runs without carrying options over.
''' </summary>
Class cCmd_WriteRoomInfoText
#Region "명령어 설명"
    '명령어: 실 정보 쓰기, 실 정보 번호 쓰기

    '실 정보에 넣는 것은
    'UnitArea, UnitFence, UnitHeight, AreaHeight, FenceLengthHeight
    '실 면적, 단변, 직선이면 길이, 페치이면 장변
#End Region


#Region "자료"
    ''' <summary>
    ''' Prefixes for editor messages; each Run method appends its own mode suffix in parentheses.
    ''' </summary>
    Const _WorkName As String = "실 정보 쓰기"
    Const _WorkNameNumber As String = "실 정보 번호 쓰기"

    ''' <summary>
    ''' Row labels written as the left-hand name text of each row by GetWriteInfoLine; the measured
    ''' value is written to their right.
    ''' </summary>
    Const _NameArea As String = "면적"
    Const _NameFence As String = "둘레"
    Const _NameHeight As String = "높이"
    Const _NameWindow As String = "창호"
    Const _NameShortSide As String = "단변"
    Const _NameLongSide As String = "장변"
    Const _NameLength As String = "길이"
    Const _NameAreaHeight As String = "면적*높이"
    Const _NameFenceHeight As String = "둘레*높이"

    ''' <summary>
    ''' Height of every label text and also the layout unit: WriteInfoLine steps rows 2 *
    ''' _TextHeight apart, and RunAll passes it to GetTextList when finding old labels to erase.
    ''' </summary>
    Private _TextHeight As Double

    ''' <summary>
    ''' Item switches from ReadConfig; each true switch adds one row in GetWriteInfoLine. _IsLength
    ''' is used only for open entities, while _IsShortSide and _IsLongSide are used only for closed
    ''' polylines.
    ''' </summary>
    Private _IsArea As Boolean
    Private _IsFence As Boolean
    Private _IsLength As Boolean
    Private _IsShortSide As Boolean
    Private _IsLongSide As Boolean
    Private _IsHeight As Boolean
    Private _IsWindow As Boolean
    Private _IsAreaHeight As Boolean
    Private _IsFenceHeight As Boolean

    ''' <summary>
    ''' Consulted only when WriteNumber is true; then GetLayerName uses it to choose the layer of
    ''' each value text.
    ''' </summary>
    Private _LayerOption As LayerOption

#End Region

#Region "내부 자료구조"

    ''' <summary>
    ''' Anchor of a label block. With Center true, WriteInfoLine treats Point as the middle of the
    ''' block. With Center false, Point is the block's top-left corner.
    ''' </summary>
    Private Class _InfoPoint
        Public Point As Point3d
        Public Center As Boolean

        Public Sub New(ByVal Point As Point3d, ByVal Center As Boolean)
            Me.Point = Point
            Me.Center = Center
        End Sub
    End Class

    ''' <summary>
    ''' One distinct window size in CalcWindow, keyed by SizeText. Count starts at 1 for the first
    ''' window found, and AddCount raises it for each later window with the same key. LongSide is
    ''' kept as a number so the sizes can be sorted.
    ''' </summary>
    Private Class _Size
        Public Count As Integer

        Public LongSide As Double
        Public SizeText As String

        Public Sub New(ByVal LongSide As Double, ByVal SizeText As String)

            Count = 1

            Me.LongSide = LongSide
            Me.SizeText = SizeText

        End Sub


        Public Sub AddCount()
            Count += 1
        End Sub
    End Class

    ''' <summary>
    ''' One label row. GetWriteInfoLine always passes "!솔규격" as NameLayerName, so only
    ''' ValueLayerName varies with the layer option.
    ''' </summary>
    Private Class _NameValueText
        Public Name As String
        Public NameLayerName As String
        Public Value As String
        Public ValueLayerName As String


        Public Sub New(ByVal Name As String, ByVal NameLayerName As String, ByVal Value As String, ByVal ValueLayerName As String)
            Me.Name = Name
            Me.NameLayerName = NameLayerName
            Me.Value = Value
            Me.ValueLayerName = ValueLayerName
        End Sub
    End Class

    ''' <summary>
    ''' Measured values of one entity in drawing units divided by the Common.AutoCad.Unit factors.
    ''' Window starts as "0" and is replaced only for closed polylines through CalcWindow. Fields a
    ''' subclass never sets stay 0: Length for closed lines, ShortSide and LongSide for open ones.
    ''' </summary>
    Private Class _BaseLine
        Public InfoPosition As _InfoPoint
        Public Area As Double
        Public Fence As Double
        Public ShortSide As Double
        Public LongSide As Double

        Public Length As Double
        Public Height As Double
        Public Window As String
        ''' <summary>
        ''' Product expressions kept as text, not computed; for example Area 12.5 and Height 3 give
        ''' "12.5*3".
        ''' </summary>
        Public AreaHeight As String
        Public FenceHeight As String

        '속성
        Public LayerName As String
        ''' <summary>
        ''' Copied from the source entity; WriteInfoLine applies it to the value text only, so name
        ''' texts keep their layer's color.
        ''' </summary>
        Public Color As Color

        Public Sub New(ByVal InfoPosition As _InfoPoint)
            Me.InfoPosition = InfoPosition
            Window = "0"
        End Sub
    End Class

    ''' <summary>
    ''' Record for a closed polyline; it is also the type held in window candidate lists.
    ''' </summary>
    Private Class _ClosedLine
        Inherits _BaseLine

        Public SolPolyline As cPolyline

        Public Thickness As Double

        Public Sub New(ByVal Polyline As Polyline, ByVal InfoPosition As _InfoPoint)
            MyBase.New(InfoPosition)

            ' Wrapped so that CalcWindow can use its BasePolyline extents and IntersectWith.
            SolPolyline = New cPolyline(Polyline)

            Color = Polyline.Color
            LayerName = Polyline.Layer

            ' AwayFromZero makes a midpoint such as 2.0005 round to 2.001 instead of the banker's
            ' 2.000.
            Area = Math.Round(Polyline.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
            Fence = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

            ' This call is the only place in the constructor that mentions LongSide and ShortSide;
            ' it receives the horizontal and vertical extents plus the raw, unscaled area.
            Rule.GetLongShortSideForUnit(Common.AutoCad.Util.GetHorizontal(Polyline), Common.AutoCad.Util.GetVertical(Polyline), Polyline.Area, LongSide, ShortSide)

            Height = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

            ' Raw thickness is kept unscaled, so callers can test Thickness = 0 exactly. Height is
            ' rounded to 3 decimals and could read 0 for a tiny nonzero thickness.
            Thickness = Polyline.Thickness

            ' Built after Area, Fence and Height are rounded, so the text shows the same numbers
            ' as the separate rows.
            AreaHeight = CStr(Area) & "*" & CStr(Height)
            FenceHeight = CStr(Fence) & "*" & CStr(Height)

        End Sub

    End Class

    ''' <summary>
    ''' Record for an open polyline or a Line. Window stays "0" because CalcWindow is never run for
    ''' these records.
    ''' </summary>
    Private Class _OpenedLine
        Inherits _BaseLine


        Public Sub New(ByVal Polyline As Polyline, ByVal InfoPosition As _InfoPoint)
            MyBase.New(InfoPosition)

            Color = Polyline.Color
            LayerName = Polyline.Layer

            With Polyline
                Area = Unit.GetArea(.Area)
                Fence = Unit.GetLength(.Length)
                ' A flat entity gets perimeter 0. A thick one gets the perimeter of the vertical
                ' face swept by its thickness: length 3000 and thickness 2400 give (3000 + 2400) *
                ' 2 = 10800 before scaling.
                If .Thickness = 0 Then
                    Fence = 0
                Else
                    Fence = Math.Round(((.Length + .Thickness) * 2) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                End If


                ' Scaled through Unit.GetLength, while Height and the thick Fence use an explicit
                ' division and 3-decimal AwayFromZero rounding.
                Length = Unit.GetLength(.Length)
                Height = Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                AreaHeight = CStr(Area) & "*" & CStr(Height)
                FenceHeight = CStr(Fence) & "*" & CStr(Height)
            End With


        End Sub

        ''' <summary>
        ''' Same calculation as the Polyline constructor, applied to a single Line.
        ''' </summary>
        Public Sub New(ByVal Line As Line, ByVal InfoPosition As _InfoPoint)
            MyBase.New(InfoPosition)

            Color = Line.Color
            LayerName = Line.Layer

            With Line
                Area = Unit.GetArea(.Area)
                Fence = Unit.GetLength(.Length)
                If .Thickness = 0 Then
                    Fence = 0
                Else
                    Fence = Math.Round(((.Length + .Thickness) * 2) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                End If


                Length = Unit.GetLength(.Length)
                Height = Math.Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                AreaHeight = CStr(Area) & "*" & CStr(Height)
                FenceHeight = CStr(Fence) & "*" & CStr(Height)
            End With

        End Sub

    End Class

#End Region

#Region "쓰기 옵션"
    ''' <summary>
    ''' 옵션 설정
    ''' </summary>
    Private Enum LayerOption
        ''' <summary>
        ''' Under Increase, the value-text layer number is the entity layer's number plus the
        ''' _ValueType of the row; see GetAddNumberLayerName.
        ''' </summary>
        [Default] = 0   '기본: 설정 레이어 - 값 레이어
        Increase = 1   '증가: 증가, 증가+1, ...
        Current = 2   '현재: 현재 레이어
    End Enum

    ''' <summary>
    ''' These numbers are the offsets added under LayerOption.Increase. Area adds 1 and
    ''' FenceLengthHeight adds 9, so one entity's rows can reach layer numbers n+1 through n+9.
    ''' </summary>
    Private Enum _ValueType
        Area = 1
        FenceLength = 2   '선일때는 길이
        Height = 3
        Window = 4
        ShortSide = 5
        LongSide = 6
        Length = 7
        AreaHeight = 8
        FenceLengthHeight = 9
    End Enum

#End Region


#Region "실행"

    ''' <summary>
    ''' Reads the label options from the registry under RALVIVAN on every command run, so changes
    ''' apply to the next run. Defaults: text height 100, the seven basic items on, the two products
    ''' off.
    ''' </summary>
    Private Sub ReadConfig()
        ' GetSetting reads Visual Basic's registry-backed settings under application "SOLNETAPI",
        ' section "Config". The strings convert implicitly: "100" to Double, and "1" or "0" to
        ' True or False. A stored text that cannot convert throws here, and every Run method calls
        ' ReadConfig before its Try block.
        _TextHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")
        _IsArea = GetSetting("SOLNETAPI", "Config", "RoomInfo_Area", "1")
        _IsFence = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLength", "1")
        _IsLength = GetSetting("SOLNETAPI", "Config", "RoomInfo_Length", "1")
        _IsShortSide = GetSetting("SOLNETAPI", "Config", "RoomInfo_ShortSide", "1")
        _IsLongSide = GetSetting("SOLNETAPI", "Config", "RoomInfo_LongSide", "1")
        _IsHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_Height", "1")
        _IsWindow = GetSetting("SOLNETAPI", "Config", "RoomInfo_Window", "1")

        ' The two product rows default to off, unlike the seven single items above.
        _IsAreaHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_AreaHeight", "0")
        _IsFenceHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLengthHeight", "0")

        Dim Option_Key As Integer

        ' TryParse leaves Option_Key at 0 on failure, which gives LayerOption.Default. An
        ' out-of-range integer is still stored; GetLayerName then treats it as Default, and
        ' GetOptionDescription returns an empty text.
        Int32.TryParse(GetSetting("SOLNETAPI", "Config", "RoomInfo_Layer", "0"), Option_Key)
        _LayerOption = Option_Key
    End Sub
    ''' <summary>
    ''' 선택 및 지정
    ''' </summary>
    Public Sub RunStepSelectWriteSelectLocate()
        ' Repeats pick-entity, pick-point and write until the entity prompt ends with a status
        ' other than OK or Error. Each pass commits its own transaction, so labels from earlier
        ' passes remain when a later pass throws and the loop ends in the Catch.
        ReadConfig()

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String = _WorkName & "(선택 및 지정)"
        Dim CadDb As Database = Editor.Document.Database
        Editor.WriteMessage(cmdName)
        Try
            Dim InitDialog As Boolean
            Dim ClosedLineList As List(Of _ClosedLine) = New List(Of _ClosedLine)
            Dim ClosedLine As _ClosedLine
            Dim InfoPoint As _InfoPoint

            Do
                Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction

                    Dim LayerTable As LayerTable = Trans.GetObject(CadDb.LayerTableId, OpenMode.ForWrite)
                    Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDb.CurrentSpaceId, OpenMode.ForWrite)
                    ' TextUnitWidth is the width of one character unit at _TextHeight in this
                    ' style; WriteInfoLine multiplies it by character counts to lay out columns.
                    Dim SolRoomInfoTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDb.TextStyleTableId)
                    Dim TextUnitWidth As Double = SolTextStyle.GetWidth(_TextHeight, SolRoomInfoTextStyleId)
                    ' The "!솔규격" layer must exist before any name text is placed on it.
                    Layer.CreateLayer(Trans, CadDb, LayerTable, "!솔규격")

                    Dim SelectPolylineOption As New PromptEntityOptions(vbLf & "솔타입 선/폴리선 선택")
                    SelectPolylineOption.SetRejectMessage(vbLf & "솔타입 선/폴리선만 선택할 수 있습니다.")
                    ' The true exactMatch flag admits only Polyline itself, not derived classes or
                    ' Polyline2d/Polyline3d. Together with Line, every accepted pick is one of
                    ' those two types.
                    SelectPolylineOption.AddAllowedClass(GetType(Polyline), True)
                    SelectPolylineOption.AddAllowedClass(GetType(Line), True)

                    Dim SelectedEntityResult As PromptEntityResult = Editor.GetEntity(SelectPolylineOption)
                    ' Error comes back when the pick misses or is rejected. Continue Do disposes
                    ' the transaction without Commit and prompts again.
                    If SelectedEntityResult.Status = PromptStatus.Error Then
                        Continue Do
                    ElseIf SelectedEntityResult.Status <> PromptStatus.OK Then
                        ' Cancel or any other status ends the command; leaving the Using block
                        ' disposes the uncommitted transaction.
                        Exit Sub
                    End If

                    Dim SelectedEntity As Entity
                    SelectedEntity = Trans.GetObject(SelectedEntityResult.ObjectId, OpenMode.ForRead)

                    Dim LocateOption As New PromptPointOptions(vbLf & " 정보 위치를 선택하세요")
                    Dim PointResult As PromptPointResult = Editor.GetPoint(LocateOption)
                    ' A cancelled point goes back to the entity prompt, and nothing is written for
                    ' that pick.
                    If PointResult.Status <> PromptStatus.OK Then
                        Continue Do
                    End If
                    ' Center false means the picked point becomes the top-left corner of the label
                    ' block.
                    InfoPoint = New _InfoPoint(PointResult.Value, False)

                    '----------------------------------
                    If Not InitDialog Then
                        InitDialog = True
                        '-------------------------------------------
                        Dim SolSelect As SolSelect = New SolSelect
                        Dim EntityList As List(Of Entity) = SolSelect.GetPolylineAndLineList(Editor, Trans, Nothing, "-####")
                        '-------------------------------------------
                        For Each Entity As Entity In EntityList
                            If TypeOf Entity Is Polyline Then
                                Dim Polyline As Polyline = CType(Entity, Polyline)
                                '두께 0인 선은 제외한다 - 20140926
                                If Polyline.Closed AndAlso Not Polyline.Thickness = 0 Then
                                    Dim EntityInfoPoint As _InfoPoint = GetInfoPoint(Entity, True)
                                    Dim EntityClosedLine As _ClosedLine = New _ClosedLine(Polyline, EntityInfoPoint)

                                    ClosedLineList.Add(EntityClosedLine)
                                End If
                            End If
                        Next Entity
                        '-------------------------------------------
                    End If
                    '-------------------------------------------
                    If TypeOf SelectedEntity Is Polyline Then
                        Dim SelectedPolyline As Polyline = CType(SelectedEntity, Polyline)

                        ' Only a closed polyline gets a window count; open polylines and lines
                        ' keep Window = "0".
                        If SelectedPolyline.Closed Then
                            ClosedLine = New _ClosedLine(SelectedPolyline, InfoPoint)
                            ClosedLine.Window = CalcWindow(ClosedLine, ClosedLineList)
                            WriteInfoClosedLine(Trans, CadDb, LayerTable, BlockTableRecord, ClosedLine.LayerName, ClosedLine, TextUnitWidth, SolRoomInfoTextStyleId, False)
                        Else
                            Dim OpenedLine As _OpenedLine
                            OpenedLine = New _OpenedLine(SelectedPolyline, InfoPoint)
                            WriteInfoOpenedLine(Trans, CadDb, LayerTable, BlockTableRecord, OpenedLine.LayerName, OpenedLine, TextUnitWidth, SolRoomInfoTextStyleId, False)
                        End If
                    Else
                        ' By the allowed classes above, any entity that is not a Polyline is a
                        ' Line.
                        Dim OpenedLine As _OpenedLine
                        OpenedLine = New _OpenedLine(CType(SelectedEntity, Line), InfoPoint)
                        WriteInfoOpenedLine(Trans, CadDb, LayerTable, BlockTableRecord, OpenedLine.LayerName, OpenedLine, TextUnitWidth, SolRoomInfoTextStyleId, False)
                    End If


                    ' Commit makes this pass's texts permanent before the next prompt.
                    Trans.Commit()

                End Using

            Loop

        Catch ex As Exception
            Editor.WriteMessage(vbLf & cmdName & ": " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 선택
    ''' </summary>
    ''' <param name="WriteNumber"></param>
    ''' <remarks></remarks>
    Public Sub RunSelectWrite(ByVal WriteNumber As Boolean)
        ' Labels only the entities in the user's selection. Window candidates come from every
        ' thick closed polyline on a "-####" layer, so windows outside the selection are still
        ' counted for selected rooms.
        ReadConfig()

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String
        If WriteNumber Then
            cmdName = _WorkNameNumber & "(선택)"
        Else
            cmdName = _WorkName & "(선택)"
        End If
        Dim CadDb As Database = Editor.Document.Database
        Editor.WriteMessage(cmdName)
        Try
            Dim iCount As Integer

            Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction

                Dim LayerTable As LayerTable = Trans.GetObject(CadDb.LayerTableId, OpenMode.ForWrite)
                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDb.CurrentSpaceId, OpenMode.ForWrite)
                Dim SolRoomInfoTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDb.TextStyleTableId)
                Dim TextUnitWidth As Double = SolTextStyle.GetWidth(_TextHeight, SolRoomInfoTextStyleId)
                Layer.CreateLayer(Trans, CadDb, LayerTable, "!솔규격")
                Dim sol As SolSelect = New SolSelect
                '영역 선택
                Dim userSelectionSet As SelectionSet
                ' Nothing means no matching Line or Polyline was chosen. Exit Sub leaves the
                ' transaction uncommitted, so the style and layer it created are discarded.
                userSelectionSet = sol.GetPolylineAndLineUserSelection(Editor, "-####")
                '선택한 객체가 하나도 없음 - 라인 또는 폴리선이 아니거나 IDEN값이 -####이 아님
                If userSelectionSet Is Nothing Then
                    Exit Sub
                End If
                '-----------------------------------
                '선택한 객체의 ObjectID 리스트
                Dim userSelectionSetIDList As Dictionary(Of ObjectId, Boolean) = New Dictionary(Of ObjectId, Boolean)
                For Each Selection As SelectedObject In userSelectionSet
                    userSelectionSetIDList.Add(Selection.ObjectId, True)
                Next Selection
                '-----------------------------------
                Dim EntityList As List(Of Entity) = sol.GetPolylineAndLineList(Editor, Trans, Nothing, "-####")
                If EntityList.Count = 0 Then
                    Exit Sub
                End If
                Dim BaseLineList As List(Of _BaseLine) = New List(Of _BaseLine)
                '------------------------------------------------------
                '윈도우 처리용 객체배열, 두께 있는 영역 대상
                Dim WindowClosedLineList As List(Of _ClosedLine) = New List(Of _ClosedLine)
                Dim ClosedLine As _ClosedLine
                Dim IsSelected As Boolean
                Dim InfoPoint As _InfoPoint
                For Each Entity As Entity In EntityList
                    If TypeOf Entity Is Polyline Then
                        Dim Polyline As Polyline = CType(Entity, Polyline)
                        If Polyline.Closed Then
                            '두께 0인 선은 제외한다 - 20140926
                            Dim IsThick As Boolean = Not Polyline.Thickness = 0
                            IsSelected = userSelectionSetIDList.ContainsKey(Entity.ObjectId)
                            ' A selected thin closed polyline is labeled but is never a window
                            ' candidate. An unselected thick one is only a candidate. A selected
                            ' thick one is both.
                            If IsThick Or IsSelected Then
                                InfoPoint = GetInfoPoint(Entity, True)
                                ClosedLine = New _ClosedLine(Polyline, InfoPoint)

                                If IsSelected Then
                                    BaseLineList.Add(ClosedLine)
                                End If
                                '두께 사용
                                If Not ClosedLine.Thickness = 0 Then
                                    WindowClosedLineList.Add(ClosedLine)
                                End If
                            End If
                        Else
                            '열린 폴리선
                            If userSelectionSetIDList.ContainsKey(Entity.ObjectId) Then
                                InfoPoint = GetInfoPoint(Entity, True)
                                BaseLineList.Add(New _OpenedLine(Polyline, InfoPoint))
                            End If
                        End If
                    Else
                        If userSelectionSetIDList.ContainsKey(Entity.ObjectId) Then
                            InfoPoint = GetInfoPoint(Entity, True)
                            BaseLineList.Add(New _OpenedLine(CType(Entity, Line), InfoPoint))
                        End If
                    End If
                Next Entity
                '------------------------------------------------------
                For Each BaseLine As _BaseLine In BaseLineList
                    If TypeOf BaseLine Is _ClosedLine Then
                        BaseLine.Window = CalcWindow(BaseLine, WindowClosedLineList)
                        ' WriteNumber goes through to GetWriteInfoLine, where it switches the
                        ' value-text layers to those chosen by _LayerOption.
                        WriteInfoClosedLine(Trans, CadDb, LayerTable, BlockTableRecord, BaseLine.LayerName, BaseLine, TextUnitWidth, SolRoomInfoTextStyleId, WriteNumber)
                    Else
                        WriteInfoOpenedLine(Trans, CadDb, LayerTable, BlockTableRecord, BaseLine.LayerName, BaseLine, TextUnitWidth, SolRoomInfoTextStyleId, WriteNumber)
                    End If
                    ' Counts every processed entity, including ones for which all item switches
                    ' are off and WriteInfoLine writes nothing.
                    iCount += 1
                Next BaseLine
                '----------------------------------

                Trans.Commit()

            End Using
            Editor.WriteMessage(vbLf & cmdName & " 완료 (" & CStr(iCount) & " 개)" & GetOptionDescription())
        Catch ex As Exception
            Editor.WriteMessage(vbLf & cmdName & ": " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 전체
    ''' </summary>
    ''' <param name="Center"></param>
    ''' <remarks></remarks>
    Public Sub RunAll(ByVal Center As Boolean)
        ' Center true places each label at the entity's centroid or bounding-box center; false
        ' places it at the top-left of the extents.
        ReadConfig()

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String = _WorkName & "(전체)"
        Dim CadDb As Database = Editor.Document.Database
        Editor.WriteMessage(cmdName)
        Try
            '영역
            Dim SolAreaBoxArray() As SolAreaBox
            SolAreaBoxArray = SolAreaBox.GetWorkAreas
            ' Only Nothing ends the command early; an empty array skips the loop and reports 0
            ' entities.
            If SolAreaBoxArray Is Nothing Then
                Editor.WriteMessage(vbLf & cmdName & " - 솔영역이 없습니다")
                Exit Sub
            End If
            Dim iCount As Integer


            Dim SolSelect As SolSelect = New SolSelect
            Using Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction

                Dim LayerTable As LayerTable = Trans.GetObject(CadDb.LayerTableId, OpenMode.ForWrite)
                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDb.CurrentSpaceId, OpenMode.ForWrite)
                Dim SolRoomInfoTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDb.TextStyleTableId)
                Dim TextUnitWidth As Double = SolTextStyle.GetWidth(_TextHeight, SolRoomInfoTextStyleId)
                Layer.CreateLayer(Trans, CadDb, LayerTable, "!솔규격")

                ' Each work area is processed on its own: old labels are erased, then labels are
                ' rebuilt. Window candidates come only from the same area.
                For Each SolAreaBox As SolAreaBox In SolAreaBoxArray

                    '기존 실정보 문자 지우기
                    For Each Entity As Entity In SolSelect.GetTextList(Editor, Trans, SolAreaBox, "!솔규격", "-####", _TextHeight)
                        ' Erase requires the object to be open for write.
                        Entity.UpgradeOpen()
                        Entity.Erase()
                    Next

                    '----------------------------------
                    Dim EntityList As List(Of Entity) = SolSelect.GetPolylineAndLineList(Editor, Trans, SolAreaBox, "-####")
                    ' An area with no entities keeps the erasure of its old labels and gets no new
                    ' ones.
                    If EntityList.Count = 0 Then Continue For
                    '------------------------------------------------------
                    Dim BaseLineList As List(Of _BaseLine) = New List(Of _BaseLine)
                    Dim WindowClosedLineList As List(Of _ClosedLine) = New List(Of _ClosedLine)
                    Dim ClosedLine As _ClosedLine
                    '------------------------------------------------------
                    Dim InfoPoint As _InfoPoint

                    For Each Entity As Entity In EntityList
                        InfoPoint = GetInfoPoint(Entity, Center)
                        If TypeOf Entity Is Polyline Then
                            Dim Polyline As Polyline = CType(Entity, Polyline)

                            ' Unlike RunSelectWrite, every closed polyline is labeled whatever its
                            ' thickness; only thick ones become window candidates.
                            If Polyline.Closed Then
                                ClosedLine = New _ClosedLine(Polyline, InfoPoint)
                                BaseLineList.Add(ClosedLine)

                                If Not ClosedLine.Thickness = 0 Then
                                    WindowClosedLineList.Add(ClosedLine)
                                End If
                            Else
                                BaseLineList.Add(New _OpenedLine(Polyline, InfoPoint))
                            End If
                        Else
                            BaseLineList.Add(New _OpenedLine(CType(Entity, Line), InfoPoint))
                        End If
                    Next Entity
                    '------------------------------------------------------
                    For Each BaseLine As _BaseLine In BaseLineList
                        If TypeOf BaseLine Is _ClosedLine Then
                            BaseLine.Window = CalcWindow(BaseLine, WindowClosedLineList)
                            ' This mode never writes to numbered layers; the WriteNumber argument
                            ' is always False here.
                            WriteInfoClosedLine(Trans, CadDb, LayerTable, BlockTableRecord, BaseLine.LayerName, BaseLine, TextUnitWidth, SolRoomInfoTextStyleId, False)
                        Else
                            WriteInfoOpenedLine(Trans, CadDb, LayerTable, BlockTableRecord, BaseLine.LayerName, BaseLine, TextUnitWidth, SolRoomInfoTextStyleId, False)
                        End If

                        iCount += 1
                    Next BaseLine
                Next SolAreaBox

                ' One commit covers all areas, so an exception in any area rolls back every
                ' erasure and every new text.
                Trans.Commit()
            End Using
            Editor.WriteMessage(vbLf & cmdName & " 완료 (" & CStr(iCount) & " 개)" & GetOptionDescription())
        Catch ex As Exception
            Editor.WriteMessage(vbLf & cmdName & ": " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Suffix for the completion message; an out-of-range option gives an empty text.
    ''' </summary>
    Private Function GetOptionDescription() As String
        Dim Description As String
        Select Case _LayerOption
            Case LayerOption.[Default] : Description = "(레이어 옵션: 기본)"
            Case LayerOption.Increase : Description = "(레이어 옵션: 증가)"
            Case LayerOption.Current : Description = "(레이어 옵션: 현재)"
            Case Else
                Description = String.Empty
        End Select
        Return Description
    End Function


#End Region


#Region "계산"
    ''' <summary>
    ''' 창호 계산
    ''' </summary>
    ''' <param name="ClosedLine"></param>
    ''' <param name="WindowList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcWindow(ByVal ClosedLine As _ClosedLine, ByVal WindowList As List(Of _ClosedLine)) As String

        ' Counts candidate windows that touch the room, grouped by "LongSide*Height", sorted by
        ' ascending LongSide and joined with "+", with "*count" added to sizes that appear more
        ' than once. For example, two 1.2*2.1 windows and one 0.9*2.1 window give
        ' "0.9*2.1+1.2*2.1*2". No match gives "0".
        Dim WindowDictionary As Dictionary(Of String, _Size) = New Dictionary(Of String, _Size)
        Dim BoundingBox As BoundingBox2D = New BoundingBox2D(ClosedLine.SolPolyline.BasePolyline.GeometricExtents)

        '같은 위도우만 계산 - 20150529
        For Each WindowItem As _ClosedLine In WindowList
            Dim WindowBoundingBox As BoundingBox2D = New BoundingBox2D(WindowItem.SolPolyline.BasePolyline.GeometricExtents)

            ' The bounding-box overlap test is a quick filter before the more costly IntersectWith
            ' call.
            If BoundingBox.IntersectsWith(WindowBoundingBox) Then
                ' Only candidates for which IntersectWith returns True are counted.
                If ClosedLine.SolPolyline.IntersectWith(WindowItem.SolPolyline.BasePolyline) Then

                    Dim SizeKey As String
                    ' Windows with the same long side but different heights get different keys and
                    ' are listed separately.
                    SizeKey = CStr(WindowItem.LongSide) & "*" & CStr(WindowItem.Height)

                    Dim Size As _Size
                    ' A new _Size is built on every match but stored only when the key is new;
                    ' otherwise the existing entry's count is increased.
                    Size = New _Size(WindowItem.LongSide, SizeKey)

                    If WindowDictionary.ContainsKey(SizeKey) Then
                        WindowDictionary(SizeKey).AddCount()
                    Else
                        WindowDictionary.Add(SizeKey, Size)
                    End If
                End If
            End If
        Next

        Dim SizeList As List(Of _Size)
        SizeList = New List(Of _Size)
        For Each ItemSize As _Size In WindowDictionary.Values
            SizeList.Add(ItemSize)
        Next

        ' List.Sort is not stable, so entries with equal LongSide but different Height may come
        ' out in either order.
        SizeList.Sort(Function(a As _Size, b As _Size) a.LongSide.CompareTo(b.LongSide))

        Dim Builder As StringBuilder
        Builder = New StringBuilder
        For Each SizeItem As _Size In SizeList
            If SizeItem.Count = 1 Then
                Builder.Append("+" & SizeItem.SizeText)
            Else
                Builder.Append("+" & SizeItem.SizeText & "*" & SizeItem.Count.ToString)
            End If
        Next

        If Builder.Length = 0 Then
            Return "0"
        Else
            ' Removes the leading "+" added before the first entry.
            Return Builder.Remove(0, 1).ToString
        End If
    End Function

#End Region

#Region "기본정보처리"

    ''' <summary>
    ''' Example: layer number 120 with offset 1 gives layer number 121. A sum above 9999 restarts at
    ''' 0, not at the remainder: 9995 + 7 gives 0.
    ''' </summary>
    Private Function GetAddNumberLayerName(ByVal LayerName As String, ByVal AddNumber As Integer) As String
        Dim Number As Integer
        Number = Layer.GetNumberBySolTypeLayerName(LayerName) + AddNumber
        If Number > 9999 Then
            Number = 0
        End If
        Return Layer.GetSolTypeLayerNameByNumber(Number)
    End Function


    ''' <summary>
    ''' Chooses the layer of one value text: the entity's own layer under Default, an offset
    ''' numbered layer under Increase, the drawing's current layer under Current, and the entity's
    ''' layer for any other value.
    ''' </summary>
    Private Function GetLayerName(ByVal LayerName As String, ByVal CurrentLayerName As String, ByVal AddNumber As Integer, ByVal LayerOption As LayerOption) As String
        Select Case LayerOption
            Case LayerOption.[Default] : Return LayerName
            Case LayerOption.Increase : Return GetAddNumberLayerName(LayerName, AddNumber)
            Case LayerOption.Current : Return CurrentLayerName
            Case Else
                Return LayerName
        End Select
    End Function


#End Region

#Region "데이터 쓰기"
    ''' <summary>
    ''' 실 정보 가져와서 쓰기
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="BlockRecord"></param>
    ''' <param name="LayerName"></param>
    ''' <param name="LineItem"></param>
    ''' <param name="TextUnitWidth"></param>
    ''' <param name="TextStyleId"></param>
    ''' <param name="WriteNumber"></param>
    ''' <param name="IsClosed"></param>
    ''' <remarks></remarks>
    Private Sub WriteInfoLine(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, ByVal BlockRecord As BlockTableRecord, ByVal LayerName As String, ByVal LineItem As _BaseLine, ByVal TextUnitWidth As Double, ByVal TextStyleId As ObjectId, ByVal WriteNumber As Boolean, ByVal IsClosed As Boolean)

        ' The current layer is read for each entity, so it matters only under LayerOption.Current.
        Dim CurrentLayerName As String
        CurrentLayerName = Common.AutoCad.LayerTool.GetCurrentLayer(Trans, CadDB)

        Dim WriteList As List(Of _NameValueText)
        WriteList = GetWriteInfoLine(LayerName, CurrentLayerName, LineItem, WriteNumber, IsClosed)

        ' When every switch is off, no text is written.
        If WriteList.Count = 0 Then
            Exit Sub
        End If

        Dim LineMaxUnitTextWidth As Double = 0

        For Each Item As _NameValueText In WriteList
            Dim LineUnitTextWidth As Double

            ' Row width is TextUnitWidth times the gfLenH counts of name and value plus one spacer
            ' unit. The widest row sets the horizontal centering.
            LineUnitTextWidth = TextUnitWidth * (Prinevik.PrinevikGeneral.gfLenH(Item.Name) + Prinevik.PrinevikGeneral.gfLenH(Item.Value) + 1)

            If LineUnitTextWidth > LineMaxUnitTextWidth Then
                LineMaxUnitTextWidth = LineUnitTextWidth
            End If
        Next Item

        Dim MaxHeight As Double
        ' n rows of height h with a gap of h between rows span n*2h - h; for example, 4 rows at
        ' 100 give 700.
        MaxHeight = WriteList.Count * _TextHeight * 2 - _TextHeight
        Dim InfoPositionX, InfoPositionY As Double
        ' Centering example: anchor (0,0), widest row 1200 and block height 700 give X = -600 and
        ' Y = 350. The first baseline then drops to 250 and the last to -350, which centers the
        ' block on the anchor.
        If LineItem.InfoPosition.Center Then
            InfoPositionX = LineItem.InfoPosition.Point.X - (LineMaxUnitTextWidth / 2)
            InfoPositionY = LineItem.InfoPosition.Point.Y + (MaxHeight / 2)
        Else
            InfoPositionX = LineItem.InfoPosition.Point.X
            InfoPositionY = LineItem.InfoPosition.Point.Y
        End If
        ' A DBText position is its left baseline, so lowering by one text height puts the top of
        ' the first row at the anchor Y.
        InfoPositionY -= _TextHeight

        For Each Item As _NameValueText In WriteList

            Layer.CreateLayer(Trans, CadDB, LayerTable, Item.NameLayerName)
            Layer.CreateLayer(Trans, CadDB, LayerTable, Item.ValueLayerName)

            Dim NameText As DBText = New DBText
            NameText.Layer = Item.NameLayerName
            With NameText
                Common.AutoCad.Version.SetTextStyleId(NameText, TextStyleId)
                .TextString = Item.Name
                .Height = _TextHeight
                .Position = New Point3d(InfoPositionX, InfoPositionY, 0)
            End With
            BlockRecord.AppendEntity(NameText)
            Trans.AddNewlyCreatedDBObject(NameText, True)

            Dim NextPosition As Double
            ' The value starts one spacer unit after its own name, so value columns line up only
            ' when the names have equal counts.
            NextPosition = InfoPositionX + (TextUnitWidth * (Prinevik.PrinevikGeneral.gfLenH(Item.Name) + 1))

            Dim ValueText As DBText
            ValueText = New DBText
            ValueText.Layer = Item.ValueLayerName
            With ValueText
                Common.AutoCad.Version.SetTextStyleId(ValueText, TextStyleId)
                .TextString = Item.Value
                .Height = _TextHeight
                .Position = New Point3d(NextPosition, InfoPositionY, 0)
                ' Only the value text takes the entity's color; the name text keeps the default
                ' color of the "!솔규격" layer.
                .Color = LineItem.Color
            End With
            BlockRecord.AppendEntity(ValueText)
            Trans.AddNewlyCreatedDBObject(ValueText, True)

            ' Moves to the next row: one text height for the text plus one for the gap.
            InfoPositionY -= (_TextHeight * 2)

        Next Item

    End Sub
    ''' <summary>
    ''' 문자 배열 얻기
    ''' </summary>
    ''' <param name="LayerName"></param>
    ''' <param name="CurrentLayerName"></param>
    ''' <param name="LineItem"></param>
    ''' <param name="WriteNumber"></param>
    ''' <param name="IsClosed"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWriteInfoLine(ByVal LayerName As String, ByVal CurrentLayerName As String, ByVal LineItem As _BaseLine, ByVal WriteNumber As Boolean, ByVal IsClosed As Boolean) As List(Of _NameValueText)
        ' Row order is area, perimeter, height and window. Closed polylines then get short side
        ' and long side, and open entities get length. Area*height and perimeter*height come last.
        ' The local NameLayerName fills the value-layer slot of each row, while every name text
        ' goes to "!솔규격".
        Dim WriteList As List(Of _NameValueText)
        WriteList = New List(Of _NameValueText)

        If _IsArea Then
            Dim NameLayerName As String
            If WriteNumber Then
                ' The _ValueType member is passed as the number to add, so each row type under
                ' Increase lands on its own offset layer.
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.Area, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            WriteList.Add(New _NameValueText(_NameArea, "!솔규격", CStr(LineItem.Area), NameLayerName))
        End If
        If _IsFence Then
            Dim NameLayerName As String
            If WriteNumber Then
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.FenceLength, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            WriteList.Add(New _NameValueText(_NameFence, "!솔규격", CStr(LineItem.Fence), NameLayerName))
        End If
        If _IsHeight Then
            Dim NameLayerName As String
            If WriteNumber Then
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.Height, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            WriteList.Add(New _NameValueText(_NameHeight, "!솔규격", CStr(LineItem.Height), NameLayerName))
        End If
        If _IsWindow Then
            Dim NameLayerName As String
            If WriteNumber Then
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.Window, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            ' Window is already text; open entities always show "0".
            WriteList.Add(New _NameValueText(_NameWindow, "!솔규격", LineItem.Window, NameLayerName))
        End If

        ' IsClosed comes from the caller's choice of WriteInfoClosedLine or WriteInfoOpenedLine,
        ' not from the entity itself.
        If IsClosed Then
            If _IsShortSide Then
                Dim NameLayerName As String
                If WriteNumber Then
                    NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.ShortSide, _LayerOption)
                Else
                    NameLayerName = "!솔규격"
                End If

                WriteList.Add(New _NameValueText(_NameShortSide, "!솔규격", CStr(LineItem.ShortSide), NameLayerName))
            End If
            If _IsLongSide Then
                Dim NameLayerName As String
                If WriteNumber Then
                    NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.LongSide, _LayerOption)
                Else
                    NameLayerName = "!솔규격"
                End If

                WriteList.Add(New _NameValueText(_NameLongSide, "!솔규격", CStr(LineItem.LongSide), NameLayerName))
            End If
        Else
            If _IsLength Then
                Dim NameLayerName As String
                If WriteNumber Then
                    NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.Length, _LayerOption)
                Else
                    NameLayerName = "!솔규격"
                End If

                WriteList.Add(New _NameValueText(_NameLength, "!솔규격", CStr(LineItem.Length), NameLayerName))
            End If
        End If
        If _IsAreaHeight Then
            Dim NameLayerName As String
            If WriteNumber Then
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.AreaHeight, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            WriteList.Add(New _NameValueText(_NameAreaHeight, "!솔규격", LineItem.AreaHeight, NameLayerName))
        End If
        If _IsFenceHeight Then
            Dim NameLayerName As String
            If WriteNumber Then
                NameLayerName = GetLayerName(LayerName, CurrentLayerName, _ValueType.FenceLengthHeight, _LayerOption)
            Else
                NameLayerName = "!솔규격"
            End If

            WriteList.Add(New _NameValueText(_NameFenceHeight, "!솔규격", LineItem.FenceHeight, NameLayerName))
        End If

        Return WriteList
    End Function
    ''' <summary>
    ''' close 처리
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="BlockRecord"></param>
    ''' <param name="LayerName"></param>
    ''' <param name="LineItem"></param>
    ''' <param name="TextUnitWidth"></param>
    ''' <param name="TextStyleId"></param>
    ''' <param name="WriteNumber"></param>
    ''' <remarks></remarks>
    Private Sub WriteInfoClosedLine(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, ByVal BlockRecord As BlockTableRecord, ByVal LayerName As String, ByVal LineItem As _BaseLine, ByVal TextUnitWidth As Double, ByVal TextStyleId As ObjectId, ByVal WriteNumber As Boolean)
        ' Forwards IsClosed = True, so the short and long side rows replace the length row.
        WriteInfoLine(Trans, CadDB, LayerTable, BlockRecord, LayerName, LineItem, TextUnitWidth, TextStyleId, WriteNumber, True)
    End Sub
    ''' <summary>
    ''' open 처리
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="BlockRecord"></param>
    ''' <param name="LayerName"></param>
    ''' <param name="LineItem"></param>
    ''' <param name="TextUnitWidth"></param>
    ''' <param name="TextStyleId"></param>
    ''' <param name="WriteNumber"></param>
    ''' <remarks></remarks>
    Private Sub WriteInfoOpenedLine(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, ByVal BlockRecord As BlockTableRecord, ByVal LayerName As String, ByVal LineItem As _BaseLine, ByVal TextUnitWidth As Double, ByVal TextStyleId As ObjectId, ByVal WriteNumber As Boolean)
        ' Forwards IsClosed = False, so only the length row is used for sides.
        WriteInfoLine(Trans, CadDB, LayerTable, BlockRecord, LayerName, LineItem, TextUnitWidth, TextStyleId, WriteNumber, False)
    End Sub
    ''' <summary>
    ''' 정보 위치 계산
    ''' </summary>
    ''' <param name="Entity"></param>
    ''' <param name="Center"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetInfoPoint(ByVal Entity As Entity, ByVal Center As Boolean) As _InfoPoint
        ' Polylines use GetCenterPoint, which gives the centroid of a closed polyline and the box
        ' center of an open one. Lines use the box center. With Center false, every entity uses
        ' the top-left of its extents.
        If Center Then
            If TypeOf Entity Is Polyline Then
                Return New _InfoPoint(GetCenterPoint(CType(Entity, Polyline)), True)
            Else
                Return New _InfoPoint(GetBoxCenterPoint(Entity), True)
            End If
        Else
            Return New _InfoPoint(GetTopLeftInPoint(Entity), False)
        End If
    End Function
    ''' <summary>
    ''' 도심 위치
    ''' </summary>
    ''' <param name="Polyline"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCenterPoint(ByVal Polyline As Polyline) As Point3d

        ' Only a closed polyline has an enclosed shape whose centroid lies inside the region,
        ' which places the label inside the room.
        If Polyline.Closed Then

            Dim SolPolyline As cPolyline
            SolPolyline = New cPolyline(Polyline)

            Dim SolPolylineCentroid As Point3d
            SolPolylineCentroid = SolPolyline.GetCentroid()

            Return SolPolylineCentroid
        Else
            Return GetBoxCenterPoint(Polyline)
        End If
    End Function
    ''' <summary>
    ''' 경계상자 중앙 위치
    ''' </summary>
    ''' <param name="Entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBoxCenterPoint(ByVal Entity As Entity) As Point3d
        Dim Extents3d As Extents3d
        ' Extents come from the best-fit helper, and the midpoint of the min and max corners
        ' becomes the label center.
        Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity)
        Dim Point As Point3d
        Point = Common.AutoCad.Geometry.GetCenter2d(Extents3d.MinPoint, Extents3d.MaxPoint)
        Return New Point3d(Point.X, Point.Y, Point.Z)
    End Function
    ''' <summary>
    ''' 경계상자 왼쪽 위
    ''' </summary>
    ''' <param name="Entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTopLeftInPoint(ByVal Entity As Entity) As Point3d


        ' The top-left corner of the extents pairs the minimum X with the maximum Y.
        Dim Extents3d As Extents3d
        Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity)

        Dim MinPoint, MaxPoint As Point3d
        MinPoint = Extents3d.MinPoint
        MaxPoint = Extents3d.MaxPoint


        Return New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.X)
    End Function
#End Region

#Region "선택"
    ''' <summary>
    ''' 선 폴리선 선택
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLinePolylineSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        ' Builds the filter: layer name (group 8) matching "-####" and entity type (group 0) Line
        ' or LWPolyline, combined with -4 group operators. LWPolyline is the DXF name of the
        ' Polyline class.
        Dim FilterList As List(Of TypedValue)
        FilterList = New List(Of TypedValue)

        FilterList.Add(New TypedValue(-4, "<and"))
        FilterList.Add(New TypedValue(8, "-####"))
        FilterList.Add(New TypedValue(-4, "<or"))
        FilterList.Add(New TypedValue(0, "Line"))
        FilterList.Add(New TypedValue(0, "LWPolyline"))
        FilterList.Add(New TypedValue(-4, "or>"))
        FilterList.Add(New TypedValue(-4, "and>"))

        Dim SelFilter As SelectionFilter
        SelFilter = New SelectionFilter(FilterList.ToArray)

        Dim SelResult As PromptSelectionResult
        SelResult = Editor.GetSelection(SelFilter)

        ' Returns Nothing both when the prompt is cancelled and when it succeeds with an empty
        ' set, so callers need only one check.
        If Not SelResult.Status = PromptStatus.OK Then
            Return Nothing
        Else
            If SelResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return SelResult.Value
            End If
        End If
    End Function
#End Region


End Class
End Namespace
