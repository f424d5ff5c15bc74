' Builds a legend table in the current space from the user's selection. Each selected entity's
' extension-dictionary entries CODE, 공종, NAME, SIZE and UNIT are gathered, and one row is kept per
' distinct layer/공종/code triple. Rows are sorted by layer, then 공종, then code. Run collects and
' sorts the keys, asks for an insertion point, then hands the sorted list and its dictionary to
' Print inside the same transaction, which is committed only after Print returns. Print sizes each
' column to its widest text, then writes each row as a scaled box block on the row's layer
' carrying the row's properties, plus text entities on the "!솔규격" layer.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa403 'class name is command name
    Inherits MelteLorCommand

    ''' <summary>
    ''' Joins the three key fields in _ItemKey.GetHashCode, so equal keys always produce the same
    ''' joined string and therefore the same hash.
    ''' </summary>
    Private Const _Delimiter As String = "|"
    ''' <summary>
    ''' Shared, so it holds the value read by the most recent Run across all instances of the
    ''' command.
    ''' </summary>
    Private Shared _DecPoint As Integer

#Region "Class"

    ''' <summary>
    ''' Property set of one CODE. It is shared by every row whose key carries that code, so the
    ''' first entity seen with a code fixes its Name, Size, Unit and Value.
    ''' </summary>
    Private Class _Item
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
        Public Value As String
    End Class

    ''' <summary>
    ''' Row identity: layer, 공종 and code. The Dictionary's default comparer uses IEquatable Equals
    ''' and GetHashCode to detect duplicates, and List.Sort uses CompareTo for row order.
    ''' </summary>
    Private Class _ItemKey
        Implements IComparable(Of _ItemKey)
        Implements IEquatable(Of _ItemKey)

        Public LayerName As String
        Public ConstKind As String
        Public Code As String

        Public Sub New(LayerName As String, ConstKind As String, Code As String)
            Me.LayerName = LayerName
            Me.ConstKind = ConstKind
            Me.Code = Code
        End Sub

        ''' <summary>
        ''' Orders by LayerName, then ConstKind, then Code, each compared with String.CompareTo. For
        ''' example, keys (A, x, 2) and (A, y, 1) put (A, x, 2) first, because ConstKind decides
        ''' before Code is looked at.
        ''' </summary>
        Public Function CompareTo(other As _ItemKey) As Integer Implements IComparable(Of _ItemKey).CompareTo
            If LayerName = other.LayerName Then
                If ConstKind = other.ConstKind Then
                    Return Code.CompareTo(other.Code)
                Else
                    Return ConstKind.CompareTo(other.ConstKind)
                End If
            Else
                Return LayerName.CompareTo(other.LayerName)
            End If
        End Function

        ''' <summary>
        ''' Field-by-field equality over the same fields that GetHashCode joins, so keys equal here
        ''' also hash alike. Nothing is never equal.
        ''' </summary>
        Public Overloads Function Equals(other As _ItemKey) As Boolean Implements IEquatable(Of _ItemKey).Equals
            If other Is Nothing Then
                Return False
            End If

            If LayerName = other.LayerName Then
                If ConstKind = other.ConstKind Then
                    Return Code = other.Code
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return (LayerName & _Delimiter & ConstKind & _Delimiter & Code).GetHashCode()
        End Function
    End Class

#End Region

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdText As String = gQACommands.GetCommandText(Me.GetType.Name)

        Dim sel As SolSelect = New SolSelect
        Dim oSelection As SelectionSet = sel.GetSolKnownTypeUserSelection(oEditor, String.Empty)
        If oSelection Is Nothing Then
            Exit Sub
        End If

        Dim db As Database = oEditor.Document.Database
        Dim trans As Transaction = db.TransactionManager.StartTransaction
        Dim tmpInsertPoint As Point3d

        Try
            '소숫점 가져오기
            _DecPoint = Formula.GetDecCurrent

            '데이타 추출
            Dim itemCodeDict = New Dictionary(Of String, _Item)

            ' One entry per distinct layer/공종/code triple. The same _Item instance may sit under
            ' several keys when one code appears on several layers or 공종 values.
            Dim itemRowDict = New Dictionary(Of _ItemKey, _Item)

            For Each selOne As SelectedObject In oSelection
                Dim oBEnt As Entity = DirectCast(trans.GetObject(selOne.ObjectId, OpenMode.ForRead), Entity)

                Dim layerName As String = oBEnt.Layer
                ' Entries are read through GetValue, which yields an empty string when the
                ' dictionary is Nothing or the key is missing.
                Dim dictEntity = ExtDict.GetEntityDictWithoutEntry(trans, oBEnt)

                Dim code As String = GetValue(dictEntity, "CODE")
                ' Entities without a non-blank CODE produce no row and are not counted anywhere.
                If code.Trim.Length = 0 Then
                    Continue For
                End If

                Dim constKind As String = GetValue(dictEntity, "공종")
                Dim oItem As _Item
                ' Only the first entity carrying a given code supplies NAME, SIZE, UNIT and VALUE.
                ' Later entities with that code reuse the cached item even if their own values
                ' differ.
                If itemCodeDict.ContainsKey(code) Then
                    oItem = itemCodeDict(code)
                Else
                    oItem = New _Item With {
                        .Code = code,
                        .Name = GetValue(dictEntity, "NAME"),
                        .Size = GetValue(dictEntity, "SIZE"),
                        .Unit = GetValue(dictEntity, "UNIT"),
                        .Value = GetValue(dictEntity, "VALUE")
                    }
                    itemCodeDict.Add(code, oItem)
                End If

                Dim key As New _ItemKey(layerName, constKind, code)
                ' Repeated triples from further entities are ignored, so each row appears once
                ' however many entities share it.
                If Not itemRowDict.ContainsKey(key) Then
                    itemRowDict.Add(key, oItem)
                End If
            Next

            ' Only reads have happened so far, so committing here just ends the transaction before
            ' reporting that no codes were found.
            If itemRowDict.Count = 0 Then
                trans.Commit()
                oEditor.WriteMessage(vbLf + cmdText + " 완료! - 코드가 없습니다.")
                Exit Sub
            End If

            Dim itemRowlist = itemRowDict.Keys.ToList

            ' Sort uses _ItemKey.CompareTo, giving the top-to-bottom row order that Print follows.
            itemRowlist.Sort()

            '삽입점 선택
            Dim insPtRes As PromptPointResult = oEditor.GetPoint(vbLf + "삽입점 : ")

            ' Cancelling the point prompt leaves without Commit. The Finally block disposes the
            ' transaction, so nothing is added to the drawing.
            If insPtRes.Status <> PromptStatus.OK Then

                Exit Sub
            End If
            tmpInsertPoint = insPtRes.Value

            '데이타 출력

            Call Print(db, trans, itemRowlist, itemRowDict, tmpInsertPoint)

            '저장
            trans.Commit()

            Global.cytalia.Admin.AutoCad.Editor.WriteMessageComplete(oEditor, cmdText)

        Catch ex As Exception
            Global.cytalia.Admin.AutoCad.Editor.WriteMessageError(oEditor, cmdText, ex)

        Finally
            trans.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Writes one table row per key in ItemKeyList order and returns the row count through the
    ''' implicit Print variable. LayerCodeDict must contain every key in the list. Column X
    ''' positions are fixed before the row loop from each column's widest value, so all rows line
    ''' up.
    ''' </summary>
    Private Function Print(CadDB As Database, Trans As Transaction, ItemKeyList As List(Of _ItemKey), LayerCodeDict As Dictionary(Of _ItemKey, _Item), InsertPoint As Point3d) As Integer
        Dim space As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim lt As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

        Dim ObjectID_TextStyle As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)

        ' Text height comes from the VB registry setting RoomInfo_TextHeight, defaulting to "100".
        ' A non-numeric stored value makes CDbl throw, which Run's Catch reports before any
        ' commit.
        Dim textHegith As Double = CDbl(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))
        Dim oneTextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(textHegith, ObjectID_TextStyle)    '텍스트 1개의 넓이

        '상수
        Dim dLeft As Double = textHegith

        '문자열w에 나타나는 각 문자열의 Width
        Dim tmpWidth As Double

        '최대 문자서 넓이
        Dim maxLengthConstKind As Double = 0
        Dim maxLengthCode As Double = 0
        Dim maxLengthName As Double = 0
        Dim maxLengthSize As Double = 0
        Dim MaxLengthUnit As Double = 0

        '최대문자열길이 구하기
        For Each oItemKey In ItemKeyList
            Dim oItem As _Item = LayerCodeDict(oItemKey)

            ' Column width is one character's width times gfLenH of the text, and the loop keeps
            ' the maximum. For example, with oneTextWidth 70 and gfLenH results 2 and 5, the 공종
            ' column becomes 350 wide.
            tmpWidth = oneTextWidth * Prinevik.PrinevikGeneral.gfLenH(oItemKey.ConstKind)
            If maxLengthConstKind < tmpWidth Then maxLengthConstKind = tmpWidth

            tmpWidth = oneTextWidth * Prinevik.PrinevikGeneral.gfLenH(oItem.Code)
            If maxLengthCode < tmpWidth Then maxLengthCode = tmpWidth

            tmpWidth = oneTextWidth * Prinevik.PrinevikGeneral.gfLenH(oItem.Name)
            If maxLengthName < tmpWidth Then maxLengthName = tmpWidth

            tmpWidth = oneTextWidth * Prinevik.PrinevikGeneral.gfLenH(oItem.Size)
            If maxLengthSize < tmpWidth Then maxLengthSize = tmpWidth

            tmpWidth = oneTextWidth * Prinevik.PrinevikGeneral.gfLenH(oItem.Unit)
            If MaxLengthUnit < tmpWidth Then MaxLengthUnit = tmpWidth
        Next

        '레이어 생성
        Call Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, lt, "!솔규격", 256)

        'blockname
        Dim blockName As String = "solblocklist"
        ' Rows start one text height below the picked point and step down by twice the height. For
        ' example, point Y 0 and height 100 give rows at -100, -300, -500.
        Dim txtPtY As Double = InsertPoint.Y - textHegith
        Dim txtPtX_layer As Double = InsertPoint.X
        ' Each column starts after the previous column's widest text plus one character of gap.
        ' For example, X 0, height 100, oneTextWidth 70 and widest 공종 350 put 공종 at 170 and CODE
        ' at 590. The first column holds only the box block, so it is dLeft wide.
        Dim txtPtX_constKind As Double = txtPtX_layer + dLeft + oneTextWidth
        Dim txtPtX_code As Double = txtPtX_constKind + maxLengthConstKind + oneTextWidth
        Dim txtPtX_name As Double = txtPtX_code + maxLengthCode + oneTextWidth
        Dim txtPtX_size As Double = txtPtX_name + maxLengthName + oneTextWidth
        Dim txtPtX_unit As Double = txtPtX_size + maxLengthSize + oneTextWidth

        For Each oItemKey In ItemKeyList
            Dim oItem As _Item = LayerCodeDict(oItemKey)

            Dim layerName As String = oItemKey.LayerName
            Dim constKind As String = oItemKey.ConstKind

            ' The row's own layer is created before the block reference is assigned to it. Names
            ' passing IsSolTypeLayer go through CreateLayerSolNumberType instead of the plain
            ' CreateLayer.
            If Admin.AutoCad.Layer.IsSolTypeLayer(layerName) Then
                Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, lt, layerName)
            Else
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, lt, layerName)
            End If

            ' The box block is requested on every row under the same name, solblocklist. The
            ' reference is centred in the first column's cell, half a text height right of and
            ' above the row origin.
            Dim blkObjId As ObjectId = Common.AutoCad.Block.NewBoxBlock(Trans, CadDB.BlockTableId, blockName, textHegith, textHegith)
            Dim blkRef As New BlockReference(New Point3d(txtPtX_layer + (textHegith / 2), txtPtY + (textHegith / 2), InsertPoint.Z), blkObjId)
            Dim ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(blkRef)
            Dim blkWidth As Double = ext.MaxPoint.X - ext.MinPoint.X
            ' Scale is chosen so the measured extents width equals the text height. For example,
            ' extents 50 wide with height 100 give scale 2.
            blkRef.ScaleFactors = New Scale3d(textHegith / blkWidth)

            blkRef.Layer = layerName

            ' The reference is added to the space and to the transaction before InheritSolProp is
            ' called on it, so it is already database-resident at that point.
            space.AppendEntity(blkRef)
            Trans.AddNewlyCreatedDBObject(blkRef, True)

            ' The block carries the row's 공종, CODE, NAME, SIZE and UNIT through
            ' ExtDict.InheritSolProp.
            Dim lstKV As New List(Of ExtDict.KeyValue)
            Dim kvConstKind As ExtDict.KeyValue = New ExtDict.KeyValue("공종", constKind, String.Empty)
            Dim kvCode As ExtDict.KeyValue = New ExtDict.KeyValue("CODE", oItem.Code, String.Empty)
            Dim kvName As ExtDict.KeyValue = New ExtDict.KeyValue("NAME", oItem.Name, String.Empty)
            Dim kvSize As ExtDict.KeyValue = New ExtDict.KeyValue("SIZE", oItem.Size, String.Empty)
            Dim kvUnit As ExtDict.KeyValue = New ExtDict.KeyValue("UNIT", oItem.Unit, String.Empty)
            lstKV.Add(kvConstKind)
            lstKV.Add(kvCode)
            lstKV.Add(kvName)
            lstKV.Add(kvSize)
            lstKV.Add(kvUnit)
            ExtDict.InheritSolProp(Trans, blkRef, "*다양함*", lstKV)

            ' 공종 text is written only when it is non-empty. The CODE, NAME, SIZE and UNIT texts
            ' are written even when their strings are empty.
            If constKind.Length > 0 Then
                Dim txtConstKind As New DBText With {
                    .TextString = constKind,
                    .Layer = "!솔규격",
                    .Height = textHegith,
                    .ColorIndex = gCAD_COLOR_BYLAYER,
                    .Position = New Point3d(txtPtX_constKind, txtPtY, InsertPoint.Z)
                }
                SetTextStyleId(txtConstKind, ObjectID_TextStyle)
                space.AppendEntity(txtConstKind)
                Trans.AddNewlyCreatedDBObject(txtConstKind, True)
            End If

            Dim txtCode As New DBText With {
                .TextString = oItem.Code,
                .Layer = "!솔규격",
                .Height = textHegith,
                .ColorIndex = gCAD_COLOR_BYLAYER,
                .Position = New Point3d(txtPtX_code, txtPtY, InsertPoint.Z)
            }
            SetTextStyleId(txtCode, ObjectID_TextStyle)
            space.AppendEntity(txtCode)
            Trans.AddNewlyCreatedDBObject(txtCode, True)

            Dim txtName As New DBText With {
                .TextString = oItem.Name,
                .Layer = "!솔규격",
                .Height = textHegith,
                .ColorIndex = gCAD_COLOR_BYLAYER,
                .Position = New Point3d(txtPtX_name, txtPtY, InsertPoint.Z)
            }
            SetTextStyleId(txtName, ObjectID_TextStyle)
            space.AppendEntity(txtName)
            Trans.AddNewlyCreatedDBObject(txtName, True)

            Dim txtSize As New DBText With {
                .TextString = oItem.Size,
                .Layer = "!솔규격",
                .Height = textHegith,
                .ColorIndex = gCAD_COLOR_BYLAYER,
                .Position = New Point3d(txtPtX_size, txtPtY, InsertPoint.Z)
            }
            SetTextStyleId(txtSize, ObjectID_TextStyle)
            space.AppendEntity(txtSize)
            Trans.AddNewlyCreatedDBObject(txtSize, True)

            Dim txtUnit As New DBText With {
                .TextString = oItem.Unit,
                .Layer = "!솔규격",
                .Height = textHegith,
                .ColorIndex = gCAD_COLOR_BYLAYER,
                .Position = New Point3d(txtPtX_unit, txtPtY, InsertPoint.Z)
            }
            SetTextStyleId(txtUnit, ObjectID_TextStyle)
            space.AppendEntity(txtUnit)
            Trans.AddNewlyCreatedDBObject(txtUnit, True)

            ' Moves to the next row two text heights down, leaving one height of gap between rows.
            txtPtY -= (textHegith * 2)

            ' Print is the function's implicit return variable, so the result is the number of
            ' rows written.
            Print += 1
        Next
    End Function

    ''' <summary>
    ''' Returns the Value of the entry named Var, or an empty string when the dictionary is Nothing
    ''' or lacks that key.
    ''' </summary>
    Private Function GetValue(ExtDict As Dictionary(Of String, ExtDict.KeyValue), Var As String) As String
        If ExtDict Is Nothing Then
            Return String.Empty
        ElseIf ExtDict.ContainsKey(Var) = False Then
            Return String.Empty
        Else
            Return ExtDict(Var).Value
        End If
    End Function

End Class
End Namespace
