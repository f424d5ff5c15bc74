' Creates and manages AutoCAD layers inside a caller's transaction. It covers a few fixed named
' layers, generic layers, and numbered type layers named as a hyphen plus four digits, whose color
' is derived from their number. ChangeLayerAtSelection moves the pre-selected objects onto such a
' layer while keeping their old layer's linetype, then makes that layer current in a second
' transaction. IncreaseSolTypeLayer shifts each selected object's layer number by a user-entered
' amount and creates the target layers on demand. The creation helpers only add a record when the
' name is missing, and they register it with the transaction, so the caller must still commit.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports System.Text.RegularExpressions


Namespace Admin.AutoCad
Friend Class Layer

    ''' <summary>
    ''' The codes "0" to "0000" select the four special layers in GetSolLayerInfo, and any other
    ''' code is read as a layer number.
    ''' </summary>
    Const _Zero1 = "0"
    Const _Zero2 = "00"
    Const _Zero3 = "000"
    ''' <summary>
    ''' Also used as the Format pattern that pads layer numbers to four digits, so 7 becomes "0007".
    ''' </summary>
    Const _Zero4 = "0000"
    ''' <summary>
    ''' Selections larger than this number of objects show a progress meter during the layer change.
    ''' </summary>
    Const ProgressBardCount As Integer = 10000
    ''' <summary>
    ''' Used as the modulus 255 in the RGB derivation, not 256, so the position within a band runs
    ''' from 0 to 254.
    ''' </summary>
    Const ColorByteMax As Byte = 255
    Const ColorByteHalf As Byte = 128

    ''' <summary>
    ''' 솔빔 산출용 레이어 생성
    ''' (같은 이름의 레이어가 없을 때만 생성)
    ''' </summary>
    Public Shared Sub CreateLayerNordaTo(sTrans As Transaction, sCadDB As Database, sLayerTable As LayerTable)

        Const LayerName1 As String = "-Sol-BIM"
        ' The layer is created only when the name is missing, and an existing layer keeps its
        ' color and description.
        If Not sLayerTable.Has(LayerName1) Then

            Dim layerBIM As New LayerTableRecord
            With layerBIM
                .Name = LayerName1
                .Color = Common.AutoCad.Util.FromColorIndex(255)
                .SetLayerDescription("솔빔 산출용 레이어")

                sLayerTable.Add(layerBIM)
                ' Registering the new record with the transaction ties it to that transaction's
                ' commit or abort.
                sTrans.AddNewlyCreatedDBObject(layerBIM, True)

            End With
        End If
    End Sub

    ''' <summary>
    ''' 솔박스 지정시 레이어 생성
    ''' </summary>
    ''' <param name="sTrans"></param>
    ''' <param name="sCadDB"></param>
    ''' <param name="sLayerTable"></param>
    Public Shared Sub CreateLayerSolBox(sTrans As Transaction, sCadDB As Database, sLayerTable As LayerTable)

        Const LayerName1 As String = "!솔박스"
        If Not sLayerTable.Has(LayerName1) Then

            Dim layer_Sol_Box As New LayerTableRecord
            With layer_Sol_Box
                .Name = LayerName1
                .Color = Common.AutoCad.Util.FromColorIndex(190)
                .SetLayerDescription("솔박스 레이어")
                ' LayerTable에 추가
                sLayerTable.Add(layer_Sol_Box)
                sTrans.AddNewlyCreatedDBObject(layer_Sol_Box, True)
            End With
        End If
    End Sub

    ''' <summary>
    ''' 솔추가변수박스 지정시 레이어 생성
    ''' </summary>
    ''' <param name="sTrans"></param>
    ''' <param name="sCadDB"></param>
    ''' <param name="sLayerTable"></param>
    Public Shared Sub CreateLayerSolAddVarBox(sTrans As Transaction, sCadDB As Database, sLayerTable As LayerTable)

        Const LayerName1 As String = "!솔추가변수박스"
        If Not sLayerTable.Has(LayerName1) Then
            Dim layer_SolAddVarBox As New LayerTableRecord
            With layer_SolAddVarBox
                .Name = LayerName1
                .Color = Common.AutoCad.Util.FromColorIndex(210)
                .SetLayerDescription("솔추가변수박스 레이어")
                sLayerTable.Add(layer_SolAddVarBox)
                sTrans.AddNewlyCreatedDBObject(layer_SolAddVarBox, True)
            End With
        End If
    End Sub

    ''' <summary>
    ''' 레이어 생성
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerName">솔TypeLayer 숫자(-####)</param>
    ''' <returns>true-생성/false-기존 레이어</returns>
    Public Shared Function CreateLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable, LayerName As String) As Boolean
        ' An existing layer is returned as False and left completely unchanged.
        If LayerTable.Has(LayerName) Then
            CreateLayer = False
        Else
            Dim Layer As New LayerTableRecord
            With Layer
                .Name = LayerName
                .Color = Common.AutoCad.Util.FromColorIndex(255)
                ' Only names of the form hyphen plus four digits get the 0.40 mm lineweight, and
                ' other names keep the default lineweight.
                If IsSolTypeLayer(LayerName) Then
                    .LineWeight = LineWeight.LineWeight040
                End If
                .SetLayerDescription(LayerName & " 레이어")
            End With

            LayerTable.Add(Layer)
            Trans.AddNewlyCreatedDBObject(Layer, True)

            CreateLayer = True
        End If
    End Function

    ''' <summary>
    ''' ObjectID개체생셩
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerName"></param>
    ''' <param name="ColorIndex"></param>
    Public Shared Function CreateLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable, LayerName As String, ColorIndex As Integer) As Boolean
        ' Same as the overload above, but the color comes from the given color index instead of a
        ' fixed 255.
        If LayerTable.Has(LayerName) Then
            CreateLayer = False
        Else
            Dim Layer As New LayerTableRecord
            With Layer
                .Name = LayerName
                .Color = Common.AutoCad.Util.FromColorIndex(ColorIndex)
                If IsSolTypeLayer(LayerName) Then
                    .LineWeight = LineWeight.LineWeight040
                End If
                .SetLayerDescription(LayerName & " 레이어")
            End With

            LayerTable.Add(Layer)
            Trans.AddNewlyCreatedDBObject(Layer, True)

            CreateLayer = True
        End If
    End Function

    ''' <summary>
    ''' Same as the other CreateLayer overloads, but the Color object is assigned as passed.
    ''' </summary>
    Public Shared Function CreateLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable, LayerName As String, Color As Color) As Boolean
        If LayerTable.Has(LayerName) Then
            CreateLayer = False
        Else
            Dim Layer As New LayerTableRecord
            With Layer
                .Name = LayerName
                .Color = Color
                If IsSolTypeLayer(LayerName) Then
                    .LineWeight = LineWeight.LineWeight040
                End If
                .SetLayerDescription(LayerName & " 레이어")
            End With

            LayerTable.Add(Layer)
            Trans.AddNewlyCreatedDBObject(Layer, True)

            CreateLayer = True
        End If
    End Function

#Region "CreateLayerSolNumberType"
    ''' <summary>
    ''' SolNumberTypeLayer생성
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerNameSolType">.솔TypeLayer 숫자(-####)</param>
    ''' <param name="LineWeight">선가중치</param>
    ''' <returns>true-생성</returns>
    Public Shared Function CreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, LineWeight As LineWeight) As Boolean
        ' When the layer already exists, it is only switched on if it was off, and its color and
        ' lineweight stay as they are; the False result tells the caller that nothing was added.
        If LayerTable.Has(LayerNameSolType) Then
            psUpdateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LineWeight)
            Return False
        Else
            psCreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LineWeight)
            Return True
        End If
    End Function
    ''' <summary>
    ''' SolNumberTypeLayer생성
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerNameSolType">.솔TypeLayer 숫자(-####)</param>
    ''' <returns>true-생성</returns>
    Public Shared Function CreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String) As Boolean
        ' Defaults the lineweight to 0.40 mm, and the color is derived from the number in the
        ' name.
        Return CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LineWeight.LineWeight040)
    End Function
    ''' <summary>
    ''' SolNumberTypeLayer생성
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerNameSolType">.솔TypeLayer 숫자(-####)</param>
    ''' <param name="LayerColor">지정색상</param>
    ''' <returns>true-생성</returns>
    Public Shared Function CreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, LayerColor As Color) As Boolean
        Return CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LayerColor, LineWeight.LineWeight040)
    End Function
    ''' <summary>
    ''' SolNumberTypeLayer생성
    ''' </summary>
    ''' <param name="Trans"></param>
    ''' <param name="CadDB"></param>
    ''' <param name="LayerTable"></param>
    ''' <param name="LayerNameSolType">.솔TypeLayer 숫자(-####)</param>
    ''' <param name="LayerColor">지정색상</param>
    ''' <param name="LineWeight">선가중치</param>
    ''' <returns>true-생성</returns>
    Public Shared Function CreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, LayerColor As Color, LineWeight As LineWeight) As Boolean
        ' Like the overload without a color, an existing layer is only switched on, so the given
        ' color and lineweight apply only when the layer is new.
        If LayerTable.Has(LayerNameSolType) Then
            psUpdateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LineWeight)
            Return False
        Else
            psCreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNameSolType, LayerColor, LineWeight)
            Return True
        End If
    End Function
    ''' <summary>
    ''' solnumbertype레이어 생성
    ''' </summary>
    Private Shared Sub psCreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, LayerColor As Color, LineWeight As LineWeight)
        Dim LayerSolNumberType As New LayerTableRecord
        With LayerSolNumberType
            .Name = LayerNameSolType
            .Color = LayerColor
            .LineWeight = LineWeight
            .SetLayerDescription(LayerNameSolType & " 레이어")
        End With

        LayerTable.Add(LayerSolNumberType)
        Trans.AddNewlyCreatedDBObject(LayerSolNumberType, True)
    End Sub
    Private Shared Sub psCreateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, LineWeight As LineWeight)
        ' The first character is dropped and the rest is parsed as the layer number, so "-0012"
        ' gives color index 12 and "-0300" gives a derived RGB color; a remainder that is not an
        ' integer throws FormatException.
        Dim LayerColor As Color = GetLayerColorForSolType(Int32.Parse(LayerNameSolType.Remove(0, 1)))

        Dim LayerSolNumberType As New LayerTableRecord
        With LayerSolNumberType
            .Name = LayerNameSolType
            .Color = LayerColor
            .LineWeight = LineWeight
            .SetLayerDescription(LayerNameSolType & " 레이어")
        End With

        LayerTable.Add(LayerSolNumberType)
        Trans.AddNewlyCreatedDBObject(LayerSolNumberType, True)
    End Sub
    ''' <summary>
    ''' solnumbertype레이어 갱신
    ''' </summary>
    Private Shared Sub psUpdateLayerSolNumberType(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, LayerNameSolType As String, ByVal LineWeight As LineWeight)
        ' The layer is opened for write only so it can be switched on, and its frozen and locked
        ' states are not touched.
        Dim layer As LayerTableRecord = Trans.GetObject(LayerTable(LayerNameSolType), OpenMode.ForWrite)
        If layer.IsOff = True Then
            layer.IsOff = False
        End If
    End Sub
#End Region

#Region "ChangeLayerAtSelection"

    ''' <summary>
    ''' Holds the name, color and lineweight that a layer code resolves to, for use when that layer
    ''' is created.
    ''' </summary>
    Public Class SolLayerInfo
        Public Name As String
        Public Color As Color
        Public LineWeight As LineWeight
        Public Sub New(Name As String, Color As Color, LineWeight As LineWeight)
            Me.Name = Name
            Me.Color = Color
            Me.LineWeight = LineWeight
        End Sub
    End Class

    ''' <summary>
    ''' 솔레이어 정보
    ''' </summary>
    ''' <param name="LayerNumberString"></param>
    Public Shared Function GetSolLayerInfo(LayerNumberString As String) As SolLayerInfo
        ' The four zero codes map to fixed layer names with a 0.00 mm lineweight, and their colors
        ' come from numbers 7 or 2 through the same color rule as numbered layers.
        Select Case LayerNumberString
            Case _Zero1
                Return New SolLayerInfo("!임시텍스트", GetLayerColorForSolType(7), LineWeight.LineWeight000)
            Case _Zero2
                Return New SolLayerInfo("!솔규격", GetLayerColorForSolType(7), LineWeight.LineWeight000)
            Case _Zero3
                Return New SolLayerInfo("-Sol-E1", GetLayerColorForSolType(2), LineWeight.LineWeight000)
            Case _Zero4
                Return New SolLayerInfo("-Sol-WD", GetLayerColorForSolType(7), LineWeight.LineWeight000)
            Case Else
                ' Any other code is parsed as a number: "12" gives layer "-0012" with color index
                ' 12 and 0.40 mm. A number above 9999 gives a name without a hyphen, such as
                ' "12345", and a non-numeric code throws.
                Dim LayerNumber As Integer = Int32.Parse(LayerNumberString)

                Dim LayerName As String = GetSolTypeLayerNameByNumber(LayerNumber)
                Dim LayerColor As Color = GetLayerColorForSolType(LayerNumber)
                Return New SolLayerInfo(LayerName, LayerColor, LineWeight.LineWeight040)
        End Select
    End Function

    ''' <summary>
    ''' 선택된 객체의 레이어 변경
    ''' </summary>
    ''' <param name="LayerNumberString">"0","00","000","0000",####</param>
    ''' <returns>count</returns>
    Public Shared Function ChangeLayerAtSelection(LayerNumberString As String) As Integer
        Const CommandName = "레이어 변경"

        ' The command always works on the active document's editor and database.
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = acApp.DocumentManager.MdiActiveDocument.Editor

        ' Uses the objects selected before the command ran. When there are none, no object
        ' changes, but the target layer is still created and made current further down.
        Dim SolSelection As SelectionSet = Selection.GetSelectionImplied(Editor)

        Dim IsProgressBar As Boolean
        Dim ProgressMeter As ProgressMeter = Nothing

        ' MText handling is limited to the "0000" code.
        Dim IsDeleteTextNewLine As Boolean = (LayerNumberString = _Zero4)

        '레이어 색상 정보
        Dim LayerInfo As SolLayerInfo = GetSolLayerInfo(LayerNumberString)
        ' The target name comes from GetSolLayerInfo, so it is a special layer name or a numbered
        ' layer name.
        Dim LayerName As String = LayerInfo.Name

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction

        Dim UpdateCount As Integer

        Trans = CadDB.TransactionManager.StartTransaction()
        Try

            '잠금레이어
            Dim dicLockedLayers As New Dictionary(Of String, Boolean)
            '전체레이어/linetype id
            Dim dicLayersLineTypeId As New Dictionary(Of String, ObjectId)

            ' The layer table is opened for write because the target layer may be added to it
            ' below.
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            ' Takes a snapshot of every layer's linetype id and lock state before any change, for
            ' lookup per selected object.
            For Each LayerID As ObjectId In LayerTable
                Dim Layer As LayerTableRecord = Trans.GetObject(LayerID, OpenMode.ForRead)
                If Not dicLayersLineTypeId.ContainsKey(Layer.Name) Then
                    dicLayersLineTypeId.Add(Layer.Name, Layer.LinetypeObjectId)
                    If Layer.IsLocked Then
                        dicLockedLayers.Add(Layer.Name, True)
                    End If
                End If
            Next
            '잠금레이어 요소체크 필요
            Dim isCheckLockedLayers As Boolean = (dicLockedLayers.Count > 0)

            '전체 선종류
            Dim LineTypeTable As LinetypeTable = Trans.GetObject(CadDB.LinetypeTableId, OpenMode.ForRead)
            Dim dicLineTypeIdName As New Dictionary(Of ObjectId, String)
            ' Maps each linetype id in the drawing to its name.
            For Each iId As ObjectId In LineTypeTable
                Using lineType As LinetypeTableRecord = Trans.GetObject(iId, OpenMode.ForRead)
                    dicLineTypeIdName.Add(iId, lineType.Name)
                End Using
            Next

            '선택객체변경-------------------------------------------
            If CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName, LayerInfo.Color, LayerInfo.LineWeight) Then
                ' A newly created target layer is missing from the snapshot, so it is added here;
                ' without it, the lookup of the target layer's linetype in the loop would throw
                ' KeyNotFoundException.
                Dim layerId = LayerTable(LayerName)
                Dim Layer As LayerTableRecord = Trans.GetObject(layerId, OpenMode.ForRead)
                dicLayersLineTypeId.Add(Layer.Name, Layer.LinetypeObjectId)
            End If

            ' The current space is opened for write because exploded MText pieces are added to it.
            Dim Model As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            Dim objectIdCollection As ObjectIdCollection = New ObjectIdCollection

            If SolSelection IsNot Nothing Then     '사용자 선택
                ' For example, 10001 selected objects show a meter, while 10000 do not.
                IsProgressBar = (SolSelection.Count > ProgressBardCount)
                If IsProgressBar Then
                    ProgressMeter = New ProgressMeter
                    ProgressMeter.SetLimit(SolSelection.Count)
                    ProgressMeter.Start(LayerName & " 레이어로 변경...")
                End If

                '변경대상 레이어
                For Each Selection As SelectedObject In SolSelection
                    If IsProgressBar Then ProgressMeter.MeterProgress()
                    ' Each entity is opened for read first, and it is upgraded only if it will
                    ' actually change.
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Selection.ObjectId, OpenMode.ForRead)

                    If isCheckLockedLayers Then
                        ' Objects on locked layers are skipped and not counted, because changing
                        ' them would fail.
                        If dicLockedLayers.ContainsKey(Entity.Layer) Then
                            Continue For
                        End If
                    End If

                    ' Objects already on the target layer are skipped and not counted.
                    If Entity.Layer <> LayerName Then
                        ' The linetype of the object's old layer is read from the snapshot taken
                        ' before any change.
                        Dim LineTypeId As ObjectId = dicLayersLineTypeId(Entity.Layer)

                        '기존레이어 선종류를 변경하지 않고 신규레이어 선종류와 다르면 현재 객체 선종류로 유지
                        Entity.UpgradeOpen()
                        Entity.Layer = LayerName
                        ' When the old and target layers use different linetypes, the object gets
                        ' the old layer's linetype id explicitly. For example, an object moved
                        ' from a DASHED layer to a CONTINUOUS layer still draws dashed.
                        If dicLayersLineTypeId(LayerName) <> LineTypeId Then
                            Entity.LinetypeId = LineTypeId
                        End If

                        '여러줄문자 개행문자( \P )삭제
                        If IsDeleteTextNewLine Then
                            Dim MText As Autodesk.AutoCAD.DatabaseServices.MText = TryCast(Entity, Autodesk.AutoCAD.DatabaseServices.MText)
                            If MText IsNot Nothing Then
                                Dim ObjectCollecion As New DBObjectCollection
                                ' The MText is erased and queued for memory reclaim only when
                                ' ExplodeX reports success, and otherwise it is moved to the layer
                                ' unchanged.
                                If cytalia.Common.AutoCad.MTextTool.ExplodeX(Trans, Model, MText) Then
                                    objectIdCollection.Add(MText.ObjectId)
                                    MText.UpgradeOpen()
                                    MText.Erase() '여러줄문자를 지우고
                                End If
                            End If
                        End If

                        ' The count includes exploded MText, each counted once as the original
                        ' object.
                        UpdateCount += 1
                    End If
                Next

            End If

            '전체선택 관리
            If SolSelection IsNot Nothing Then
                ' The pre-selection is cleared before commit so the changed objects are no longer
                ' highlighted as selected.
                Selection.ClearImpliedSelection(Editor)
            End If

            ' Nothing is written until this commit, so an exception anywhere above discards every
            ' change, including a newly created layer.
            Trans.Commit()

            '도면정보 갱신
            [Erase].ReclaimMemory(Editor, objectIdCollection)

            ' A message is written only when at least one object changed.
            If UpdateCount > 0 Then
                Editor.WriteMessage($"{vbLf}{CommandName} 완료! '{LayerName}' ({UpdateCount.ToString} 개)")
            End If

        Catch ex As Exception
            Editor.WriteMessageError(CommandName, ex)
            ' -1 tells callers that the change failed and was rolled back.
            UpdateCount = -1
        Finally
            ' The meter exists only when the selection passed the threshold, so it is stopped and
            ' disposed only in that case.
            If IsProgressBar Then
                ProgressMeter.Stop()
                ProgressMeter.Dispose()
            End If
            ' Disposing the transaction without a commit discards its changes.
            Trans.Dispose()
        End Try

        ' Reads the Visual Basic registry setting with a default of "1", so lineweight display is
        ' turned on unless it is set to something else. This runs even after a failed change.
        If GetSetting("SOLNETAPI", "Config", "LineWeightOnAtNumberLayerCommand", "1") = "1" Then
            Common.AutoCad.Util.LineWeightDisplay(CadDB, True)
        End If

        '현재레이어 지정
        Trans = CadDB.TransactionManager.StartTransaction()
        Try
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            ' If the first transaction failed before the layer existed, this lookup throws; the
            ' error is reported here and the count from the first part is still returned.
            Dim LayerRec As LayerTableRecord = Trans.GetObject(LayerTable(LayerName), OpenMode.ForWrite)

            Dim SetCurrent As Boolean = cytalia.Common.AutoCad.LayerTool.SetCurrentLayer(CadDB, LayerRec)
            Trans.Commit()

            If SetCurrent Then
                Editor.WriteMessage($"{vbLf}{MessageSetCurrentLayer(LayerName)}")
            End If
        Catch ex As Exception
            Editor.WriteMessage($"{vbLf}현재 레이어 지정 오류: {ex.Message}")
        Finally
            Trans.Dispose()
        End Try

        ' Returns the number of changed objects, 0 when nothing changed, or -1 when the change
        ' failed.
        Return UpdateCount
    End Function

#End Region

#Region "IncreaseSolTypeLayer"
    ''' <summary>
    ''' 솔빔레이어 숫자 증감
    ''' </summary>
    ''' <param name="CommandName">명령이름</param>
    Public Shared Sub IncreaseSolTypeLayer(CommandName As String)
        ' The description text is written to the prompt and reused in the completion and error
        ' messages.
        Dim Description As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandName)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = acApp.DocumentManager.MdiActiveDocument.Editor
        Editor.WriteMessage(Description)

        Dim SolSelect As New SolSelect
        ' The command ends quietly when nothing is selected.
        Dim SolSelection As SelectionSet = SolSelect.GetSolTypeUserSelection(Editor, "변경할 객체를 선택하세요")
        If SolSelection Is Nothing Then Return

        Dim PromptResult As PromptIntegerResult = Editor.GetInteger("증감 숫자 입력: ")
        ' A cancelled or otherwise failed integer prompt ends the command.
        If PromptResult.Status <> PromptStatus.OK Then Return

        Dim Num As Integer = PromptResult.Value

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans = CadDB.TransactionManager.StartTransaction()
        Try
            ' The layer table is opened for write so missing target layers can be added.
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            Dim Model As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            Dim UpdateCount As Integer
            For Each Selection As SelectedObject In SolSelection
                Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Selection.ObjectId, OpenMode.ForWrite)

                '레이어 숫자 조정
                Dim LayerNumber As Integer = GetNumberBySolTypeLayerName(Entity.Layer) + Num
                ' The current number comes from the object's layer name, and names that are not
                ' numbered give 0. For example, "-0012" with +3 gives 15, while "-0002" with -5
                ' gives -3, which is out of range and skipped.
                If LayerNumber < 1 OrElse LayerNumber > 9999 Then
                    Continue For
                End If

                Dim LayerName As String = GetSolTypeLayerNameByNumber(LayerNumber)

                ' Creates the target layer with its derived color and 0.40 mm lineweight, or
                ' switches an existing one on.
                CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)

                Entity.Layer = LayerName

                UpdateCount += 1
            Next

            ' All objects are committed together, so an exception on any object rolls back every
            ' change.
            Trans.Commit()

            Editor.WriteMessage($"{vbLf}{Description} 완료! ({UpdateCount})")
        Catch ex As Exception
            Editor.WriteMessageError(Description, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
#End Region

#Region "레이어 색상(Mod6)"
    ''' <summary>
    ''' Resolves the color an entity actually shows. ByLayer colors are looked up on the layer and
    ''' cached per layer id in the caller's dictionary, so each layer record is read only once
    ''' across calls. Other colors, including ByBlock, are returned as given.
    ''' </summary>
    Public Shared Function GetFaceColor(Trans As Transaction, LayerColorDict As Dictionary(Of ObjectId, Color), LayerId As ObjectId, EntityColor As Color) As Color
        If EntityColor.ColorMethod = ColorMethod.ByLayer Then
            If LayerColorDict.ContainsKey(LayerId) Then
                GetFaceColor = LayerColorDict(LayerId)
            Else
                Dim LayerRec As LayerTableRecord = Trans.GetObject(LayerId, OpenMode.ForRead)
                LayerColorDict.Add(LayerId, LayerRec.Color)
                GetFaceColor = LayerRec.Color
            End If
        Else
            GetFaceColor = EntityColor
        End If
    End Function

    Private Shared Function GetLayerColorByNotDuplicate(LayerNumber As Integer) As Color
        ' Numbers up to 255 are used directly as an AutoCAD color index, and larger numbers get a
        ' derived RGB color.
        If LayerNumber <= 255 Then
            Return Common.AutoCad.Util.FromColorIndex(LayerNumber)
        Else
            Return pfGetLayerColorByNotDuplicate(LayerNumber)
        End If
    End Function
    ''' <summary>
    ''' Used for both the special layers and the numbered layers to derive a color from a number.
    ''' </summary>
    Public Shared Function GetLayerColorForSolType(LayerNumber As Integer) As Color
        Return GetLayerColorByNotDuplicate(LayerNumber)
    End Function

    ''' <summary>
    ''' 레이어 색상 결정 함수
    ''' </summary>
    ''' <param name="LayerNumber">레이어 번호</param>
    ''' <returns>RGB</returns>
    Private Shared Function pfGetLayerColorByNotDuplicate(LayerNumber As Integer) As Color

        ' Traced for 300: the band is truncate(300 / 255) = 1, the position is 300 Mod 255 = 45,
        ' the high part is 255 - 45 = 210, the middle part is 128 + truncate(22.5) = 150, and the
        ' degree is 1 + 45 = 46. Because 45 Mod 3 = 0, the result is RGB(210, 150, 46).
        Dim RgbSequence As Integer = Math.Truncate(LayerNumber / ColorByteMax)

        Dim RgbPosition As Byte = LayerNumber Mod ColorByteMax
        Dim RgbMax As Byte = ColorByteMax - RgbPosition
        ' The position is 0 to 254, so this value stays in 128 to 255 and fits a Byte.
        Dim RgbHalf As Byte = ColorByteHalf + Math.Truncate(RgbPosition / 2)
        Dim RgbDegree As Integer = RgbSequence + RgbPosition
        ' The degree can pass 255 only for high numbers, such as 9999, which gives band 39 and
        ' position 54 for a degree of 93. A degree of exactly 255 is kept as 255.
        Dim Rgb As Byte = If(RgbDegree > ColorByteMax, RgbDegree Mod ColorByteMax, RgbDegree)

        Dim RgbColor As Color
        ' The position's remainder modulo 3 rotates which channel gets the high, middle and degree
        ' values. For example, 510 has position 0 and gives RGB(255, 128, 2).
        Select Case RgbPosition Mod 3
            Case 0
                RgbColor = Color.FromRgb(RgbMax, RgbHalf, Rgb)
            Case 1
                RgbColor = Color.FromRgb(Rgb, RgbMax, RgbHalf)
            Case 2
                RgbColor = Color.FromRgb(RgbHalf, Rgb, RgbMax)
            Case Else
                RgbColor = Color.FromRgb(RgbMax, RgbHalf, Rgb)
        End Select
        Return RgbColor
    End Function


    Public Shared Function GetLayerColorIndexByMod6(LayerNumber As Integer) As Integer
        ' Maps numbers 1 to 6 onto color indexes 1 to 6 in a cycle, so 7 gives 1 and 12 gives 6. A
        ' negative number keeps its negative remainder.
        Dim LayerColorIndex As Integer = LayerNumber Mod 6
        If LayerColorIndex = 0 Then
            LayerColorIndex = 6
        End If

        Return LayerColorIndex
    End Function

#End Region

#Region "레이어이름-솔타입레이어이름"
    ''' <summary>
    ''' [솔빔레이어]숫자에 해당하는 솔빔레이어 이름
    ''' </summary>
    ''' <param name="LayerNumber">레이어 번호</param>
    ''' <returns>레이어 이름</returns>
    Public Shared Function GetSolTypeLayerNameByNumber(LayerNumber As Integer) As String
        ' Numbers 0 to 9999 become a hyphen plus four digits, so 42 gives "-0042". Other numbers
        ' become their plain text, such as "10000" or "-1", which IsSolTypeLayer rejects.
        Return If(LayerNumber < 0 OrElse LayerNumber > 9999, CStr(LayerNumber), "-" & Format(LayerNumber, _Zero4))
    End Function
    Public Shared Function GetSolTypeLayerNameByNumberWithOutHyphen(LayerNumber As Integer) As String
        ' Same range rule without the hyphen, so 42 gives "0042".
        Return If(LayerNumber < 0 OrElse LayerNumber > 9999, CStr(LayerNumber), Format(LayerNumber, _Zero4))
    End Function
    Public Shared Function GetNumberBySolTypeLayerName(LayerName As String) As Integer
        ' Any name that is not a hyphen plus four digits gives 0, the same value that "-0000"
        ' gives.
        If Not IsSolTypeLayer(LayerName) Then
            Return 0
        End If

        ' Drops the leading hyphen and parses the digits, so "-0042" gives 42.
        Return Int32.Parse(LayerName.Remove(0, 1))
    End Function
    Public Shared Function GetNumberStringBySolTypeLayerName(LayerName As String) As String
        If Not IsSolTypeLayer(LayerName) Then
            Return String.Empty
        End If
        ' Keeps the leading zeros, so "-0042" gives "0042", and other names give an empty string.
        Return LayerName.Remove(0, 1)
    End Function

#End Region

#Region "메시지"
    Public Shared Function IsSolTypeLayer(LayerName As String) As Boolean
        ' Matches only a whole name made of a hyphen followed by exactly four digits, such as
        ' "-0042" but not "-42" or "-00420".
        Return Regex.IsMatch(LayerName, "^\-\d{4}$")
    End Function
    ''' <summary>
    ''' Builds the prompt text written after the current layer has been set.
    ''' </summary>
    Public Shared Function MessageSetCurrentLayer(LayerName As String) As String
        Return $"현재 도면층은 '{LayerName}' 입니다"
    End Function
    Public Shared Function MessageSetCurrentLayerError(LayerName As String) As String
        Return $"현재 도면층은 '{LayerName}' 입니다"
    End Function
#End Region

    ''' <summary>
    ''' 도면요소 선종류 정보 보관
    ''' </summary>
    Private Class _LineType
        ''' <summary>
        ''' The linetype name and id are copied from the entity when the object is built, and they
        ''' do not follow later changes to the entity.
        ''' </summary>
        Public Name As String
        Public ObjectId As ObjectId
        Public Sub New(ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
            Name = Entity.Linetype
            ObjectId = Entity.LinetypeId
        End Sub
    End Class

End Class
End Namespace
