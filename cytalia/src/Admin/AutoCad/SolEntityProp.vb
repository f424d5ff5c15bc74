' Gathers the layer, color index, thickness, entry value and extension-dictionary key/value pairs
' of one AutoCAD entity, or of a whole selection, into one object for display and editing. Each
' constructor fills the scalar properties first and then the read-only arrays of distinct, sorted
' choices behind the list properties. The two single-entity constructors share
' MakeComboListSingle, which turns each scalar into a one-item list. The selection constructor
' counts how many entities share each value. It keeps a value only when they all agree, and
' otherwise stores the "*다양함*" marker for strings or -1 for numbers.
Imports System.Collections.Generic
Imports System.Linq
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Admin.AutoCad
Public Class SolEntityProp
    Public Property Count As Integer
    Public Property TypeName As String
    Public Property LayerName As String
    Public Property ColorIndex As Integer ' ByLayer = 256, ByBlock = 0
    Public Property Thickness As Double
    Public Property Entry As String
    ''' <summary>
    ''' Keyed by extension key. In the selection constructor, each entry's Name and Value hold
    ''' either the text shared by all entities or the "*다양함*" marker.
    ''' </summary>
    Public Property KeyValueDict As Dictionary(Of String, ExtDict.KeyValue)

    Public Property DeleteKeyDict As Dictionary(Of String, Boolean)

    ''' <summary>
    ''' These are set only through their backing fields inside the constructors, and each can stay
    ''' Nothing when its source was empty, as traced below.
    ''' </summary>
    Public ReadOnly Property LayerNames As String()
    Public ReadOnly Property ColorIndices As Integer()
    Public ReadOnly Property Thicknesses As Double()
    Public ReadOnly Property Entries As String()
    Public ReadOnly Property KeyValues As String()
    Public ReadOnly Property KeyNames As String()


    '단일항목
    Public Sub New(Trans As Transaction, Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
        Count = 1
        ' This is the runtime .NET class name of the entity, such as Line or Circle.
        TypeName = Entity.GetType().Name
        LayerName = Entity.Layer
        ColorIndex = Entity.ColorIndex
        Thickness = Common.AutoCad.Entity.GetThickness(Entity)
        Entry = ExtDict.GetEntityValue_Entry(Trans, Entity)
        KeyValueDict = ExtDict.GetEntityDictWithoutEntry(Trans, Entity)
        MakeComboListSingle()
    End Sub

    '단일항목 만들기
    Public Sub New(LayerName As String, ColorIndex As Integer, Thickness As Double,
                   Entry As String, KeyValueDict As Dictionary(Of String, ExtDict.KeyValue))
        Count = 1
        ' No entity is available here, so the type name is left empty.
        TypeName = String.Empty
        Me.LayerName = LayerName
        Me.ColorIndex = ColorIndex
        Me.Thickness = Thickness
        Me.Entry = Entry
        Me.KeyValueDict = KeyValueDict
        MakeComboListSingle()
    End Sub

    ''' <summary>
    ''' Builds one-item lists from the scalar properties, so the constructors must assign those
    ''' properties before calling it. KeyValues and KeyNames come from the distinct non-blank values
    ''' and names in KeyValueDict, sorted. When KeyValueDict is Nothing, both stay Nothing.
    ''' </summary>
    Private Sub MakeComboListSingle()
        _LayerNames = {LayerName}
        _ColorIndices = {ColorIndex}
        _Thicknesses = {Thickness}
        _Entries = {Entry}

        If KeyValueDict Is Nothing = False Then
            Dim dictNewValues As New Dictionary(Of String, Boolean)
            For Each kv In KeyValueDict.Values
                If String.IsNullOrWhiteSpace(kv.Value) = False Then
                    If dictNewValues.ContainsKey(kv.Value) = False Then
                        dictNewValues.Add(kv.Value, True)
                    End If
                End If
            Next
            _KeyValues = dictNewValues.Keys.Where(Function(a) String.IsNullOrWhiteSpace(a) = False).ToArray()
            ' Sorting through the read-only property sorts the backing array itself, because the
            ' property returns that same array.
            Array.Sort(KeyValues)

            Dim dictNewKeyNames As New Dictionary(Of String, Boolean)
            For Each kv In KeyValueDict.Values
                If String.IsNullOrWhiteSpace(kv.Name) = False Then
                    If dictNewKeyNames.ContainsKey(kv.Name) = False Then
                        dictNewKeyNames.Add(kv.Name, True)
                    End If
                End If
            Next
            _KeyNames = dictNewKeyNames.Keys.Where(Function(a) String.IsNullOrWhiteSpace(a) = False).ToArray()
            Array.Sort(KeyNames)
        End If
    End Sub


    '복수개체
    Public Sub New(Trans As Transaction, Sels As SelectionSet)
        ' Count also drives the every-entity test applied to key values and names further down.
        Count = Sels.Count

        Dim dictLayerNames As New Dictionary(Of String, Boolean)
        Dim dictColorIndices As New Dictionary(Of Integer, Boolean)
        Dim dictThicknesses As New Dictionary(Of Double, Boolean)
        Dim dictEntries As New Dictionary(Of String, Boolean)

        ' For each extension key, this counts how many selected entities carry each value; the
        ' sibling dictionary counts each name the same way.
        Dim dictKeyValues As New Dictionary(Of String, Dictionary(Of String, Integer))
        Dim dictKeyValuesForKeyNames As New Dictionary(Of String, Dictionary(Of String, Integer))

        Dim lastTypeName = String.Empty
        For Each selObj As SelectedObject In Sels
            Dim ent = DirectCast(Trans.GetObject(selObj.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
            ' Only the last type read is kept, and it is used only when exactly one object is
            ' selected.
            lastTypeName = ent.GetType().Name
            If dictLayerNames.ContainsKey(ent.Layer) = False Then
                dictLayerNames.Add(ent.Layer, True)
            End If
            If dictColorIndices.ContainsKey(ent.ColorIndex) = False Then
                dictColorIndices.Add(ent.ColorIndex, True)
            End If
            Dim thicknessValue = Common.AutoCad.Entity.GetThickness(ent)
            ' Thicknesses are compared exactly as Double keys, so 1.0 and 1.0000001 count as two
            ' values and give Thickness = -1.
            If dictThicknesses.ContainsKey(thicknessValue) = False Then
                dictThicknesses.Add(thicknessValue, True)
            End If
            Dim entryValue = ExtDict.GetEntityValue_Entry(Trans, ent)
            If dictEntries.ContainsKey(entryValue) = False Then
                dictEntries.Add(entryValue, True)
            End If

            Dim dictKeyValuesEnt = ExtDict.GetEntityDictWithoutEntry(Trans, ent)
            If dictKeyValuesEnt Is Nothing = False Then
                For Each kv In dictKeyValuesEnt.Values
                    ' Creates or bumps the nested counter. The first entity with key "A" and value
                    ' "x" creates {"A": {"x": 1}}, and a second such entity raises it to 2.
                    If dictKeyValues.ContainsKey(kv.Key) Then
                        If dictKeyValues(kv.Key).ContainsKey(kv.Value) Then
                            dictKeyValues(kv.Key)(kv.Value) += 1
                        Else
                            dictKeyValues(kv.Key).Add(kv.Value, 1)
                        End If
                    Else
                        dictKeyValues.Add(kv.Key, New Dictionary(Of String, Integer))
                        dictKeyValues(kv.Key).Add(kv.Value, 1)
                    End If

                    If dictKeyValuesForKeyNames.ContainsKey(kv.Key) Then
                        If dictKeyValuesForKeyNames(kv.Key).ContainsKey(kv.Name) Then
                            dictKeyValuesForKeyNames(kv.Key)(kv.Name) += 1
                        Else
                            dictKeyValuesForKeyNames(kv.Key).Add(kv.Name, 1)
                        End If
                    Else
                        dictKeyValuesForKeyNames.Add(kv.Key, New Dictionary(Of String, Integer))
                        dictKeyValuesForKeyNames(kv.Key).Add(kv.Name, 1)
                    End If
                Next
            End If
        Next

        If Sels.Count = 1 Then
            Me.TypeName = lastTypeName
        Else
            ' For 3 selected objects this gives "3 개 선택".
            Me.TypeName = Count.ToString() & " 개 선택"
        End If
        If dictLayerNames.Count = 1 Then
            LayerName = dictLayerNames.Keys.ElementAtOrDefault(0)
        Else
            LayerName = "*다양함*"
        End If
        If dictColorIndices.Count = 1 Then
            ColorIndex = dictColorIndices.Keys.ElementAtOrDefault(0)
        Else
            ' -1 lies outside the 0 to 256 color index range and marks mixed colors; Thickness
            ' uses -1 the same way.
            ColorIndex = -1
        End If
        If dictThicknesses.Count = 1 Then
            Thickness = dictThicknesses.Keys.ElementAtOrDefault(0)
        Else
            Thickness = -1
        End If
        If dictEntries.Count = 1 Then
            Entry = dictEntries.Keys.ElementAtOrDefault(0)
        Else
            Entry = "*다양함*"
        End If

        ' KeyValueDict
        KeyValueDict = New Dictionary(Of String, ExtDict.KeyValue)
        For Each kvp In dictKeyValues
            Dim key = kvp.Key

            Dim name = "*다양함*"
            Dim value = "*다양함*"

            ' A value is shown only when every selected entity has the key with that one value.
            ' With 3 entities, two holding "x" and one lacking the key, the total is 2 rather than
            ' 3, so the marker remains.
            If kvp.Value.Count = 1 Then ' 값 1개를 가지고 있다
                Dim countOfValue = 0
                For Each v In kvp.Value.Values
                    countOfValue += v
                Next
                If countOfValue = Count Then ' 선택된 개체수와 값이 같다
                    value = kvp.Value.Keys.ElementAtOrDefault(0)
                End If
            End If

            ' Every key in dictKeyValues was added to this dictionary in the same loop pass, so
            ' this lookup finds it.
            Dim dict = dictKeyValuesForKeyNames(key)
            If dict.Values.Count = 1 Then
                Dim countOfValue = 0
                For Each v In dict.Values
                    countOfValue += v
                Next
                If countOfValue = Count Then
                    name = dict.Keys.ElementAtOrDefault(0)
                End If
            End If

            KeyValueDict.Add(key, New ExtDict.KeyValue(key, value, name))
        Next

        'UI목록 만들기
        If dictLayerNames Is Nothing = False AndAlso dictLayerNames.Count > 0 Then
            _LayerNames = dictLayerNames.Keys.ToArray
            If LayerNames Is Nothing = False Then Array.Sort(LayerNames)
        End If

        If dictLayerNames Is Nothing = False AndAlso dictLayerNames.Count > 0 Then
            _ColorIndices = dictColorIndices.Keys.ToArray
            If ColorIndices Is Nothing = False Then Array.Sort(ColorIndices)
        End If

        If dictLayerNames Is Nothing = False AndAlso dictLayerNames.Count > 0 Then
            _Thicknesses = dictThicknesses.Keys.ToArray
            If Thicknesses Is Nothing = False Then Array.Sort(Thicknesses)
        End If

        If dictLayerNames Is Nothing = False AndAlso dictLayerNames.Count > 0 Then
            ' Blank entries are dropped from the list, although they still count toward the
            ' single-Entry test above.
            _Entries = dictEntries.Keys.Where(Function(a) String.IsNullOrWhiteSpace(a) = False).ToArray
            If Entries Is Nothing = False Then Array.Sort(Entries)
        End If

        ' This block is guarded by the layer count. So when entities are selected but none has
        ' extension keys, KeyValues becomes an empty array, whereas KeyNames below stays Nothing.
        If dictLayerNames Is Nothing = False AndAlso dictLayerNames.Count > 0 Then
            Dim dictNewValues As New Dictionary(Of String, Boolean)
            For Each dictValues In dictKeyValues.Values
                For Each key In dictValues.Keys
                    If String.IsNullOrWhiteSpace(key) = False AndAlso dictNewValues.ContainsKey(key) = False Then
                        dictNewValues.Add(key, True)
                    End If
                Next
            Next
            _KeyValues = dictNewValues.Keys.Where(Function(a) String.IsNullOrWhiteSpace(a) = False).ToArray
            If KeyValues Is Nothing = False Then Array.Sort(KeyValues)
        End If

        If dictKeyValuesForKeyNames Is Nothing = False AndAlso dictKeyValuesForKeyNames.Count > 0 Then
            Dim dictNewKeys As New Dictionary(Of String, Boolean)
            For Each dictValues In dictKeyValuesForKeyNames.Values
                For Each key In dictValues.Keys
                    If String.IsNullOrWhiteSpace(key) = False AndAlso dictNewKeys.ContainsKey(key) = False Then
                        dictNewKeys.Add(key, True)
                    End If
                Next
            Next
            _KeyNames = dictNewKeys.Keys.Where(Function(a) String.IsNullOrWhiteSpace(a) = False).ToArray
            If KeyNames Is Nothing = False Then Array.Sort(KeyNames)
        End If
    End Sub
End Class
End Namespace
