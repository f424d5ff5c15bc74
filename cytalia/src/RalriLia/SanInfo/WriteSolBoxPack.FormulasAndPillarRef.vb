' Converts AutoCAD polyline measurements into named variables and resolves formula and reference
' values for the structural items listed in _ItemList. SetSlabSet and SetBoxAndLineSet read a
' polyline into an _ADDVARTEMPSTRU record, scaled by Unit and rounded to three decimals.
' GetAddVarByAddValue then expands each record into _Var entries named by a letter prefix plus the
' layer tail. MakeFormulaList and RefVarCalc walk the items picked by _ItemIndexList, in that
' list's order, and look up tables by name through _VarMaster. The pillar pass also reads the
' current VarListDict values of the slab items linked to each pillar.
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Entity
Imports cytalia.Common.Excel
Imports cytalia.Common.Point2d
Imports cytalia.Sol
Imports cytalia.Sol.Calc
Imports cytalia.Sol.Calc.Func
Imports cytalia.RalriLia.DefStructure
Imports cytalia.RalriLia.Struct.Slab
Imports cytalia.RalriLia.Struct.Support

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPack
        ''' <summary>
        ''' _ItemIndexList selects which entries of _ItemList are processed, and in what order.
        ''' _VarMaster resolves a table name through VarDicListHash to an index into VarDicList.
        ''' </summary>
        Private _ItemList As System.Collections.Generic.List(Of _StructItem),
            _ItemIndexList As System.Collections.Generic.List(Of Integer),
            _VarMaster As _VarMasterClass
        ''' <summary>
        ''' Each record yields a fixed set of variables keyed by its layer and Closed flag, each
        ''' with an empty Name and the record's Layer. For example, a closed record with LayerTail
        ''' "3" gives A3, G3 and D3. An empty input list returns an empty list, not Nothing.
        ''' </summary>
        Private Function GetAddVarByAddValue(ByRef sAddValueList As System.Collections.Generic.List(Of _ADDVARTEMPSTRU)) As System.Collections.Generic.List(Of _Var)
            Dim AddVar As _Var
            Dim AddVarList As New System.Collections.Generic.List(Of _Var)
            For Each OneAddVarValue In sAddValueList
                Select Case OneAddVarValue.Layer
                    ' Only layer "-0004" gets the seven-variable set, which adds the extents-based
                    ' M, N, H and V to the area, length and thickness values.
                    Case "-0004"
                        AddVar = New _Var
                        AddVar.Var = "A" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.Area)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "G" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.Length)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "D" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.Thickness)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "M" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.MaxLength)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "N" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.MinLength)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "H" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.Width)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                        AddVar = New _Var
                        AddVar.Var = "V" & OneAddVarValue.LayerTail
                        AddVar.Formula = CStr(OneAddVarValue.Height)
                        AddVar.Name = ""
                        AddVar.Layer = OneAddVarValue.Layer
                        AddVarList.Add(AddVar)

                    Case Else
                        ' Closed outlines expose area, length and thickness. Open lines expose
                        ' length, thickness and constant width instead.
                        If OneAddVarValue.Closed Then
                            AddVar = New _Var
                            AddVar.Var = "A" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.Area)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)

                            AddVar = New _Var
                            AddVar.Var = "G" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.Length)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)

                            AddVar = New _Var
                            AddVar.Var = "D" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.Thickness)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)
                        Else
                            AddVar = New _Var
                            AddVar.Var = "L" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.Length)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)

                            AddVar = New _Var
                            ' In this open-line branch H carries the thickness, whereas in the
                            ' "-0004" branch H carries the X-direction width.
                            AddVar.Var = "H" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.Thickness)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)

                            AddVar = New _Var
                            AddVar.Var = "W" & OneAddVarValue.LayerTail
                            AddVar.Formula = CStr(OneAddVarValue.ConstantWidth)
                            AddVar.Name = ""
                            AddVar.Layer = OneAddVarValue.Layer
                            AddVarList.Add(AddVar)
                        End If
                End Select
            Next
            Return AddVarList
        End Function
        ''' <summary>
        ''' Overwrites the record with one polyline's area, perimeter and thickness, plus
        ''' bounding-box sizes. All values are divided by Unit.Area or Unit.Length and rounded to
        ''' three decimals, with midpoints rounded away from zero.
        ''' </summary>
        Private Sub SetSlabSet(ByRef sPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline,
                          ByRef sPolylineVar As _ADDVARTEMPSTRU)
            Dim MinPoint As Autodesk.AutoCAD.Geometry.Point3d,
                MaxPoint As Autodesk.AutoCAD.Geometry.Point3d

            sPolylineVar.Area = Math.Round(sPolyline.Area / Unit.Area, 3, MidpointRounding.AwayFromZero).ToString
            sPolylineVar.Length = Math.Round(sPolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
            sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString

            MinPoint = sPolyline.GeometricExtents.MinPoint
            MaxPoint = sPolyline.GeometricExtents.MaxPoint

            ' CorLength is the X span and CorWidth the Y span of the geometric extents, after
            ' scaling.
            Dim CorLength As Double = Math.Round((MaxPoint.X - MinPoint.X) / Unit.Length, 3, MidpointRounding.AwayFromZero),
                CorWidth As Double = Math.Round((MaxPoint.Y - MinPoint.Y) / Unit.Length, 3, MidpointRounding.AwayFromZero)

            ' MaxLength is the longer span regardless of orientation. MinLength is the area
            ' divided by that span, which is the short side of a rectangle of equal area. With
            ' spans 6 and 2 and an area of 12, MinLength is 2. An L-shape of area 9 in the same
            ' box gives 1.5.
            sPolylineVar.MaxLength = Math.Max(CorLength, CorWidth)
            sPolylineVar.MinLength = Math.Round(sPolylineVar.Area / sPolylineVar.MaxLength, 3, MidpointRounding.AwayFromZero)
            ' Width and Height repeat the X and Y spans so that the drawing's orientation is kept,
            ' unlike MaxLength and MinLength.
            sPolylineVar.Width = Math.Round((MaxPoint.X - MinPoint.X) / Unit.Length, 3, MidpointRounding.AwayFromZero)
            sPolylineVar.Height = Math.Round((MaxPoint.Y - MinPoint.Y) / Unit.Length, 3, MidpointRounding.AwayFromZero)

        End Sub
        ''' <summary>
        ''' With sIsAdd the polyline's values are added to the record's running totals, so several
        ''' polylines can feed one variable. Without it they replace the record's values. Each
        ''' branch fills the fields that GetAddVarByAddValue reads for its closed or open case.
        ''' </summary>
        Private Sub SetBoxAndLineSet(ByRef sPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline,
                          ByRef sPolylineVar As _ADDVARTEMPSTRU,
                          ByVal sIsAdd As Boolean)
            If sIsAdd Then
                If sPolyline.Closed Then
                    ' Each term is rounded before it is summed. Two lengths of 1.0004 therefore
                    ' add up to 2.000, not the 2.001 that rounding the raw sum would give.
                    sPolylineVar.Area += Math.Round(sPolyline.Area / Unit.Area, 3, MidpointRounding.AwayFromZero)
                    sPolylineVar.Length += Math.Round(sPolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero)
                    sPolylineVar.Thickness += Math.Round(sPolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Exit Sub
                Else
                    sPolylineVar.Length += Math.Round(sPolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero)
                    sPolylineVar.Thickness += Math.Round(sPolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero)
                    sPolylineVar.ConstantWidth += Math.Round(sPolyline.ConstantWidth / Unit.Length, 3, MidpointRounding.AwayFromZero)
                End If
            Else
                If sPolyline.Closed Then

                    sPolylineVar.Area = Math.Round(sPolyline.Area / Unit.Area, 3, MidpointRounding.AwayFromZero).ToString
                    sPolylineVar.Length = Math.Round(sPolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
                    sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
                Else
                    sPolylineVar.Length = Math.Round(sPolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
                    sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
                    sPolylineVar.ConstantWidth = Math.Round(sPolyline.ConstantWidth / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
                End If
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds each selected item's formula list from the table whose name equals the item's
        ''' Text. It also sizes three display columns from the longest Part, Name and Formula
        ''' strings, as measured by gfLenH.
        ''' </summary>
        Private Sub MakeFormulaList()
            Dim NowStruct As _StructItem,
                NowVarList As _VarList

            Dim MaxPartLen As Integer,
                MaxNameLen As Integer, MaxFormulaLen As Integer, NowLen As Integer

            Dim TempFormula As _Formula, NewFormula As _Formula

            For Each NowIndex As Integer In _ItemIndexList
                NowStruct = _ItemList(NowIndex)
                ' A missing table skips only this item, which keeps its previous formula list and
                ' widths.
                If _VarMaster.VarDicListHash.ContainsKey(NowStruct.Text) = False Then
                    Continue For
                End If
                NowVarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(NowStruct.Text))

                ' A fresh list is built for each item, so running this again replaces earlier
                ' formulas instead of appending to them.
                NowStruct.FormulaList = New System.Collections.Generic.List(Of _Formula)

                MaxPartLen = 0 : MaxNameLen = 0 : MaxFormulaLen = 0

                For Each TempFormula In NowVarList.FormulaList
                    NewFormula = New _Formula
                    NewFormula.SetFomula(TempFormula)
                    NowStruct.FormulaList.Add(NewFormula)
                    NowLen = gfLenH(TempFormula.Part) : If NowLen > MaxPartLen Then MaxPartLen = NowLen
                    NowLen = gfLenH(TempFormula.Name) : If NowLen > MaxNameLen Then MaxNameLen = NowLen
                    NowLen = gfLenH(TempFormula.Formula) : If NowLen > MaxFormulaLen Then MaxFormulaLen = NowLen
                Next

                ' Each column width is the longest text plus two characters of margin, times the
                ' font width. A longest name of 8 with a font width of 2.5 gives 25. A table with
                ' no formulas gives 2 × font width for each column.
                NowStruct.FormulaPartWidth = (MaxPartLen + 2) * gSanBlockFontWidth
                NowStruct.FormulaNameWidth = (MaxNameLen + 2) * gSanBlockFontWidth
                NowStruct.FormulaFormulaValueWidth = (MaxFormulaLen + 2) * gSanBlockFontWidth

                NowStruct = Nothing

            Next

        End Sub
        ''' <summary>
        ''' Dispatches each selected item to the pass for its StructType. Items of any other type
        ''' are left untouched.
        ''' </summary>
        Private Sub RefVarCalc()
            Dim NowStruct As _StructItem

            For Each NowIndex As Integer In _ItemIndexList
                NowStruct = _ItemList(NowIndex)

                Select Case NowStruct.StructType
                    Case _ENUM_STRUCTTYPE.Pillar
                        RefVarCalc_Pillar(NowIndex)
                    Case _ENUM_STRUCTTYPE.Girder
                        RefVarCalc_Girder(NowIndex)
                    Case _ENUM_STRUCTTYPE.Slab
                        RefVarCalc_Slab(NowIndex)
                    Case _ENUM_STRUCTTYPE.Wall
                        RefVarCalc_Wall(NowIndex)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Collects the value stored under sVar from each item at the given indices, keeping the
        ''' order of sIndexList. Items with no dictionary or no such key are skipped. For three
        ''' slabs where only two define the key, the result has two entries. When nothing matches,
        ''' the result is Nothing rather than an empty array, so callers must test for it.
        ''' </summary>
        Private Function GetFormulaList(ByRef sIndexList As System.Collections.Generic.List(Of Integer),
                                        ByVal sVar As String) As String()
            Dim Var As String = sVar,
                ItemList As New System.Collections.Generic.List(Of String)

            Dim NowStruct As _StructItem
            For i As Integer = 0 To sIndexList.Count - 1
                NowStruct = _ItemList(sIndexList(i))
                If NowStruct.VarListDict IsNot Nothing Then
                    If NowStruct.VarListDict.ContainsKey(Var) Then
                        ItemList.Add(NowStruct.VarListDict(Var))
                    End If
                End If
            Next

            Dim MaxID As Integer = ItemList.Count - 1
            If MaxID < 0 Then Return Nothing

            Dim Cell As String()
            ReDim Cell(MaxID)
            For i As Integer = 0 To MaxID
                Cell(i) = ItemList(i)
            Next

            Return Cell
        End Function
        ''' <summary>
        ''' Recomputes only those pillar variables whose Func starts with "=REF"; all others are
        ''' left as they are. GetFuncPaser splits the function name from its parameter list. The
        ''' result is written to the variable, to the pillar's dictionary and to the value column
        ''' width.
        ''' </summary>
        Private Sub RefVarCalc_Pillar(ByVal sIndex As Integer)
            Dim NowStruct As _Pillar,
                NowVar As _Var


            NowStruct = CType(_ItemList(sIndex), _Pillar)

            Dim GfLenWMax As Integer = CInt(gSanBlockFontWidth),
                GfLenWNow As Integer,
                GfLenWCurrent As Double
            For i As Integer = 0 To NowStruct.VarList.Count - 1
                NowVar = NowStruct.VarList(i)

                ' StartsWith is case-sensitive here, so a lowercase "=ref" is not treated as a
                ' reference.
                If NowVar.Func.StartsWith("=REF") Then
                    Dim ParaList() As String = Nothing
                    Dim FuncName As String = GetFuncPaser(NowVar.Func, ParaList)
                    ' A zero-length name, meaning nothing was parsed, skips the variable.
                    If FuncName.Length Then
                        Dim FuncFlg As Boolean = False

                        Select Case FuncName
                            Case "REF.IF"
                                FuncFlg = True : NowVar.Formula = FuncREFIF(NowStruct.VarListDict, ParaList)

                            Case "REF.SLAB.MAX"
                                ' The slab functions aggregate the named variable over the slabs
                                ' in SlabList with Max, Min or Ave. ParaList(0) is the variable
                                ' name to read from each slab.
                                Dim FormulaList As String() = GetFormulaList(NowStruct.SlabList, ParaList(0))
                                ' When no linked slab defines the variable, Continue For leaves
                                ' the old formula in place and leaves the width unaffected.
                                If FormulaList Is Nothing Then Continue For
                                FuncFlg = True : NowVar.Formula = Max(FormulaList).ToString

                            Case "REF.SLAB.MIN"
                                Dim FormulaList As String() = GetFormulaList(NowStruct.SlabList, ParaList(0))
                                If FormulaList Is Nothing Then Continue For
                                FuncFlg = True : NowVar.Formula = Min(FormulaList).ToString

                            Case "REF.SLAB.AVE"
                                Dim FormulaList As String() = GetFormulaList(NowStruct.SlabList, ParaList(0))
                                If FormulaList Is Nothing Then Continue For
                                FuncFlg = True
                                NowVar.Formula = Ave(FormulaList).ToString

                            Case "REF.TEXT.E1"
                                ' This case defaults to "0" and takes a value only when TextE1
                                ' names a known table, exactly one parameter is given, and that
                                ' table holds the parameter as a key. Any other parameter count
                                ' keeps "0".
                                FuncFlg = True : NowVar.Formula = "0"
                                If NowStruct.TextE1.Length > 0 Then
                                    Select Case ParaList.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(NowStruct.TextE1) Then
                                                Dim VarList As _VarList =
                                                    _VarMaster.VarDicList(_VarMaster.VarDicListHash(NowStruct.TextE1))
                                                If VarList.VarListHash.ContainsKey(ParaList(0)) Then
                                                    NowVar.Formula = VarList.VarListHash(ParaList(0))
                                                    Exit Select
                                                End If
                                            End If
                                    End Select
                                End If
                            Case "REF.TEXT.WD"
                                ' This works like REF.TEXT.E1, but looks up the table named by
                                ' TextWD.
                                FuncFlg = True : NowVar.Formula = "0"
                                If NowStruct.TextWD.Length > 0 Then
                                    Select Case ParaList.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(NowStruct.TextWD) Then
                                                Dim VarList As _VarList =
                                                    _VarMaster.VarDicList(_VarMaster.VarDicListHash(NowStruct.TextWD))
                                                If VarList.VarListHash.ContainsKey(ParaList(0)) Then
                                                    NowVar.Formula = VarList.VarListHash(ParaList(0))
                                                    Exit Select
                                                End If
                                            End If
                                    End Select
                                End If
                            Case "REF.ENTRY"        'REF.ENTRY(I)
                                ' This follows the same lookup as the text cases, using the table
                                ' named by the pillar's Entry. Here an If tests for exactly one
                                ' parameter instead of a Select.
                                FuncFlg = True : NowVar.Formula = "0"
                                If ParaList.Length = 1 Then
                                    Dim WorkEntry As String = NowStruct.Entry
                                    If WorkEntry.Length > 0 Then
                                        If _VarMaster.VarDicListHash.ContainsKey(WorkEntry) Then
                                            Dim VarList As _VarList =
                                                    _VarMaster.VarDicList(_VarMaster.VarDicListHash(WorkEntry))
                                            If VarList.VarListHash.ContainsKey(ParaList(0)) Then
                                                NowVar.Formula = VarList.VarListHash(ParaList(0))
                                                Exit Select
                                            End If
                                        End If
                                    End If
                                End If

                            Case Else
                                ' An unrecognised REF function name resolves to "0" rather than
                                ' leaving the old value.
                                FuncFlg = True : NowVar.Formula = "0"

                        End Select

                        If FuncFlg Then
                            ' A lookup that returned Nothing or an empty string is also stored as
                            ' "0", so every resolved variable has a numeric text.
                            If NowVar.Formula Is Nothing OrElse NowVar.Formula.Length = 0 Then
                                NowVar.Formula = "0"
                            End If

                            ' The dictionary is updated only where the key already exists, and it
                            ' changes while the loop runs. A later REF.IF that reads VarListDict
                            ' therefore sees values resolved earlier in VarList, not those
                            ' resolved after it.
                            If NowStruct.VarListDict.ContainsKey(NowVar.Var) Then NowStruct.VarListDict(NowVar.Var) = NowVar.Formula
                            ' Stores the updated variable back into its slot in VarList.
                            NowStruct.VarList(i).SetVar(NowVar)
                            GfLenWNow = gfLenH(NowVar.Formula)
                            If GfLenWNow > GfLenWMax Then GfLenWMax = GfLenWNow
                        End If
                    End If
                End If
            Next

            ' The value column uses the longest resolved formula plus two characters, times the
            ' font width. A longest formula of 6 characters with a font width of 2.5 gives 20. The
            ' width only grows; a wider existing VarFormulaValueWidth is kept.
            GfLenWCurrent = (GfLenWMax + 2) * gSanBlockFontWidth
            If NowStruct.VarFormulaValueWidth < GfLenWCurrent Then NowStruct.VarFormulaValueWidth = GfLenWCurrent

            NowStruct = Nothing

        End Sub
    End Class

End Namespace
