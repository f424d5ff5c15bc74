' Builds the extra variables for one structural item of _List, chosen by index, and stores each as
' a _Var in the item's AddVarList, with the same name and formula mirrored into its VarListHash.
' The window methods collect the values of every window found inside a girder, wall or slab, join
' each kind of value with plus signs, evaluate the sum through gCalc and round it. The text
' methods turn the matched texts into T-prefixed variables, merging several texts on one layer
' into a single plus-joined formula. The Slab and Wall methods read drawing polylines through
' _Trans and hand them to GetAddVarByAddValue, whose result replaces AddVarList instead of
' extending it. Option Strict Off lets Object results become Polyline variables and numbers become
' formulas without explicit casts.
Option Strict Off

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Sol
Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock
    Partial Private Class _StructList '-------------ALL STRUCTURE ITEMC--------------------
        '----------------------------------------------------------------
        Private Sub MakeAddVarList_GirderWindow(ByVal sIndex As Integer)
            ' The element at sIndex must be a _Girder for this conversion to succeed; all later
            ' steps work on that item through With.
            Dim oWall As cCmd_MakeSanBlock._Girder = _List(sIndex)
            With oWall
                ' The list is created only when it is missing, so variables that earlier calls
                ' added to this item are kept.
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                ' These are indices into _WindowList for the windows this girder contains; a null
                ' result means there are none, and the whole variable block is skipped.
                Dim kIndex = GetContainWindowGirderOrWall(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    ' A VB array size is given as its upper bound, so Length - 1 gives one slot
                    ' per window; three windows give bound 2 and slots 0 to 2.
                    Dim iLen = iIndex.Length - 1
                    Dim oA0000 As String() = New String(iLen) {}
                    Dim oG0000 As String() = New String(iLen) {}
                    Dim oX0000 As String() = New String(iLen) {}
                    Dim oY0000 As String() = New String(iLen) {}
                    ' The counter starts at -1 and rises before each write, so the first window
                    ' fills slot 0 and the four arrays stay aligned with iIndex.
                    Dim oIndex As Integer = -1
                    For Each a In iIndex
                        ' Each listed window is read as _WindowGirder, and its four values go into
                        ' the matching slot of each array.
                        Dim TextSans As _WindowGirder = _WindowList(a)
                        oIndex = oIndex + 1
                        oA0000(oIndex) = TextSans.A0000Value
                        oG0000(oIndex) = TextSans.G0000Value
                        oX0000(oIndex) = TextSans.X0000Value
                        oY0000(oIndex) = TextSans.Y0000Value
                    Next
                    ' Each kind of value becomes one variable on layer -Sol-WD. Its slot texts are
                    ' joined with plus signs, evaluated by gCalc, and rounded to three decimals,
                    ' with midpoints rounded away from zero. For values 1.2 and 0.3456 the
                    ' expression is 1.2+0.3456, which gives 1.5456 and is stored as 1.546.
                    Dim oVarA0000 As New _Var
                    oVarA0000.Layer = "-Sol-WD"
                    oVarA0000.Name = ""
                    oVarA0000.Var = "A0000"
                    oVarA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oA0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarA0000)
                    ' The rounded result is also stored in VarListHash under the name A0000, so
                    ' lookups by name see the same value as the list entry.
                    .VarListHash.Add(oVarA0000.Var, oVarA0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarG0000 As New _Var
                    oVarG0000.Layer = "-Sol-WD"
                    oVarG0000.Name = ""
                    oVarG0000.Var = "G0000"
                    ' The G0000 sum of all the windows is built the same way as A0000.
                    oVarG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oG0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarG0000)
                    .VarListHash.Add(oVarG0000.Var, oVarG0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarX0000 As New _Var
                    oVarX0000.Layer = "-Sol-WD"
                    oVarX0000.Name = ""
                    oVarX0000.Var = "X0000"
                    ' X0000 follows the same join, evaluate and round steps over the X values.
                    oVarX0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oX0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarX0000)
                    .VarListHash.Add(oVarX0000.Var, oVarX0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarY0000 As New _Var
                    oVarY0000.Layer = "-Sol-WD"
                    oVarY0000.Name = ""
                    oVarY0000.Var = "Y0000"
                    ' Y0000 completes the four girder window variables, added in the order A, G,
                    ' X, Y.
                    oVarY0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oY0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarY0000)
                    .VarListHash.Add(oVarY0000.Var, oVarY0000.Formula)
                    '---------------------------------------------------------
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_GirderText0000(ByVal sIndex As Integer)
            ' Adds at most one variable, T0000. Its formula is the raw text of the single entry in
            ' _Text0000List matched to this girder; the text is stored as it is and not evaluated.
            Dim oWall As cCmd_MakeSanBlock._Girder = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainText0000GirderOrWall(oWall)
                Dim iIndex As Integer
                iIndex = kIndex
                ' -1 is the no-match result. Any other value is used directly as an index into
                ' _Text0000List.
                If iIndex <> -1 Then
                    Dim oVarT0000 As New _Var
                    oVarT0000.Layer = "-0000"
                    oVarT0000.Name = ""
                    oVarT0000.Var = "T0000"
                    oVarT0000.Formula = _Text0000List(iIndex).Text
                    .AddVarList.Add(oVarT0000)
                    .VarListHash.Add(oVarT0000.Var, oVarT0000.Formula)
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_WallText0000(ByVal sIndex As Integer)
            ' Follows the same steps as the girder version, for a wall; the shared lookup
            ' GetContainText0000GirderOrWall accepts either kind.
            Dim oWall As cCmd_MakeSanBlock._Wall = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainText0000GirderOrWall(oWall)
                Dim iIndex As Integer
                iIndex = kIndex
                If iIndex <> -1 Then
                    Dim oVarT0000 As New _Var
                    oVarT0000.Layer = "-0000"
                    oVarT0000.Name = ""
                    oVarT0000.Var = "T0000"
                    oVarT0000.Formula = _Text0000List(iIndex).Text
                    .AddVarList.Add(oVarT0000)
                    .VarListHash.Add(oVarT0000.Var, oVarT0000.Formula)
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_WallText(ByVal sIndex As Integer)
            ' Turns every text found on this wall into variables named after each text's layer,
            ' one variable per layer.
            Dim oWall As cCmd_MakeSanBlock._Wall = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                ' These are indices into _TextList; null means the wall holds no texts, and
                ' nothing is added.
                Dim kIndex = GetContainTextGirderOrWall(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    ' Maps each variable name created during this call to its position in
                    ' AddVarList, so later texts on the same layer can find the entry to extend.
                    Dim oDic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                    For Each a In iIndex
                        Dim TextSans As _T0000 = _TextList(a)
                        ' The name is T plus the layer name without its first character, so a text
                        ' on layer -A12 gives TA12. The layer name needs at least one character,
                        ' because Remove(0, 1) throws on an empty string.
                        Dim oVar = "T" & TextSans.LayerName.Remove(0, 1)
                        ' If the name is already in VarListHash, a text on this layer has already
                        ' produced the variable, so the new text is appended to it instead of
                        ' creating a second variable.
                        If .VarListHash.ContainsKey(oVar) Then
                            Dim oIndex = oDic(oVar)
                            Dim oVarText As _Var = .AddVarList(oIndex)
                            ' The formula grows as a plus-joined expression of the raw texts:
                            ' texts 2 and 3 on layer -A12 leave TA12 as 2+3, which is not
                            ' evaluated here.
                            oVarText.Formula += "+" & TextSans.Text
                            ' The changed item is written back into its list slot, and its formula
                            ' is copied to VarListHash, so both stores keep the same text.
                            .AddVarList(oIndex) = oVarText
                            .VarListHash(oVarText.Var) = oVarText.Formula
                        Else
                            ' For the first text on this layer, a new variable takes the text's
                            ' own layer and starts its formula with that text.
                            Dim oVarText As New _Var
                            oVarText.Layer = TextSans.LayerName '"-Sol-WD"
                            oVarText.Name = ""
                            oVarText.Var = oVar
                            oVarText.Formula = TextSans.Text
                            .AddVarList.Add(oVarText)
                            .VarListHash.Add(oVarText.Var, oVarText.Formula)
                            ' Records the position of the new entry, which is the last slot just
                            ' filled, for later texts on the same layer.
                            oDic.Add(oVarText.Var, .AddVarList.Count - 1)
                        End If
                    Next
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_GirderText(ByVal sIndex As Integer)
            ' Runs the same per-layer text merge as the wall version, for a girder, with the texts
            ' picked by GetContainTextGirderOrWall.
            Dim oWall As cCmd_MakeSanBlock._Girder = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainTextGirderOrWall(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    Dim oDic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                    For Each a In iIndex
                        Dim TextSans As _T0000 = _TextList(a)
                        ' Layer -B7 gives the name TB7, and further texts on that layer extend its
                        ' formula.
                        Dim oVar = "T" & TextSans.LayerName.Remove(0, 1)
                        If .VarListHash.ContainsKey(oVar) Then
                            Dim oIndex = oDic(oVar)
                            Dim oVarText As _Var = .AddVarList(oIndex)
                            oVarText.Formula += "+" & TextSans.Text
                            .AddVarList(oIndex) = oVarText
                            .VarListHash(oVarText.Var) = oVarText.Formula
                        Else
                            Dim oVarText As New _Var
                            oVarText.Layer = TextSans.LayerName '"-Sol-WD"
                            oVarText.Name = ""
                            oVarText.Var = oVar
                            oVarText.Formula = TextSans.Text
                            .AddVarList.Add(oVarText)
                            .VarListHash.Add(oVarText.Var, oVarText.Formula)
                            oDic.Add(oVarText.Var, .AddVarList.Count - 1)
                        End If
                    Next
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_SlabText0000(ByVal sIndex As Integer)
            ' Adds the same single T0000 variable as the girder and wall versions, using the text
            ' that GetContainText0000Slab matches to this slab.
            Dim oWall As cCmd_MakeSanBlock._Slab = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainText0000Slab(oWall)
                Dim iIndex As Integer
                iIndex = kIndex
                If iIndex <> -1 Then
                    Dim oVarT0000 As New _Var
                    oVarT0000.Layer = "-0000"
                    oVarT0000.Name = ""
                    oVarT0000.Var = "T0000"
                    oVarT0000.Formula = _Text0000List(iIndex).Text
                    .AddVarList.Add(oVarT0000)
                    .VarListHash.Add(oVarT0000.Var, oVarT0000.Formula)
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_SlabText(ByVal sIndex As Integer)
            ' Runs the per-layer text merge for a slab, with GetContainTextSlab choosing the
            ' texts; names and formulas are formed as in MakeAddVarList_WallText.
            Dim oWall As cCmd_MakeSanBlock._Slab = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainTextSlab(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    Dim oDic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                    For Each a In iIndex
                        Dim TextSans As _T0000 = _TextList(a)
                        Dim oVar = "T" & TextSans.LayerName.Remove(0, 1)
                        If .VarListHash.ContainsKey(oVar) Then
                            Dim oIndex = oDic(oVar)
                            Dim oVarText As _Var = .AddVarList(oIndex)
                            oVarText.Formula += "+" & TextSans.Text
                            .AddVarList(oIndex) = oVarText
                            .VarListHash(oVarText.Var) = oVarText.Formula
                        Else
                            Dim oVarText As New _Var
                            oVarText.Layer = TextSans.LayerName '"-Sol-WD"
                            oVarText.Name = ""
                            oVarText.Var = oVar
                            oVarText.Formula = TextSans.Text
                            .AddVarList.Add(oVarText)
                            .VarListHash.Add(oVarText.Var, oVarText.Formula)
                            oDic.Add(oVarText.Var, .AddVarList.Count - 1)
                        End If
                    Next
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_PillarText(ByVal sIndex As Integer)
            ' Runs the per-layer text merge for a pillar. Here the texts are chosen from the
            ' pillar's MinPoint and MaxPoint corners instead of by passing the item itself.
            Dim oWall As cCmd_MakeSanBlock._Pillar = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim iIndex As Integer()
                iIndex = GetContainTextPillar(.MinPoint, .MaxPoint)
                If iIndex IsNot Nothing Then
                    Dim oDic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                    For Each a In iIndex
                        Dim TextSans As _T0000 = _TextList(a)
                        Dim oVar = "T" & TextSans.LayerName.Remove(0, 1)
                        If .VarListHash.ContainsKey(oVar) Then
                            Dim oIndex = oDic(oVar)
                            Dim oVarText As _Var = .AddVarList(oIndex)
                            oVarText.Formula += "+" & TextSans.Text
                            .AddVarList(oIndex) = oVarText
                            .VarListHash(oVarText.Var) = oVarText.Formula
                        Else
                            Dim oVarText As New _Var
                            oVarText.Layer = TextSans.LayerName '"-Sol-WD"
                            oVarText.Name = ""
                            oVarText.Var = oVar
                            oVarText.Formula = TextSans.Text
                            .AddVarList.Add(oVarText)
                            .VarListHash.Add(oVarText.Var, oVarText.Formula)
                            oDic.Add(oVarText.Var, .AddVarList.Count - 1)
                        End If
                    Next
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_Slab(ByVal sIndex As Integer)
            ' When there are no slabs at all, the method returns before the item at sIndex is
            ' read.
            If _SlabList.Count = 0 Then
                Return
            Else
            End If
            Dim oWall As cCmd_MakeSanBlock._Slab = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                ' FindSlab looks up a slab polyline from this item's insert point; a null ObjectId
                ' means none was found, and the item is left unchanged.
                Dim oID As ObjectId = FindSlab(.InsertPoint)
                If Not oID.IsNull Then
                    Dim oCAddVar As New List(Of _ADDVARTEMPSTRU)
                    ' The object is opened for read in the transaction _Trans and must be a
                    ' Polyline for the conversion on the next line to succeed.
                    Dim oObj = _Trans.GetObject(oID, OpenMode.ForRead)
                    Dim oPoly As Polyline = oObj
                    Dim oVar As _ADDVARTEMPSTRU
                    oVar.Closed = oPoly.Closed
                    oVar.Layer = oPoly.Layer
                    ' LayerTail is the layer name without its first character, as for text
                    ' variables, so layer -S1 gives S1.
                    oVar.LayerTail = oPoly.Layer.Remove(0, 1)
                    ' SetSlabSet fills the rest of the temporary record from the polyline before
                    ' the record joins the list.
                    Call SetSlabSet(oPoly, oVar)
                    oCAddVar.Add(oVar)
                    '------------------------------
                    oCAddVar.Sort(Function(a As _ADDVARTEMPSTRU, b As _ADDVARTEMPSTRU) a.Layer.CompareTo(b.Layer))
                    '-------------------------------
                    Dim oVarList = GetAddVarByAddValue(oCAddVar)
                    ' Records were first sorted by layer name. The list built by
                    ' GetAddVarByAddValue then replaces AddVarList, so variables added to this
                    ' item before this call drop out of the list while their VarListHash entries
                    ' stay. Callers keep both only by running this before the methods that append.
                    .AddVarList = oVarList
                    For Each a As _Var In oVarList
                        ' Only names not yet in VarListHash are added, so an existing entry keeps
                        ' its earlier formula even when the new list holds a different one.
                        If .VarListHash.ContainsKey(a.Var) = False Then
                            .VarListHash.Add(a.Var, a.Formula)
                        Else
                        End If
                    Next
                Else
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_SlabWindow(ByVal sIndex As Integer)
            ' As in MakeAddVarList_Slab, nothing is done when there are no slabs.
            If _SlabList.Count = 0 Then
                Return
            Else
            End If
            Dim oWall As cCmd_MakeSanBlock._Slab = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                ' Windows inside a slab carry A, G, M and N values, unlike the A, G, X and Y of
                ' girder and wall windows; each kind is summed and rounded into one variable in
                ' the same way.
                Dim kIndex = GetContainWindowSlab(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    '----------------------------------------------------------------
                    Dim iLen = iIndex.Length - 1
                    Dim oA0000 As String() = New String(iLen) {}
                    Dim oG0000 As String() = New String(iLen) {}
                    Dim oM0000 As String() = New String(iLen) {}
                    Dim oN0000 As String() = New String(iLen) {}
                    Dim oIndex As Integer = -1
                    For Each a In iIndex
                        ' Entries of _WindowList are read as _WindowSlab here, so the indices from
                        ' GetContainWindowSlab must point at slab windows.
                        Dim TextSans As _WindowSlab = _WindowList(a)
                        oIndex = oIndex + 1
                        oA0000(oIndex) = TextSans.A0000Value
                        oG0000(oIndex) = TextSans.G0000Value
                        oM0000(oIndex) = TextSans.M0000Value
                        oN0000(oIndex) = TextSans.N0000Value
                    Next
                    Dim oVarA0000 As New _Var
                    oVarA0000.Layer = "-Sol-WD"
                    oVarA0000.Name = ""
                    oVarA0000.Var = "A0000"
                    ' Values 0.5 and 0.25 give 0.5+0.25, which is stored as 0.75.
                    oVarA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oA0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarA0000)
                    .VarListHash.Add(oVarA0000.Var, oVarA0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarG0000 As New _Var
                    oVarG0000.Layer = "-Sol-WD"
                    oVarG0000.Name = ""
                    oVarG0000.Var = "G0000"
                    oVarG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oG0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarG0000)
                    .VarListHash.Add(oVarG0000.Var, oVarG0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarM0000 As New _Var
                    oVarM0000.Layer = "-Sol-WD"
                    oVarM0000.Name = ""
                    oVarM0000.Var = "M0000"
                    oVarM0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oM0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarM0000)
                    .VarListHash.Add(oVarM0000.Var, oVarM0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarN0000 As New _Var
                    oVarN0000.Layer = "-Sol-WD"
                    oVarN0000.Name = ""
                    oVarN0000.Var = "N0000"
                    oVarN0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oN0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarN0000)
                    .VarListHash.Add(oVarN0000.Var, oVarN0000.Formula)
                    '---------------------------------------------------------
                End If
            End With
        End Sub
        Private Sub MakeAddVarList_Wall(ByVal sIndex As Integer)
            ' The element at sIndex must be a _Wall. Its own polyline and, for two-point walls, a
            ' matching centre line are turned into records for GetAddVarByAddValue.
            Dim oWall As cCmd_MakeSanBlock._Wall = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim oCAddVar As New List(Of _ADDVARTEMPSTRU)
                Dim iIndex = -1
                ' The wall's own object is opened for read through _Trans, and its record is added
                ' only when the converted result is not Nothing.
                Dim oObj = _Trans.GetObject(.ObjectId, OpenMode.ForRead)
                Dim oLine As Polyline = oObj
                If oLine IsNot Nothing Then
                    Dim oVar As _ADDVARTEMPSTRU
                    oVar.Closed = oLine.Closed
                    oVar.Layer = oLine.Layer
                    oVar.LayerTail = oLine.Layer.Remove(0, 1)
                    ' SetBoxAndLineSet fills the rest of the record from the polyline; the centre
                    ' line below gets the same call with the same False argument.
                    Call SetBoxAndLineSet(oLine, oVar, False)
                    iIndex += 1
                    oCAddVar.Add(oVar)
                End If
                '--------------------------------------
                If .GetPointCount = 2 Then
                    Dim oID As ObjectId = GetLineWith_CenterLine(.MinPoint, .MaxPoint)
                    ' Comparing with Nothing tests against the default ObjectId, so a failed
                    ' search adds no centre-line record.
                    If oID <> Nothing Then
                        oObj = _Trans.GetObject(oID, OpenMode.ForRead)
                        oLine = oObj
                        Dim oVar As _ADDVARTEMPSTRU
                        oVar.Closed = oLine.Closed
                        oVar.Layer = oLine.Layer
                        oVar.LayerTail = oLine.Layer.Remove(0, 1)
                        Call SetBoxAndLineSet(oLine, oVar, False)
                        iIndex += 1
                        oCAddVar.Add(oVar)
                    End If
                End If
                '------------------------------
                oCAddVar.Sort(Function(a As _ADDVARTEMPSTRU, b As _ADDVARTEMPSTRU) a.Layer.CompareTo(b.Layer))
                '-------------------------------
                Dim oVarList = GetAddVarByAddValue(oCAddVar)
                ' The records are sorted by layer name with String.CompareTo, which is
                ' culture-aware, so -A comes before -B. As in MakeAddVarList_Slab, the result
                ' replaces AddVarList and only new names reach VarListHash; with no records,
                ' GetAddVarByAddValue receives an empty list.
                .AddVarList = oVarList
                For Each a As _Var In oVarList
                    If .VarListHash.ContainsKey(a.Var) = False Then
                        .VarListHash.Add(a.Var, a.Formula)
                    Else
                    End If
                Next
            End With
        End Sub
        Private Sub MakeAddVarList_WallWindow(ByVal sIndex As Integer)
            ' Performs the same window summing as MakeAddVarList_GirderWindow, for a wall. The
            ' indices come from GetContainWindowGirderOrWall and the entries are read as
            ' _WindowGirder, giving A0000, G0000, X0000 and Y0000.
            Dim oWall As cCmd_MakeSanBlock._Wall = _List(sIndex)
            With oWall
                If .AddVarList Is Nothing Then
                    .AddVarList = New List(Of _Var)
                Else
                End If
                Dim kIndex = GetContainWindowGirderOrWall(oWall)
                Dim iIndex As Integer()
                iIndex = kIndex
                If iIndex IsNot Nothing Then
                    ' There is one slot per window, numbered 0 to Length - 1, so a single window
                    ' gives bound 0.
                    Dim iLen = iIndex.Length - 1
                    Dim oA0000 As String() = New String(iLen) {}
                    Dim oG0000 As String() = New String(iLen) {}
                    Dim oX0000 As String() = New String(iLen) {}
                    Dim oY0000 As String() = New String(iLen) {}
                    Dim oIndex As Integer = -1
                    For Each a In iIndex
                        Dim TextSans As _WindowGirder = _WindowList(a)
                        oIndex = oIndex + 1
                        oA0000(oIndex) = TextSans.A0000Value
                        oG0000(oIndex) = TextSans.G0000Value
                        oX0000(oIndex) = TextSans.X0000Value
                        oY0000(oIndex) = TextSans.Y0000Value
                    Next
                    Dim oVarA0000 As New _Var
                    oVarA0000.Layer = "-Sol-WD"
                    oVarA0000.Name = ""
                    oVarA0000.Var = "A0000"
                    ' Each of the four sums is evaluated by gCalc and rounded to three decimals,
                    ' away from zero at midpoints, before it is stored in both the list and
                    ' VarListHash.
                    oVarA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oA0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarA0000)
                    .VarListHash.Add(oVarA0000.Var, oVarA0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarG0000 As New _Var
                    oVarG0000.Layer = "-Sol-WD"
                    oVarG0000.Name = ""
                    oVarG0000.Var = "G0000"
                    oVarG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oG0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarG0000)
                    .VarListHash.Add(oVarG0000.Var, oVarG0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarX0000 As New _Var
                    oVarX0000.Layer = "-Sol-WD"
                    oVarX0000.Name = ""
                    oVarX0000.Var = "X0000"
                    oVarX0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oX0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarX0000)
                    .VarListHash.Add(oVarX0000.Var, oVarX0000.Formula)
                    '---------------------------------------------------------
                    Dim oVarY0000 As New _Var
                    oVarY0000.Layer = "-Sol-WD"
                    oVarY0000.Name = ""
                    oVarY0000.Var = "Y0000"
                    oVarY0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", oY0000)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(oVarY0000)
                    .VarListHash.Add(oVarY0000.Var, oVarY0000.Formula)
                    '---------------------------------------------------------
                End If
            End With
        End Sub
    End Class
End Class
End Namespace
