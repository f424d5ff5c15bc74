' Lays out and draws quantity-calculation text blocks in the current AutoCAD space for the
' structural symbols the user selects. Run reads layout flags and font sizes from file values and
' registry settings, opens three DAO recordsets from the variable dictionary database, and hands
' them with the selection to _StructList, whose MakeStruct builds the data for each item. The
' database is closed as soon as MakeStruct returns. Each item of WriteList is then drawn as
' columns of text inside an outer rectangle, optionally with an inner entry box. All drawing
' happens in one transaction that is committed only at the end, so an early return or an exception
' leaves the drawing unchanged.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock

    Private Const _MARGINCHARCOUNT As Double = 2

    ''' <summary>
    ''' Height of entry text, read once in the constructor and passed to _StructList on each Run.
    ''' </summary>
    Private _Entry_TextHeight As Double

    ''' <summary>
    ''' Decimal-place count for quantities, reloaded from the registry on every Run (default 3) and
    ''' passed to _StructList.
    ''' </summary>
    Private _SanBlockQtyDecPoint As Integer
    ''' <summary>
    ''' Variable dictionary database and its three table recordsets; they are open only from the
    ''' start of Run until MakeStruct returns, and CloseMasterDB releases whichever are still open
    ''' on failure.
    ''' </summary>
    Private _DB As Microsoft.Office.Interop.Access.Dao.Database
    Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Private _ForRS As Microsoft.Office.Interop.Access.Dao.Recordset

    ''' <summary>
    ''' Nine layout switches, parsed in order from SOLCAD_SANBLOCK_COMPOSITION at the start of each
    ''' Run; each one enables one part of the drawn block, and a disabled column takes no width.
    ''' </summary>
    Private _Composition_EntryBox As Boolean
    Private _Composition_EntryText As Boolean
    Private _Composition_AddVar As Boolean
    Private _Composition_VarName As Boolean
    Private _Composition_VarValue As Boolean
    Private _Composition_FormulaPart As Boolean
    Private _Composition_FormulaName As Boolean
    Private _Composition_FormulaValue As Boolean
    Private _Composition_FormulaFormula As Boolean

    ''' <summary>
    ''' Reads the entry text height file value and falls back to 200 when it is empty; the string is
    ''' converted implicitly, so a non-numeric value throws here.
    ''' </summary>
    Public Sub New()
        Dim sReadFileValue As String
        sReadFileValue = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If sReadFileValue.Length = 0 Then
            sReadFileValue = 200
        End If
        _Entry_TextHeight = sReadFileValue
    End Sub
    ''' <summary>
    ''' Returns True only after the transaction is committed; every False return happens before
    ''' Commit. sOption chooses both the title and which symbol kinds the user may select.
    ''' </summary>
    Public Function Run(IsPart As Boolean, sOption As RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK) As Boolean
        Dim sCmdTitle As String = ""
        Select Case sOption
            Case gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall
                sCmdTitle = "구조통합부재(기둥/보/슬래브) 산출텍스트 뿌리기"
            Case gENUM_MAKESANBLOCK.Wall
                sCmdTitle = "구조수직부재(옹벽) 산출텍스트 뿌리기"
            Case gENUM_MAKESANBLOCK.Girder_Slab
                sCmdTitle = "구조수평부재(보/슬래브) 산출텍스트 뿌리기"
            Case gENUM_MAKESANBLOCK.Pillar_Wall
                sCmdTitle = "구조수직부재(기둥/옹벽) 산출텍스트 뿌리기"
        End Select

        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(ed, sCmdTitle)

        Dim sReadFileValue As String
        sReadFileValue = ExtDict.GetFileValue("SOLCAD_SANBLOCK_COMPOSITION")
        ' With the default, only the flags at positions 7 to 9 are on.
        If sReadFileValue.Length = 0 Then
            sReadFileValue = "0,0,0,0,0,0,1,1,1"
        End If
        ' The value must hold at least nine comma-separated fields, or indexing throws before the
        ' transaction starts. Only the exact text "1" turns a flag on, so " 1" with a leading
        ' space counts as off.
        Dim sComposition As String() = sReadFileValue.Split(",")
        _Composition_EntryBox = IIf(sComposition(0) = "1", True, False)
        _Composition_EntryText = IIf(sComposition(1) = "1", True, False)
        _Composition_AddVar = IIf(sComposition(2) = "1", True, False)
        _Composition_VarName = IIf(sComposition(3) = "1", True, False)
        _Composition_VarValue = IIf(sComposition(4) = "1", True, False)
        _Composition_FormulaPart = IIf(sComposition(5) = "1", True, False)
        _Composition_FormulaName = IIf(sComposition(6) = "1", True, False)
        _Composition_FormulaValue = IIf(sComposition(7) = "1", True, False)
        _Composition_FormulaFormula = IIf(sComposition(8) = "1", True, False)

        ' When this registry setting is "1", formula rows whose computed value text is exactly "0"
        ' are skipped below and take no vertical space.
        Dim IsSanBlockExclusionZero As Boolean = IIf(GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1", True, False)

        Dim db As Database = ed.Document.Database
        Dim trans As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim sNotice As String = "참고: 비교슬래브, 비교보, 비교보텍스트가 화면안에 있어야만 합니다."
            Dim prompt As SelectionSet = Nothing
            Select Case sOption
                Case gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall
                    prompt = gfGetSolSymbolUserSelection(ed, {gEnum_SolSymbolKind.StructPillar, gEnum_SolSymbolKind.StructGirder, gEnum_SolSymbolKind.StructSlab, gEnum_SolSymbolKind.StructWall}, sNotice)
                Case gENUM_MAKESANBLOCK.Wall
                    prompt = gfGetSolSymbolUserSelection(ed, {gEnum_SolSymbolKind.StructWall}, sNotice)
                Case gENUM_MAKESANBLOCK.Girder_Slab
                    prompt = gfGetSolSymbolUserSelection(ed, {gEnum_SolSymbolKind.StructGirder, gEnum_SolSymbolKind.StructSlab}, sNotice)
                Case gENUM_MAKESANBLOCK.Pillar_Wall
                    prompt = gfGetSolSymbolUserSelection(ed, {gEnum_SolSymbolKind.StructPillar, gEnum_SolSymbolKind.StructWall}, sNotice)
            End Select
            ' No selection set means nothing to draw; Finally disposes the uncommitted
            ' transaction.
            If prompt Is Nothing Then Return False

            '_SanBlockQtyDecPoint 읽어오기
            _SanBlockQtyDecPoint = GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3")

            '변수DB 데이터 읽어오기
            Dim sVarDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
            ' An empty path ends the command before any database is opened.
            If sVarDicFile.Length = 0 Then Return False

            ' Failures while upgrading or opening the database are shown in a message box here
            ' instead of by the outer handler, after whatever was already opened is released.
            Try
                '옵션에 따라 최신버전 DB로 업그레이드 처리
                If Sol.SolDatabase.gfUpgradeVarDicDB(sVarDicFile) = False Then Return False

                'opening 구조변수DB
                _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sVarDicFile)

                ' The table and index names must exist in the database; an unknown name raises an
                ' exception that is caught just below.
                _ListRS = _DB.OpenRecordset("목록")
                _VarRS = _DB.OpenRecordset("변수")
                _ForRS = _DB.OpenRecordset("산식")

                ' The indexes are set before the recordsets are handed to _StructList, so the
                ' recordsets arrive already keyed this way.
                _ListRS.Index = "명칭"
                _VarRS.Index = "목록키화면순서"
                _ForRS.Index = "목록키화면순서"

                'end 구조변수DB
            Catch ex As Exception
                CloseMasterDB()
                MessageBox.Show(ex.Message, sCmdTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            ' Layers are created inside the same transaction, so they are rolled back too when Run
            ' returns before Commit.
            Dim layerTbl As LayerTable = trans.GetObject(db.LayerTableId, OpenMode.ForWrite)
            'layer creating
            Layer.CreateLayerSolBox(trans, db, layerTbl)
            Layer.CreateLayerSolAddVarBox(trans, db, layerTbl)
            Layer.CreateLayerNordaTo(trans, db, layerTbl)
            ' Val returns 0 for an empty or non-numeric value, which selects the fallback heights
            ' of 10 and 50.
            Dim fontHeight As Double = Val(ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
            If fontHeight = 0 Then fontHeight = 10
            Dim elementFontHeight As Double = Val(ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
            If elementFontHeight = 0 Then elementFontHeight = 50


            'style creating
            Dim tsid As ObjectId = SolTextStyle.CreateStyleSolArial(trans, db.TextStyleTableId)
            ' These module-level widths are set before _StructList is built, and below they size
            ' the entry box and the added-variable column.
            gSanBlockFontWidth = SolTextStyle.GetWidth(fontHeight, tsid)
            gSanBlockElementFontWidth = SolTextStyle.GetWidth(elementFontHeight, tsid)

            ' Example: a character width of 8 gives a margin of 20. The margin insets the entry
            ' box from the insertion point and pads both sides of the total width.
            Dim margin As Double = gSanBlockFontWidth * 2.5  '폭이 2.5자정도..

            Dim mng As New _StructList(IsPart, ed, trans, _ListRS, _VarRS, _ForRS,
                                        prompt.GetObjectIds, _Entry_TextHeight, fontHeight, elementFontHeight, _SanBlockQtyDecPoint)

            ' When MakeStruct fails, the recordsets and then the database are closed and Run
            ' returns without committing, reporting a count of zero.
            If mng.MakeStruct(trans, False) = False Then
                _ForRS.Close()
                _ForRS = Nothing
                _VarRS.Close()
                _VarRS = Nothing
                _ListRS.Close()
                _ListRS = Nothing
                _DB.Close()
                _DB = Nothing

                ed.WriteMessage(vbLf & sCmdTitle & " 완료! (0)")
                Return False
            End If
            ' On success all data needed for drawing is held in mng's lists, so the database is
            ' closed before the drawing loop.
            _ForRS.Close()
            _ForRS = Nothing
            _VarRS.Close()
            _VarRS = Nothing
            _ListRS.Close()
            _ListRS = Nothing
            _DB.Close()
            _DB = Nothing

            ' One progress step per index, including indexes whose item is skipped.
            Dim pm As New ProgressMeter
            pm.SetLimit(mng.WriteIndexList.Count)
            pm.Start("(3/3) 산출박스 작성...(도면쓰기)")

            Dim currentSpace As BlockTableRecord = trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

            Dim RunCount As Integer

            ' WriteIndexList supplies indexes into WriteList; items whose Text is Nothing are
            ' skipped and not counted in RunCount.
            For Each ii As Integer In mng.WriteIndexList '도면감출때 값이 없으면 감춰진다.
                pm.MeterProgress()

                Dim mgrid As _StructItem = mng.WriteList(ii)

                If mgrid.Text Is Nothing = False Then

                    '테스트샌블록 쓰기--------------------------------------------------------------------------------
                    Dim ip As Point3d = mgrid.InsertPoint
                    Dim sText As String = mgrid.Text

                    ' Estimated width of the entry text; it only affects the entry box width, and
                    ' only when the entry text flag is on.
                    Dim elementW As Double = gSanBlockElementFontWidth * Prinevik.PrinevikGeneral.gfLenH(sText)

                    '엔트리 박스 오른쪽상단 끝점 2D
                    Dim ep As New Point2d(ip.X + margin, ip.Y - margin)

                    ' ep is the top-left corner of the entry box, inset from ip by margin in both
                    ' directions. MinY tracks the lowest line reached so far and ends as the
                    ' bottom edge of both rectangles.
                    Dim MinY As Double = ip.Y

                    ' This is the default cursor when no entry text is drawn: one text line below
                    ' the inset top. Example: ip=(0,0), margin 20 and fontHeight 10 give (0,-30).
                    Dim vx As Double = ip.X
                    Dim vy As Double = ip.Y - (margin + fontHeight)
                    Dim vz As Double = ip.Z

                    '엔트리 텍스트 그리기
                    If _Composition_EntryText Then
                        ' Example: elementFontHeight 50, margin 20 and ip=(0,0) place the entry
                        ' text at (70,-120), and MinY becomes -170, one text height below its
                        ' baseline.
                        vx = ip.X + elementFontHeight + margin
                        vy = ip.Y - (elementFontHeight * 2 + margin)
                        Dim ent As New DBText()
                        ent.TextString = sText
                        ent.Layer = "!솔박스"
                        ent.Height = elementFontHeight
                        ent.Position = New Point3d(vx, vy, vz)
                        ent.ColorIndex = 255
                        Version.SetTextStyleId(ent, tsid)

                        currentSpace.AppendEntity(ent)
                        trans.AddNewlyCreatedDBObject(ent, True)

                        MinY = vy - elementFontHeight
                    End If

                    ' Widest added-variable line, measured as character count times character
                    ' width; it feeds the entry box width.
                    Dim AddVarMaxWidth As Double = 0
                    If _Composition_AddVar Then
                        If mgrid.AddVarList Is Nothing = False Then '추가변수 존재

                            ' Added variables share the entry text's x position and continue
                            ' downward from the current cursor, skipping one extra line first.
                            vx = ip.X + elementFontHeight + margin
                            vy = vy - fontHeight

                            For Each r As _Var In mgrid.AddVarList
                                ' Width is measured for every row, including blank rows that draw
                                ' nothing, and blank rows still use two lines of height.
                                Dim w As Double = gSanBlockFontWidth * (r.Var & ":" & r.Formula).Length
                                If w > AddVarMaxWidth Then
                                    AddVarMaxWidth = w
                                End If
                                ' Each row steps down one line before drawing and one line after,
                                ' so rows sit two text heights apart.
                                vy = vy - fontHeight

                                If ((r.Var & r.Formula).Trim.Length > 0) Then
                                    Dim ent As New DBText()
                                    ent.TextString = r.Var & ":" & r.Formula
                                    ent.Layer = "!솔박스"
                                    ent.ColorIndex = 255
                                    ent.Height = fontHeight
                                    ent.Position = New Point3d(vx, vy, vz)
                                    Version.SetTextStyleId(ent, tsid)

                                    currentSpace.AppendEntity(ent)
                                    trans.AddNewlyCreatedDBObject(ent, True)

                                    ' Each added-variable text is passed to
                                    ' ExtDict.SetEntityEntryValue together with the entry text.
                                    Call ExtDict.SetEntityEntryValue(trans, ent, sText)
                                End If

                                vy = vy - fontHeight

                            Next
                        End If
                        ' MinY takes the added-variable rows into account only when that flag is
                        ' on.
                        If MinY > vy Then
                            MinY = vy
                        End If
                    End If

                    '엔트리 외곽선 사각형 그리기
                    Dim RecWidth As Double

                    ' RecWidth stays 0 when the entry box is off, so the columns then start one
                    ' text height to the right of ep.
                    If _Composition_EntryBox = True Then

                        If _Composition_EntryText Then
                            ' The width spans from ep to the text start (vx - ep.X), plus one
                            ' element character width and the wider of the entry text and the
                            ' widest added variable. Example: vx 70, ep.X 20, character width 40,
                            ' elementW 200 and AddVarMaxWidth 120 give 50+40+200=290.
                            RecWidth = vx - ep.X + gSanBlockElementFontWidth + If(AddVarMaxWidth > elementW, AddVarMaxWidth, elementW)
                        Else
                            RecWidth = vx - ep.X + gSanBlockElementFontWidth + AddVarMaxWidth
                        End If

                    End If

                    ' Columns start one text height to the right of the entry box and one line
                    ' below its top.
                    vx = ep.X + RecWidth + fontHeight
                    vy = ep.Y - fontHeight


                    '수량산식조각 param
                    Dim startX As Double = vx
                    ' Variable values follow the name column and are offset by the widest name
                    ' only when names are shown; the widths come from mng.
                    Dim namestartX As Double = startX + If(_Composition_VarName = True, mgrid.VarNameWidth, 0)
                    If _Composition_VarName OrElse _Composition_VarValue Then
                        For Each r As _Var In mgrid.VarList
                            ' Every variable uses two lines, even when both its name and its value
                            ' are empty.
                            vy = vy - fontHeight

                            If _Composition_VarName Then

                                Dim vartext As String = r.Name

                                If 1 = 1 Then
                                    Dim ent As New DBText()
                                    ent.TextString = vartext
                                    ent.Layer = "!솔박스"
                                    ent.Height = fontHeight
                                    ent.ColorIndex = 255
                                    ent.Position = New Point3d(startX, vy, vz)
                                    Version.SetTextStyleId(ent, tsid)

                                    currentSpace.AppendEntity(ent)
                                    trans.AddNewlyCreatedDBObject(ent, True)
                                End If
                            End If

                            ' A blank value draws nothing, but its row space is still used.
                            If _Composition_VarValue AndAlso r.Formula.Trim.Length > 0 Then
                                Dim vartext As String = r.Formula

                                If 1 = 1 Then
                                    Dim ent As New DBText()
                                    ent.TextString = vartext
                                    ent.Layer = "!솔박스"
                                    ent.Height = fontHeight
                                    ent.Position = New Point3d(namestartX, vy, vz)
                                    ent.ColorIndex = 2
                                    Version.SetTextStyleId(ent, tsid)

                                    currentSpace.AppendEntity(ent)
                                    trans.AddNewlyCreatedDBObject(ent, True)
                                End If
                            End If

                            vy = vy - fontHeight

                        Next
                        ' MinY takes the variable rows into account only when names or values are
                        ' shown.
                        If MinY > vy Then
                            MinY = vy
                        End If
                    End If


                    '수량산식
                    vx = namestartX + If(_Composition_VarValue = True, mgrid.VarFormulaValueWidth, 0)
                    ' Formula columns restart at the top, to the right of the variable columns, so
                    ' both groups share the same first line.
                    vy = ep.Y - fontHeight

                    Dim PartstartX As Double = vx
                    ' Each column start adds the previous column's width only when that column is
                    ' shown, so hidden columns collapse. Example: PartstartX 500, part column off
                    ' with width 60, name column on with width 80 gives the name at 500 and the
                    ' value at 580.
                    Dim FormulaNamestartX As Double = PartstartX + If(_Composition_FormulaPart = True, mgrid.FormulaPartWidth, 0)
                    Dim valuestartX As Double = FormulaNamestartX + If(_Composition_FormulaName = True, mgrid.FormulaNameWidth, 0)
                    Dim formulastartX As Double = valuestartX + If(_Composition_FormulaValue = True, mgrid.FormulaFormulaCalcValueWidth, 0)

                    For Each r As _Formula In mgrid.FormulaList
                        ' Rows without an entry are skipped completely and take no space; a
                        ' nonzero Entry length converts to True.
                        If r.Entry Is Nothing = False Then
                            If r.Entry.Length Then

                                ' The empty branch skips zero-valued rows when exclusion is on.
                                If IsSanBlockExclusionZero AndAlso r.FormulaCalcValue = "0" Then
                                Else
                                    vy = vy - fontHeight

                                    '수량산식조각 쓰기 처리부
                                    If _Composition_FormulaPart AndAlso r.Part.Length > 0 Then
                                        Dim vart As String = r.Part
                                        Dim fText As String = vart

                                        Dim ent As New DBText()
                                        ent.TextString = fText
                                        ent.Layer = "!솔박스"
                                        ent.Height = fontHeight
                                        ent.ColorIndex = 255
                                        ent.Position = New Point3d(PartstartX, vy, vz)
                                        Version.SetTextStyleId(ent, tsid)

                                        currentSpace.AppendEntity(ent)
                                        trans.AddNewlyCreatedDBObject(ent, True)
                                    End If
                                    If _Composition_FormulaName AndAlso r.Name.Length > 0 Then
                                        Dim vart As String = r.Name
                                        Dim fText As String = vart

                                        Dim ent As New DBText()
                                        ent.TextString = fText
                                        ent.Layer = "!솔박스"
                                        ent.Height = fontHeight
                                        ent.ColorIndex = 255
                                        ent.Position = New Point3d(FormulaNamestartX, vy, vz)
                                        Version.SetTextStyleId(ent, tsid)

                                        currentSpace.AppendEntity(ent)
                                        trans.AddNewlyCreatedDBObject(ent, True)
                                    End If

                                    If _Composition_FormulaValue AndAlso r.FormulaCalcValue.Trim.Length > 0 Then
                                        Dim ent As New DBText()
                                        ent.TextString = r.FormulaCalcValue
                                        ent.Layer = "!솔박스"
                                        ent.Height = fontHeight
                                        ent.Position = New Point3d(valuestartX, vy, vz)
                                        ent.ColorIndex = 2
                                        Version.SetTextStyleId(ent, tsid)

                                        currentSpace.AppendEntity(ent)
                                        trans.AddNewlyCreatedDBObject(ent, True)
                                    End If

                                    ' The formula text is drawn whenever it is non-blank, with no
                                    ' composition flag, on layer -Sol-BIM, and is passed to
                                    ' ExtDict.SetEntityEntryValue with the formula's Code.
                                    If r.FormulaValue.Trim.Length > 0 Then
                                        Dim ent As New DBText()
                                        ent.TextString = r.FormulaValue
                                        ent.Layer = "-Sol-BIM"
                                        ent.Height = fontHeight
                                        ent.Position = New Point3d(formulastartX, vy, vz)
                                        ent.ColorIndex = 255
                                        Version.SetTextStyleId(ent, tsid)

                                        currentSpace.AppendEntity(ent)
                                        trans.AddNewlyCreatedDBObject(ent, True)

                                        Call ExtDict.SetEntityEntryValue(trans, ent, r.Code)
                                    End If

                                    vy = vy - fontHeight
                                End If
                            End If
                        End If
                    Next

                    ' Formula rows always count toward MinY, unlike the flag-dependent groups
                    ' above.
                    If MinY > vy Then
                        MinY = vy
                    End If

                    ' One extra line of padding below the lowest text before the rectangles are
                    ' closed.
                    MinY = MinY - fontHeight

                    '엔트리 외곽선 사각형
                    If _Composition_EntryBox = True Then
                        ' The inner box runs from ep across RecWidth and down to MinY.
                        Dim newRec As New Polyline()
                        With newRec
                            .SetDatabaseDefaults()
                            .AddVertexAt(0, New Point2d(ep.X, ep.Y), 0, 0, 0)
                            .AddVertexAt(1, New Point2d(ep.X + RecWidth, ep.Y), 0, 0, 0)
                            .AddVertexAt(2, New Point2d(ep.X + RecWidth, MinY), 0, 0, 0)
                            .AddVertexAt(3, New Point2d(ep.X, MinY), 0, 0, 0)
                            .Closed = True
                            .Layer = "!솔추가변수박스"
                            .ColorIndex = 210
                            .Elevation = vz
                        End With
                        currentSpace.AppendEntity(newRec)
                        trans.AddNewlyCreatedDBObject(newRec, True)
                    End If

                    ' Sum of the widths of the shown columns plus the formula text column, which
                    ' is always included.
                    Dim RightW As Double = (If(_Composition_VarName, mgrid.VarNameWidth, 0)) +
                                           (If(_Composition_VarValue, mgrid.VarFormulaValueWidth, 0)) +
                                           (If(_Composition_FormulaPart, mgrid.FormulaPartWidth, 0)) +
                                           (If(_Composition_FormulaName, mgrid.FormulaNameWidth, 0)) +
                                           (If(_Composition_FormulaValue, mgrid.FormulaFormulaCalcValueWidth, 0)) +
                                            mgrid.FormulaFormulaValueWidth

                    ' Example: margin 20, RecWidth 290 and RightW 400 give a total width of 730.
                    Dim TotalWidth As Double = margin * 2 '좌우여백포함
                    TotalWidth = TotalWidth + RecWidth '엔트리박스
                    TotalWidth = TotalWidth + RightW '변수,산식

                    ' This is the absolute Y coordinate of the bottom edge, not a height; with the
                    ' entry box on, an extra margin lies below the inner box.
                    Dim TotalHeight As Double = If(_Composition_EntryBox = True, MinY - margin, MinY)

                    '외곽선 사각형
                    Dim rec1 As New Polyline()
                    With rec1
                        .SetDatabaseDefaults()
                        .AddVertexAt(0, New Point2d(ip.X, ip.Y), 0, 0, 0)
                        .AddVertexAt(1, New Point2d(ip.X + TotalWidth, ip.Y), 0, 0, 0)
                        .AddVertexAt(2, New Point2d(ip.X + TotalWidth, TotalHeight), 0, 0, 0)
                        .AddVertexAt(3, New Point2d(ip.X, TotalHeight), 0, 0, 0)
                        .Closed = True
                        .Layer = "!솔박스"
                        .ColorIndex = 190
                        .Elevation = vz
                    End With
                    currentSpace.AppendEntity(rec1)
                    trans.AddNewlyCreatedDBObject(rec1, True)

                    ' Counts only items that were actually drawn; this count appears in the
                    ' completion message.
                    RunCount += 1
                End If
            Next

            ' The progress meter is stopped and disposed before Commit makes the new entities
            ' permanent.
            pm.Stop()
            pm.Dispose()
            trans.Commit()

            ed.WriteMessage(vbLf & sCmdTitle & " 완료! (" & RunCount & ")")
            Return True
        Catch ex As Exception
            CloseMasterDB()
            Admin.AutoCad.Editor.WriteMessageError(ed, sCmdTitle, ex)
            Return False
        Finally
            trans.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Closes the recordsets before the database and clears each field, so members that are already
    ''' closed and set to Nothing are skipped on a later call.
    ''' </summary>
    Private Sub CloseMasterDB()
        If _ForRS Is Nothing = False Then
            _ForRS.Close()
            _ForRS = Nothing
        End If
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
    End Sub
End Class
End Namespace
