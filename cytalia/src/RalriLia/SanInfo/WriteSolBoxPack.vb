' Creates quantity-calculation boxes in the current AutoCAD drawing for each work area it is
' given. Variable and formula definitions come from one Access database, and element codes come
' from a second one, both read through DAO recordsets. Run opens both databases, loads the layout
' flags and numeric settings, and starts one transaction. For each area it sorts the texts,
' polylines, lines and block references found there, filters the texts, and passes them to
' RunWorkArea between a pair of PrivateNewClear calls. RunWorkArea runs a fixed chain of steps
' that share state through class fields, and its result is added to the count reported at the end.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.Database
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Geo
Imports cytalia.Sol
Imports cytalia.SolClass
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop.Access.Dao
Imports System.Math
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPack
        Private Const _MARGINCHARCOUNT As Double = 2

        ''' <summary>
        ''' _TextHeightEntry, _TextHeightNordaTo and _TextHeightElement are read from the drawing's
        ''' extension-dictionary values in Run. When a value is missing or zero they fall back to
        ''' 200, 10 and 50.
        ''' </summary>
        Private _TextHeightEntry As Double
        Private _TextHeightNordaTo As Double
        Private _TextHeightElement As Double
        Private _SolTextStyleId As ObjectId
        ''' <summary>
        ''' True only when the registry setting SanBlock_ExclusionZero is exactly "1".
        ''' </summary>
        Private _SanBlock_ExclusionZero As Boolean

        ''' <summary>
        ''' Opened in Run together with the three recordsets below. CloseMasterDB closes all four.
        ''' </summary>
        Private _DB As Microsoft.Office.Interop.Access.Dao.Database
        Private _ListRS As Recordset
        Private _VarRS As Recordset
        Private _ForRS As Recordset
        ''' <summary>
        ''' These nine flags are parsed in order from the SOLCAD_SANBLOCK_COMPOSITION value. Each
        ''' flag is true only when its entry is "1".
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
        Private _Editor As Editor
        ''' <summary>
        ''' One transaction is shared by every work area of a single Run.
        ''' </summary>
        Private _Trans As Transaction
        Private _CadDB As Autodesk.AutoCAD.DatabaseServices.Database

        Private _PillarIndexList As List(Of Integer)
        Private _GirderIndexList As List(Of Integer)
        Private _SlabIndexList As List(Of Integer)
        Private _WallIndexList As List(Of Integer)
        Private _StructLineList As List(Of _StructLine)
        Private _WindowList As List(Of _Window)
        Private _WindowSlabIndexList As List(Of Integer)
        Private _WindowGirderIndexList As List(Of Integer)
        Private _Text0000List As List(Of _T0000)
        Private _TextList As List(Of _T0000)
        Private _SolTypePolylineList As List(Of _PolylineItem)

        Private _Block_SolE1_List As List(Of _Block)

        Private _SolE1TextList As List(Of _SolE1Text)
        Private _SolWDTextList As List(Of _SolWDText)
        ''' <summary>
        ''' _ListBound is the last index of _ItemList, and _RealListBound is the last index of the
        ''' sorted _ItemIndexList. RunWorkArea sets both again for each area.
        ''' </summary>
        Private _ListBound As Integer
        Private _RealListBound As Integer

        Private _SizeTextObjectIds() As ObjectId
        Private _WorkSymbolDict As Dictionary(Of ObjectId, Integer)
        Private _IsPart As Boolean
        Private _NordaToTextHeight As Double
        Private _ElementTextHeight As Double

        ''' <summary>
        ''' This second database holds the "사전" recordset, indexed on "요소색상". Run opens it and
        ''' closes it.
        ''' </summary>
        Private _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
        Private _SanDicRS As Recordset

        ''' <summary>
        ''' Created again at the start of every RunWorkArea, so codes never carry over between
        ''' areas.
        ''' </summary>
        Private _SanCodeHash As Dictionary(Of String, String)
        Private _DeckLineList As List(Of _DeckLine)
        Private _DeckDistanceMax As Double
        ''' <summary>
        ''' _FindOffsetGirder comes from the registry setting Find_Offset_Girder (default 2000). The
        ''' half width is half of Find_Offset_GirderWidth, so the default of 2 gives 1.
        ''' </summary>
        Private _FindOffsetGirder As Double
        Private _FindOffsetGirderHalfWidth As Double

        ''' <summary>
        ''' Decimal places come from SanBlock_DecPoint (default 3). _LXDef comes from LXDEFLECT
        ''' (default 0).
        ''' </summary>
        Private _SanBlockQtyDecPoint As Integer
        Private _LXDef As Double
        Private _ScreenSize As SolAreaBox

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns True only after every area has been processed and the transaction committed. It
        ''' returns False when a database path is empty, a schema upgrade or open fails, or an
        ''' exception occurs while processing areas.
        ''' </summary>
        Public Function Run(Editor As Editor, WorkAreas() As SolAreaBox, CommandDescription As String, IsPart As Boolean, WorkKindOption As RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK) As Boolean
            _Editor = Editor
            _IsPart = IsPart

            Dim WorkName As String = ""
            ' With IsPart set, a suffix is appended to whichever title the Select Case picks.
            Dim WorkName_Part As String = If(_IsPart, " (부위문자 사용)", "")
            Select Case WorkKindOption
                Case RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall
                    WorkName = "구조통합부재(기둥/보/슬래브) 산출텍스트 뿌리기" & WorkName_Part
                Case RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK.Wall
                    WorkName = "구조수직부재(옹벽) 산출텍스트 뿌리기" & WorkName_Part
                Case RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK.Girder_Slab
                    WorkName = "구조수평부재(보/슬래브) 산출텍스트 뿌리기" & WorkName_Part
                Case RalriLia.RalriLiaGlobal.gENUM_MAKESANBLOCK.Pillar_Wall
                    WorkName = "구조수직부재(기둥/옹벽) 산출텍스트 뿌리기" & WorkName_Part
            End Select
            Dim WorkTitle As String = ""
            ' The title is echoed to the command line here only when there is no command
            ' description. Otherwise the combined title appears only in the progress meter and the
            ' final or error message.
            If (CommandDescription = "") Then
                WorkTitle = WorkName
                _Editor.WriteMessage(vbLf & WorkTitle)
            Else
                WorkTitle = CommandDescription & " - " & WorkName
            End If
            ' An empty path returns before anything is opened, so nothing needs closing.
            Dim MasterDBFileName As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
            If (MasterDBFileName.Length = 0) Then Return False
            Try
                ' The schema upgrade runs before the open, and its failure returns before any
                ' recordset exists.
                If (SolDatabase.gfUpgradeVarDicDB(MasterDBFileName) = False) Then
                    Return False
                End If
                _DB = MDB.DaoDBEngine.OpenDatabase(MasterDBFileName)
                _ListRS = _DB.OpenRecordset("목록")
                _VarRS = _DB.OpenRecordset("변수")
                _ForRS = _DB.OpenRecordset("산식")
                _ListRS.Index = "명칭"
                _VarRS.Index = "목록키화면순서"
                _ForRS.Index = "목록키화면순서"
            Catch ex As Exception
                CloseMasterDB()
                MessageBox.Show(ex.Message, WorkTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Dim SanDicFileName As String = RalriLia.mRalriLiaAutoCAD.gfGetSanDicFile()
            ' The master database is already open at this point, so every early exit from here on
            ' must call CloseMasterDB.
            If (SanDicFileName.Length = 0) Then
                CloseMasterDB()
                Return False
            End If
            Try
                If (SolDatabase.gfUpgradeSanEntryDicDB(SanDicFileName) = False) Then
                    CloseMasterDB()
                    Return False
                End If
                _SanDicDB = MDB.DaoDBEngine.OpenDatabase(SanDicFileName)
                _SanDicRS = _SanDicDB.OpenRecordset("사전")
                _SanDicRS.Index = "요소색상"
            Catch ex As Exception
                If (_SanDicRS IsNot Nothing) Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If (_SanDicDB IsNot Nothing) Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
                MessageBox.Show(ex.Message, "산출사전 열기!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CloseMasterDB()
                Return False
            End Try

            Dim WorkCount As Integer
            Dim value As String = ExtDict.GetFileValue("SOLCAD_SANBLOCK_COMPOSITION")
            ' The default turns on only the last three flags (formula name, formula value and
            ' formula text).
            If (value.Length = 0) Then value = "0,0,0,0,0,0,1,1,1"
            ' Entries are read by position, s(0) through s(8), so the stored value needs nine
            ' comma-separated entries.
            Dim s() = value.Split(",")
            _Composition_EntryBox = (s(0) = "1")
            _Composition_EntryText = (s(1) = "1")
            _Composition_AddVar = (s(2) = "1")
            _Composition_VarName = (s(3) = "1")
            _Composition_VarValue = (s(4) = "1")
            _Composition_FormulaPart = (s(5) = "1")
            _Composition_FormulaName = (s(6) = "1")
            _Composition_FormulaValue = (s(7) = "1")
            _Composition_FormulaFormula = (s(8) = "1")

            ' The numeric default 2000 is returned as a string. Val turns any non-numeric text
            ' into 0.
            Dim work_view_str As String = GetSetting("SOLNETAPI", "Config", "Find_Offset_Girder", 2000)
            _FindOffsetGirder = Val(work_view_str)
            work_view_str = GetSetting("SOLNETAPI", "Config", "Find_Offset_GirderWidth", 2)
            ' With the default width of 2, the half width becomes 1.
            _FindOffsetGirderHalfWidth = Val(work_view_str) / 2

            _SanBlock_ExclusionZero = (GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1")
            _SanBlockQtyDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"))
            Dim sVal As String = ExtDict.GetFileValue("LXDEFLECT")
            ' Assigning 0 to the string stores "0", so Val gives 0 when LXDEFLECT is unset.
            If (sVal.Length = 0) Then sVal = 0
            _LXDef = Val(sVal)
            ' The screen size and current view are captured before the loop. The Finally block
            ' restores the view whether the run succeeds or not.
            _ScreenSize = Util.GetCADScreenSize(_Editor)
            Dim SavedView As Autodesk.AutoCAD.DatabaseServices.ViewTableRecord
            SavedView = Editor.GetCurrentView()
            _CadDB = _Editor.Document.Database
            Dim pm As ProgressMeter = Nothing
            ' All areas write through this one transaction. If an exception occurs, the
            ' transaction is disposed without Commit, so the changes from every area are discarded
            ' together.
            _Trans = _CadDB.TransactionManager.StartTransaction
            Try

                pm = New ProgressMeter
                ' The meter limit is the number of areas. Each pass ticks once at the top of the
                ' loop, including areas that are later skipped.
                pm.SetLimit(WorkAreas.Length)
                pm.Start(WorkTitle)

                ' The layer table is opened for write so the three layers exist before any box is
                ' drawn.
                Dim lt As LayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)
                Layer.CreateLayerSolBox(_Trans, _CadDB, lt)
                Layer.CreateLayerSolAddVarBox(_Trans, _CadDB, lt)
                Layer.CreateLayerNordaTo(_Trans, _CadDB, lt)
                _TextHeightNordaTo = Val(ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
                ' Val returns 0 for an empty or non-numeric value, and 0 is replaced by the
                ' default.
                If (_TextHeightNordaTo = 0) Then _TextHeightNordaTo = 10
                _TextHeightElement = Val(ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
                If (_TextHeightElement = 0) Then _TextHeightElement = 50
                _TextHeightEntry = Val(ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
                If (_TextHeightEntry = 0) Then _TextHeightEntry = 200
                _SolTextStyleId = SolTextStyle.CreateStyleSolArial(_Trans, _CadDB.TextStyleTableId)
                ' Both widths are stored in globals and measured with the Arial-based text style
                ' created just above.
                RalriLia.RalriLiaGlobal.gSanBlockFontWidth = SolTextStyle.GetWidth(_TextHeightNordaTo, _SolTextStyleId)
                RalriLia.RalriLiaGlobal.gSanBlockElementFontWidth = SolTextStyle.GetWidth(_TextHeightElement, _SolTextStyleId)
                ' The margin is two and a half character widths. For example, a width of 8 gives
                ' 20.
                Dim SolBoxMargin As Double = RalriLia.RalriLiaGlobal.gSanBlockFontWidth * 2.5
                For Each area In WorkAreas
                    pm.MeterProgress()
                    ' New lists are made for every area, so entities found in one area never reach
                    ' the next.
                    Dim WorkSymbolList As New List(Of DBText)
                    Dim SymbolList As New List(Of DBText)
                    Dim WorkSolTypeList As New List(Of DBText)
                    Dim SolE1TextList As New List(Of DBText)
                    Dim SolWDTextList As New List(Of DBText)
                    Dim PillarPolylineList As New List(Of Polyline)
                    Dim GirderPolylineList As New List(Of Polyline)
                    Dim SlabPolylineList As New List(Of Polyline)
                    Dim WallPolylineList As New List(Of Polyline)
                    Dim OtherPolylineList As New List(Of Polyline)
                    Dim SolWDPolylineList As New List(Of Polyline)
                    Dim StructLineList As New List(Of Line)
                    Dim SolE1BlockReferenceList As New List(Of BlockReference)

                    ' An area is processed only when classification returns a nonzero result and
                    ' at least one work symbol was found.
                    If (GetItemClassification(Editor, area,
                                              WorkSymbolList,
                                              SymbolList, WorkSolTypeList, SolE1TextList, SolWDTextList,
                                          PillarPolylineList, GirderPolylineList, SlabPolylineList, WallPolylineList, OtherPolylineList, SolWDPolylineList,
                                              StructLineList, SolE1BlockReferenceList) <> 0) Then
                        If (WorkSymbolList.Count = 0) Then
                            Continue For

                        End If
                        ' Work-symbol texts are filtered by WorkKindOption. If none match, the
                        ' area is skipped before any per-area state is allocated.
                        Dim text0000List As List(Of DBText) = GetWorkAreaInDBTextNoRemove(WorkSymbolList, WorkKindOption)
                        If (text0000List.Count = 0) Then
                            Continue For
                        End If
                        Dim textWorkSolTypeList As List(Of DBText) = GetWorkAreaInDBTextSolType(WorkSolTypeList)
                        Dim text_E1 As List(Of DBText) = GetWorkAreaInDBTextE1(SolE1TextList)
                        Dim textW_D As List(Of DBText) = GetWorkAreaInDBTextWD(SolWDTextList)

                        ' PrivateNewClear(True) must run before RunWorkArea because it creates the
                        ' fields RunWorkArea fills. The False call after it empties those fields
                        ' again.
                        PrivateNewClear(True)
                        ' Arguments bind by position. The filtered text0000List arrives as the
                        ' WorkSymbolList parameter, WorkSymbolList arrives as SymbolList, and
                        ' SymbolList arrives as SolZeroList.
                        WorkCount = WorkCount + RunWorkArea(area, text0000List, WorkSymbolList, SymbolList, textWorkSolTypeList, text_E1, textW_D,
                                                               PillarPolylineList, GirderPolylineList, SlabPolylineList, WallPolylineList, OtherPolylineList, SolWDPolylineList,
                                                               StructLineList, SolE1BlockReferenceList,
                                                               SolBoxMargin)

                        PrivateNewClear(False)
                    End If
                Next

                pm.Stop()
                pm.Dispose()
                pm = Nothing
                ' Commit happens only once, after every area has finished. WorkCount is the sum of
                ' RunWorkArea's results.
                _Trans.Commit()
                _Editor.WriteMessage(vbLf & WorkTitle & " (" & WorkCount & " 개)")
                Return True
            Catch ex As Exception
                ' Only the meter is stopped here. The transaction is left uncommitted and is
                ' disposed in Finally.
                If (pm IsNot Nothing) Then
                    pm.Stop()
                    pm.Dispose()
                    pm = Nothing
                End If

                _Editor.WriteMessage(vbLf & WorkTitle & " 오류! " & ex.Message)
                Return False
            Finally
                ' Finally also runs after both Return statements. It restores the view, closes
                ' both databases and disposes the transaction, which aborts it if it was not
                ' committed.
                Editor.SetCurrentView(SavedView)
                CloseMasterDB()
                If (_SanDicRS IsNot Nothing) Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If (_SanDicDB IsNot Nothing) Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
                _Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Recordsets are closed before their database. Each one is set to Nothing so a second
        ''' call, such as the error path followed by Finally, does nothing.
        ''' </summary>
        Private Sub CloseMasterDB()
            If (_ForRS IsNot Nothing) Then
                _ForRS.Close()
                _ForRS = Nothing
            End If
            If (_VarRS IsNot Nothing) Then
                _VarRS.Close()
                _VarRS = Nothing
            End If
            If (_ListRS IsNot Nothing) Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If (_DB IsNot Nothing) Then
                _DB.Close()
                _DB = Nothing
            End If
        End Sub

        ''' <summary>
        ''' True allocates fresh per-area collections and a new _VarMaster. False empties them and
        ''' drops _VarMaster, so calls must alternate starting with True.
        ''' </summary>
        Private Sub PrivateNewClear(IsNew As Boolean)
            If (IsNew) Then

                ' _VarMaster and its list and lookup are built fresh here. Nothing from a previous
                ' area survives.
                _ItemList = New List(Of _StructItem)
                _ItemIndexList = New List(Of Integer)
                _PillarIndexList = New List(Of Integer)
                _GirderIndexList = New List(Of Integer)
                _SlabIndexList = New List(Of Integer)
                _WallIndexList = New List(Of Integer)
                _StructLineList = New List(Of _StructLine)
                _WindowList = New List(Of _Window)
                _WindowSlabIndexList = New List(Of Integer)
                _WindowGirderIndexList = New List(Of Integer)
                _Text0000List = New List(Of _T0000)
                _TextList = New List(Of _T0000)
                _SolTypePolylineList = New List(Of _PolylineItem)
                _Block_SolE1_List = New List(Of _Block)
                _SolE1TextList = New List(Of _SolE1Text)
                _SolWDTextList = New List(Of _SolWDText)
                _VarMaster = New _VarMasterClass
                _VarMaster.VarDicList = New List(Of _VarList)
                _VarMaster.VarDicListHash = New Dictionary(Of String, Integer)
            Else

                ' Clear is called directly on each field, which requires that a True call came
                ' first.
                _ItemList.Clear()
                _ItemIndexList.Clear()
                _PillarIndexList.Clear()
                _GirderIndexList.Clear()
                _SlabIndexList.Clear()
                _WallIndexList.Clear()
                _StructLineList.Clear()
                _WindowList.Clear()
                _WindowSlabIndexList.Clear()
                _WindowGirderIndexList.Clear()
                _Text0000List.Clear()
                _TextList.Clear()
                _SolTypePolylineList.Clear()
                _Block_SolE1_List.Clear()
                _SolE1TextList.Clear()
                _SolWDTextList.Clear()
                _VarMaster.VarDicList.Clear()
                _VarMaster.VarDicListHash.Clear()
                ' _VarMaster is released after clearing, so the next area depends on
                ' PrivateNewClear(True) to create it again.
                _VarMaster = Nothing

            End If

        End Sub

        ''' <summary>
        ''' Builds the per-area model from the classified entities, runs the calculation chain and
        ''' writes the boxes. It returns 0 when no item indexes were collected.
        ''' </summary>
        Public Function RunWorkArea(WorkArea As SolAreaBox,
                                   WorkSymbolList As List(Of DBText), SymbolList As List(Of DBText), SolZeroList As List(Of DBText), SolTypeList As List(Of DBText), SolE1List As List(Of DBText), SolWDList As List(Of DBText),
                                   PillarPolylineList As List(Of Polyline), GirderPolylineList As List(Of Polyline), SlabPolylineList As List(Of Polyline), WallPolylineList As List(Of Polyline), OtherPolylineList As List(Of Polyline), SolWDPolylineList As List(Of Polyline),
                                   StructLineList As List(Of Line),
                                   SolE1BlockReferenceList As List(Of BlockReference),
                                   SolBoxMargin As Double) As Integer

            '요소값 읽기
            _SanCodeHash = New Dictionary(Of String, String)

            SetWorkSymbolDictAdd(WorkSymbolList)
            SetAllStruct(StructLineList, PillarPolylineList, GirderPolylineList, SlabPolylineList, WallPolylineList, OtherPolylineList)
            '창호의 수평 블럭 검색 윈도우 박스
            SetAllWindow(SolWDPolylineList)
            SetAllText(SolZeroList, SolTypeList)
            ' Taken after structures, windows and texts are added to _ItemList and before
            ' SetVarMaster runs.
            _ListBound = _ItemList.Count - 1
            SetVarMaster(SymbolList, SolE1BlockReferenceList, SolE1List, SolWDList)
            ' With no item indexes, the area returns 0 and none of the later steps run.
            If _ItemIndexList.Count = 0 Then
                Return 0
            End If
            ' Sorted ascending before _RealListBound is taken from its count.
            _ItemIndexList.Sort()
            _RealListBound = _ItemIndexList.Count - 1

            ' The calls from here through FormulaRepace take no arguments except WorkArea and
            ' return nothing, so they communicate only through class fields. Their order defines
            ' how the data flows between them.
            StructAroundCheck() '구조물과 구조물 솔/e1 분리
            SetVarMaster_Extend()
            Pillar_StructLine_Calc()
            HD_Calc()
            Ref_In_Out_Calc()
            MakeVarList()
            MakeDeckLine()
            MakeDeckLineArea()
            MakeAddVarList()
            MakeFormulaList()
            RefVarCalc()
            FormulaRepace(WorkArea)
            ' The returned count is added to WorkCount in Run.
            Return WriteSolBox(SolBoxMargin)
        End Function
    End Class
End Namespace
