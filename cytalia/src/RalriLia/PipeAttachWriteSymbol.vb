' Writes fitting symbol texts for pipe lines and "-Sol-E1" block references in the active drawing,
' and in the entry commands stores the same symbol as an entry value and moves blocks onto number
' layers. Run and both RunOfEntry paths first gather reference pipe lines, temporary lines and
' reference blocks from a work area or a selection. Each target is wrapped in a _Block or _Line
' item whose constructor works out its texts and the old texts it replaces, and only then are the
' layer table and current space opened for writing. One _EquipNumber per call turns a symbol text
' into a four-digit equipment number. Each path works inside one transaction and commits it after
' all items are processed, then writes a result line to the editor.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Friend Class PipeAttachWriteSymbol

        ''' <summary>
        ''' Controls how many texts a block gets: Basic writes a single text for a tee, while the
        ''' other options add an "E-" text to it. FireEquipment also changes the straight two-line
        ''' case, and the option picks Run's default command message.
        ''' </summary>
        Enum RunOption
            Basic = 0
            TextMulty = 1
            FireEquipment = 2
        End Enum

        ''' <summary>
        ''' Chooses the text form: SolE1Type is a block sitting on the "-Sol-E1" layer itself,
        ''' SolType one on a sol-type pipe layer. SolType texts carry the block's own layer number
        ''' as a prefix and may lead to a layer change, while SolE1Type blocks get an extra "1" text
        ''' instead.
        ''' </summary>
        Private Enum BlockLayerType
            SolE1Type = 0
            SolType = 1
        End Enum

        ''' <summary>
        ''' Turns a symbol text into an equipment number: the kind letter before the first hyphen
        ''' gives a base, and the last one or two size parts give an index that is added to it. One
        ''' instance is built per command and handed to every block item.
        ''' </summary>
        Private Class _EquipNumber
            Private Const Hyphen = "-"

            ''' <summary>
            ''' Maps a kind letter to its base number, from 1000 to 6000.
            ''' </summary>
            Private _KindNumberDict As Dictionary(Of String, Integer)
            ''' <summary>
            ''' Maps a three-digit size code, read after the first character of a size part is
            ''' dropped, to an index from 1 to 19.
            ''' </summary>
            Private _SizeNumberDict As Dictionary(Of String, Integer)

            Public Sub New()
                MakeDictionary()
            End Sub

            ''' <summary>
            ''' Gives the size index of a sol-type layer name by looking up the name with its first
            ''' two characters removed. It returns 0 if the layer is not sol-type or the rest is not
            ''' a known size, so a name whose rest reads "050" gives 6.
            ''' </summary>
            Public Function GetSizeNumberForChangeBlockLayerName(LayerName As String) As Integer
                If Not Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                    Return 0
                End If
                Return GetValueByOneSize(LayerName.Remove(0, 2))
            End Function

            ''' <summary>
            ''' The text is split on "-", and its first part must be a known kind. A single size
            ''' part uses that part's index, and two different last parts combine as first times 100
            ''' plus second. Example: "R-x100-x050", where x is any character, gives 2000 + 9*100 +
            ''' 6 = "2906". An empty result means the text could not be numbered.
            ''' </summary>
            Public Function GetEquipNumber(PipeSizeText As String) As String
                Dim SplitArray() As String = PipeSizeText.Split(Hyphen)
                Dim len As Integer = SplitArray.Length - 1
                ' len is the index of the last part, so a text with no hyphen has len 0 and
                ' returns "".
                If len < 1 Then Return ("")
                Dim kindCode As String = SplitArray(0)
                If Not _KindNumberDict.ContainsKey(kindCode) Then Return ("")
                Dim KindNumber As Integer = _KindNumberDict(kindCode)
                Dim SizeNumber As Integer
                ' With exactly one size part, as in "C-x050", that part alone decides: 1000 + 6
                ' gives "1006".
                If len = 1 Then
                    SizeNumber = GetValueByOneSize(RemoveFirst(SplitArray(1)))
                Else
                    ' With three or more parts only the last two count, so a layer-number part in
                    ' the middle is ignored; equal last parts count as one size.
                    Dim PreSizeText As String = SplitArray(len - 1)
                    Dim LastSizeText As String = SplitArray(len)
                    If PreSizeText = LastSizeText Then
                        SizeNumber = GetValueByOneSize(RemoveFirst(PreSizeText))
                    Else
                        SizeNumber = GetValueByTwoSize(RemoveFirst(PreSizeText), RemoveFirst(LastSizeText))
                    End If
                End If
                ' An unknown size gives 0 here, and returning "" prevents a bare kind base such as
                ' "1000" from being used as a number.
                If SizeNumber = 0 Then Return ("")

                ' The dictionaries bound every result to four digits: the smallest is 1000 + 1 and
                ' the largest 6000 + 19*100 + 19 = 7919.
                Return CStr(KindNumber + SizeNumber)
            End Function

            ''' <summary>
            ''' Callers must pass at least one character, because String.Remove(0, 1) throws on an
            ''' empty part such as the one after a trailing hyphen.
            ''' </summary>
            Private Function RemoveFirst(Text As String) As String
                Return Text.Remove(0, 1)
            End Function

            ''' <summary>
            ''' An unknown code maps to 0, which every caller treats as "no number".
            ''' </summary>
            Private Function GetValueByOneSize(Size As String) As Integer
                If Not _SizeNumberDict.ContainsKey(Size) Then Return 0
                Return _SizeNumberDict(Size)
            End Function

            ''' <summary>
            ''' Both codes must be known, and the first becomes the hundreds: "100" and "050" give
            ''' 9*100 + 6 = 906. If either code is unknown the result is 0.
            ''' </summary>
            Private Function GetValueByTwoSize(Size1 As String, Size2 As String) As Integer
                If Not _SizeNumberDict.ContainsKey(Size1) Then Return 0
                If Not _SizeNumberDict.ContainsKey(Size2) Then Return 0
                Return _SizeNumberDict(Size1) * 100 + _SizeNumberDict(Size2)
            End Function

            ''' <summary>
            ''' Fills both tables once per instance; Dictionary.Add throws on a duplicate key, so
            ''' each code may appear only once.
            ''' </summary>
            Private Sub MakeDictionary()
                _SizeNumberDict = New Dictionary(Of String, Integer)
                With _SizeNumberDict
                    .Add("015", 1)
                    .Add("020", 2)
                    .Add("025", 3)
                    .Add("032", 4)
                    .Add("040", 5)
                    .Add("050", 6)
                    .Add("065", 7)
                    .Add("080", 8)
                    .Add("100", 9)
                    .Add("125", 10)
                    .Add("150", 11)
                    .Add("200", 12)
                    .Add("250", 13)
                    .Add("300", 14)
                    .Add("350", 15)
                    .Add("400", 16)
                    .Add("450", 17)
                    .Add("500", 18)
                    .Add("550", 19)
                End With

                _KindNumberDict = New Dictionary(Of String, Integer)
                With _KindNumberDict
                    .Add("C", 1000)
                    .Add("D", 1100)
                    .Add("E", 1200)
                    .Add("H", 1300)
                    .Add("S", 1400)
                    .Add("U", 1500)
                    .Add("R", 2000)
                    .Add("T", 4000)
                    .Add("Y", 6000)
                End With
            End Sub
        End Class

        ''' <summary>
        ''' Snapshot of an existing "!솔부호" text's id and position, matched later against where new
        ''' texts will be placed. The same instances are shared by all items built for one work
        ''' area.
        ''' </summary>
        Private Class _DELETETEXT
            Public ObjectId As ObjectId
            Public Position As Point3d

            Public Sub New(ByRef Text As DBText)
                ObjectId = Text.ObjectId
                Position = Text.Position
            End Sub
        End Class

        ''' <summary>
        ''' A pipe or temporary line reduced to what the geometry tests need. The Line constructor
        ''' leaves Angle at 0, and GetText sets Angle only on its own copies.
        ''' </summary>
        Private Class _RefLine
            Public ObjectId As ObjectId
            Public LayerName As String
            Public LayerNumber As Integer
            Public StartPoint As Point3d
            Public EndPoint As Point3d
            Public Angle As Integer

            Public Sub New()
            End Sub

            Public Sub New(ByRef Line As Line)
                With Line
                    ObjectId = .ObjectId
                    LayerName = .Layer
                    ' This number orders the sizes into big and small, and it is turned back into
                    ' a size name through GetSolTypeLayerNameByNumberWithOutHyphen.
                    LayerNumber = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(LayerName)
                    StartPoint = .StartPoint
                    EndPoint = .EndPoint
                End With
            End Sub
        End Class

        ''' <summary>
        ''' Extents box of a "-Sol-E1" block, read only by GetEndPointLineIntersectBlockCount when
        ''' it counts connected blocks.
        ''' </summary>
        Private Class _RefBlock
            Public ObjectId As ObjectId
            Public MinPoint As Point3d
            Public MaxPoint As Point3d

            Public Sub New(ByRef BlockReference As BlockReference)
                With BlockReference
                    ObjectId = .ObjectId
                    ' If copying the corners throws, the message is shown in a message box and the
                    ' exception is rethrown, so the caller's command still ends in its own Catch.
                    Dim Ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(BlockReference)
                    Try
                        MinPoint = Ext.MinPoint
                        MaxPoint = Ext.MaxPoint
                    Catch ex As Exception
                        System.Windows.Forms.MessageBox.Show(ex.Message)
                        Throw
                    End Try
                End With
            End Sub
        End Class

        ''' <summary>
        ''' Base class for one target entity. Constructors fill Texts, the positions and
        ''' EraseObjectIds. Run then calls EraseText, WriteSymbolText and reads ChangeLayerName,
        ''' while the entry commands call SetEntryAndLayer instead. Texts being Nothing means the
        ''' item has nothing to write.
        ''' </summary>
        Private Class _Item
            ''' <summary>
            ''' The entity stays open from the caller's transaction so that SetEntryAndLayer can
            ''' upgrade and change it; it is only valid while that transaction lives.
            ''' </summary>
            Friend Entity As Entity
            Friend ObjectId As ObjectId
            Friend LayerName As String
            Friend Texts() As String
            Friend MinPoint As Point3d
            Friend MaxPoint As Point3d
            Friend TextPosition As Point3d
            ''' <summary>
            ''' Ids of existing symbol texts at the new text positions. It is Nothing when none were
            ''' found or no delete list was given.
            ''' </summary>
            Friend EraseObjectIds() As ObjectId
            Friend TextHeight As Double
            Friend ColorIndex As Integer

            ''' <summary>
            ''' The layer the entity moves to after writing; "" means it stays on its layer. Only
            ''' _Block sets it.
            ''' </summary>
            Protected _ChangeLayerName As String
            Public ReadOnly Property ChangeLayerName As String
                Get
                    Return _ChangeLayerName
                End Get
            End Property

            ''' <summary>
            ''' The entity's color index and layer are copied so that written texts take the
            ''' entity's color.
            ''' </summary>
            Public Sub New(ByRef Entity As Entity, TextHeight As Double)
                With Entity
                    Me.Entity = Entity
                    ObjectId = .ObjectId
                    ColorIndex = .ColorIndex
                    LayerName = .Layer
                    Me.TextHeight = TextHeight
                    _ChangeLayerName = ""
                End With
            End Sub

            ''' <summary>
            ''' Subclasses must override this; calling the base throws with the class and method
            ''' name.
            ''' </summary>
            Public Overridable Function WriteSymbolText(Trans As Transaction, BlockRecord As BlockTableRecord,
                                              CadDB As Database, LayerTable As LayerTable, TextStyleId As ObjectId) As Integer
                Throw New Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
            End Function

            Public Overridable Function SetEntryAndLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable) As Integer
                Throw New Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
            End Function

            ''' <summary>
            ''' Erases the texts this item claimed, skipping any id already in ErasedDict. Run
            ''' shares that dictionary across all items and fills it with the "-####" texts it
            ''' erased earlier, so no id is erased twice. Run later passes the same keys to
            ''' ReclaimMemory.
            ''' </summary>
            Public Sub EraseText(Trans As Transaction, ErasedDict As Dictionary(Of ObjectId, Boolean))
                If Texts Is Nothing Then Return
                If EraseObjectIds Is Nothing Then Return

                For Each EraseObjectId As ObjectId In EraseObjectIds
                    If Not ErasedDict.ContainsKey(EraseObjectId) Then
                        CType(Trans.GetObject(EraseObjectId, OpenMode.ForWrite), DBText).Erase()
                        ErasedDict.Add(EraseObjectId, True)
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Strips leading zeros from each hyphen-separated part, so "C-0012-050" becomes
            ''' "C-12-50". A part made only of zeros becomes empty, so "E-000" gives "E-".
            ''' </summary>
            Public Function GetLTrimZero(SizeText As String) As String
                Dim strs() As String = SizeText.Split("-")
                For i As Integer = 0 To strs.Length - 1
                    Dim str As String = strs(i)
                    strs(i) = strs(i).TrimStart("0"c)
                Next

                Return (Join(strs, "-"))
            End Function
        End Class

        Partial Private Class _Block : Inherits _Item
            ''' <summary>
            ''' A block item: its constructor finds pipe lines crossing the block's extents box and
            ''' derives the symbol texts from how many of them end inside the box, their angles and
            ''' their layers.
            ''' </summary>
            Private _BlockLayerType As BlockLayerType
            ''' <summary>
            ''' Turns on equipment numbering: the "1" texts on "-NNNN" layers in WriteSymbolText and
            ''' the ChangeLayerName computed in GetText.
            ''' </summary>
            Private IsWriteEquipNumber As Boolean
            Private EquipNumber As _EquipNumber

            ''' <summary>
            ''' 블록의 외곽 상자 중심에 문자를 쓰고, 교차하는 배관으로 문자를 정하며, 그 자리의 기존 문자를 지울 대상으로 잡는다.
            ''' </summary>
            Public Sub New(ByRef Block As BlockReference, TextHeight As Double, RefLineList As List(Of _RefLine), RefTempLineList As List(Of _RefLine),
                           RefBlockList As List(Of _RefBlock), BlockLayerType As BlockLayerType, DeleteTextList As List(Of _DELETETEXT),
                           DeleteTextHash As Dictionary(Of ObjectId, Integer), IsMachineEquip As Boolean, IsWriteEquipNumber As Boolean,
                           RunOption As RunOption, EquipNumber As _EquipNumber)
                ' The order matters: GetText and GetEraseText read MinPoint, MaxPoint,
                ' TextPosition and the fields set just below, so all of these must be filled
                ' before those calls.
                MyBase.New(Block, TextHeight)
                Dim Ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                MinPoint = Ext.MinPoint
                MaxPoint = Ext.MaxPoint
                ' The text anchor is the center of the block's extents box.
                TextPosition = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                _BlockLayerType = BlockLayerType
                Me.IsWriteEquipNumber = IsWriteEquipNumber
                Me.EquipNumber = EquipNumber
                ' Texts can be Nothing here, either because a SolE1Type block has no crossing line
                ' or because more than four line ends lie in the box; callers then drop the item.
                Texts = GetText(RefLineList, RefTempLineList, RefBlockList, IsMachineEquip, RunOption)
                ' This must run after Texts is set, since it tests the positions where those texts
                ' will be written.
                If DeleteTextList IsNot Nothing Then EraseObjectIds = GetEraseText(DeleteTextList, DeleteTextHash)
            End Sub

            Public ReadOnly Property BlockLayerType As BlockLayerType
                Get
                    Return _BlockLayerType
                End Get
            End Property

            ''' <summary>
            ''' Writes each text on "!솔부holder" layer, stepping down by twice the text height. With
            ''' TextHeight 200 and a center Y of 1000, the texts sit at Y 1000, 600 and 200. The
            ''' return value counts the symbol texts only, not the extra "1" texts.
            ''' </summary>
            Public Overrides Function WriteSymbolText(Trans As Transaction, BlockRecord As BlockTableRecord, CadDB As Database, LayerTable As LayerTable, TextStyleId As ObjectId) As Integer

                If Texts Is Nothing Then Return 0

                Dim PutPos As Point3d = TextPosition
                Dim TextLen As Integer = 0

                For Each Text As String In Texts
                    TextLen += 1
                    If TextLen > 1 Then PutPos = New Point3d(PutPos.X, PutPos.Y - TextHeight * 2, PutPos.Z)

                    Dim DBText As New DBText
                    With DBText
                        .TextString = Text
                        .Layer = "!솔부호"
                        .Height = TextHeight
                        .ColorIndex = ColorIndex
                        .Position = PutPos
                        Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)
                    End With
                    ' The text is appended to the current space and registered with the
                    ' transaction, so it is committed or discarded together with the rest of the
                    ' run.
                    BlockRecord.AppendEntity(DBText)
                    Trans.AddNewlyCreatedDBObject(DBText, True)

                    ' For SolE1Type blocks whose text yields a number, a "1" text goes on a layer
                    ' named "-" plus that number. It is placed at the symbol text's Y, one text
                    ' height to the right of that text's extents.
                    If IsWriteEquipNumber Then
                        Dim StartPos As New Point3d(DBText.GeometricExtents.MaxPoint.X + TextHeight, DBText.Position.Y, DBText.Position.Z)
                        Dim EquipNo As String = EquipNumber.GetEquipNumber(Text)
                        If EquipNo.Length > 0 Then
                            ' Only SolE1Type blocks get the extra text; for SolType blocks Run may
                            ' move the block to ChangeLayerName instead.
                            If _BlockLayerType = PipeAttachWriteSymbol.BlockLayerType.SolE1Type Then
                                Dim EquipNumber As Integer = Integer.Parse(EquipNo)
                                Dim EquipNoLayerName As String = "-" & EquipNo
                                ' The layer is created before the text uses it, and this call
                                ' repeats for every text, including numbers already seen earlier
                                ' in the run.
                                Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, EquipNoLayerName)

                                Dim BlockDBText As New DBText
                                With BlockDBText
                                    .TextString = "1"
                                    .Layer = EquipNoLayerName
                                    .Height = TextHeight
                                    .ColorIndex = ColorIndex
                                    .Position = StartPos
                                End With
                                BlockRecord.AppendEntity(BlockDBText)
                                Trans.AddNewlyCreatedDBObject(BlockDBText, True)
                            End If
                        End If
                    End If
                Next

                Return Texts.Length
            End Function

            ''' <summary>
            ''' Entry path: stores the first text, with leading zeros removed, as the entity's entry
            ''' value, then moves the block to layer "-" plus its equipment number. It returns 1 on
            ''' success, 0 with no texts, and -1 when the text has no number; in that last case the
            ''' entry value has already been written.
            ''' </summary>
            Public Overrides Function SetEntryAndLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable) As Integer
                If Texts Is Nothing Then Return 0
                ' The entity was opened by the caller's transaction and may be read-only, but
                ' changing its entry and layer needs write access.
                If Not Entity.IsWriteEnabled Then Entity.UpgradeOpen()

                Dim FirstText As String = Texts(0)
                Dim LTrimText As String = GetLTrimZero(FirstText)
                Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, Entity, LTrimText)

                ' For example, a first text "E-x050-x050" gives "1206", so the block's layer
                ' becomes "-1206".
                If String.IsNullOrWhiteSpace(EquipNumber.GetEquipNumber(FirstText)) Then
                    Return -1
                Else
                    Dim EquipNoLayerName As String = "-" & EquipNumber.GetEquipNumber(FirstText)
                    Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, EquipNoLayerName)
                    Entity.Layer = EquipNoLayerName
                    Return 1
                End If
            End Function

            ''' <summary>
            ''' Finds the size index for the block's new layer. With no line ends inside the box,
            ''' the first crossing line's layer decides. Otherwise every ending line must share one
            ''' layer, or the result is 0 and no layer change follows. It is only called when at
            ''' least one line crosses, so ThoughRefLineList(0) exists when EndPointCount is 0.
            ''' </summary>
            Private Function GetBlockSizeNumber(EndPointCount As Integer,
                                                EndPointRefLineList As List(Of _RefLine), ThoughRefLineList As List(Of _RefLine)) As Integer
                If EndPointCount = 0 Then
                    Return EquipNumber.GetSizeNumberForChangeBlockLayerName(ThoughRefLineList(0).LayerName)
                End If
                Dim RefLayerName As String = EndPointRefLineList(0).LayerName
                For I As Integer = 1 To EndPointCount - 1
                    If EndPointRefLineList(I).LayerName <> RefLayerName Then
                        Return (0)
                    End If
                Next
                Return EquipNumber.GetSizeNumberForChangeBlockLayerName(EndPointRefLineList(0).LayerName)
            End Function

            ''' <summary>
            ''' Sorts every pipe line that crosses the extents box. A line with an end inside the
            ''' box, after rounding, counts as an end; the rest pass through. Each kept copy gets
            ''' its angle rounded to an integer for the later angle tests. Finding more than four
            ''' ends returns Nothing at once, leaving ChangeLayerName empty.
            ''' </summary>
            Private Function GetText(RefLineList As List(Of _RefLine), RefTempLineList As List(Of _RefLine),
                                     RefBlockList As List(Of _RefBlock), IsMachineEquip As Boolean, RunOption As RunOption) As String()
                Dim InstersectCount As Integer
                Dim EndPointCount As Integer
                Dim EndPointRefLineList As New List(Of _RefLine)
                Dim ThoughRefLineList As New List(Of _RefLine)

                For Each RefLine In RefLineList
                    With RefLine
                        ' InstersectCount counts both kinds, so it equals EndPointCount plus the
                        ' number of pass-through lines.
                        If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(MinPoint, MaxPoint, .StartPoint, .EndPoint) Then
                            InstersectCount += 1
                            Dim RefLine2 As New _RefLine With {
                                .ObjectId = RefLine.ObjectId,
                                .LayerName = RefLine.LayerName,
                                .LayerNumber = RefLine.LayerNumber,
                                .StartPoint = RefLine.StartPoint,
                                .EndPoint = RefLine.EndPoint,
                                .Angle = CInt(Common.AutoCad.Geometry.GetAngleCAD(RefLine.StartPoint, RefLine.EndPoint))
                                }
                            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, .StartPoint) OrElse
                                                 RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, .EndPoint) Then
                                EndPointCount += 1
                                If EndPointCount > 4 Then Return Nothing
                                EndPointRefLineList.Add(RefLine2)
                            Else
                                ThoughRefLineList.Add(RefLine2)
                            End If
                        End If
                    End With
                Next

                ' For SolType blocks with numbering on, the new layer number is the block's own
                ' layer number times ten plus the size index. A layer rest of "12" and index 6
                ' give 126, which is passed to GetSolTypeLayerNameByNumber. A layer number of 1000
                ' or more, or a size index of 0, leaves ChangeLayerName empty.
                If IsWriteEquipNumber Then
                    If InstersectCount > 0 AndAlso _BlockLayerType = BlockLayerType.SolType Then
                        ' The block's layer name without its first character must parse as an
                        ' integer, or Integer.Parse throws.
                        Dim LayerNo As Integer = Integer.Parse(LayerName.Remove(0, 1))
                        If LayerNo < 1000 Then
                            Dim SizeNumber As Integer = GetBlockSizeNumber(EndPointCount, EndPointRefLineList, ThoughRefLineList)
                            If SizeNumber > 0 Then
                                Dim BlockNumber As Integer = LayerNo * 10 + SizeNumber
                                _ChangeLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(BlockNumber)
                            End If
                        End If
                    End If
                End If

                ' The text choice depends only on the counts, angles and layer numbers gathered
                ' above, plus the temporary lines.
                Return GetEndPointKindText(InstersectCount, EndPointCount, IsMachineEquip, RunOption, RefTempLineList, EndPointRefLineList, ThoughRefLineList)
            End Function

            ''' <summary>
            ''' Chooses the symbol from the number of line ends in the box: 0 for pass-through, then
            ''' 1, 2, 3 or 4. SolType blocks start each text with their own layer rest and "-",
            ''' while SolE1Type blocks leave that out. Sizes are names from
            ''' GetSolTypeLayerNameByNumberWithOutHyphen applied to line layer numbers.
            ''' </summary>
            Private Function GetEndPointKindText(InstersectCount As Integer, EndPointCount As Integer, IsMachineEquip As Boolean, RunOption As RunOption,
                                                 RefTempLineList As List(Of _RefLine),
                                                 EndPointRefLineList As List(Of _RefLine), ThoughRefLineList As List(Of _RefLine)) As String()
                ' When no line reaches the block, a SolE1Type block gets no text, and a SolType
                ' block gets "N-" plus its layer name without the first character.
                If InstersectCount = 0 Then
                    If _BlockLayerType = BlockLayerType.SolE1Type Then
                        Return Nothing
                    Else
                        Return (New String() {"N-" & LayerName.Remove(0, 1)})
                    End If
                End If

                Dim r() As String
                Dim IsSolE1Type As Boolean = (_BlockLayerType = BlockLayerType.SolE1Type)
                ' Example: a SolType block whose layer rest is "12" uses the prefix "12-", so one
                ' end of size s gives "C-12-s". Machine-equipment SolType blocks drop the size and
                ' write just "C-12".
                Dim LayerNumber As String = If(IsSolE1Type, "", LayerName.Remove(0, 1) & "-")
                Dim LayerNumberForMchine As String = If(IsSolE1Type, "", LayerName.Remove(0, 1))

                Select Case EndPointCount
                    ' Lines only pass through the box, so the first pass-through line supplies the
                    ' size.
                    Case 0
                        If IsMachineEquip Then
                            If IsSolE1Type Then
                                r = New String() {"H-" & LayerNumber & Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(ThoughRefLineList(0).LayerNumber)}
                            Else
                                r = New String() {"H-" & LayerNumberForMchine}
                            End If
                        Else
                            r = New String() {"H-" & LayerNumber & Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(ThoughRefLineList(0).LayerNumber)}
                        End If
                    ' Exactly one line ends in the box, and that line supplies the size.
                    Case 1
                        If IsMachineEquip Then
                            If IsSolE1Type Then
                                r = New String() {"C-" & LayerNumber & Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(EndPointRefLineList(0).LayerNumber)}
                            Else
                                r = New String() {"C-" & LayerNumberForMchine}
                            End If
                        Else
                            r = New String() {"C-" & LayerNumber & Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(EndPointRefLineList(0).LayerNumber)}
                        End If
                    Case 2
                        ' With two ends on the same layer, the result is "E-" when
                        ' gfIsAngle90Around holds and "S-" when gfIsAngle0Around holds. Otherwise
                        ' the temporary lines decide.
                        If EndPointRefLineList(0).LayerNumber = EndPointRefLineList(1).LayerNumber Then
                            Dim sKindName As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(EndPointRefLineList(0).LayerNumber)
                            If RalriLia.RalriLiaGeometry.gfIsAngle90Around(EndPointRefLineList(0).Angle, EndPointRefLineList(1).Angle) Then
                                If IsMachineEquip Then
                                    r = New String() {"E-" & LayerNumber & sKindName}
                                Else
                                    r = New String() {"E-" & LayerNumber & sKindName & "-" & sKindName}
                                End If
                            ElseIf RalriLia.RalriLiaGeometry.gfIsAngle0Around(EndPointRefLineList(0).Angle, EndPointRefLineList(1).Angle) Then
                                ' Fire equipment on a SolType block adds a second text: "T-", the
                                ' size twice, then "-0025", without the layer prefix. A SolE1Type
                                ' block gets only the "S-" text.
                                If RunOption = PipeAttachWriteSymbol.RunOption.FireEquipment Then
                                    If IsSolE1Type Then
                                        r = New String() {"S-" & LayerNumber & sKindName & "-" & sKindName}
                                    Else
                                        r = New String() {"S-" & LayerNumber & sKindName & "-" & sKindName, "T-" & sKindName & "-" & sKindName & "-0025"}
                                    End If
                                ElseIf IsMachineEquip Then
                                    If IsSolE1Type Then
                                        r = New String() {"S-" & LayerNumber & sKindName}
                                    Else
                                        r = New String() {"S-" & LayerNumberForMchine}
                                    End If
                                Else
                                    r = New String() {"S-" & LayerNumber & sKindName & "-" & sKindName}
                                End If
                            Else
                                ' When neither angle test holds, a line on "!임시텍스트" with an end
                                ' inside the box makes the text "K-"; otherwise it is "U-".
                                Dim IsThoughBlock As Boolean = False
                                For Each RefLine1 In RefTempLineList
                                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, RefLine1.StartPoint) OrElse
                                       RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, RefLine1.EndPoint) Then
                                        IsThoughBlock = True
                                        Exit For
                                    End If
                                Next
                                If IsThoughBlock Then
                                    r = New String() {"K-" & LayerNumber & sKindName & "-" & sKindName}
                                Else
                                    r = New String() {"U-" & LayerNumber & sKindName & "-" & sKindName}
                                End If
                            End If
                        Else
                            ' With two ends on different layers, the larger layer number is
                            ' written first. Layer numbers 9 and 6 give "R-", the prefix, the name
                            ' of 9, "-", and the name of 6, or "K-" in place of "R-" when a
                            ' temporary line ends in the box.
                            Dim BigNumber As Integer
                            Dim SmallNumber As Integer
                            If EndPointRefLineList(0).LayerNumber > EndPointRefLineList(1).LayerNumber Then
                                BigNumber = EndPointRefLineList(0).LayerNumber
                                SmallNumber = EndPointRefLineList(1).LayerNumber
                            Else
                                BigNumber = EndPointRefLineList(1).LayerNumber
                                SmallNumber = EndPointRefLineList(0).LayerNumber
                            End If
                            Dim IsThoughBlock As Boolean = False
                            For Each RefLine1 In RefTempLineList
                                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, RefLine1.StartPoint) OrElse
                                   RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, RefLine1.EndPoint) Then
                                    IsThoughBlock = True
                                    Exit For
                                End If
                            Next
                            Dim sBig As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(BigNumber)
                            Dim sSmall As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(SmallNumber)
                            If IsThoughBlock Then
                                r = New String() {"K-" & LayerNumber & sBig & "-" & sSmall}
                            Else
                                r = New String() {"R-" & LayerNumber & sBig & "-" & sSmall}
                            End If
                        End If
                    Case 3
                        ' Three ends form a tee when some pair passes gfIsAngle0Around and the
                        ' third line passes gfIsAngle90Around against that pair's first line.
                        ' Pairs are tried in the order (0,1), (1,2), (2,0), and only the first
                        ' pair that passes the 0 test is checked for 90.
                        Dim Is_TE As Boolean = False
                        If RalriLia.RalriLiaGeometry.gfIsAngle0Around(EndPointRefLineList(0).Angle, EndPointRefLineList(1).Angle) Then
                            If RalriLia.RalriLiaGeometry.gfIsAngle90Around(EndPointRefLineList(0).Angle, EndPointRefLineList(2).Angle) Then
                                Is_TE = True
                            End If
                        ElseIf RalriLia.RalriLiaGeometry.gfIsAngle0Around(EndPointRefLineList(1).Angle, EndPointRefLineList(2).Angle) Then
                            If RalriLia.RalriLiaGeometry.gfIsAngle90Around(EndPointRefLineList(1).Angle, EndPointRefLineList(0).Angle) Then
                                Is_TE = True
                            End If
                        ElseIf RalriLia.RalriLiaGeometry.gfIsAngle0Around(EndPointRefLineList(2).Angle, EndPointRefLineList(0).Angle) Then
                            If RalriLia.RalriLiaGeometry.gfIsAngle90Around(EndPointRefLineList(2).Angle, EndPointRefLineList(1).Angle) Then
                                Is_TE = True
                            End If
                        End If
                        ' Takes the largest and smallest layer numbers among the ends, so ends on
                        ' layers 9, 9 and 6 give Big 9 and Small 6.
                        Dim BigNumber As Integer = EndPointRefLineList(0).LayerNumber
                        Dim SmallNumber As Integer = BigNumber
                        For I As Integer = 1 To EndPointCount - 1
                            Dim Line2 As _RefLine = EndPointRefLineList(I)
                            If BigNumber < Line2.LayerNumber Then BigNumber = Line2.LayerNumber
                            If SmallNumber > Line2.LayerNumber Then SmallNumber = Line2.LayerNumber
                        Next
                        Dim sBig As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(BigNumber)
                        Dim sSmall As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(SmallNumber)
                        ' For a tee, machine equipment writes "T-" big and "E-" small. Basic
                        ' writes one "T-big-big-small", and the other options add "E-small-small".
                        ' Triples that are not a tee give "Y-".
                        If Is_TE Then
                            If IsMachineEquip Then
                                r = New String() {"T-" & LayerNumber & sBig, "E-" & LayerNumber & sSmall}
                            Else
                                If RunOption = PipeAttachWriteSymbol.RunOption.Basic Then
                                    r = New String() {"T-" & LayerNumber & sBig & "-" & sBig & "-" & sSmall}
                                Else
                                    r = New String() {"T-" & LayerNumber & sBig & "-" & sBig & "-" & sSmall, "E-" & LayerNumber & sSmall & "-" & sSmall}
                                End If
                            End If
                        Else
                            r = New String() {"Y-" & LayerNumber & sBig & "-" & sBig & "-" & sSmall}
                        End If
                    ' Four ends always give three texts: two tee texts and a "D-" text with the
                    ' smallest size, which carries no layer prefix.
                    Case 4
                        Dim BigNumber As Integer = EndPointRefLineList(0).LayerNumber
                        Dim SmallNumber As Integer = BigNumber
                        For I As Integer = 1 To EndPointCount - 1
                            Dim Line2 As _RefLine = EndPointRefLineList(I)
                            If BigNumber < Line2.LayerNumber Then BigNumber = Line2.LayerNumber
                            If SmallNumber > Line2.LayerNumber Then SmallNumber = Line2.LayerNumber
                        Next
                        Dim sBig As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(BigNumber)
                        Dim sSmall As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumberWithOutHyphen(SmallNumber)
                        r = New String() {
                            "T-" & LayerNumber & sBig & "-" & sBig & "-" & sSmall,
                            "T-" & LayerNumber & sSmall & "-" & sSmall & "-" & sSmall,
                            "D-" & sSmall
                            }
                    ' Reached only for counts above four.
                    Case Else
                        r = Nothing
                End Select
                Return (r)
            End Function

            ''' <summary>
            ''' Starting from the ending lines on one layer number, collects every connected line
            ''' through FindSameLine. It then counts the distinct reference blocks whose extents box
            ''' any collected line crosses; a block crossed by several lines counts once.
            ''' </summary>
            Private Function GetEndPointLineIntersectBlockCount(LayerNumber As Integer, ByRef RefLineList As List(Of _RefLine), ByRef RefBlockList As List(Of _RefBlock),
                                                                ByRef EndPointRefLineList As List(Of _RefLine)) As Integer
                Dim SameLineList As New List(Of _RefLine)
                Dim ResultObjectIdHash As New Dictionary(Of ObjectId, Integer)

                For Each RefLine In EndPointRefLineList
                    ' Lines already collected by an earlier walk are skipped, so each chain is
                    ' walked only once.
                    If RefLine.LayerNumber <> LayerNumber Then Continue For
                    If ResultObjectIdHash.ContainsKey(RefLine.ObjectId) Then Continue For
                    SameLineList.Add(RefLine)
                    ResultObjectIdHash.Add(RefLine.ObjectId, 0)
                    FindSameLine(ResultObjectIdHash, SameLineList, RefLine, RefLineList)
                Next

                ' Once line collection is done, the same dictionary is reused to hold the ids of
                ' blocks already counted.
                ResultObjectIdHash.Clear()
                Dim Cnt As Integer
                For Each RefLine In SameLineList
                    For Each RefBlock In RefBlockList
                        If ResultObjectIdHash.ContainsKey(RefBlock.ObjectId) Then Continue For
                        If Not RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(RefBlock.MinPoint, RefBlock.MaxPoint, RefLine.StartPoint, RefLine.EndPoint) Then Continue For
                        ResultObjectIdHash.Add(RefBlock.ObjectId, 0)
                        Cnt += 1
                    Next
                Next

                Return Cnt
            End Function

            ''' <summary>
            ''' Depth-first walk: any line with an end within 1 unit in X and Y of FindLine's start
            ''' or end is added and searched in turn, whatever its layer. The shared id dictionary
            ''' marks visited lines and so ends the recursion; the depth grows with the length of
            ''' the chain.
            ''' </summary>
            Private Sub FindSameLine(ByRef ResultObjectIdHash As Dictionary(Of ObjectId, Integer), ByRef ResultLineList As List(Of _RefLine), ByRef FindLine As _RefLine,
                                    ByRef RefLineList As List(Of _RefLine))

                With FindLine
                    ' The ±1 boxes set the connection tolerance: a line starting at (100, 100)
                    ' joins one whose end is at (100.5, 99.2).
                    Dim SPoint1 As New Point3d(.StartPoint.X - 1, .StartPoint.Y - 1, .StartPoint.Z)
                    Dim SPoint2 As New Point3d(.StartPoint.X + 1, .StartPoint.Y + 1, .StartPoint.Z)
                    Dim EPoint1 As New Point3d(.EndPoint.X - 1, .EndPoint.Y - 1, .EndPoint.Z)
                    Dim EPoint2 As New Point3d(.EndPoint.X + 1, .EndPoint.Y + 1, .EndPoint.Z)
                    For Each RefLine In RefLineList
                        If ResultObjectIdHash.ContainsKey(RefLine.ObjectId) Then Continue For
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(SPoint1, SPoint2, RefLine.StartPoint) OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(SPoint1, SPoint2, RefLine.EndPoint) Then
                            ResultLineList.Add(RefLine)
                            ResultObjectIdHash.Add(RefLine.ObjectId, 0)
                            FindSameLine(ResultObjectIdHash, ResultLineList, RefLine, RefLineList)
                            ' A line matched at the start point is not tested again at the end
                            ' point, so it is added only once.
                            Continue For
                        End If
                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(EPoint1, EPoint2, RefLine.StartPoint) OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(EPoint1, EPoint2, RefLine.EndPoint) Then
                            ResultLineList.Add(RefLine)
                            ResultObjectIdHash.Add(RefLine.ObjectId, 0)
                            FindSameLine(ResultObjectIdHash, ResultLineList, RefLine, RefLineList)
                        End If
                    Next
                End With
            End Sub

            ''' <summary>
            ''' Claims existing symbol texts to erase. A text is taken when any of this item's
            ''' planned positions falls inside a 2-by-2 box around it after rounding; the positions
            ''' step down by twice the height, as in WriteSymbolText. TextHash is shared by all
            ''' items of a work area, so the first item to claim a text keeps it. Returns Nothing
            ''' when there are no texts or no matches.
            ''' </summary>
            Private Function GetEraseText(TextList As List(Of _DELETETEXT), TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()
                If Texts Is Nothing Then Return Nothing
                Dim EraseTexts As New List(Of ObjectId)
                Dim PutPos As Point3d
                Dim TextLen As Integer
                For Each EraseText As _DELETETEXT In TextList
                    Dim SPoint1 As New Point3d(EraseText.Position.X - 1, EraseText.Position.Y - 1, EraseText.Position.Z)
                    Dim SPoint2 As New Point3d(EraseText.Position.X + 1, EraseText.Position.Y + 1, EraseText.Position.Z)

                    PutPos = TextPosition
                    TextLen = 0
                    For Each Text As String In Texts
                        TextLen += 1
                        ' Must match WriteSymbolText's step, or the tested positions would miss
                        ' the texts that are actually placed there.
                        If TextLen > 1 Then PutPos = New Point3d(PutPos.X, PutPos.Y - TextHeight * 2, PutPos.Z)

                        If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(SPoint1, SPoint2, PutPos) Then
                            If Not TextHash.ContainsKey(EraseText.ObjectId) Then
                                EraseTexts.Add(EraseText.ObjectId)
                                TextHash.Add(EraseText.ObjectId, 0)
                            End If
                        End If
                    Next
                Next

                If EraseTexts.Count = 0 Then Return Nothing

                Dim r(EraseTexts.Count - 1) As ObjectId
                EraseTexts.CopyTo(r)

                Return (r)
            End Function
        End Class

        Partial Private Class _Line : Inherits _Item
            ''' <summary>
            ''' 배관선은 "L" + 도면층 이름(첫 글자 제외)을 선분 위(0.493 지점)에 쓴다.
            ''' </summary>
            Public Sub New(ByRef Line As Line, TextHeight As Double, DeleteTextList As List(Of _DELETETEXT), DeleteTextHash As Dictionary(Of ObjectId, Integer))
                ' MinPoint and MaxPoint come from gfPoint3dMinRound4 and gfPoint3dMaxRound4 of the
                ' endpoints. Both the text anchor and GetEraseText's crossing test use the segment
                ' between them.
                MyBase.New(Line, TextHeight)
                With Line
                    MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                    MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                    TextPosition = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(MinPoint, MaxPoint, 0.493)
                    ' The layer name needs at least one character; a layer "X050" gives the text
                    ' "L050".
                    Texts = New String() {"L" & .Layer.Remove(0, 1)}
                End With
                If DeleteTextList IsNot Nothing Then EraseObjectIds = GetEraseText(DeleteTextList, DeleteTextHash)
            End Sub

            ''' <summary>
            ''' Same layout as the block version but without equipment-number texts. A line item
            ''' always has exactly one text, so this returns 1.
            ''' </summary>
            Public Overrides Function WriteSymbolText(Trans As Transaction, BlockRecord As BlockTableRecord, CadDB As Database, LayerTable As LayerTable, TextStyleId As ObjectId) As Integer
                If Texts Is Nothing Then Return 0

                Dim PutPos As Point3d = TextPosition
                Dim TextLen As Integer = 0
                For Each Text As String In Texts
                    TextLen += 1
                    If TextLen > 1 Then PutPos = New Point3d(PutPos.X, PutPos.Y - TextHeight * 2, PutPos.Z)

                    Dim DBText As New DBText
                    With DBText
                        .TextString = Text
                        .Layer = "!솔부호"
                        .Height = TextHeight
                        .ColorIndex = ColorIndex
                        .Position = PutPos
                        Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)
                    End With
                    BlockRecord.AppendEntity(DBText)
                    Trans.AddNewlyCreatedDBObject(DBText, True)
                Next

                Return Texts.Length
            End Function

            ''' <summary>
            ''' Stores "D" plus the text without its leading "L" and with leading zeros stripped, so
            ''' "L050" becomes "D50". The line's layer is not changed, and each line counts as 1.
            ''' </summary>
            Public Overrides Function SetEntryAndLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable) As Integer
                If Texts Is Nothing Then Return 0
                If Not Entity.IsWriteEnabled Then Entity.UpgradeOpen()

                Dim FirstText As String = Texts(0)
                Dim LTrimText As String = "D" & GetLTrimZero(FirstText.Remove(0, 1))
                Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, Entity, LTrimText)

                Return 1
            End Function

            ''' <summary>
            ''' A text is claimed when the segment from MinPoint to MaxPoint crosses the 2-by-2 box
            ''' around the text's position. Any such text along the line is taken, not only one at
            ''' the anchor. The shared TextHash leaves each text with the first item that claims it.
            ''' </summary>
            Private Function GetEraseText(ByRef TextList As List(Of _DELETETEXT), ByRef TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

                Dim EraseTexts As New List(Of ObjectId)
                For Each EraseText As _DELETETEXT In TextList
                    Dim SPoint1 As New Point3d(EraseText.Position.X - 1, EraseText.Position.Y - 1, EraseText.Position.Z)
                    Dim SPoint2 As New Point3d(EraseText.Position.X + 1, EraseText.Position.Y + 1, EraseText.Position.Z)
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(SPoint1, SPoint2, MinPoint, MaxPoint) Then
                        If Not TextHash.ContainsKey(EraseText.ObjectId) Then
                            EraseTexts.Add(EraseText.ObjectId)
                            TextHash.Add(EraseText.ObjectId, 0)
                        End If
                    End If
                Next
                If EraseTexts.Count = 0 Then Return Nothing

                Dim r(EraseTexts.Count - 1) As ObjectId
                EraseTexts.CopyTo(r)
                Return (r)
            End Function
        End Class

        ''' <summary>
        ''' The writing command. For each work area it collects targets and references and builds
        ''' items; a second pass then erases claimed texts, writes the new ones and moves blocks. It
        ''' returns True after commit, and False when no item was built or on error. Finally writes
        ''' the result message on every exit.
        ''' </summary>
        Public Function Run(RunOption As RunOption, ByVal IsMachineEquip As Boolean, IsWriteEquipNumber As Boolean, WorkAreas() As Admin.AutoCad.SolAreaBox, CommandDescription As String) As Boolean
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim ResultMessage As String = ""
            Dim LastMessage As String = CommandDescription
            ' A non-empty CommandDescription replaces the built-in message and is not echoed at
            ' the start.
            If CommandDescription.Length = 0 Then
                Select Case RunOption
                    Case RunOption.Basic
                        LastMessage = If(IsWriteEquipNumber, "관부속 문자 쓰기 (T)", "관부속 산출부호 쓰기")
                    Case RunOption.TextMulty
                        LastMessage = If(IsMachineEquip, "기계설비 관부속 산출부호 쓰기", If(IsWriteEquipNumber, "관부속 문자 쓰기 (T+E)", "관부속 산출부호 쓰기(Blockreference 멀티 문자)"))
                    Case RunOption.FireEquipment
                        LastMessage = "소화 관부속 산출부호 쓰기(Blockreference 멀티 문자)"
                End Select
                Admin.AutoCad.Editor.WriteMessage(Editor, LastMessage)
            End If

            Dim CadDB As Database = Editor.Document.Database
            ' One transaction covers all work areas, so nothing persists unless the Commit near
            ' the end is reached.
            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Dim WriteCount As Integer
            Try
                ' ItemList, EquipNumber and EraseHash span all work areas. The reference and
                ' delete lists are rebuilt for each area, so every geometry test stays within its
                ' own area.
                Dim ItemList As New List(Of _Item)
                Dim EquipNumber As New _EquipNumber
                Dim EraseHash As New Dictionary(Of ObjectId, Boolean)
                Dim Slt As New Admin.AutoCad.SolSelect
                Dim ProgressMeter As New Common.AutoCad.ProgressMeter()
                ProgressMeter.SetLimit(WorkAreas.Length)
                ProgressMeter.Start("영역별 문자 준비")
                For Each WorkArea In WorkAreas
                    ProgressMeter.MeterProgress()
                    Dim WorkList As List(Of Entity) = Slt.GetPipeAttachWorkList(Editor, Trans, WorkArea)
                    If WorkList.Count = 0 Then Continue For

                    Dim RefLineList As List(Of Entity) = Slt.GetRefLineList(Editor, Trans, WorkArea)
                    Dim RefBlockList As List(Of Entity) = Slt.GetBlockList(Editor, Trans, WorkArea, "-Sol-E1")

                    ' The text height comes from the stored value "SOLCAD_ENTRY_FONTHEIGHT", or
                    ' 200 when it is empty. CDbl throws on non-numeric text, which ends the
                    ' command through the outer Catch.
                    Dim TextSize As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
                    If TextSize.Length = 0 Then TextSize = CStr(200)
                    Dim TextHeight As Double = CDbl(TextSize)
                    Dim DeleteTextList As New List(Of _DELETETEXT)
                    Dim DeleteTextHash As New Dictionary(Of ObjectId, Integer)
                    ' Existing texts on "!솔부호" in this area are the candidates that new items may
                    ' replace.
                    For Each Ent In Slt.GetTextList(Editor, Trans, WorkArea, "!솔부호")
                        DeleteTextList.Add(New _DELETETEXT(CType(Ent, DBText)))
                    Next
                    ' With numbering on, texts found with "-####" are erased right away, which is
                    ' the same shape as the "-" plus four-digit layers this command writes. Their
                    ' ids go into EraseHash, so EraseText skips them later.
                    If IsWriteEquipNumber Then
                        For Each EraseText In Slt.GetTextList(Editor, Trans, WorkArea, "-####", TextHeight)
                            Dim EraseTextId As ObjectId = EraseText.ObjectId
                            If Not EraseHash.ContainsKey(EraseTextId) Then
                                With CType(EraseText, DBText)
                                    .UpgradeOpen()
                                    .Erase()
                                End With
                                EraseHash.Add(EraseTextId, True)
                            End If
                        Next
                    End If
                    ' Lines on "!임시텍스트" become the temporary list, and lines on sol-type layers
                    ' the pipe list; other lines are ignored. GetText later splits the pipe list
                    ' into end and pass-through lines for each block.
                    Dim EndPointRefLineList As New List(Of _RefLine)
                    Dim ThoughRefLineList As New List(Of _RefLine)
                    For Each Entity1 In RefLineList
                        Dim Line As Line = CType(Entity1, Line)
                        Dim LayerName1 As String = Entity1.Layer
                        Select Case LayerName1
                            Case "!임시텍스트"
                                Dim _RefLine1 As New _RefLine(Line)
                                ThoughRefLineList.Add(_RefLine1)
                            Case Else
                                If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName1) Then
                                    Dim _RefLine1 As New _RefLine(Line)
                                    EndPointRefLineList.Add(_RefLine1)
                                End If
                        End Select
                    Next
                    ' Wraps each "-Sol-E1" block in the area so connected blocks can be counted.
                    Dim RefBlocks As New List(Of _RefBlock)
                    For Each Entity1 In RefBlockList
                        Dim BlockRef As BlockReference = CType(Entity1, BlockReference)
                        Dim _RefBlock2 As New _RefBlock(BlockRef)
                        RefBlocks.Add(New _RefBlock(BlockRef))
                    Next

                    ' This message is shown if the run ends before writing; it is rebuilt for each
                    ' area and replaced after commit.
                    ResultMessage = vbLf & LastMessage & " 완료! (0)"

                    For Each Ent In WorkList
                        Ent.UpgradeOpen()
                        Select Case True
                            Case TypeOf Ent Is BlockReference
                                ' Only block references named "-Sol-E1" become items. They are
                                ' SolE1Type on layer "-Sol-E1" and SolType on a sol-type layer; on
                                ' any other layer they are skipped.
                                If CType(Ent, BlockReference).Name <> "-Sol-E1" Then Continue For
                                Dim LayerName As String = Ent.Layer
                                Dim LayerType As BlockLayerType
                                If LayerName = "-Sol-E1" Then
                                    LayerType = BlockLayerType.SolE1Type
                                Else
                                    If Not Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then Continue For
                                    LayerType = BlockLayerType.SolType
                                End If
                                Dim _Block1 As New _Block(CType(Ent, BlockReference), TextHeight, EndPointRefLineList, ThoughRefLineList, RefBlocks, LayerType,
                                                          DeleteTextList, DeleteTextHash, IsMachineEquip, IsWriteEquipNumber, RunOption, EquipNumber)
                                ' Blocks with no text are dropped, while lines are always kept
                                ' because they always have one text.
                                If Not _Block1.Texts Is Nothing Then ItemList.Add(_Block1)
                            Case TypeOf Ent Is Line
                                Dim _Line1 As New _Line(CType(Ent, Line), TextHeight, DeleteTextList, DeleteTextHash)
                                ItemList.Add(_Line1)
                        End Select
                    Next
                Next
                ProgressMeter.Stop()
                ProgressMeter.Dispose()
                ' With no items, Finally disposes the transaction without a commit, so the "-####"
                ' erasures made above do not persist.
                If ItemList.Count = 0 Then
                    Return False
                End If

                ' Layer "!솔부호", the current space and the text style are opened or created only
                ' once there is something to write.
                Dim BlockLayerTable1 As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, BlockLayerTable1, "!솔부호", 256)
                Dim BlockRecode As BlockTableRecord = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)

                ProgressMeter = New Common.AutoCad.ProgressMeter
                ProgressMeter.SetLimit(WorkAreas.Length)
                ProgressMeter.Start("문자 쓰기")
                ' Each item erases its claimed texts, writes its own and, with numbering on, moves
                ' to ChangeLayerName. An exception in one item is caught and the loop goes on, and
                ' whatever that item had already changed stays in the transaction.
                For Each Item In ItemList
                    Try
                        Item.EraseText(Trans, EraseHash)
                        WriteCount += Item.WriteSymbolText(Trans, BlockRecode, CadDB, BlockLayerTable1, TextStyleId)

                        ' The entity is opened again by id for write; only SolType blocks set
                        ' ChangeLayerName, in GetText.
                        If IsWriteEquipNumber AndAlso Item.ChangeLayerName.Length > 0 Then
                            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, BlockLayerTable1, Item.ChangeLayerName)
                            CType(Trans.GetObject(Item.ObjectId, OpenMode.ForWrite), Entity).Layer = Item.ChangeLayerName
                        End If
                    Catch ex As Exception
                    End Try
                Next
                ProgressMeter.Stop()
                ProgressMeter.Dispose()

                Trans.Commit()

                ' After commit, the ids of every erased text are handed to ReclaimMemory along
                ' with the editor.
                Common.AutoCad.Erase.ReclaimMemory(Editor, New ObjectIdCollection(EraseHash.Keys.ToArray))

                ' WriteCount is the sum of WriteSymbolText results, that is, the number of symbol
                ' texts written.
                ResultMessage = vbLf & LastMessage & " 완료! (" & WriteCount & " 개)"
                Return (True)
            Catch ex As Exception
                ResultMessage = vbLf & LastMessage & " 오류! " & ex.Message
                Return False
            Finally
                Editor.WriteMessage(ResultMessage)
                Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Entry command for one work area. It builds items the same way, with a text height of 0,
        ''' no delete lists, numbering on and RunOption Basic, then only sets entry values and
        ''' layers through ItemSetEntryAndLayer; no texts are written. Early returns inside Try
        ''' still reach Finally, which writes LastMessage (empty if nothing was found) and disposes
        ''' the transaction without a commit.
        ''' </summary>
        Public Sub RunOfEntry(CommandClassName As String, WorkArea As Admin.AutoCad.SolAreaBox)
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim LastMessage As String = ""
            Dim CadDB As Database = Editor.Document.Database
            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Dim ItemList As List(Of _Item)
            Dim EquipNumber As _EquipNumber
            Dim _Line1 As _Line
            Dim _Block1 As _Block
            Dim _RefLine1 As _RefLine
            Try
                ItemList = New List(Of _Item)
                EquipNumber = New _EquipNumber
                Dim Slt As New Admin.AutoCad.SolSelect

                Dim WorkList As List(Of Entity) = Slt.GetPipeAttachWorkList(Editor, Trans, WorkArea)
                If WorkList.Count = 0 Then Return

                Dim RefLineList As List(Of Entity) = Slt.GetRefLineList(Editor, Trans, WorkArea)
                Dim RefBlockList As List(Of Entity) = Slt.GetBlockList(Editor, Trans, WorkArea, "-Sol-E1")

                ' Lines are split as in Run: temporary lines on one side, pipe lines on sol-type
                ' layers on the other.
                Dim EndPointRefLineList As New List(Of _RefLine)
                Dim ThoughRefLineList As New List(Of _RefLine)
                For Each Entity1 In RefLineList
                    Dim Line As Line = CType(Entity1, Line)
                    Dim LayerName1 As String = Entity1.Layer
                    Select Case LayerName1
                        Case "!임시텍스트"
                            _RefLine1 = New _RefLine(Line)
                            ThoughRefLineList.Add(_RefLine1)
                        Case Else
                            If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName1) Then
                                _RefLine1 = New _RefLine(Line)
                                EndPointRefLineList.Add(_RefLine1)
                            End If
                    End Select
                Next
                Dim RefBlocks As New List(Of _RefBlock)
                For Each Entity1 In RefBlockList
                    Dim BlockRef As BlockReference = CType(Entity1, BlockReference)
                    Dim _RefBlock1 As New _RefBlock(BlockRef)
                    RefBlocks.Add(New _RefBlock(BlockRef))
                Next

                LastMessage = vbLf & CommandName & " 완료! (0)"
                For Each Ent In WorkList
                    Ent.UpgradeOpen()
                    Select Case True
                        Case TypeOf Ent Is BlockReference
                            If CType(Ent, BlockReference).Name <> "-Sol-E1" Then Continue For
                            Dim LayerName As String = Ent.Layer
                            Dim LayerType As BlockLayerType
                            If LayerName = "-Sol-E1" Then
                                LayerType = BlockLayerType.SolE1Type
                            Else
                                If Not Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then Continue For
                                LayerType = BlockLayerType.SolType
                            End If
                            ' Machine equipment is off here, so block texts always include the
                            ' size names, as in Basic.
                            _Block1 = New _Block(CType(Ent, BlockReference), 0.0, EndPointRefLineList, ThoughRefLineList, RefBlocks, LayerType,
                                                      Nothing, Nothing, False, True, PipeAttachWriteSymbol.RunOption.Basic, EquipNumber)
                            If Not _Block1.Texts Is Nothing Then ItemList.Add(_Block1)
                        Case TypeOf Ent Is Line
                            _Line1 = New _Line(CType(Ent, Line), 0.0, Nothing, Nothing)
                            ItemList.Add(_Line1)
                    End Select
                Next
                If ItemList.Count = 0 Then Return

                Dim BlockLayerTable1 As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
                Dim WriteCnt As Integer = ItemSetEntryAndLayer(CommandName, Editor, Trans, CadDB, BlockLayerTable1, ItemList)

                Trans.Commit()
                LastMessage = vbLf & CommandName & " 완료! (" & WriteCnt & " 개)"
            Catch ex As Exception
                LastMessage = vbLf & CommandName & " 오류! - " & ex.Message
            Finally
                Editor.WriteMessage(LastMessage)
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Calls SetEntryAndLayer on each item. A -1 result is not counted but triggers a single
        ''' notice after the loop. An exception is reported with the entity type, and the loop
        ''' continues. The return value is the sum of all other results.
        ''' </summary>
        Private Function ItemSetEntryAndLayer(CommandDescription As String, Editor As Editor, Trans As Transaction, CadDB As Database, LayerTable As LayerTable, ItemList As List(Of _Item)) As Integer

            Dim WriteCnt As Integer
            Dim IsEquipNumberError As Boolean
            For Each Item In ItemList
                Try
                    Dim SetCnt As Integer = Item.SetEntryAndLayer(Trans, CadDB, LayerTable)
                    If SetCnt = -1 Then
                        IsEquipNumberError = True
                    Else
                        WriteCnt += SetCnt
                    End If
                Catch ex As Exception
                    Editor.WriteMessage(vbLf & CommandDescription & " 오류! - " & Item.Entity.GetType.Name & ": " & ex.Message)
                End Try
            Next
            If IsEquipNumberError Then
                Editor.WriteMessage(vbLf & CommandDescription & " 확인 - 규격에 없는 배관이 있습니다")
            End If

            Return WriteCnt
        End Function

        ''' <summary>
        ''' Entry command on a user selection. It sorts the selected objects by layer and type, then
        ''' builds and processes items as the work-area version does. Here references come only from
        ''' the selection, so pipe lines left out of it are not seen by the blocks.
        ''' </summary>
        Public Sub RunOfEntry(CommandClassName As String, Sels As SelectionSet)
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim LastMessage As String = ""
            Dim CadDB As Database = Editor.Document.Database
            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Try
                Dim EntityList As New List(Of Entity)
                Dim IntersectLineList As New List(Of Entity)
                Dim RefBlockList As New List(Of Entity)
                Dim ObjectId As ObjectId
                Dim Ent As Entity
                Dim LayerName As String
                For Each SelObject As SelectedObject In Sels
                    ObjectId = SelObject.ObjectId
                    Ent = CType(Trans.GetObject(ObjectId, OpenMode.ForRead), Entity)
                    LayerName = Ent.Layer
                    ' Sol-type lines are both targets and pipe references, sol-type blocks are
                    ' targets only, blocks on "-Sol-E1" are targets and reference blocks, and
                    ' lines on "!임시텍스트" are references only. Everything else is ignored.
                    If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                        Select Case True
                            Case TypeOf Ent Is Line
                                EntityList.Add(Ent)
                                IntersectLineList.Add(Ent)
                            Case TypeOf Ent Is BlockReference
                                EntityList.Add(Ent)
                        End Select
                    ElseIf LayerName = "-Sol-E1" Then
                        Select Case True
                            Case TypeOf Ent Is BlockReference
                                EntityList.Add(Ent)
                                RefBlockList.Add(Ent)
                        End Select
                    ElseIf LayerName = "!임시텍스트" Then
                        Select Case True
                            Case TypeOf Ent Is Line
                                IntersectLineList.Add(Ent)
                        End Select
                    End If
                Next
                If EntityList.Count = 0 Then Return

                ' The selected lines are split the same way as in Run: temporary lines versus pipe
                ' lines.
                Dim RefLineList As New List(Of _RefLine)
                Dim ThoughRefLineList As New List(Of _RefLine)
                For Each Entity1 In IntersectLineList
                    Dim Line As Line = CType(Entity1, Line)
                    Dim LayerName1 As String = Entity1.Layer
                    Select Case LayerName1
                        Case "!임시텍스트"
                            Dim _RefLine1 As New _RefLine(Line)
                            ThoughRefLineList.Add(_RefLine1)
                        Case Else
                            If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName1) Then
                                Dim _RefLine1 As New _RefLine(Line)
                                RefLineList.Add(_RefLine1)
                            End If
                    End Select
                Next
                Dim RefBlocks As New List(Of _RefBlock)
                For Each Entity1 In RefBlockList
                    Dim BlockRef As BlockReference = CType(Entity1, BlockReference)
                    Dim _RefBlock1 As New _RefBlock(BlockRef)
                    RefBlocks.Add(New _RefBlock(BlockRef))
                Next

                ' This is the message shown if processing stops before the commit; it is replaced
                ' with the final count after commit.
                LastMessage = vbLf & CommandName & " 완료! (0)"
                Dim ItemList As New List(Of _Item)
                Dim EquipNumber As New _EquipNumber
                For Each Ent In EntityList
                    Ent.UpgradeOpen()
                    Select Case True
                        Case TypeOf Ent Is BlockReference
                            ' Block targets also need the name "-Sol-E1", so a selected sol-type
                            ' block with any other name is skipped.
                            If CType(Ent, BlockReference).Name <> "-Sol-E1" Then Continue For
                            LayerName = Ent.Layer
                            Dim LayerType As BlockLayerType
                            If LayerName = "-Sol-E1" Then
                                LayerType = BlockLayerType.SolE1Type
                            Else
                                If Not Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then Continue For
                                LayerType = BlockLayerType.SolType
                            End If
                            Dim _Block1 As New _Block(CType(Ent, BlockReference), 0.0, RefLineList, ThoughRefLineList, RefBlocks, LayerType,
                                                      Nothing, Nothing, False, True, PipeAttachWriteSymbol.RunOption.Basic, EquipNumber)
                            If Not _Block1.Texts Is Nothing Then ItemList.Add(_Block1)
                        Case TypeOf Ent Is Line
                            Dim _Line1 As New _Line(CType(Ent, Line), 0.0, Nothing, Nothing)
                            ItemList.Add(_Line1)
                    End Select
                Next
                If ItemList.Count = 0 Then Return

                ' The layer table is opened for write only now, since SetEntryAndLayer may create
                ' "-NNNN" layers.
                Dim BlockLayerTable1 As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
                Dim WriteCnt As Integer = ItemSetEntryAndLayer(CommandName, Editor, Trans, CadDB, BlockLayerTable1, ItemList)

                Trans.Commit()

                LastMessage = vbLf & CommandName & " 완료! (" & WriteCnt & " 개)"
            Catch ex As Exception
                LastMessage = vbLf & CommandName & " 오류! - " & ex.Message
            Finally
                Editor.WriteMessage(LastMessage)
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Same work as RunOfEntry with a selection, but with no Catch, so an exception reaches
        ''' the caller and the commit is skipped.
        ''' </summary>
        Public Sub RunOfEntry1(CommandClassName As String, Sels As SelectionSet)
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim CadDB As Database = Editor.Document.Database
            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Try
            Dim EntityList As New List(Of Entity)
            Dim IntersectLineList As New List(Of Entity)
            Dim RefBlockList As New List(Of Entity)
            For Each SelObject As SelectedObject In Sels
                Dim ObjectId As ObjectId = SelObject.ObjectId
                Dim Ent As Entity = CType(Trans.GetObject(ObjectId, OpenMode.ForRead), Entity)
                Dim LayerName As String = Ent.Layer
                If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then
                    Select Case True
                        Case TypeOf Ent Is Line
                            EntityList.Add(Ent)
                            IntersectLineList.Add(Ent)
                        Case TypeOf Ent Is BlockReference
                            EntityList.Add(Ent)
                    End Select
                ElseIf LayerName = "-Sol-E1" Then
                    Select Case True
                        Case TypeOf Ent Is BlockReference
                            EntityList.Add(Ent)
                            RefBlockList.Add(Ent)
                    End Select
                ElseIf LayerName = "!임시텍스트" Then
                    Select Case True
                        Case TypeOf Ent Is Line
                            IntersectLineList.Add(Ent)
                    End Select
                End If
            Next
            ' With no usable selection the transaction is disposed before returning, and no
            ' message is written.
            If EntityList.Count = 0 Then
                Trans.Dispose()
                Return
            End If

            Dim RefLineList As New List(Of _RefLine)
            Dim ThoughRefLineList As New List(Of _RefLine)
            For Each Entity1 In IntersectLineList
                Dim Line As Line = CType(Entity1, Line)
                Dim LayerName1 As String = Entity1.Layer
                Select Case LayerName1
                    Case "!임시텍스트"
                        Dim _RefLine1 As New _RefLine(Line)
                        ThoughRefLineList.Add(_RefLine1)
                    Case Else
                        If Admin.AutoCad.Layer.IsSolTypeLayer(LayerName1) Then
                            Dim _RefLine1 As New _RefLine(Line)
                            RefLineList.Add(_RefLine1)
                        End If
                End Select
            Next
            Dim RefBlocks As New List(Of _RefBlock)
            For Each Entity1 In RefBlockList
                Dim BlockRef As BlockReference = CType(Entity1, BlockReference)
                Dim _RefBlock1 As New _RefBlock(BlockRef)
                RefBlocks.Add(New _RefBlock(BlockRef))
            Next

            ' ResultMessage is written only after a successful commit; early returns and
            ' exceptions print nothing here.
            Dim ResultMessage As String = vbLf & CommandName & " 완료! (0)"
            Dim ItemList As New List(Of _Item)
            Dim EquipNumber As New _EquipNumber

            For Each Ent In EntityList
                Ent.UpgradeOpen()
                Select Case True
                    Case TypeOf Ent Is BlockReference
                        If CType(Ent, BlockReference).Name <> "-Sol-E1" Then Continue For
                        Dim LayerName As String = Ent.Layer
                        Dim LayerType As BlockLayerType
                        If LayerName = "-Sol-E1" Then
                            LayerType = BlockLayerType.SolE1Type
                        Else
                            If Not Admin.AutoCad.Layer.IsSolTypeLayer(LayerName) Then Continue For
                            LayerType = BlockLayerType.SolType
                        End If
                        Dim _Block1 As New _Block(CType(Ent, BlockReference), 0.0, RefLineList, ThoughRefLineList, RefBlocks, LayerType,
                                                  Nothing, Nothing, False, True, PipeAttachWriteSymbol.RunOption.Basic, EquipNumber)
                        If Not _Block1.Texts Is Nothing Then ItemList.Add(_Block1)
                    Case TypeOf Ent Is Line
                        Dim _Line1 As New _Line(CType(Ent, Line), 0.0, Nothing, Nothing)
                        ItemList.Add(_Line1)
                End Select
            Next
            If ItemList.Count = 0 Then
                Trans.Dispose()
                Return
            End If

            Dim BlockLayerTable1 As LayerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
            ' Entry values and layers are set exactly as in RunOfEntry, and WriteCnt counts the
            ' items changed.
            Dim WriteCnt As Integer = ItemSetEntryAndLayer(CommandName, Editor, Trans, CadDB, BlockLayerTable1, ItemList)

            Trans.Commit()
            ResultMessage = vbLf & CommandName & " 완료! (" & WriteCnt & " 개)"
            Editor.WriteMessage(ResultMessage)
            Finally
            Trans.Dispose()
            End Try
        End Sub

    End Class
End Namespace
