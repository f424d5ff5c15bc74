' Wraps AutoCAD editor selection calls so that each one builds a DXF-code selection filter, runs
' one kind of selection and returns either a non-empty SelectionSet or Nothing. Interactive
' variants prompt the user with GetSelection. Screen variants select with a crossing window over
' the box returned by GetCADScreenSize. Whole-drawing variants use SelectAll, and one variant uses
' a small fence around a point. Every function maps both a non-OK prompt status and an empty
' result to Nothing, so callers only need to test for Nothing before iterating.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Module mAutoCADSelection
    
        ''' <summary>
        ''' Prompts the user to pick objects of any type, limited to one layer, and returns the
        ''' picks or Nothing.
        ''' </summary>
        Public Function gfGetEntityUserSelection(ByVal Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim tvs(0) As TypedValue
            ' Group code 8 is the layer name, and the value is matched as a wildcard pattern, so a
            ' name containing "*" or "," can match several layers.
            tvs(0) = New TypedValue(8, LayerName)
        
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            Dim ssOptions As PromptSelectionOptions = New PromptSelectionOptions
            ssOptions.MessageForAdding = vbLf & LayerName & " 선택: "
            Dim ssResult As PromptSelectionResult = Editor.GetSelection(ssOptions, sFilter)
            ' Any non-OK status, such as the user cancelling or pressing Escape, yields Nothing
            ' rather than a partial set.
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                ' A successful prompt that still selected nothing is also reported as Nothing, so
                ' callers never receive an empty set.
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Interactive pick restricted to single-line text on the given layer; the prompt is the
        ''' layer name followed by a Korean text-selection label.
        ''' </summary>
        Public Function gfGetTextUserSelection(ByVal Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            ' Entity type "Text" matches only single-line TEXT entities, so MTEXT on the same
            ' layer is excluded.
            tvs(2) = New TypedValue(0, "Text")
            tvs(3) = New TypedValue(-4, "and>")
            Dim ssOptions As PromptSelectionOptions = New PromptSelectionOptions
            ssOptions.MessageForAdding = vbLf & LayerName & " 문자 선택"
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            Dim ssResult As PromptSelectionResult = Editor.GetSelection(ssOptions, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Collects, without prompting, single-line text on the layer that lies within or crosses
        ''' the box returned for the current screen.
        ''' </summary>
        Public Function gfGetTextAtScreen(ByVal Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "Text")
            tvs(3) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            ' Only the box's MinPoint and MaxPoint are used, as the opposite corners of the
            ' crossing window.
            Dim sBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            ' A crossing window takes objects that are inside the box or cross its edges, so text
            ' partly off screen is still included.
            Dim ssResult As PromptSelectionResult = Editor.SelectCrossingWindow(sBox.MinPoint, sBox.MaxPoint, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        '무대 솔부호 문자 피킹
        Public Function gfGetSolSymbolUserSelection(ByVal Editor As Editor, ByVal TextColorIndex() As Integer, ByVal Message As String) As SelectionSet
            ' The filter is built as a list because the number of colour clauses depends on the
            ' array passed in.
            Dim tvs As List(Of TypedValue) = New List(Of TypedValue) 
            tvs.Add(New TypedValue(-4, "<and")) 
            ' The layer clause is the literal pattern "!솔부호" and is ANDed with the type and colour
            ' conditions.
            tvs.Add(New TypedValue(8, "!솔부호"))
            tvs.Add(New TypedValue(0, "Text")) 
            tvs.Add(New TypedValue(-4, "<or")) 
        
            ' Each colour index adds one group-code 62 clause inside the OR group. For example,
            ' {1, 3} matches text whose own colour number is 1 or 3. An empty array leaves the OR
            ' group with no clauses.
            For Each colorindexnumber In TextColorIndex
                tvs.Add(New TypedValue(62, colorindexnumber))
            Next
        
            tvs.Add(New TypedValue(-4, "or>")) 
            tvs.Add(New TypedValue(-4, "and>")) 
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs.ToArray)

            Dim ssOptions As PromptSelectionOptions = New PromptSelectionOptions
            Dim ssResult As PromptSelectionResult

            ' Message is read through its Length, so it must not be Nothing; an empty string
            ' selects the prompt-less overload below.
            If Message.Length > 0 Then
                ssOptions.MessageForAdding = vbLf & Message
                ssResult = Editor.GetSelection(ssOptions, sFilter)
            Else
                ' With no message, GetSelection shows AutoCAD's default selection prompt.
                ssResult = Editor.GetSelection(sFilter)
            End If

            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Gathers, without prompting, objects on screen whose group code 2 name matches
        ''' sBlockName.
        ''' </summary>
        Public Function gfGetBlockRefAtScreen(ByVal Editor As Editor, ByVal sBlockName As String) As SelectionSet
            Dim tvs(2) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            ' Group code 2 carries the block name of a block reference, and the value is matched
            ' as a wildcard pattern.
            tvs(1) = New TypedValue(2, sBlockName)
            tvs(2) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)

            Dim sBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim ssResult As PromptSelectionResult = Editor.SelectCrossingWindow(sBox.MinPoint, sBox.MaxPoint, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function


        '''<summary>화면에 보여지는 해당 레이어에 있는 문자 picking
        '''</summary>
        Public Function gfGetTextAtScreen(ByVal Editor As Editor, ByVal LayerName As String, ByVal sTextHeight As Double) As SelectionSet
            ' Overload of the screen text search that also requires a given text height.
            Dim tvs(4) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "Text")
            ' Group code 40 is the text height. With no relational operator in the filter, only
            ' text whose height equals sTextHeight exactly matches; for example, 2.5 matches 2.5
            ' but not 2.4999.
            tvs(3) = New TypedValue(40, sTextHeight)
            tvs(4) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            Dim sBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim ssResult As PromptSelectionResult = Editor.SelectCrossingWindow(sBox.MinPoint, sBox.MaxPoint, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Unfiltered interactive selection: any object on any layer may be picked, using the
        ''' default prompt.
        ''' </summary>
        Function gfGetUserSelection(ByVal Editor As Editor) As SelectionSet
            Dim ssResult As PromptSelectionResult = Editor.GetSelection()

            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Takes all single-line text on the layer from the whole drawing, not just the screen,
        ''' with no user interaction.
        ''' </summary>
        Public Function gfGetText(ByVal Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "Text")
            tvs(3) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)

            ' SelectAll scans the entire database, so matches outside the current view are
            ' included.
            Dim ssResult As PromptSelectionResult = Editor.SelectAll(sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        
        ''' <summary>
        ''' Same whole-drawing text search, narrowed to text whose content matches the given string.
        ''' </summary>
        Public Function gfGetText(ByVal Editor As Editor, ByVal LayerName As String, ByVal Text As String) As SelectionSet
            Dim tvs(4) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "Text")
            ' Group code 1 is the text value, matched as a wildcard pattern, so characters such as
            ' "*" or "#" in Text act as wildcards.
            tvs(3) = New TypedValue(1, Text)
            tvs(4) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            Dim ssResult As PromptSelectionResult = Editor.SelectAll(sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Finds lightweight polylines on the layer that touch a small fence drawn around
        ''' FindPoint, with no prompt.
        ''' </summary>
        Public Function gfGetPolylineAtScreen(ByVal Editor As Editor, ByVal FindPoint As Point3d, ByVal LayerName As String) As SelectionSet
            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            ' "LWPolyline" matches only lightweight polylines, not the older 2D or 3D POLYLINE
            ' entities.
            tvs(2) = New TypedValue(0, "LWPolyline")
            tvs(3) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            ' The four points are the corners of a 2×2 square centred on FindPoint, in drawing
            ' units. For FindPoint (10, 5) they are (9, 6), (11, 6), (11, 4) and (9, 4), at
            ' FindPoint's Z.
            Dim points3D As Point3dCollection = _
                          New Point3dCollection(New Point3d() _
                                                {New Point3d(FindPoint.X - 1, FindPoint.Y + 1, FindPoint.Z), _
                                                 New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z), _
                                                 New Point3d(FindPoint.X + 1, FindPoint.Y - 1, FindPoint.Z), _
                                                 New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)})
            ' SelectFence takes objects that cross the path through the points in the given order,
            ' so a polyline must cross those segments to be selected.
            Dim ssResult As PromptSelectionResult = _
                Editor.SelectFence(points3D, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Overload that takes every lightweight polyline on the layer within or crossing the
        ''' current screen box.
        ''' </summary>
        Public Function gfGetPolylineAtScreen(ByVal Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "LWPolyline")
            tvs(3) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
        
            Dim sBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim ssResult As PromptSelectionResult = Editor.SelectCrossingWindow(sBox.MinPoint, sBox.MaxPoint, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
       
        ''' <summary>
        ''' Screen polyline search over several layers at once. The OR group holds one layer clause
        ''' per name, and the whole group is ANDed with the polyline type.
        ''' </summary>
        Public Function gfGetPolylineAtScreen(ByVal Editor As Editor, ByVal sLayerNames() As String) As SelectionSet
            Dim tvs As List(Of TypedValue) = New List(Of TypedValue) 
            tvs.Add(New TypedValue(-4, "<and"))
            tvs.Add(New TypedValue(-4, "<or"))
            ' For example, {"A", "B"} produces layer A OR layer B; an empty array leaves the OR
            ' group with no clauses.
            For Each sLayerName In sLayerNames
                tvs.Add(New TypedValue(8, sLayerName))
            Next
            tvs.Add(New TypedValue(-4, "or>"))
            tvs.Add(New TypedValue(0, "LWPolyline"))
            tvs.Add(New TypedValue(-4, "and>")) 
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs.ToArray)
            Dim sBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim ssResult As PromptSelectionResult = Editor.SelectCrossingWindow(sBox.MinPoint, sBox.MaxPoint, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        
        ''' <summary>
        ''' Takes, from the whole drawing, lightweight polylines on the layer that carry one
        ''' specific colour number.
        ''' </summary>
        Public Function gfGetPolyline(ByVal Editor As Editor, ByVal LayerName As String, ByVal sColor As Integer) As SelectionSet
            Dim tvs(4) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, LayerName)
            tvs(2) = New TypedValue(0, "LWPolyline")
            ' Group code 62 is compared with the entity's own colour number, for example 1 for red
            ' or 7 for white.
            tvs(3) = New TypedValue(62, sColor)
            tvs(4) = New TypedValue(-4, "and>")
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs)
            Dim ssResult As PromptSelectionResult = Editor.SelectAll(sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
       
        ''' <summary>
        ''' Multi-colour overload: each colour number in sColors adds one OR clause, and the group
        ''' is combined with the layer and type conditions.
        ''' </summary>
        Public Function gfGetPolyline(ByVal Editor As Editor, ByVal LayerName As String, ByVal sColors() As Integer) As SelectionSet
            Dim tvs As List(Of TypedValue) = New List(Of TypedValue)
            tvs.Add(New TypedValue(-4, "<and"))
            tvs.Add(New TypedValue(8, LayerName))
            tvs.Add(New TypedValue(0, "LWPolyline"))
            tvs.Add(New TypedValue(-4, "<or")) 
            ' For example, sColors {1, 5} matches polylines whose colour is 1 or 5; an empty array
            ' leaves the OR group with no clauses.
            For Each sColor In sColors
                tvs.Add(New TypedValue(62, sColor))
            Next
            tvs.Add(New TypedValue(-4, "or>")) 
            tvs.Add(New TypedValue(-4, "and>")) 
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs.ToArray)
            Dim ssResult As PromptSelectionResult = Editor.SelectAll(sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Interactive polyline pick limited to any of several layers, using the same OR-of-layers
        ''' filter as the screen variant.
        ''' </summary>
        Public Function gfGetPolylineUserSelection(ByVal Editor As Editor, ByVal sLayerNames() As String) As SelectionSet
            Dim tvs As List(Of TypedValue) = New List(Of TypedValue)
            tvs.Add(New TypedValue(-4, "<and"))
            tvs.Add(New TypedValue(-4, "<or"))
            For Each sLayerName In sLayerNames
                tvs.Add(New TypedValue(8, sLayerName))
            Next
            tvs.Add(New TypedValue(-4, "or>"))
            tvs.Add(New TypedValue(0, "LWPolyline"))
            tvs.Add(New TypedValue(-4, "and>")) 
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs.ToArray)
            Dim ssOptions As PromptSelectionOptions = New PromptSelectionOptions
            ' The prompt lists the layers separated by commas; for example, {"A", "B"} shows "A,B"
            ' followed by a Korean polyline-selection label.
            ssOptions.MessageForAdding = vbLf & Join(sLayerNames, ",") & " 폴리라인 선택: "
            Dim ssResult As PromptSelectionResult = Editor.GetSelection(ssOptions, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
        ''' <summary>
        ''' Interactive pick over several layers with no type restriction, so any kind of object on
        ''' a listed layer can be chosen.
        ''' </summary>
        Public Function gfGetEntityUserSelection(ByVal Editor As Editor, ByVal sLayerNames() As String) As SelectionSet
            Dim tvs As List(Of TypedValue) = New List(Of TypedValue)
        
            ' This filter has no outer AND group because the layer OR group is its only condition.
            tvs.Add(New TypedValue(-4, "<or"))
            For Each sLayerName In sLayerNames
                tvs.Add(New TypedValue(8, sLayerName))
            Next
            tvs.Add(New TypedValue(-4, "or>"))
            Dim sFilter As SelectionFilter = New SelectionFilter(tvs.ToArray)
            Dim ssOptions As PromptSelectionOptions = New PromptSelectionOptions
            ' The prompt joins the layer names with commas, followed by a Korean layer-selection
            ' label.
            ssOptions.MessageForAdding = vbLf & Join(sLayerNames, ",") & " 레이어 선택: "
            Dim ssResult As PromptSelectionResult = Editor.GetSelection(ssOptions, sFilter)
            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If ssResult.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return ssResult.Value
                End If
            End If
        End Function
    End Module
End Namespace
