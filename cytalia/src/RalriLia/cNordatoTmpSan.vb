' Collects quantity formula texts from an AutoCAD drawing and groups them by the area box that
' encloses them and by an element name built from box text and run options. It then writes the
' grouped formulas into a temporary Access database. OutRun reads the three run options from the
' registry, calls Run and stores "1" or "0" as the outcome. Run sets the mode fields that
' GetKindNameSet and the writers read, loads the dictionary map, the delimiters and, when needed,
' the symbol boxes, and builds a counted list of records per element. Depending on the code
' method, it creates or reuses 임시산출.mdb or 임시산출Code.mdb and appends each formula, joining repeats
' onto an existing row with "+". The mode fields and ReadPaser's delimiters must be set before any
' element name is built.
Imports System.IO
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports cytalia.Sol
Imports cytalia.Admin.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
''' <summary>
''' Keeps per-run state in instance fields (mode, list-name map, colour config, symbol boxes), so
''' one instance should run one extraction at a time and Run must set the mode before any helper
''' reads it.
''' </summary>
Friend Class cNordatoTmpSan

    Private _AppPath As String
    ''' <summary>
    ''' Maps "요소|색상" from 사전 rows to the 명칭 of their 목록 row. It is filled only by pfSanDicHashing
    ''' for the List sub-kind and read only by GetKindNameSet's List branch.
    ''' </summary>
    Private _ListNameHash As Dictionary(Of String, String)
    ''' <summary>
    ''' Path returned by gfGetSanDicFile. Run writes it to the registry only after hashing succeeds.
    ''' </summary>
    Private _SanDicFile As String
    ''' <summary>
    ''' Set only in Run's first Select Case and used as the caption and prefix of error messages, so
    ''' it stays empty if Run has not reached that point.
    ''' </summary>
    Private _CommandDescription As String

    ''' <summary>
    ''' Substituted when a dictionary key is missing or its list name is Nothing or empty, so the
    ''' List branch always yields a non-empty kind.
    ''' </summary>
    Private Const _NOTHING_LIST = "(없음)"
    ''' <summary>
    ''' Used as the kind in the Part sub-kind when the element text holds no san delimiter.
    ''' </summary>
    Private Const _PART_ETC = "기타"

    ''' <summary>
    ''' Registry section under the "SOLNETAPI" application name. All keys below are read and written
    ''' inside it.
    ''' </summary>
    Private Const _REG_SECTION_SOLBIMTMPSAN As String = "NordatoTmpSan"
    Private Const _REG_KEY_SANDICFILE As String = "SanDicFile"
    Private Const _REG_KEY_SUBKIND As String = "SubKind"
    Private Const _REG_KEY_SUBSANKIND As String = "SubSanKind"
    Private Const _REG_KEY_CODEMETHOD As String = "CodeMethod"
    ''' <summary>
    ''' Receives "1" or "0" from OutRun after each run.
    ''' </summary>
    Private Const _REG_KEY_RESULT As String = "Result"

    ''' <summary>
    ''' Chooses what goes between the box name and the rest: None keeps the box text, Part inserts
    ''' the part after the delimiter in the element text, and List inserts the list name looked up
    ''' in the dictionary.
    ''' </summary>
    Public Enum SubKind
        None
        Part
        List
    End Enum

    ''' <summary>
    ''' Chooses what is appended after the kind: nothing, the element's first part (Basic), or
    ''' colour text or symbol coordinates (SymbolCoord_or_Color).
    ''' </summary>
    Public Enum SubSanKind
        None
        Basic
        SymbolCoord_or_Color
    End Enum

    ''' <summary>
    ''' SymbolPart writes to 임시산출.mdb with rows keyed by 요소 and 색상. Code writes to 임시산출Code.mdb with
    ''' rows keyed by the entry read from each text's extension dictionary.
    ''' </summary>
    Public Enum CodeMethod
        SymbolPart
        Code
    End Enum

    Private _SubKind As SubKind
    Private _SubSanKind As SubSanKind
    Private _CodeMethod As CodeMethod
    ''' <summary>
    ''' Colour index to config item, keeping the first item per index. It stays Nothing until
    ''' ReadQtySumConfig runs, and GetColorText(Integer) checks for that.
    ''' </summary>
    Private _ColorConfigIndexHash As Dictionary(Of Integer, Admin.Config.QtySum.ColorItem)

    Private _Entry_TextHeight As Double
    ''' <summary>
    ''' Filled in Run before GetColorTextAll is called, which uses it as an exact text-height
    ''' filter.
    ''' </summary>
    Private _ColorText_TextHeight As Double

    ''' <summary>
    ''' Captures gAppPath as the base folder for the 임시산출 directory.
    ''' </summary>
    Public Sub New()

        _AppPath = gAppPath

    End Sub

    ''' <summary>
    ''' Headless entry point: options come from the registry, and the whole drawing of the active
    ''' document is processed (IsPart is False), so an existing temp database is reused and appended
    ''' to.
    ''' </summary>
    Public Sub OutRun()

        Dim IsPart As Boolean
        IsPart = False

        Dim SubKind As SubKind
        ' GetSetting returns a string, and it is converted implicitly to the enum. The default 0
        ' selects None, None and SymbolPart.
        SubKind = GetSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_SUBKIND, 0)

        Dim SubSanKind As SubSanKind
        SubSanKind = GetSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_SUBSANKIND, 0)

        Dim nCodeMethod As CodeMethod
        nCodeMethod = GetSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_CODEMETHOD, 0)

        Dim Result As Boolean
        ' An exception from Run is caught here and leaves Result at False, so "0" is still
        ' written.
        Try
            Result = Run(IsPart, SubKind, SubSanKind, nCodeMethod)
        Catch ex As Exception

        End Try
        Dim ResultString As String
        ResultString = If(Result, "1", "0")

        SaveSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_RESULT, ResultString)

    End Sub
    ''' <summary>
    ''' Returns True only when the whole pipeline finishes. Early exits with False happen when there
    ''' is no area box, no selected text, no symbol box paired with a symbol, or when a database
    ''' step fails. Entities are only opened for read, and the Using block disposes the transaction
    ''' on every exit.
    ''' </summary>
    Public Function Run(IsPart As Boolean,
                        SubKind As SubKind,
                        SubSanKind As SubSanKind,
                        CodeMethod As CodeMethod,
                        Optional Doc As Document = Nothing,
                        Optional CadDB As Database = Nothing) As Boolean

        _SubKind = SubKind
        _SubSanKind = SubSanKind
        _CodeMethod = CodeMethod

        ' In SymbolPart mode the dictionary path is cleared in the registry first and written back
        ' only after pfSanDicHashing succeeds, so a failed load leaves the key empty.
        Select Case _CodeMethod
            Case CodeMethod.SymbolPart
                _CommandDescription = "Nordato 산출"
                SaveSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_SANDICFILE, "")
                If Not pfSanDicHashing() Then
                    Return False
                End If
                SaveSetting("SOLNETAPI", _REG_SECTION_SOLBIMTMPSAN, _REG_KEY_SANDICFILE, _SanDicFile)

            Case CodeMethod.Code
                ' The Code method never loads the dictionary, so the List sub-kind, which needs
                ' _ListNameHash, is refused here.
                If _SubKind = cNordatoTmpSan.SubKind.List Then
                    MessageBox.Show("코드방식은 내역공종 리스트방식을 처리할 수 없습니다", "cNordatoTmpSan.Run")
                    Return False
                End If
                _CommandDescription = "Nordato 산출(코드)"
        End Select

        Dim Editor As Editor
        ' Doc and CadDB let a caller target a document other than the active one. Otherwise the
        ' active document's editor and that editor's database are used.
        If Doc Is Nothing Then
            Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Else
            Editor = Doc.Editor
        End If

        Dim AutoCADDB As Database
        If CadDB Is Nothing Then
            AutoCADDB = Editor.Document.Database
        Else
            AutoCADDB = CadDB
        End If

        Using Tr As Transaction = AutoCADDB.TransactionManager.StartTransaction

            Dim AreaBoxList As List(Of SolAreaBox)
            ' Fails before any selection or database file is touched when the drawing has no area
            ' boxes.
            AreaBoxList = SolAreaBox.GetSanAreaBoxList(Tr)
            If AreaBoxList.Count = 0 Then
                Return False
            End If

            Dim EntryTextHeight As String
            ' Extension-dictionary values are strings, and an empty value falls back to 200.
            EntryTextHeight = ExtDict.GetFileValue(AutoCADDB, Tr, "SOLCAD_ENTRY_FONTHEIGHT")
            If EntryTextHeight.Length = 0 Then
                EntryTextHeight = 200.0
            End If
            _Entry_TextHeight = EntryTextHeight

            Dim ColorTextHeight As String
            ColorTextHeight = ExtDict.GetFileValue(AutoCADDB, Tr, "BLOCKANDLINE_TEXTHEIGHT")
            If ColorTextHeight.Length = 0 Then
                ColorTextHeight = 200.0
            End If
            ' Val parses the leading number: "250" gives 250, and text without a leading number
            ' gives 0, which then filters colour texts by height 0.
            _ColorText_TextHeight = Val(ColorTextHeight)

            Try

                Dim ListNameIndexHash As New Dictionary(Of String, Integer)
                Dim ElementEntryIndexHash As New Dictionary(Of String, Integer)
                Dim NordaToList As New List(Of gNordaToDataStru)

                Dim ListRecordIndex As Integer
                ListRecordIndex = -1
                Dim EntryRecordIndex As Integer
                EntryRecordIndex = -1

                Dim ColorTextList As List(Of _ColorText) = Nothing

                Dim SelectionSet As SelectionSet
                ' IsPart lets the user pick texts instead of taking every text on the layer. The
                ' same flag later decides whether the temp database is recreated or appended to.
                If IsPart Then
                    SelectionSet = gfGetTextUserSelection(Editor, "-Sol-BIM")
                    If SelectionSet Is Nothing Then
                        Return False
                    End If
                Else
                    SelectionSet = GetNordaToTextAll(Editor)
                    If SelectionSet Is Nothing Then
                        Return False
                    End If
                End If

                ' Colour texts are gathered only in runs that use the code
                ' method with colour labelling.
                If _CodeMethod = CodeMethod.Code AndAlso _SubSanKind = SubSanKind.SymbolCoord_or_Color Then
                    ' ColorTextList stays Nothing outside this mode. The box loop reads it only
                    ' under the same condition, where it is at least an empty list.
                    ColorTextList = New List(Of _ColorText)
                    Dim ColorTextSet As SelectionSet = GetColorTextAll(Editor)
                    If ColorTextSet IsNot Nothing Then
                        For Each SelectedObject As SelectedObject In ColorTextSet
                            Dim Text As DBText = Tr.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                            ColorTextList.Add(New _ColorText(Text))
                        Next
                    End If
                End If

                ' Each wrapper keeps the DBText itself, because the Code method later reads the
                ' entity's extension dictionary through it.
                Dim NordaToTextList As New List(Of _NordaToText)

                For Each SelectedObject As SelectedObject In SelectionSet
                    Dim Text As DBText = Tr.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim TextInfo As New _NordaToText(Text)
                    NordaToTextList.Add(TextInfo)
                Next

                ' Symbol boxes are needed in both methods for this sub-san-kind: the symbol/part
                ' method reads coordinates and colour names from them, and the Code method reads
                ' the box colour.
                If _SubSanKind = cNordatoTmpSan.SubSanKind.SymbolCoord_or_Color Then

                    ' Loads colour names before GetSymbolCoordElement looks them up.
                    ReadQtySumConfig()

                    Dim SolSelect As New Admin.AutoCad.SolSelect
                    Dim SolSymbolSolBoxSelection As SelectionSet = SolSelect.GetSolSymbolSolBoxSelection(Editor)
                    If SolSymbolSolBoxSelection Is Nothing Then Return False

                    Dim SymbolBoxList As New List(Of _SymbolAndBox)
                    Dim SymbolList As New List(Of _Symbol)

                    ' Polylines become boxes, and every other selected entity is read as a DBText
                    ' symbol.
                    For Each SelectedObject As SelectedObject In SolSymbolSolBoxSelection
                        Dim Entity As Entity = Tr.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                        If TypeOf Entity Is Polyline Then
                            SymbolBoxList.Add(New _SymbolAndBox(Entity))
                        Else
                            SymbolList.Add(New _Symbol(Entity))
                        End If

                    Next

                    ' Each box is paired with the first symbol whose insertion point lies in the
                    ' tiny square at the box's upper-left corner. Boxes with no such symbol are
                    ' dropped, and one symbol can serve several boxes. The list is an instance
                    ' field because the symbol lookup helpers read it.
                    _SymbolAndBoxList = New List(Of _SymbolAndBox)

                    For Each Box As _SymbolAndBox In SymbolBoxList
                        For Each Symbol As _Symbol In SymbolList
                            If Box.Contains(Symbol.Position) Then
                                Box.SetSymbolText(Symbol)
                                _SymbolAndBoxList.Add(Box)
                                Exit For
                            End If
                        Next
                    Next

                    SymbolBoxList.Clear()
                    SymbolBoxList = Nothing
                    SymbolList.Clear()
                    SymbolList = Nothing

                    ' With no paired box, no text could get a symbol-based name, so the run stops.
                    If _SymbolAndBoxList.Count < 1 Then
                        Return False
                    End If

                End If

                ' Sets the global delimiters that GetKindNameSet and GetSymbolCoordElement split
                ' and trim with, so it must run before the loop.
                ReadPaser()

                ' GetNordaToText removes the texts it returns from NordaToTextList, so a text
                ' inside overlapping boxes is counted only for the first such box in AreaBoxList
                ' order.
                For iB As Integer = 0 To AreaBoxList.Count - 1
                    Dim KindBox As SolAreaBox = AreaBoxList(iB)
                    Dim NordaToSubTextList As List(Of _NordaToText) =
                        GetNordaToText(NordaToTextList, KindBox.MinPoint, KindBox.MaxPoint)
                    If NordaToSubTextList IsNot Nothing Then
                        ' Per box, the colour label for each colour index is the first one
                        ' GetColorText returns, which is the last one in list order, because that
                        ' method walks backwards.
                        Dim ColorTextDict As New Dictionary(Of Integer, String)
                        If _CodeMethod = CodeMethod.Code AndAlso _SubSanKind = SubSanKind.SymbolCoord_or_Color Then
                            Dim ColorText As List(Of _ColorText) =
                                GetColorText(ColorTextList, KindBox.MinPoint, KindBox.MaxPoint)
                            For Each ColorTextInfo As _ColorText In ColorText
                                If Not ColorTextDict.ContainsKey(ColorTextInfo.ColorIndex) Then
                                    ColorTextDict.Add(
                                        ColorTextInfo.ColorIndex,
                                        ColorTextInfo.Text)
                                End If
                            Next

                        End If

                        For Each NordaToTextInfo As _NordaToText In NordaToSubTextList
                            Dim ColorIndex As Integer
                            ColorIndex = NordaToTextInfo.ColorIndex

                            'Text 검증
                            Dim Item As New gElementEntryFormulaStru
                            ' Texts that gfElementEntryFormula cannot split into element, entry
                            ' and formula are skipped.
                            If gfElementEntryFormula(NordaToTextInfo.Text, Item) Then
                                Dim Element As String
                                Dim LayerEntry As String
                                Dim Key As String
                                ' In SymbolPart mode the entry comes from the parsed text. In Code
                                ' mode it is replaced by the value in the entity's extension
                                ' dictionary, and texts without one are skipped.
                                If _CodeMethod = CodeMethod.SymbolPart Then
                                    Item.Element = GetKindNameSet(KindBox, NordaToTextInfo, Item, ColorTextDict)
                                    Element = Item.Element
                                    ' In the symbol/part method the colour index is part of the
                                    ' grouping key but not of ElementName, so one name can yield
                                    ' several NordaToList entries. The writer's Seek on the unique
                                    ' 명칭 index then folds them into one 목록 row.
                                    Element = Element & "|" & ColorIndex
                                Else
                                    Item.LayerEntry = ExtDict.GetEntityValue_Entry(Tr, NordaToTextInfo.BaseText)
                                    If Item.LayerEntry.Length = 0 Then Continue For

                                    Item.Element = GetKindNameSet(KindBox, NordaToTextInfo, Item, ColorTextDict)
                                    Element = Item.Element

                                End If
                                ' An empty name, such as when no symbol box contains the text,
                                ' drops the text from the totals.
                                If Item.Element.Length = 0 Then Continue For

                                LayerEntry = Item.LayerEntry
                                ' The key is built before CalcTrunc rewrites the formula, so texts
                                ' that differ only inside a TRUNC call keep separate records even
                                ' when they reduce to the same text.
                                Key = Element & "|" & LayerEntry & "|" & Item.Formula

                                'Formula에 트렁크 추가 확인 2022.06.13
                                Item.Formula = CalcTrunc(Item.Formula)
                                Dim Formula As gNordaToRecordStru
                                Formula = Nothing

                                ' ListNameIndexHash maps an element key to its position in
                                ' NordaToList. ElementEntryIndexHash only records which full keys
                                ' have been seen, and record positions come from each element's
                                ' own RecordHash.
                                If ListNameIndexHash.ContainsKey(Element) Then
                                    Dim ListIndex As Integer
                                    ListIndex = ListNameIndexHash(Element)

                                    If ElementEntryIndexHash.ContainsKey(Key) Then
                                        Dim EntryIndex As Integer
                                        ' NordaToList(ListIndex) returns a copy of the structure,
                                        ' but Record and RecordHash are shared references, so
                                        ' lookups and Adds through the copy reach the stored
                                        ' entry. The record itself is a value, so it is copied
                                        ' out, incremented and written back; incrementing the copy
                                        ' alone would change nothing.
                                        EntryIndex = NordaToList(ListIndex).RecordHash(Key)
                                        Formula = NordaToList(ListIndex).Record(EntryIndex)
                                        Formula.FormulaCount += 1
                                        NordaToList(ListIndex).Record(EntryIndex) = Formula
                                    Else
                                        ' A new key under a known element: the record is appended
                                        ' and RecordHash gets the count taken before its own Add.
                                        ' For example, with 2 existing records, the new record
                                        ' sits at index 2, and RecordHash.Count is still 2.
                                        Formula.LayerEntry = LayerEntry
                                        Formula.ColorIndex = ColorIndex
                                        Formula.Formula = Item.Formula
                                        Formula.FormulaCount = 1
                                        EntryRecordIndex += 1
                                        ElementEntryIndexHash.Add(Key, EntryRecordIndex)
                                        NordaToList(ListIndex).Record.Add(Formula)
                                        Dim NewRecordIndex As Integer
                                        NewRecordIndex = NordaToList(ListIndex).RecordHash.Count
                                        NordaToList(ListIndex).RecordHash.Add(Key, NewRecordIndex)
                                    End If
                                Else

                                    ' A new element starts with one record at index 0. ElementName
                                    ' stores Item.Element without the "|colour" suffix used for
                                    ' grouping.
                                    Formula.LayerEntry = LayerEntry
                                    Formula.ColorIndex = ColorIndex
                                    Formula.Formula = Item.Formula
                                    Formula.FormulaCount = 1

                                    ListRecordIndex += 1
                                    ListNameIndexHash.Add(Element, ListRecordIndex)
                                    EntryRecordIndex += 1
                                    ElementEntryIndexHash.Add(Key, EntryRecordIndex)

                                    Dim NordaToData As gNordaToDataStru
                                    NordaToData.ElementName = Item.Element
                                    NordaToData.Record = New List(Of gNordaToRecordStru)
                                    NordaToData.Record.Add(Formula)
                                    NordaToData.RecordHash = New Dictionary(Of String, Integer)
                                    NordaToData.RecordHash.Add(Key, 0)
                                    NordaToList.Add(NordaToData)

                                End If
                            End If

                        Next

                    End If
                Next

                ' Elements are sorted by name with a culture-sensitive comparison, and each
                ' element's records by Part then LayerEntry. RecordHash indexes are not used after
                ' this point, so they may go stale without effect.
                If NordaToList.Count > 0 Then
                    NordaToList.Sort(
                        Function(a As gNordaToDataStru, b As gNordaToDataStru) As Integer
                            Return a.ElementName.CompareTo(b.ElementName)
                        End Function)

                    For i As Integer = 0 To NordaToList.Count - 1
                        Dim NordaToRecord As List(Of gNordaToRecordStru)
                        NordaToRecord = NordaToList(i).Record
                        NordaToRecord.Sort(
                        Function(a As gNordaToRecordStru, b As gNordaToRecordStru)
                            If a.Part = b.Part Then
                                Return a.LayerEntry.CompareTo(b.LayerEntry)
                            Else
                                Return a.Part.CompareTo(b.Part)
                            End If
                        End Function)
                    Next

                End If

                ' The temp database is created or reused even when nothing was collected, so a run
                ' with no matching texts still returns True.
                Select Case _CodeMethod
                    Case Is = CodeMethod.SymbolPart
                        If Not pfCreateNewSanData(IsPart) Then
                            Return False
                        End If
                        If NordaToList.Count > 0 Then
                            psWriteTmpSanData(NordaToList)
                        End If
                    Case Is = CodeMethod.Code
                        If Not pfCreateNewSanData_Code(IsPart) Then
                            Return False
                        End If
                        If NordaToList.Count > 0 Then
                            psWriteTmpSanData_Code(NordaToList)
                        End If
                End Select

                ' 메모리 누수 방지 2022.04.22
                NordaToList.Clear()
                NordaToList = Nothing

                Return True
            Catch ex As Exception
                ' Any exception after selection ends the run with a message and False. Rows
                ' already written to the temp database stay there.
                Editor.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
                Return False
            Finally
            End Try
        End Using

    End Function

    ''' <summary>
    ''' Replaces each uppercase TRUNC(...) call with its numeric value from gCalc.Evaluate, working
    ''' from the first occurrence until none is left or one has no matching ')'. For example,
    ''' "2*TRUNC(1.5+(2))": the scan counts "(" to 1, "(" to 2, ")" to 1, ")" to 0, then evaluates
    ''' "TRUNC(1.5+(2))" as a whole and writes the number in its place. A TRUNC nested inside
    ''' another is evaluated as part of the outer call.
    ''' </summary>
    Private Function CalcTrunc(Formula As String) As String

        Dim len As Integer
        Dim Str As String
        Dim idd As Integer

        ' Formulas with unbalanced parentheses are returned untouched, before any scan.
        If Not gfParenthesesOk(Formula) Then
            Return Formula
        End If

        '------------------------------------------------------------------------------------------
        '대문자가 스트링에 검색됨(대소문자 구분)
        Str = "TRUNC"
        Do

            len = Formula.Length - 1
            idd = Formula.IndexOf(Str, 0)
            If idd = -1 Then
                Exit Do
            End If

            Dim nCount As Integer
            Dim Replaced As Boolean = False

            ' The scan starts right after the word, so the first "(" it meets opens the call, and
            ' the matching ")" is where the depth returns to 0.
            For i As Integer = idd + Str.Length To len
                If Formula.Chars(i) = "(" Then
                    nCount += 1
                End If
                If Formula.Chars(i) = ")" Then
                    nCount -= 1
                    If nCount = 0 Then
                        Dim EndPos As Integer
                        EndPos = i - idd + 1
                        Dim TrunkFormula As String
                        TrunkFormula = Formula.Substring(idd, EndPos)
                        Dim TrunkValue As Double
                        TrunkValue = gCalc.Evaluate(TrunkFormula)
                        ' The whole call text, from "T" to its closing ")", is swapped for the
                        ' value, and the next loop pass searches again from the start.
                        Formula = Formula.Remove(idd, EndPos _
                                                ).Insert(idd, TrunkValue.ToString)
                        Replaced = True
                        Exit For
                    End If
                End If
            Next
            ' With no matching ")" the same occurrence would be found again forever, so the loop
            ' ends instead.
            If Not Replaced Then
                Exit Do
            End If

        Loop

        Return Formula
        '------------------------------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Builds the colour-index map from the QtySum config. For a repeated index the first item is
    ''' kept.
    ''' </summary>
    Private Sub ReadQtySumConfig()

        Dim QtySumConfig As New Admin.Config.QtySum
        Dim ColorConfigList As List(Of Admin.Config.QtySum.ColorItem)
        ColorConfigList = QtySumConfig.ReadConfig()

        _ColorConfigIndexHash = New Dictionary(Of Integer, Admin.Config.QtySum.ColorItem)

        For Each Item As Admin.Config.QtySum.ColorItem In ColorConfigList
            If Not _ColorConfigIndexHash.ContainsKey(Item.ColorIndex) Then
                _ColorConfigIndexHash.Add(Item.ColorIndex, Item)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns Nothing when the config was never loaded or has no item for the index, and callers
    ''' then fall back to the bare number.
    ''' </summary>
    Private Function GetColorText(ColorIndex As Integer) As Admin.Config.QtySum.ColorItem
        If _ColorConfigIndexHash Is Nothing Then
            Return Nothing
        End If
        If _ColorConfigIndexHash.ContainsKey(ColorIndex) Then
            Return _ColorConfigIndexHash.Item(ColorIndex)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the first paired box that contains the text point to build "colour^symbol_X_Y" plus the
    ''' rest of the element text after its first delimiter. With "^", colour name "Red", symbol "A"
    ''' at (1234.7, 56.2) and element "Beam^Slab", it gives "Red^A_1234_56^Slab". It returns "" when
    ''' no box contains the point.
    ''' </summary>
    Private Function GetSymbolCoordElement(Point As Point3d, ElementString As String) As String

        For Each Item As _SymbolAndBox In _SymbolAndBoxList
            If gfIsContainBoxPoint(Item.MinPoint, Item.MaxPoint, Point) Then

                Dim ColorText As String

                Dim BlockColor As Admin.Config.QtySum.ColorItem
                BlockColor = GetColorText(Item.SymbolColorIndex)
                If BlockColor Is Nothing Then
                    ' Without a configured name, the colour index number itself becomes the colour
                    ' text.
                    ColorText = Item.SymbolColorIndex
                Else
                    ColorText = BlockColor.ColorName
                End If

                Dim sKindNames() As String
                sKindNames = Split(ElementString, gSanKindNameDelimiter, 2)

                If sKindNames.Length < 2 Then
                    ' Math.Truncate cuts toward zero, so -3.7 becomes -3, and the coordinates stay
                    ' whole numbers in the name.
                    Return ColorText & gSanKindNameDelimiter & Item.SymbolText & "_" &
                    Math.Truncate(Item.SymbolPosition.X) & "_" &
                    Math.Truncate(Item.SymbolPosition.Y)
                Else
                    Return ColorText & gSanKindNameDelimiter & Item.SymbolText & "_" &
                    Math.Truncate(Item.SymbolPosition.X) & "_" &
                    Math.Truncate(Item.SymbolPosition.Y) &
                    gSanKindNameDelimiter & sKindNames(1)
                End If

            End If
        Next

        Return ""
    End Function
    ''' <summary>
    ''' Returns the symbol colour of the first paired box that contains the point, or -1 when none
    ''' does. The caller then finds no colour label and uses its placeholder text.
    ''' </summary>
    Private Function GetSymbolColorText(Point As Point3d) As Integer

        For Each Item As _SymbolAndBox In _SymbolAndBoxList
            If gfIsContainBoxPoint(Item.MinPoint, Item.MaxPoint, Point) Then
                Return Item.SymbolColorIndex
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Builds the grouping name for one text from the area box text, the run's sub-kind and
    ''' sub-san-kind, and, when relevant, the symbol box or colour label around the text. Run skips
    ''' the text when the result is "". The ByRef parameters are only read.
    ''' </summary>
    Private Function GetKindNameSet(
        ByRef KindBox As SolAreaBox,
        ByRef NordaToText As _NordaToText,
        ByRef Item As gElementEntryFormulaStru,
        ByRef ColorTextDict As Dictionary(Of Integer, String)) As String

        Dim Result As String

        Dim ColorText As String = ""
        Dim ColorTextIndex As Integer
        ' The colour label is needed only when the Code method uses colour naming. A box colour
        ' with no label text in this area box gets the placeholder string.
        If _CodeMethod = CodeMethod.Code AndAlso _SubSanKind = SubSanKind.SymbolCoord_or_Color Then
            ColorTextIndex = GetSymbolColorText(NordaToText.Position)
            If ColorTextDict.ContainsKey(ColorTextIndex) Then
                ColorText = ColorTextDict(ColorTextIndex)
            Else
                ColorText = "색상(박스)문자 없음"
            End If

        End If

        ' With "^" as delimiter and box text "1F^", None gives "1F" and Basic with element "Beam"
        ' gives "1F^Beam". TrimEnd strips trailing delimiters so the join adds exactly one.
        Select Case _SubKind

            Case Is = SubKind.None
                Select Case _SubSanKind

                    Case Is = SubSanKind.None
                        Result = KindBox.Text.TrimEnd(gSanKindNameDelimiter)


                    Case Is = SubSanKind.Basic
                        '[내역]구분자 들어온다
                        Result = KindBox.Text.TrimEnd(gSanKindNameDelimiter) & gSanKindNameDelimiter & Item.Element


                    Case Is = SubSanKind.SymbolCoord_or_Color
                        If _CodeMethod = CodeMethod.Code Then

                            Result = KindBox.Text.TrimEnd(gSanKindNameDelimiter) &
                                gSanKindNameDelimiter &
                                ColorText
                        Else
                            Dim SymbolCoordString As String
                            SymbolCoordString = GetSymbolCoordElement(NordaToText.Position, Item.Element)
                            ' An empty symbol string means no symbol box holds the text, and the
                            ' empty result makes Run drop it.
                            If SymbolCoordString.Length = 0 Then
                                Result = ""
                            Else

                                Result = KindBox.Text.TrimEnd(gSanKindNameDelimiter) &
                                    gSanKindNameDelimiter &
                                    SymbolCoordString
                            End If

                        End If

                End Select

            ' The element text is split at its first delimiter: "Col^C1" gives part "Col" and kind
            ' "C1", while "Col" gives kind "기타". With box text "1F^Zone" and "@" as kind
            ' delimiter, the new name is "1F@C1^Zone".
            Case Is = SubKind.Part

                Dim sKindNames() As String
                sKindNames = Split(Item.Element, gSanKindNameDelimiter, 2)
                Dim Part As String
                Dim Kind As String
                If sKindNames.Length < 2 Then
                    Part = sKindNames(0)
                    Kind = _PART_ETC
                Else
                    Part = sKindNames(0)
                    Kind = sKindNames(1)
                End If

                Dim BoxNames() As String
                ' BoxNames(1) is read without a check, so the box text must contain the san
                ' delimiter. Otherwise the exception reaches Run's catch and the run fails.
                BoxNames = Split(KindBox.Text, gSanKindNameDelimiter, 2)
                Dim NewKindName As String = BoxNames(0) & gKindNameDelimiter & Kind &
                    gSanKindNameDelimiter & BoxNames(1)

                Select Case _SubSanKind
                    Case Is = SubSanKind.None
                        Result = NewKindName.TrimEnd(gSanKindNameDelimiter)

                    Case Is = SubSanKind.Basic
                        '[내역]구분자 들어온다
                        Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                            gSanKindNameDelimiter & Part

                    Case Is = SubSanKind.SymbolCoord_or_Color
                        If _CodeMethod = CodeMethod.Code Then
                            Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                                gSanKindNameDelimiter &
                                ColorText
                        Else
                            Dim SymbolCoordString As String
                            SymbolCoordString = GetSymbolCoordElement(NordaToText.Position, Item.Element)
                            If SymbolCoordString.Length = 0 Then
                                Result = ""
                            Else

                                Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                                    gSanKindNameDelimiter &
                                    SymbolCoordString
                            End If
                        End If
                End Select


            ' The lookup key uses the same "entry|colour" form that pfSanDicHashing builds from 요소
            ' and 색상. Entry "W1" with colour 3 looks up "W1|3", and the list name found becomes
            ' the kind.
            Case Is = SubKind.List

                Dim Key As String
                Key = Item.LayerEntry & "|" & NordaToText.ColorIndex
                Dim ListName As String
                If _ListNameHash.ContainsKey(Key) Then
                    ListName = _ListNameHash.Item(Key)
                    If ListName Is Nothing Then
                        ListName = _NOTHING_LIST
                    ElseIf ListName.Length = 0 Then
                        ListName = _NOTHING_LIST
                    End If

                Else
                    ListName = _NOTHING_LIST
                End If
                Dim sKindNames() As String
                sKindNames = Split(Item.Element, gSanKindNameDelimiter, 2)
                Dim Part As String
                Dim Kind As String
                ' Here the part is the element text before its first delimiter, or the whole text
                ' when there is none.
                Part = sKindNames(0)
                Kind = ListName

                Dim BoxNames() As String
                BoxNames = Split(KindBox.Text, gSanKindNameDelimiter, 2)
                Dim NewKindName As String = BoxNames(0) & gKindNameDelimiter & Kind &
                    gSanKindNameDelimiter & BoxNames(1)

                Select Case _SubSanKind
                    Case Is = SubSanKind.None
                        Result = NewKindName.TrimEnd(gSanKindNameDelimiter)

                    Case Is = SubSanKind.Basic
                        '[내역]구분자 들어온다
                        Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                            gSanKindNameDelimiter & Part

                    Case Is = SubSanKind.SymbolCoord_or_Color
                        If _CodeMethod = CodeMethod.Code Then
                            Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                                gSanKindNameDelimiter &
                                ColorText
                        Else
                            Dim SymbolCoordString As String
                            SymbolCoordString = GetSymbolCoordElement(NordaToText.Position, Item.Element)
                            If SymbolCoordString.Length = 0 Then
                                Result = ""
                            Else

                                Result = NewKindName.TrimEnd(gSanKindNameDelimiter) &
                                    gSanKindNameDelimiter &
                                    SymbolCoordString
                            End If
                        End If
                End Select

        End Select
        ' No case matched leaves Result Nothing, and turning it into "" makes Run skip the text
        ' instead of failing on Length.
        If Result Is Nothing Then Result = ""
        Return Result
    End Function

    ''' <summary>
    ''' Reads the two delimiters from database properties of Config.mdb in the application folder.
    ''' Missing properties are first created there with "^" and "@", so the first run writes to that
    ''' file.
    ''' </summary>
    Private Sub ReadPaser()

        Dim DBDir As String
        Dim mdbFile As String

        DBDir = gAppPath
        mdbFile = DBDir & "\Config.mdb"

        Dim Db As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(mdbFile)

        If Not gfIsThere(Db.Properties, "MAutoCad_KindSanSep") Then Db.Properties.Append(
            Db.CreateProperty("MAutoCad_KindSanSep",
                              DAO.DataTypeEnum.dbText,
                              "^"))

        ' These globals are shared with other code, and every later split and trim in this class
        ' uses them.
        gSanKindNameDelimiter = Db.Properties.Item("MAutoCad_KindSanSep").Value

        If Not gfIsThere(Db.Properties, "MAutoCad_KindSep") Then Db.Properties.Append(
            Db.CreateProperty("MAutoCad_KindSep",
                              DAO.DataTypeEnum.dbText,
                              "@"))

        gKindNameDelimiter = Db.Properties.Item("MAutoCad_KindSep").Value

        Db.Close()

    End Sub
    ''' <summary>
    ''' For each element, the 목록 row is found through the unique 명칭 index or added. Each record is
    ''' then merged into 사전 by 키, 요소 and 색상. A new row stores the formula, or "N*(formula)" when the
    ''' text occurred N times. An existing row gets "+" and the same term appended, so "1.5" plus 3
    ''' counts of "2*3" becomes "1.5+3*(2*3)".
    ''' </summary>
    Private Sub psWriteTmpSanData(ByRef sNordaTo As List(Of gNordaToDataStru))

        Dim mdbFile As String
        Dim tmpPath As String

        tmpPath = _AppPath & "\임시산출"
        mdbFile = tmpPath & "\임시산출.mdb"

        Dim Db As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(mdbFile)
        Dim rsKind As DAO.Recordset = Db.OpenRecordset("목록")
        Dim rsKindEntry As DAO.Recordset = Db.OpenRecordset("사전")

        rsKind.Index = "명칭"
        rsKindEntry.Index = "키요소색상"

        For Each KindData As gNordaToDataStru In sNordaTo

            ' Elements that share a name but differed by colour in Run's grouping land on the same
            ' 목록 row here, and their records stay apart in 사전 through 색상.
            rsKind.Seek("=", KindData.ElementName)
            Dim KeyIndex As Integer
            If rsKind.NoMatch Then
                rsKind.AddNew()
                rsKind.Fields("명칭").Value = KindData.ElementName
                ' The key is read between AddNew and Update so the new 목록 row's 키 can be linked to
                ' its 사전 rows in the loop below.
                KeyIndex = rsKind.Fields("키").Value
                rsKind.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            Else
                KeyIndex = rsKind.Fields("키").Value
            End If

            For Each Record As gNordaToRecordStru In KindData.Record

                ' The Seek values follow the field order of the 키요소색상 index, 키;요소;색상, which
                ' pfCreateNewSanData defines.
                rsKindEntry.Seek("=", KeyIndex, Record.LayerEntry, Record.ColorIndex)
                If rsKindEntry.NoMatch Then
                    rsKindEntry.AddNew()
                    rsKindEntry.Fields("키").Value = KeyIndex
                    rsKindEntry.Fields("요소").Value = Record.LayerEntry
                    rsKindEntry.Fields("색상").Value = Record.ColorIndex
                    rsKindEntry.Fields("산식").Value = If(Record.FormulaCount = 1,
                        Record.Formula, Record.FormulaCount & "*(" & Record.Formula & ")")
                    rsKindEntry.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                Else
                    rsKindEntry.Edit()
                    rsKindEntry.Fields("산식").Value =
                        rsKindEntry.Fields("산식").Value & "+" &
                            If(Record.FormulaCount = 1,
                            Record.Formula, Record.FormulaCount & "*(" & Record.Formula & ")")

                    rsKindEntry.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

                End If
            Next
        Next

        rsKind.Close()
        rsKindEntry.Close()
        Db.Close()

        rsKind = Nothing
        rsKindEntry = Nothing
        Db = Nothing

    End Sub

    ''' <summary>
    ''' Works like psWriteTmpSanData but merges 사전 rows by 키 and 코드 only. Records of one element
    ''' with the same code but different formulas, which Run keeps apart, are joined with "+" into
    ''' one row here.
    ''' </summary>
    Private Sub psWriteTmpSanData_Code(ByRef sNordaTo As List(Of gNordaToDataStru))

        Dim mdbFile As String
        Dim tmpPath As String

        tmpPath = _AppPath & "\임시산출"
        mdbFile = tmpPath & "\임시산출Code.mdb"

        Dim Db As DAO.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(mdbFile)
        Dim rsKind As DAO.Recordset = Db.OpenRecordset("목록")
        Dim rsKindEntry As DAO.Recordset = Db.OpenRecordset("사전")

        rsKind.Index = "명칭"
        rsKindEntry.Index = "키코드"

        For Each KindData As gNordaToDataStru In sNordaTo

            rsKind.Seek("=", KindData.ElementName)
            Dim KeyIndex As Integer
            If rsKind.NoMatch Then
                rsKind.AddNew()
                rsKind.Fields("명칭").Value = KindData.ElementName
                KeyIndex = rsKind.Fields("키").Value
                rsKind.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
            Else
                KeyIndex = rsKind.Fields("키").Value
            End If

            For Each Record As gNordaToRecordStru In KindData.Record

                ' Matches the two fields of the 키코드 index.
                rsKindEntry.Seek("=", KeyIndex, Record.LayerEntry)
                If rsKindEntry.NoMatch Then
                    rsKindEntry.AddNew()
                    rsKindEntry.Fields("키").Value = KeyIndex
                    rsKindEntry.Fields("코드").Value = Record.LayerEntry
                    rsKindEntry.Fields("산식").Value = If(Record.FormulaCount = 1,
                        Record.Formula, Record.FormulaCount & "*(" & Record.Formula & ")")
                    rsKindEntry.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)
                Else
                    rsKindEntry.Edit()
                    rsKindEntry.Fields("산식").Value =
                        rsKindEntry.Fields("산식").Value & "+" &
                            If(Record.FormulaCount = 1,
                            Record.Formula, Record.FormulaCount & "*(" & Record.Formula & ")")

                    rsKindEntry.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

                End If
            Next
        Next

        rsKind.Close()
        rsKindEntry.Close()
        Db.Close()

        rsKind = Nothing
        rsKindEntry = Nothing
        Db = Nothing

    End Sub


    ''' <summary>
    ''' Prepares 임시산출.mdb. It makes the folder if needed and deletes the .ldb lock file. A partial
    ''' run (IsPart) deletes and rebuilds the database, while a full run reuses an existing file and
    ''' returns True without touching its schema. A file operation that fails shows a message and
    ''' returns False, and any other failure returns False silently.
    ''' </summary>
    Private Function pfCreateNewSanData(IsPart As Boolean) As Boolean

        Try
            Dim mdbFile As String
            Dim mldbFile As String
            Dim tmpPath As String

            tmpPath = _AppPath & "\임시산출"
            If Not Directory.Exists(tmpPath) Then
                Directory.CreateDirectory(tmpPath)
            End If

            mdbFile = tmpPath & "\임시산출.mdb"
            mldbFile = tmpPath & "\임시산출.ldb"
            Try
                If File.Exists(mldbFile) Then
                    File.Delete(mldbFile)
                End If
                If IsPart Then
                    If File.Exists(mdbFile) Then
                        File.Delete(mdbFile)
                    End If
                Else
                    If File.Exists(mdbFile) Then
                        Return True
                    End If
                End If
            Catch ex As Exception
                MsgBox("임시산출 데이타 베이스 파일(" & mdbFile & ")을 생성할 수 없습니다.", MsgBoxStyle.Critical)
                Return False
            End Try

            Dim NewTmpSanDB As DAO.Database

            ' Creates a Jet 4.0 database with the given locale string.
            NewTmpSanDB = Common.Database.MDB.DaoDBEngine.CreateDatabase(mdbFile, ";LANGID=0x0412;CP=949;COUNTRY=0", DAO.DatabaseTypeEnum.dbVersion40)

            Dim NewDb As DAO.TableDef

            '목록
            NewDb = NewTmpSanDB.CreateTableDef("목록")
            NewDb.Fields.Append(NewDb.CreateField("키", DAO.DataTypeEnum.dbLong))
            ' The attribute change is applied before the table is appended, while the field
            ' definition can still be changed.
            NewDb.Fields("키").Attributes = NewDb.Fields("키").Attributes + 16
            NewDb.Fields.Append(NewDb.CreateField("명칭", DAO.DataTypeEnum.dbText))
            NewTmpSanDB.TableDefs.Append(NewDb)
            gsDefaultValueSet(NewDb)
            NewDb = Nothing

            Dim dbIndex As DAO.Index

            dbIndex = NewTmpSanDB.TableDefs("목록").CreateIndex("키")
            dbIndex.Fields = "키"
            dbIndex.Primary = True
            dbIndex.Unique = True
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("목록").Indexes.Append(dbIndex)

            ' The unique 명칭 index is what psWriteTmpSanData seeks on. Because duplicates are
            ' refused, the writer seeks before every AddNew.
            dbIndex = NewTmpSanDB.TableDefs("목록").CreateIndex("명칭")
            dbIndex.Fields = "명칭"
            dbIndex.Primary = False
            dbIndex.Unique = True
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("목록").Indexes.Append(dbIndex)

            '--------------------------------------------------------------------------------------
            '사전
            NewDb = NewTmpSanDB.CreateTableDef("사전")
            NewDb.Fields.Append(NewDb.CreateField("키", DAO.DataTypeEnum.dbLong))
            NewDb.Fields.Append(NewDb.CreateField("요소", DAO.DataTypeEnum.dbText))
            NewDb.Fields.Append(NewDb.CreateField("색상", DAO.DataTypeEnum.dbLong))
            NewDb.Fields.Append(NewDb.CreateField("산식", DAO.DataTypeEnum.dbMemo))
            NewTmpSanDB.TableDefs.Append(NewDb)
            gsDefaultValueSet(NewDb)
            NewDb = Nothing


            ' The writer sets Recordset.Index to this name, so the index must exist with exactly
            ' these three fields in this order.
            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("키요소색상")
            dbIndex.Fields = "키;요소;색상"
            dbIndex.Primary = True
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("키")
            dbIndex.Fields = "키"
            dbIndex.Primary = False
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("요소")
            dbIndex.Fields = "요소"
            dbIndex.Primary = False
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            '--------------------------------------------------------------------------------------

            dbIndex = Nothing
            NewTmpSanDB.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Same procedure as pfCreateNewSanData for 임시산출Code.mdb, except that 사전 holds 코드 in place of
    ''' 요소 and 색상 and is indexed by 키코드 for psWriteTmpSanData_Code.
    ''' </summary>
    Private Function pfCreateNewSanData_Code(IsPart As Boolean) As Boolean

        Try
            Dim mdbFile As String
            Dim mldbFile As String
            Dim tmpPath As String

            tmpPath = _AppPath & "\임시산출"
            If Not Directory.Exists(tmpPath) Then
                Directory.CreateDirectory(tmpPath)
            End If

            mdbFile = tmpPath & "\임시산출Code.mdb"
            mldbFile = tmpPath & "\임시산출Code.ldb"
            Try
                If File.Exists(mldbFile) Then
                    File.Delete(mldbFile)
                End If
                If IsPart Then
                    If File.Exists(mdbFile) Then
                        File.Delete(mdbFile)
                    End If
                Else
                    If File.Exists(mdbFile) Then
                        Return True
                    End If
                End If
            Catch ex As Exception
                MsgBox("임시산출 데이타 베이스 파일(" & mdbFile & ")을 생성할 수 없습니다.", MsgBoxStyle.Critical)
                Return False
            End Try

            Dim NewTmpSanDB As DAO.Database

            NewTmpSanDB = Common.Database.MDB.DaoDBEngine.CreateDatabase(mdbFile, ";LANGID=0x0412;CP=949;COUNTRY=0", DAO.DatabaseTypeEnum.dbVersion40)

            Dim NewDb As DAO.TableDef

            '목록
            NewDb = NewTmpSanDB.CreateTableDef("목록")
            NewDb.Fields.Append(NewDb.CreateField("키", DAO.DataTypeEnum.dbLong))
            NewDb.Fields("키").Attributes = NewDb.Fields("키").Attributes + 16
            NewDb.Fields.Append(NewDb.CreateField("명칭", DAO.DataTypeEnum.dbText))
            NewTmpSanDB.TableDefs.Append(NewDb)
            gsDefaultValueSet(NewDb)
            NewDb = Nothing

            Dim dbIndex As DAO.Index

            dbIndex = NewTmpSanDB.TableDefs("목록").CreateIndex("키")
            dbIndex.Fields = "키"
            dbIndex.Primary = True
            dbIndex.Unique = True
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("목록").Indexes.Append(dbIndex)

            dbIndex = NewTmpSanDB.TableDefs("목록").CreateIndex("명칭")
            dbIndex.Fields = "명칭"
            dbIndex.Primary = False
            dbIndex.Unique = True
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("목록").Indexes.Append(dbIndex)

            '--------------------------------------------------------------------------------------
            '사전
            NewDb = NewTmpSanDB.CreateTableDef("사전")
            NewDb.Fields.Append(NewDb.CreateField("키", DAO.DataTypeEnum.dbLong))
            NewDb.Fields.Append(NewDb.CreateField("코드", DAO.DataTypeEnum.dbText))
            NewDb.Fields.Append(NewDb.CreateField("산식", DAO.DataTypeEnum.dbMemo))
            NewTmpSanDB.TableDefs.Append(NewDb)
            gsDefaultValueSet(NewDb)
            NewDb = Nothing

            ' The writer's two-value Seek depends on this index holding 키 then 코드.
            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("키코드")
            dbIndex.Fields = "키;코드"
            dbIndex.Primary = True
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("키")
            dbIndex.Fields = "키"
            dbIndex.Primary = False
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            dbIndex = NewTmpSanDB.TableDefs("사전").CreateIndex("코드")
            dbIndex.Fields = "코드"
            dbIndex.Primary = False
            dbIndex.Unique = False
            dbIndex.IgnoreNulls = True
            NewTmpSanDB.TableDefs("사전").Indexes.Append(dbIndex)

            '--------------------------------------------------------------------------------------

            dbIndex = Nothing
            NewTmpSanDB.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' A snapshot of a symbol text's string, colour and insertion point, used to pair it with a
    ''' box.
    ''' </summary>
    Private Class _Symbol

        Public SymbolText As String
        Public SymbolColorIndex As Integer
        Public Position As Point3d

        Public Sub New(ByRef Text As DBText)
            SymbolText = Text.TextString
            SymbolColorIndex = Text.ColorIndex
            Position = Text.Position
        End Sub

    End Class
    ''' <summary>
    ''' A polyline box with the symbol paired to it. MinPoint and MaxPoint, the full extents, decide
    ''' which formula texts the box covers. The corner square decides which symbol names the box.
    ''' </summary>
    Private Class _SymbolAndBox

        Public SymbolText As String
        Public SymbolColorIndex As Integer
        Public SymbolPosition As Point3d
        Public SymbolTextMinPoint As Point3d
        Public SymbolTextMaxPoint As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d

        Public Sub New(ByRef Polyline As Polyline)

            SymbolText = ""
            MinPoint = Polyline.GeometricExtents.MinPoint
            MaxPoint = Polyline.GeometricExtents.MaxPoint
            ' The square spans 0.0001 on each side of the upper-left corner (MinX, MaxY). Box
            ' extents (100,0) to (200,50) give a square from (99.9999, 49.9999) to (100.0001,
            ' 50.0001), so the symbol's insertion point must sit on that corner.
            SymbolTextMinPoint = New Point3d(MinPoint.X - 0.0001, MaxPoint.Y - 0.0001, MinPoint.Z)
            SymbolTextMaxPoint = New Point3d(MinPoint.X + 0.0001, MaxPoint.Y + 0.0001, MinPoint.Z)

        End Sub

        ''' <summary>
        ''' Copies the symbol's text, colour and position into the box. The box is then added to the
        ''' paired list.
        ''' </summary>
        Public Sub SetSymbolText(Symbol As _Symbol)
            SymbolText = Symbol.SymbolText
            SymbolColorIndex = Symbol.SymbolColorIndex
            SymbolPosition = Symbol.Position
        End Sub

        ''' <summary>
        ''' Tests the corner square only, not the whole box. The containment checks for formula
        ''' texts use MinPoint and MaxPoint.
        ''' </summary>
        Public Function Contains(Point As Point3d) As Boolean


            Return gfIsContainBoxPoint(SymbolTextMinPoint, SymbolTextMaxPoint, Point)
        End Function

    End Class

    ''' <summary>
    ''' Keeps the DBText itself next to its string, position and colour, because the Code method
    ''' reads the entity's extension dictionary through it inside Run's transaction.
    ''' </summary>
    Private Class _NordaToText
        Public BaseText As DBText
        Public Text As String
        Public Position As Point3d
        Public ColorIndex As Integer
        Public Sub New(DBText As DBText)

            BaseText = DBText

            With DBText

                Text = .TextString
                Position = .Position
                ColorIndex = .ColorIndex

            End With
        End Sub
    End Class

    ''' <summary>
    ''' Snapshot of a colour label text: its string, colour index and insertion point.
    ''' </summary>
    Private Class _ColorText
        Public Text As String
        Public ColorIndex As Integer
        Public Position As Point3d
        Public Sub New(DBText As DBText)
            With DBText
                Text = .TextString
                ColorIndex = .ColorIndex
                Position = .Position
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Takes the texts whose insertion point lies strictly inside the box, so a point on the border
    ''' is excluded, and removes them from the caller's list. The walk goes backwards so removals do
    ''' not skip items, which also reverses their order. Returns Nothing when the box holds none,
    ''' and Run checks for that.
    ''' </summary>
    Private Function GetNordaToText(
        TextList As List(Of _NordaToText),
        MinPoint As Point3d,
        MaxPoint As Point3d
        ) As List(Of _NordaToText)
        Dim NordaToTextList As New List(Of _NordaToText)

        For i2 As Integer = TextList.Count - 1 To 0 Step -1
            Dim NordaToTextInfo As _NordaToText
            NordaToTextInfo = TextList.Item(i2)
            Dim AX As Double
            Dim AY As Double
            AX = NordaToTextInfo.Position.X
            AY = NordaToTextInfo.Position.Y

            If MinPoint.X < AX AndAlso
                MinPoint.Y < AY AndAlso
                MaxPoint.X > AX AndAlso
                MaxPoint.Y > AY Then
                NordaToTextList.Add(NordaToTextInfo)
                TextList.Remove(NordaToTextInfo)
            End If
        Next
        If NordaToTextList.Count = 0 Then
            Return Nothing
        Else
            Return NordaToTextList
        End If
    End Function
    ''' <summary>
    ''' Like GetNordaToText, but returns an empty list instead of Nothing.
    ''' </summary>
    Private Function GetColorText(
        ColorTextList As List(Of _ColorText),
        MinPoint As Point3d,
        MaxPoint As Point3d
        ) As List(Of _ColorText)
        Dim ColorTextSubList As New List(Of _ColorText)

        ' Removes matched labels from the shared list, so each label serves only the first area
        ' box that contains it.
        For i2 As Integer = ColorTextList.Count - 1 To 0 Step -1
            Dim ColorTextInfo As _ColorText
            ColorTextInfo = ColorTextList.Item(i2)
            Dim AX As Double
            Dim AY As Double
            AX = ColorTextInfo.Position.X
            AY = ColorTextInfo.Position.Y

            If MinPoint.X < AX AndAlso
                MinPoint.Y < AY AndAlso
                MaxPoint.X > AX AndAlso
                MaxPoint.Y > AY Then
                ColorTextSubList.Add(ColorTextInfo)
                ColorTextList.Remove(ColorTextInfo)
            End If
        Next
        Return ColorTextSubList
    End Function


    ''' <summary>
    ''' Filled by Run only in SymbolCoord_or_Color runs. The two symbol lookups are reached only
    ''' then, so they never see it as Nothing.
    ''' </summary>
    Private _SymbolAndBoxList As List(Of _SymbolAndBox)

    ''' <summary>
    ''' Locates and upgrades the dictionary file. For every sub-kind other than List it stops there
    ''' with True. For List it maps 목록 키 to 명칭, keeping the first per key. It then maps each 사전
    ''' row's "요소|색상" to the 명칭 of its 목록키, or "(없음)" when that key is unknown, keeping the first
    ''' row per key. An empty 사전 or any error returns False.
    ''' </summary>
    Private Function pfSanDicHashing() As Boolean

        _SanDicFile = gfGetSanDicFile()
        If _SanDicFile.Length = 0 Then
            Return False
        End If

        '공종사전 버전업
        If Not gfUpgradeSanEntryDicDB(_SanDicFile) Then
            Return False
        End If
        If _SubKind <> cNordatoTmpSan.SubKind.List Then
            Return True
        End If

        'DB
        Dim db As DAO.Database = Nothing
        Dim rs As DAO.Recordset = Nothing
        Dim rs2 As DAO.Recordset = Nothing

        Try
            db = Common.Database.MDB.DaoDBEngine.OpenDatabase(_SanDicFile)

            Dim sQuery As String

            sQuery = "Select 목록키,요소,색상 From 사전"

            '자료 Record 열기 설정
            rs = db.OpenRecordset(sQuery)

            sQuery = "Select 키,명칭 From 목록"

            rs2 = db.OpenRecordset(sQuery)


            ' Closing rs and db here and setting them to Nothing keeps the Finally block from
            ' closing them again. rs2 is still closed there.
            If Common.Database.MDB.NoRecord(rs) Then
                rs.Close()
                rs = Nothing
                db.Close()
                db = Nothing
                Return False
            End If

            Dim smtr As New Common.AutoCad.ProgressMeter

            smtr.Start("산출사전 Hashing...")

            'ListName
            Dim ListNameHash As New Dictionary(Of Integer, String)


            Dim rs2Values(,) As Object
            Dim iK As Integer
            Dim iV As String

            With rs2
                Do While Not .EOF

                    ' GetRows(1) returns a [field, row] array holding one record and moves to the
                    ' next one, which is how the loop reaches EOF.
                    rs2Values = .GetRows(1)

                    iK = rs2Values(0, 0)
                    If Not ListNameHash.ContainsKey(iK) Then
                        iV = CStr(rs2Values(1, 0))
                        ListNameHash.Add(iK, iV)
                    End If

                Loop
            End With

            _ListNameHash = New Dictionary(Of String, String)


            With rs
                Do While Not .EOF

                    Dim Values(,) As Object
                    Values = .GetRows(1)
                    Dim Key As String

                    ' For 요소 "W1" and 색상 3 the key is "W1|3", the form GetKindNameSet rebuilds
                    ' from the text's entry and colour.
                    Key = Values(1, 0) & "|" & Values(2, 0)

                    If Not _ListNameHash.ContainsKey(Key) Then

                        Dim ListKey As Integer
                        ListKey = Values(0, 0)

                        If ListNameHash.ContainsKey(ListKey) Then
                            _ListNameHash.Add(Key, ListNameHash.Item(ListKey))
                        Else
                            _ListNameHash.Add(Key, _NOTHING_LIST)
                        End If
                    End If

                Loop
            End With

            ListNameHash.Clear()
            ListNameHash = Nothing

            smtr.Stop()
            smtr.Dispose()

            Return True

        Catch ex As Exception
            ' A read or open failure is reported with the command description as caption, and the
            ' recordsets are closed in Finally.
            MessageBox.Show(
                "산출사전을 열 수 없습니다.",
                _CommandDescription,
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
            Return False
        Finally
            If rs IsNot Nothing Then
                rs.Close()
                rs = Nothing
            End If
            If rs2 IsNot Nothing Then
                rs2.Close()
                rs2 = Nothing
            End If
            If db IsNot Nothing Then
                db.Close()
                db = Nothing
            End If
        End Try

    End Function
    ''' <summary>
    ''' Selects every Text entity on layer "-Sol-BIM" in the whole drawing without prompting. It
    ''' returns Nothing on any status other than success or on an empty set, and Run treats that as
    ''' failure.
    ''' </summary>
    Private Function GetNordaToTextAll(ByRef Editor As Editor) As SelectionSet

        Dim TypedValues(3) As TypedValue

        TypedValues(0) = New TypedValue(DxfCode.Operator, "<and")
        TypedValues(1) = New TypedValue(DxfCode.LayerName, "-Sol-BIM")
        TypedValues(2) = New TypedValue(DxfCode.Start, "Text")
        TypedValues(3) = New TypedValue(DxfCode.Operator, "and>")

        Dim SelectionFilter As New SelectionFilter(TypedValues)

        Dim ObjectIds As SelectionSet
        Dim SelectionResult As PromptSelectionResult
        Dim RtnValue As Integer

        SelectionResult = Editor.SelectAll(SelectionFilter)    '선택 지역내 문자객체 모두 선택

        RtnValue = CInt(SelectionResult.Status)                ' 5100: 성공,
        ' 5000: 실패,
        ' 5027: 마지막 선택이 없음,
        ' 5014: 선택집합 잘못,
        ' 5009: 빈 선택집합

        If RtnValue <> 5100 Then Return Nothing

        ObjectIds = SelectionResult.Value

        If ObjectIds.Count = 0 Then Return Nothing

        Return ObjectIds

    End Function

    ''' <summary>
    ''' Selects Text entities on layer "-Sol-E1" whose height equals _ColorText_TextHeight exactly.
    ''' A label drawn at another height is not found and its colour gets the placeholder text.
    ''' </summary>
    Private Function GetColorTextAll(ByRef Editor As Editor) As SelectionSet

        Dim TypedValues(4) As TypedValue

        TypedValues(0) = New TypedValue(DxfCode.Operator, "<and")
        TypedValues(1) = New TypedValue(DxfCode.LayerName, "-Sol-E1")
        TypedValues(2) = New TypedValue(DxfCode.Start, "Text")
        TypedValues(3) = New TypedValue(DxfCode.TxtSize, _ColorText_TextHeight)
        TypedValues(4) = New TypedValue(DxfCode.Operator, "and>")

        Dim SelectionFilter As New SelectionFilter(TypedValues)

        Dim ObjectIds As SelectionSet
        Dim SelectionResult As PromptSelectionResult
        Dim RtnValue As Integer

        SelectionResult = Editor.SelectAll(SelectionFilter)    '선택 지역내 문자객체 모두 선택

        RtnValue = CInt(SelectionResult.Status)                ' 5100: 성공,
        ' 5000: 실패,
        ' 5027: 마지막 선택이 없음,
        ' 5014: 선택집합 잘못,
        ' 5009: 빈 선택집합

        If RtnValue <> 5100 Then Return Nothing

        ObjectIds = SelectionResult.Value

        If ObjectIds.Count = 0 Then Return Nothing

        Return ObjectIds

    End Function


End Class
End Namespace
