' Builds the additional variables for girder, wall, slab and pillar items taken from _ItemList by
' index, and keeps two views of them in step on each item: the AddVarList of _Var entries and
' VarListDict, which maps variable name to formula. Geometry variables come from the item's own
' polyline, plus a centerline polyline for two-point girders and walls, or from the slab polyline
' found at the insert point. These are staged as _ADDVARTEMPSTRU records, sorted by layer and
' converted to _Var entries by GetAddVarByAddValue. Window variables sum per-window values with
' gCalc and round the result to three decimals. Text variables copy drawing text into formulas and
' join repeats on a layer with "+". The geometry methods replace AddVarList outright, so they must
' run before the window and text methods that append to it, and the window and 0000-text methods
' use Dictionary.Add, so each may run only once per item.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports ACadObj = Autodesk.AutoCAD.DatabaseServices.ObjectId
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Sol.SolGlobal

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPack
        ''' <summary>
        ''' Reads the girder's polyline through the shared transaction _Trans, and for a two-point
        ''' girder also the polyline that contains its centerline. It then rebuilds AddVarList from
        ''' these records and adds any names not yet in VarListDict.
        ''' </summary>
        Private Sub MakeAddVarList_Girder(sIndex As Integer)
            Dim girder = CType(_ItemList(sIndex), _Girder)

            If girder.AddVarList Is Nothing Then
                girder.AddVarList = New List(Of _Var)
            End If

            Dim addVarTempStru As New List(Of _ADDVARTEMPSTRU)
            Dim varindex As Integer = -1

            Dim pl As Polyline = _Trans.GetObject(girder.ObjectId, OpenMode.ForRead)
            If pl IsNot Nothing Then
                Dim tempStru As _ADDVARTEMPSTRU
                tempStru.Closed = pl.Closed
                tempStru.Layer = pl.Layer
                ' LayerTail is the layer name without its first character, so a layer "-G1" gives
                ' "G1".
                tempStru.LayerTail = pl.Layer.Remove(0, 1)
                ' SetBoxAndLineSet fills the remaining fields of the staged record from the
                ' polyline, with the flag passed as False for both girder polylines.
                SetBoxAndLineSet(pl, tempStru, False)

                varindex += 1
                addVarTempStru.Add(tempStru)
            End If

            ' Only a girder whose GetPointCount is 2 gets the extra centerline polyline, which is
            ' looked up between MinPoint and MaxPoint. A null ObjectId means none was found, and
            ' that record is skipped.
            If girder.GetPointCount = 2 Then
                Dim centerlineid As ACadObj = GetLineWith_CenterLine(girder.MinPoint, girder.MaxPoint) 'centerline 포함한 것
                If Not centerlineid.IsNull Then
                    Dim cointainCenterLine_pl As Polyline = _Trans.GetObject(centerlineid, OpenMode.ForRead)
                    Dim tempStru1 As _ADDVARTEMPSTRU
                    tempStru1.Closed = cointainCenterLine_pl.Closed
                    tempStru1.Layer = cointainCenterLine_pl.Layer
                    tempStru1.LayerTail = cointainCenterLine_pl.Layer.Remove(0, 1)
                    SetBoxAndLineSet(cointainCenterLine_pl, tempStru1, False)
                    varindex += 1
                    addVarTempStru.Add(tempStru1)
                End If
            End If

            ' Sorting by layer name fixes the order of the staged records before conversion, so
            ' the variable order follows the layer names rather than the order the polylines were
            ' read.
            addVarTempStru.Sort(Function(a, b) a.Layer.CompareTo(b.Layer))

            ' The converted list replaces AddVarList instead of being appended to it, so anything
            ' added to the list before this call drops out of AddVarList.
            Dim list = GetAddVarByAddValue(addVarTempStru)
            girder.AddVarList = list

            ' VarListDict keeps the first formula seen for a name. A name that is already present,
            ' whether from an earlier step or a repeat in the list, is left unchanged instead of
            ' overwritten.
            For Each sitem In list
                If Not girder.VarListDict.ContainsKey(sitem.Var) Then
                    girder.VarListDict.Add(sitem.Var, sitem.Formula)
                End If
            Next
        End Sub


        ''' <summary>
        ''' Collects the windows that GetContainWindowGirderOrWall places in this girder and reads
        ''' each one as _WindowGirder. The sums of their A, G, X and Y values are stored as A0000,
        ''' G0000, X0000 and Y0000.
        ''' </summary>
        Private Sub MakeAddVarList_GirderWindow(sIndex As Integer)
            Dim girder = CType(_ItemList(sIndex), _Girder)
            If girder.AddVarList Is Nothing Then
                girder.AddVarList = New List(Of _Var)
            End If


            Dim list = GetContainWindowGirderOrWall(girder)
            If list IsNot Nothing Then
                ' list holds indices into _WindowList. count is its last index, so each array gets
                ' exactly one slot per window.
                Dim count As Integer = list.Length - 1
                Dim A0000value(count) As String
                Dim G0000value(count) As String
                Dim X0000value(count) As String
                Dim Y0000value(count) As String
                Dim index As Integer = -1
                ' index advances in step with the loop, so window k fills slot k of all four
                ' arrays.
                For Each i In list
                    Dim win = CType(_WindowList(i), _WindowGirder)
                    index += 1
                    A0000value(index) = win.A0000Value
                    G0000value(index) = win.G0000Value
                    X0000value(index) = win.X0000Value
                    Y0000value(index) = win.Y0000Value
                Next

                Dim varA0000 As New _Var
                varA0000.Layer = "-Sol-WD"
                varA0000.Name = ""
                varA0000.Var = "A0000"
                ' The values are joined into one expression, evaluated, and rounded to three
                ' decimals with halves away from zero. For values "0.1234" and "0.2", the
                ' expression "0.1234+0.2" gives 0.3234, which is stored as 0.323.
                varA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", A0000value)), 3, MidpointRounding.AwayFromZero)
                girder.AddVarList.Add(varA0000)
                ' Dictionary.Add throws if A0000 is already a key, so this method may run only
                ' once per girder, and no earlier step may define any of these four names.
                girder.VarListDict.Add(varA0000.Var, varA0000.Formula)

                Dim varG0000 As New _Var
                varG0000.Layer = "-Sol-WD"
                varG0000.Name = ""
                varG0000.Var = "G0000"
                ' G0000 uses the same join, evaluate and round as A0000, applied to the G values,
                ' and so do X0000 and Y0000 below.
                varG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", G0000value)), 3, MidpointRounding.AwayFromZero)
                girder.AddVarList.Add(varG0000)
                girder.VarListDict.Add(varG0000.Var, varG0000.Formula)

                Dim varX0000 As New _Var
                varX0000.Layer = "-Sol-WD"
                varX0000.Name = ""
                varX0000.Var = "X0000"
                varX0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", X0000value)), 3, MidpointRounding.AwayFromZero)
                girder.AddVarList.Add(varX0000)
                girder.VarListDict.Add(varX0000.Var, varX0000.Formula)

                Dim varY0000 As New _Var
                varY0000.Layer = "-Sol-WD"
                varY0000.Name = ""
                varY0000.Var = "Y0000"
                varY0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", Y0000value)), 3, MidpointRounding.AwayFromZero)
                girder.AddVarList.Add(varY0000)
                girder.VarListDict.Add(varY0000.Var, varY0000.Formula)

            End If
        End Sub

        ''' <summary>
        ''' Finds the single 0000 text that lies in the girder and, when one is found, stores its
        ''' text unchanged as the formula of T0000 on layer "-0000".
        ''' </summary>
        Private Sub MakeAddVarList_GirderText0000(sIndex As Integer)
            Dim girder = CType(_ItemList(sIndex), _Girder)
            If girder.AddVarList Is Nothing Then
                girder.AddVarList = New List(Of _Var)
            End If


            Dim i = GetContainText0000GirderOrWall(girder)
            ' -1 is the not-found result; any other value is an index into _Text0000List.
            If i <> -1 Then
                Dim var As New _Var
                var.Layer = "-0000"
                var.Name = ""
                var.Var = "T0000"
                var.Formula = _Text0000List(i).Text
                girder.AddVarList.Add(var)
                ' Add throws if T0000 is already a key, so this method must run at most once per
                ' item.
                girder.VarListDict.Add(var.Var, var.Formula)
            End If
        End Sub

        ''' <summary>
        ''' Same as the girder version, but for a _Wall; GetContainText0000GirderOrWall accepts
        ''' either kind of item.
        ''' </summary>
        Private Sub MakeAddVarList_WallText0000(sIndex As Integer)
            Dim wall = CType(_ItemList(sIndex), _Wall)
            If wall.AddVarList Is Nothing Then
                wall.AddVarList = New List(Of _Var)
            End If

            Dim i = GetContainText0000GirderOrWall(wall)
            If i <> -1 Then
                Dim var As New _Var
                var.Layer = "-0000"
                var.Name = ""
                var.Var = "T0000"
                var.Formula = _Text0000List(i).Text
                wall.AddVarList.Add(var)
                wall.VarListDict.Add(var.Var, var.Formula)
            End If
        End Sub

        ''' <summary>
        ''' Turns each text inside the wall into a variable named "T" plus its layer name without
        ''' the first character, so a text on layer "-A1" feeds TA1. Several texts on one layer are
        ''' merged into one formula joined by "+".
        ''' </summary>
        Private Sub MakeAddVarList_WallText(sIndex As Integer)
            Dim wall = CType(_ItemList(sIndex), _Wall)
            If wall.AddVarList Is Nothing Then
                wall.AddVarList = New List(Of _Var)
            End If


            Dim list = GetContainTextGirderOrWall(wall)
            If list IsNot Nothing Then
                ' Key_Index maps each variable created during this call to its position in
                ' AddVarList, so later texts on the same layer can find the entry to extend.
                Dim Key_Index As New Dictionary(Of String, Integer)
                For Each i In list
                    Dim txt = _TextList(i)
                    Dim vartxt As String = "T" & txt.LayerName.Remove(0, 1)
                    ' The test reads VarListDict, but the position comes from Key_Index, which
                    ' only knows names created in this call. A name must therefore not be in
                    ' VarListDict before this method runs, or Item throws KeyNotFoundException.
                    If wall.VarListDict.ContainsKey(vartxt) Then
                        Dim index = Key_Index.Item(vartxt)
                        ' The entry is copied out, extended, written back by index, and then
                        ' refreshed in the dictionary so both views hold the same text. For
                        ' example, texts "300" then "200" on one layer give the formula "300+200",
                        ' which is not evaluated here.
                        Dim _var = wall.AddVarList(index)
                        _var.Formula &= "+" & txt.Text
                        wall.AddVarList(index) = _var
                        wall.VarListDict(_var.Var) = _var.Formula
                    Else
                        Dim var As New _Var
                        var.Layer = txt.LayerName
                        var.Name = ""
                        var.Var = vartxt
                        var.Formula = txt.Text
                        wall.AddVarList.Add(var)
                        wall.VarListDict.Add(var.Var, var.Formula)
                        ' Count - 1 is the position of the entry just added.
                        Key_Index.Add(var.Var, wall.AddVarList.Count - 1)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same per-layer grouping of texts into T variables as the wall version, applied to the
        ''' girder at sIndex.
        ''' </summary>
        Private Sub MakeAddVarList_GirderText(sIndex As Integer)
            Dim girder = CType(_ItemList(sIndex), _Girder)
            If girder.AddVarList Is Nothing Then
                girder.AddVarList = New List(Of _Var)
            End If

            Dim list = GetContainTextGirderOrWall(girder)
            If list IsNot Nothing Then
                Dim Key_Index As New Dictionary(Of String, Integer)
                For Each i In list
                    Dim txt = _TextList(i)
                    Dim vartxt As String = "T" & txt.LayerName.Remove(0, 1)
                    If girder.VarListDict.ContainsKey(vartxt) Then
                        Dim index = Key_Index.Item(vartxt)
                        Dim _var = girder.AddVarList(index)
                        ' Texts are joined in the order GetContainTextGirderOrWall returns their
                        ' indices.
                        _var.Formula &= "+" & txt.Text
                        girder.AddVarList(index) = _var
                        girder.VarListDict(_var.Var) = _var.Formula
                    Else
                        Dim var As New _Var
                        var.Layer = txt.LayerName
                        var.Name = ""
                        var.Var = vartxt
                        var.Formula = txt.Text
                        girder.AddVarList.Add(var)
                        girder.VarListDict.Add(var.Var, var.Formula)
                        Key_Index.Add(var.Var, girder.AddVarList.Count - 1)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Same as the girder and wall 0000-text methods, except that the contained text is found
        ''' by GetContainText0000Slab.
        ''' </summary>
        Private Sub MakeAddVarList_SlabText0000(sIndex As Integer)
            Dim slab = CType(_ItemList(sIndex), _Slab)
            If slab.AddVarList Is Nothing Then
                slab.AddVarList = New List(Of _Var)
            End If

            Dim i = GetContainText0000Slab(slab)
            If i <> -1 Then
                Dim var As New _Var
                var.Layer = "-0000"
                var.Name = ""
                var.Var = "T0000"
                var.Formula = _Text0000List(i).Text
                slab.AddVarList.Add(var)
                slab.VarListDict.Add(var.Var, var.Formula)
            End If
        End Sub


        ''' <summary>
        ''' Groups the texts found by GetContainTextSlab into per-layer T variables, in the same way
        ''' as the wall and girder versions, including the rule that a name must not already be in
        ''' VarListDict.
        ''' </summary>
        Private Sub MakeAddVarList_SlabText(sIndex As Integer)
            Dim slab = CType(_ItemList(sIndex), _Slab)
            If slab.AddVarList Is Nothing Then
                slab.AddVarList = New List(Of _Var)
            End If

            Dim list = GetContainTextSlab(slab)
            If list IsNot Nothing Then
                Dim Key_Index As New Dictionary(Of String, Integer)
                For Each i In list
                    Dim txt = _TextList(i)
                    Dim vartxt As String = "T" & txt.LayerName.Remove(0, 1)
                    If slab.VarListDict.ContainsKey(vartxt) Then
                        Dim index = Key_Index.Item(vartxt)
                        Dim _var = slab.AddVarList(index)
                        _var.Formula &= "+" & txt.Text
                        slab.AddVarList(index) = _var
                        slab.VarListDict(_var.Var) = _var.Formula
                    Else
                        Dim var As New _Var
                        var.Layer = txt.LayerName
                        var.Name = ""
                        var.Var = vartxt
                        var.Formula = txt.Text
                        slab.AddVarList.Add(var)
                        slab.VarListDict.Add(var.Var, var.Formula)
                        Key_Index.Add(var.Var, slab.AddVarList.Count - 1)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Pillar texts are found from the pillar's MinPoint and MaxPoint alone rather than from
        ''' the item, and are then grouped per layer like the other text methods.
        ''' </summary>
        Private Sub MakeAddVarList_PillarText(sIndex As Integer)
            Dim pillar = CType(_ItemList(sIndex), _Pillar)
            If pillar.AddVarList Is Nothing Then
                pillar.AddVarList = New List(Of _Var)
            End If

            Dim list = GetContainTextPillar(pillar.MinPoint, pillar.MaxPoint)
            If list IsNot Nothing Then
                Dim Key_Index As New Dictionary(Of String, Integer)
                For Each i In list
                    Dim txt = _TextList(i)
                    Dim vartxt As String = "T" & txt.LayerName.Remove(0, 1)
                    If pillar.VarListDict.ContainsKey(vartxt) Then
                        Dim index = Key_Index.Item(vartxt)
                        Dim _var = pillar.AddVarList(index)
                        _var.Formula &= "+" & txt.Text
                        pillar.AddVarList(index) = _var
                        pillar.VarListDict(_var.Var) = _var.Formula
                    Else
                        Dim var As New _Var
                        var.Layer = txt.LayerName
                        var.Name = ""
                        var.Var = vartxt
                        var.Formula = txt.Text
                        pillar.AddVarList.Add(var)
                        pillar.VarListDict.Add(var.Var, var.Formula)
                        Key_Index.Add(var.Var, pillar.AddVarList.Count - 1)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Builds the slab's geometry variables from the slab polyline found at its insert point.
        ''' It then rebuilds AddVarList and adds new names to VarListDict, as the girder version
        ''' does.
        ''' </summary>
        Private Sub MakeAddVarList_Slab(sIndex As Integer)
            ' With no slab indices recorded there is nothing to look up, so the method returns
            ' before it touches AddVarList.
            If _SlabIndexList.Count = 0 Then Exit Sub
            Dim slab = CType(_ItemList(sIndex), _Slab)
            If slab.AddVarList Is Nothing Then
                slab.AddVarList = New List(Of _Var)
            End If

            ' FindSlab gives a null ObjectId when no slab polyline matches the insert point.
            ' AddVarList is then left as it was, except that it is created if it was Nothing.
            Dim slabId As ACadObj = FindSlab(slab.InsertPoint)
            If slabId.IsNull = True Then Exit Sub

            Dim addVarTempStru As New List(Of _ADDVARTEMPSTRU)

            Dim pl As Polyline = _Trans.GetObject(slabId, OpenMode.ForRead)
            Dim tempStru As _ADDVARTEMPSTRU
            tempStru.Closed = pl.Closed
            tempStru.Layer = pl.Layer
            tempStru.LayerTail = pl.Layer.Remove(0, 1)
            ' SetSlabSet fills the record in place of SetBoxAndLineSet. Only one record is staged,
            ' so the sort that follows has nothing to reorder.
            SetSlabSet(pl, tempStru)
            addVarTempStru.Add(tempStru)

            addVarTempStru.Sort(Function(a, b) a.Layer.CompareTo(b.Layer))

            ' As for girders, this result replaces AddVarList, so slab text and window variables
            ' must be added after this call.
            Dim list = GetAddVarByAddValue(addVarTempStru)
            slab.AddVarList = list

            For Each sitem In list
                If Not slab.VarListDict.ContainsKey(sitem.Var) Then
                    slab.VarListDict.Add(sitem.Var, sitem.Formula)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sums the A, G, M and N values of the windows inside the slab into A0000, G0000, M0000
        ''' and N0000, each rounded to three decimals. It first applies the same empty-slab check as
        ''' MakeAddVarList_Slab.
        ''' </summary>
        Private Sub MakeAddVarList_SlabWindow(sIndex As Integer)
            If _SlabIndexList.Count = 0 Then Exit Sub
            Dim slab = CType(_ItemList(sIndex), _Slab)
            If slab.AddVarList Is Nothing Then
                slab.AddVarList = New List(Of _Var)
            End If


            Dim list = GetContainWindowSlab(slab)
            If list IsNot Nothing Then
                Dim count As Integer = list.Length - 1
                Dim A0000value(count) As String
                Dim G0000value(count) As String
                Dim M0000value(count) As String
                Dim N0000value(count) As String
                Dim index As Integer = -1
                For Each i In list
                    ' Slab windows are read as _WindowSlab, which supplies M and N values where
                    ' girder windows supply X and Y.
                    Dim win = CType(_WindowList(i), _WindowSlab)
                    index += 1
                    A0000value(index) = win.A0000Value
                    G0000value(index) = win.G0000Value
                    M0000value(index) = win.M0000Value
                    N0000value(index) = win.N0000Value
                Next

                Dim varA0000 As New _Var
                varA0000.Layer = "-Sol-WD"
                varA0000.Name = ""
                varA0000.Var = "A0000"
                ' Same join, evaluate and round to three decimals as the girder windows: values
                ' "1.25" and "0.5" give 1.75.
                varA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", A0000value)), 3, MidpointRounding.AwayFromZero)
                slab.AddVarList.Add(varA0000)
                ' Add throws on an existing name, so this method may run only once per slab.
                slab.VarListDict.Add(varA0000.Var, varA0000.Formula)

                Dim varG0000 As New _Var
                varG0000.Layer = "-Sol-WD"
                varG0000.Name = ""
                varG0000.Var = "G0000"
                varG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", G0000value)), 3, MidpointRounding.AwayFromZero)
                slab.AddVarList.Add(varG0000)
                slab.VarListDict.Add(varG0000.Var, varG0000.Formula)

                Dim varM0000 As New _Var
                varM0000.Layer = "-Sol-WD"
                varM0000.Name = ""
                varM0000.Var = "M0000"
                varM0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", M0000value)), 3, MidpointRounding.AwayFromZero)
                slab.AddVarList.Add(varM0000)
                slab.VarListDict.Add(varM0000.Var, varM0000.Formula)

                Dim varN0000 As New _Var
                varN0000.Layer = "-Sol-WD"
                varN0000.Name = ""
                varN0000.Var = "N0000"
                varN0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", N0000value)), 3, MidpointRounding.AwayFromZero)
                slab.AddVarList.Add(varN0000)
                slab.VarListDict.Add(varN0000.Var, varN0000.Formula)
            End If
        End Sub


        ''' <summary>
        ''' Uses the same two-polyline construction as the girder version, applied to a _Wall. It
        ''' reads the wall's own polyline and, for a two-point wall, the polyline that contains the
        ''' centerline between MinPoint and MaxPoint.
        ''' </summary>
        Private Sub MakeAddVarList_Wall(sIndex As Integer)
            Dim cell = CType(_ItemList(sIndex), _Wall)
            If cell.AddVarList Is Nothing Then
                cell.AddVarList = New List(Of _Var)
            End If

            Dim addVarTempStru As New List(Of _ADDVARTEMPSTRU)
            Dim varindex As Integer = -1

            Dim pl As Polyline = _Trans.GetObject(cell.ObjectId, OpenMode.ForRead)
            If pl IsNot Nothing Then
                Dim tempStru As _ADDVARTEMPSTRU
                tempStru.Closed = pl.Closed
                tempStru.Layer = pl.Layer
                tempStru.LayerTail = pl.Layer.Remove(0, 1)

                SetBoxAndLineSet(pl, tempStru, False)

                varindex += 1
                addVarTempStru.Add(tempStru)
            End If

            If cell.GetPointCount = 2 Then
                Dim centerlineid As ACadObj = GetLineWith_CenterLine(cell.MinPoint, cell.MaxPoint) 'centerline 포함한 것
                If Not centerlineid.IsNull Then
                    Dim cointainCenterLine_pl As Polyline = _Trans.GetObject(centerlineid, OpenMode.ForRead)
                    Dim tempStru1 As _ADDVARTEMPSTRU
                    tempStru1.Closed = cointainCenterLine_pl.Closed
                    tempStru1.Layer = cointainCenterLine_pl.Layer
                    tempStru1.LayerTail = cointainCenterLine_pl.Layer.Remove(0, 1)
                    SetBoxAndLineSet(cointainCenterLine_pl, tempStru1, False)
                    varindex += 1
                    addVarTempStru.Add(tempStru1)
                End If
            End If

            ' Sorting by layer name fixes the record order before conversion, exactly as for
            ' girders.
            addVarTempStru.Sort(Function(a, b) a.Layer.CompareTo(b.Layer))

            Dim list = GetAddVarByAddValue(addVarTempStru)
            ' As for girders, the converted list replaces AddVarList, so wall window and text
            ' variables must be added after this call.
            cell.AddVarList = list

            For Each sitem In list
                If Not cell.VarListDict.ContainsKey(sitem.Var) Then
                    cell.VarListDict.Add(sitem.Var, sitem.Formula)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same window sums as the girder version: wall windows are also read as _WindowGirder and
        ''' produce A0000, G0000, X0000 and Y0000.
        ''' </summary>
        Private Sub MakeAddVarList_WallWindow(sIndex As Integer)
            Dim wall = CType(_ItemList(sIndex), _Wall)
            If wall.AddVarList Is Nothing Then
                wall.AddVarList = New List(Of _Var)
            End If


            Dim list = GetContainWindowGirderOrWall(wall)
            If list IsNot Nothing Then
                Dim count As Integer = list.Length - 1
                Dim A0000value(count) As String
                Dim G0000value(count) As String
                Dim X0000value(count) As String
                Dim Y0000value(count) As String
                Dim index As Integer = -1
                For Each i In list
                    Dim win = CType(_WindowList(i), _WindowGirder)
                    index += 1
                    A0000value(index) = win.A0000Value
                    G0000value(index) = win.G0000Value
                    X0000value(index) = win.X0000Value
                    Y0000value(index) = win.Y0000Value
                Next

                Dim varA0000 As New _Var
                varA0000.Layer = "-Sol-WD"
                varA0000.Name = ""
                varA0000.Var = "A0000"
                varA0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", A0000value)), 3, MidpointRounding.AwayFromZero)
                wall.AddVarList.Add(varA0000)
                ' Dictionary.Add throws if any of the four names already exists, so this method
                ' may run only once per wall.
                wall.VarListDict.Add(varA0000.Var, varA0000.Formula)

                Dim varG0000 As New _Var
                varG0000.Layer = "-Sol-WD"
                varG0000.Name = ""
                varG0000.Var = "G0000"
                varG0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", G0000value)), 3, MidpointRounding.AwayFromZero)
                wall.AddVarList.Add(varG0000)
                wall.VarListDict.Add(varG0000.Var, varG0000.Formula)

                Dim varX0000 As New _Var
                varX0000.Layer = "-Sol-WD"
                varX0000.Name = ""
                varX0000.Var = "X0000"
                varX0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", X0000value)), 3, MidpointRounding.AwayFromZero)
                wall.AddVarList.Add(varX0000)
                wall.VarListDict.Add(varX0000.Var, varX0000.Formula)

                Dim varY0000 As New _Var
                varY0000.Layer = "-Sol-WD"
                varY0000.Name = ""
                varY0000.Var = "Y0000"
                varY0000.Formula = Math.Round(gCalc.Evaluate(String.Join("+", Y0000value)), 3, MidpointRounding.AwayFromZero)
                wall.AddVarList.Add(varY0000)
                wall.VarListDict.Add(varY0000.Var, varY0000.Formula)

            End If
        End Sub

    End Class

End Namespace
