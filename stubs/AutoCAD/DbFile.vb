' Stand-in for the AutoCAD .NET API (not AutoCAD itself): the drawing file of the stand-in — plain UTF-8 text, one object a
' line (TYPE key=value key="quoted value" ...); Database.ReadDwgFile and SaveAs. Format: README.md, "Drawing files".
Imports System.IO
Imports System.Text
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class Database

        ''' <summary>Reads a drawing text file into this database (replacing what it held).</summary>
        Public Sub ReadDwgFile(fileName As String, mode As FileOpenMode, allowCPConversion As Boolean, password As String)
            ' Unlike AutoCAD, which reads a binary DWG file, this stub reads the UTF-8 text lines
            ' that SaveAs writes, and it ignores the mode, allowCPConversion and password
            ' arguments.
            If Not File.Exists(fileName) Then Throw New Runtime.Exception(ErrorStatus.FileNotFound)
            BuildDefaults()
            LoadText(File.ReadAllLines(fileName, Encoding.UTF8))
            Me.Filename = fileName
        End Sub

        ''' <summary>Writes the drawing as text.</summary>
        Public Sub SaveAs(fileName As String, version As DwgVersion)
            ' Unlike AutoCAD, which writes a binary DWG file in the requested format, this stub
            ' always writes the same UTF-8 text lines (with no byte order mark) and ignores the
            ' version argument.
            File.WriteAllLines(fileName, SaveText(), New UTF8Encoding(False))
            Me.Filename = fileName
        End Sub

        ' ---------- writing ----------
        ''' <summary>True when the object's owner, or an owner of that owner, is erased (the object goes with it).</summary>
        Private Shared Function OwnerErased(o As DBObject) As Boolean
            Dim id = o._ownerId
            While Not id.IsNull AndAlso id.Obj IsNot Nothing
                If id.IsErased Then Return True
                id = id.Obj._ownerId
            End While
            Return False
        End Function
        Friend Function SaveText() As List(Of String)
            Dim lines As New List(Of String)
            Dim h As New DwgFiler With {.Database = Me}
            h.Write("clayer", RecName(Clayer)) : h.Write("textstyle", RecName(Textstyle)) : h.Write("celtype", RecName(Celtype))
            If LineWeightDisplay Then h.Write("lwdisplay", True)
            h.Write("lunits", Lunits)
            lines.Add(LineOf("HEADER", h))
            For Each o In Objects.Values
                If TypeOf o Is SymbolTable OrElse o.IsErased Then Continue For
                If o._ownerId.IsNull AndAlso o.ObjectId <> NamedObjectsDictionaryId Then Continue For
                If OwnerErased(o) Then Continue For
                Dim f As New DwgFiler With {.Database = Me}
                f.Write("handle", o.Handle.ToString())
                Dim owner = o._ownerId.Obj
                If owner IsNot Nothing AndAlso Not TypeOf owner Is SymbolTable Then f.Write("owner", o._ownerId)
                Dim dict = TryCast(owner, DBDictionary)
                If dict IsNot Nothing Then
                    Dim e = dict.Entries.FirstOrDefault(Function(x) x.Value = o.ObjectId)
                    If e.Key IsNot Nothing Then f.Write("entry", e.Key)
                End If
                o.WriteFields(f)
                lines.Add(LineOf(FileTypeName(o.GetType()), f))
            Next
            Return lines
        End Function
        Private Shared Function RecName(id As ObjectId) As String
            Return If(id.IsNull, Nothing, CType(id.Obj, SymbolTableRecord).Name)
        End Function
        Private Shared Function LineOf(type As String, f As DwgFiler) As String
            Dim sb As New StringBuilder(type)
            For Each kv In f.Fields
                sb.Append(" "c).Append(kv.Key).Append("="c).Append(Quote(kv.Value))
            Next
            Return sb.ToString()
        End Function
        Friend Shared Function Quote(v As String) As String
            If v <> "" AndAlso Not v.Any(Function(c) Char.IsWhiteSpace(c) OrElse c = """"c OrElse c = "\"c) Then Return v
            Return """" & v.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t") & """"
        End Function

        ' ---------- type names ----------
        Private Shared _types As Dictionary(Of String, Type)
        Private Shared _names As Dictionary(Of Type, String)
        ''' <summary>The DXF name when no other class shares it, else the class name in capitals.</summary>
        Friend Shared Function FileTypeName(t As Type) As String
            BuildTypeMaps()
            Return _names(t)
        End Function
        Private Shared Sub BuildTypeMaps()
            If _types IsNot Nothing Then Return
            Dim all = GetType(DBObject).Assembly.GetTypes().Where(Function(t) GetType(DBObject).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing).ToList()
            Dim types As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
            Dim names As New Dictionary(Of Type, String)
            For Each g In all.GroupBy(Function(t) RXObject.GetClass(t).DxfName)
                For Each t In g
                    Dim n = If(g.Count() = 1, g.Key, t.Name.ToUpperInvariant())
                    names(t) = n : types(n) = t : types(t.Name) = t
                Next
            Next
            _names = names : _types = types
        End Sub

        ' ---------- reading ----------
        ''' <summary>Splits a line into its type and key=value fields (values may be "quoted" with \" \\ \n \r \t).</summary>
        Friend Shared Function ParseLine(line As String, ByRef type As String) As DwgFiler
            Dim f As New DwgFiler
            Dim i = 0, n = line.Length
            type = Nothing
            Do
                While i < n AndAlso Char.IsWhiteSpace(line(i)) : i += 1 : End While
                If i >= n Then Exit Do
                Dim s = i
                While i < n AndAlso Not Char.IsWhiteSpace(line(i)) AndAlso line(i) <> "="c : i += 1 : End While
                Dim key = line.Substring(s, i - s)
                If i >= n OrElse line(i) <> "="c Then
                    If type Is Nothing Then type = key : Continue Do
                    Throw New FormatException("Drawing line: '" & key & "' has no '=': " & line)
                End If
                i += 1
                Dim v As New StringBuilder
                If i < n AndAlso line(i) = """"c Then
                    i += 1
                    While i < n AndAlso line(i) <> """"c
                        If line(i) = "\"c AndAlso i + 1 < n Then
                            i += 1
                            Select Case line(i)
                                Case "n"c : v.Append(vbLf)
                                Case "r"c : v.Append(vbCr)
                                Case "t"c : v.Append(vbTab)
                                Case Else : v.Append(line(i))
                            End Select
                        Else
                            v.Append(line(i))
                        End If
                        i += 1
                    End While
                    i += 1
                Else
                    While i < n AndAlso Not Char.IsWhiteSpace(line(i)) : v.Append(line(i)) : i += 1 : End While
                End If
                f.Fields.Add(New KeyValuePair(Of String, String)(key, v.ToString()))
            Loop
            Return f
        End Function

        ''' <summary>Adds the objects of the lines: two passes, so any line may name any handle of the file.
        ''' Records (layers, styles, blocks...) of a name already present and objects of a handle already present
        ''' (same type) are updated in place.</summary>
        Friend Sub LoadText(lines As IEnumerable(Of String))
            BuildTypeMaps()
            Dim items As New List(Of Tuple(Of DBObject, DwgFiler, Boolean))
            Dim map As New Dictionary(Of Long, DBObject)
            Dim header As DwgFiler = Nothing
            Dim no = 0
            For Each line In lines
                no += 1
                Dim t = line.Trim()
                If t = "" OrElse t.StartsWith("#") Then Continue For
                Dim type As String = Nothing
                Dim f = ParseLine(t, type)
                f.Database = Me : f.HandleMap = map
                If String.Equals(type, "HEADER", StringComparison.OrdinalIgnoreCase) Then header = f : Continue For
                Dim ct As Type = Nothing
                If type Is Nothing OrElse Not _types.TryGetValue(type, ct) Then Throw New FormatException("Drawing line " & no & ": unknown type '" & type & "'")
                Dim h = If(f.Has("handle"), Convert.ToInt64(f.Str("handle"), 16), 0L)
                Dim o As DBObject = Nothing
                If h > 0 AndAlso Objects.TryGetValue(h, o) AndAlso o.GetType() IsNot ct Then o = Nothing
                Dim rec = TryCast(If(o, Activator.CreateInstance(ct)), DBObject)
                If o Is Nothing AndAlso TypeOf rec Is SymbolTableRecord AndAlso f.Has("name") Then
                    Dim table = TryCast(TableIdFor(CType(rec, SymbolTableRecord)).Obj, SymbolTable)
                    If table IsNot Nothing AndAlso table.Has(f.Str("name")) Then o = table(f.Str("name")).Obj
                End If
                Dim isNew = o Is Nothing
                If isNew Then o = rec : If h > 0 AndAlso Not Objects.ContainsKey(h) Then AddObject(o, ObjectId.Null, h)
                If h > 0 Then map(h) = o
                items.Add(Tuple.Create(o, f, isNew))
            Next
            ' objects without a (free) handle= take a new one only now, when every handle the file asks for is taken
            For Each it In items
                If it.Item3 AndAlso it.Item1._db Is Nothing Then AddObject(it.Item1, ObjectId.Null)
            Next
            For Each it In items
                Dim o = it.Item1, f = it.Item2
                If it.Item3 Then
                    Dim owner = If(f.Has("owner"), f.Id("owner"), o.DefaultOwnerId(Me))
                    If owner = o.ObjectId Then owner = ObjectId.Null
                    o._ownerId = owner
                    If Not owner.IsNull Then owner.Obj.AddOwned(o, f)
                    ' a dictionary owned by an ordinary object is its extension dictionary
                    If TypeOf o Is DBDictionary AndAlso Not owner.IsNull AndAlso owner.Obj._extDict.IsNull AndAlso Not TypeOf owner.Obj Is DBDictionary Then owner.Obj._extDict = o.ObjectId
                End If
            Next
            For Each it In items
                it.Item1.ReadFields(it.Item2)
                it.Item1._write = False
            Next
            If header IsNot Nothing Then
                Dim rl = header.RecordByName(LayerTableId, header.Str("clayer")) : If Not rl.IsNull Then Clayer = rl
                Dim rs = header.RecordByName(TextStyleTableId, header.Str("textstyle")) : If Not rs.IsNull Then Textstyle = rs
                Dim rt = header.RecordByName(LinetypeTableId, header.Str("celtype")) : If Not rt.IsNull Then Celtype = rt
                LineWeightDisplay = header.Bool("lwdisplay") : Lunits = header.Int("lunits", 2)
            End If
        End Sub
    End Class

End Namespace
