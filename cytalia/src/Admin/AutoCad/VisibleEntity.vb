' Finds drawing objects that belong together by position and hands their ObjectIds to
' Common.AutoCad.Entity.VisibleOn inside one transaction. Each entry point selects a set of base
' objects with a fixed selection filter and wraps each one in an _Item subclass that can test
' whether a point lies on or inside it. It then keeps label texts on layer "!솔부호" that sit on a
' base object. Next it keeps label boxes on layer "!솔박스" whose top-left corner equals a kept
' label's position. Last it keeps texts and polylines whose extents' minimum point falls inside a
' kept box. The collected ObjectId dictionary is shared by all stages, and the transaction is
' committed only when that dictionary is not empty.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad.Geometry
Imports cytalia.RalriLia

Namespace Admin.AutoCad
    ''' <summary>
    ''' Holds the command bodies, the selection filters they use and the private geometry wrappers
    ''' that decide whether a label lies on a base object; no state is kept between calls, because
    ''' every method builds its own dictionaries and transaction.
    ''' </summary>
    Friend Class VisibleEntity

#Region "[선, 다각형, 다가선, 호, 원, 타원, 해치, 블럭(심볼), 문자] 정보 보기"

        ''' <summary>
        ''' The nine public wrappers in this region only choose an _InformKind; the selection,
        ''' matching and commit all happen in psInform, so a change to the matching chain is made
        ''' once there.
        ''' </summary>
        Public Sub InformLine()
            psInform(_InformKind.Line)
        End Sub

        ''' <summary>
        ''' Polygon and Polyline share the same DXF type in psInform; only the Closed flag of each
        ''' polyline separates the two commands.
        ''' </summary>
        Public Sub InformPolygon()
            psInform(_InformKind.Polygon)
        End Sub

        Public Sub InformPolyline()
            psInform(_InformKind.Polyline)
        End Sub

        Public Sub InformArc()
            psInform(_InformKind.Arc)
        End Sub

        Public Sub InformCircle()
            psInform(_InformKind.Circle)
        End Sub

        Public Sub InformEllipse()
            psInform(_InformKind.Ellipse)
        End Sub

        Public Sub InformHatch()
            psInform(_InformKind.Hatch)
        End Sub

        Public Sub InformBlock()
            psInform(_InformKind.Block)
        End Sub

        Public Sub InformText()
            psInform(_InformKind.DBText)
        End Sub

        ''' <summary>
        ''' Runs the full chain for one entity kind: base entities of that kind on layers matching
        ''' "-####", then symbol texts starting with the kind's letter that lie on one of them, then
        ''' label boxes cornered at those texts, then objects whose lower-left corner is inside a
        ''' kept box; it reports the number of collected ObjectIds.
        ''' </summary>
        Private Sub psInform(ByVal InformKind As _InformKind)

            Dim InformName As String = "산출 정보 보기"
            Dim DxfTypeName As String

            ' Maps the kind to the message prefix and to the DXF entity name used by the selection
            ' filter; an unknown kind leaves through Case Else before any editor, document or
            ' transaction is touched.
            Select Case InformKind
                Case _InformKind.Line
                    InformName = "선 " & InformName
                    DxfTypeName = "Line"
                Case _InformKind.Polyline
                    InformName = "다각선 " & InformName
                    DxfTypeName = "LWPolyline"
                ' Polygons use the same DXF type as open polylines; the Closed check in the loop
                ' below keeps the closed ones for this kind and the open ones for Polyline.
                Case _InformKind.Polygon
                    InformName = "다각형 " & InformName
                    DxfTypeName = "LWPolyline"
                Case _InformKind.Arc
                    InformName = "호 " & InformName
                    DxfTypeName = "Arc"
                Case _InformKind.Circle
                    InformName = "원 " & InformName
                    DxfTypeName = "Circle"
                Case _InformKind.Ellipse
                    InformName = "타원 " & InformName
                    DxfTypeName = "Ellipse"
                Case _InformKind.Hatch
                    InformName = "해치 " & InformName
                    DxfTypeName = "Hatch"
                Case _InformKind.Block
                    InformName = "블록 " & InformName
                    DxfTypeName = "Insert"
                Case _InformKind.DBText
                    InformName = "문자 " & InformName
                    DxfTypeName = "Text"
                Case Else
                    Exit Sub
            End Select

            ' Works on the active MDI document only, so the command acts on whichever drawing has
            ' focus when it runs.
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")
            Dim Database As Database = Editor.Document.Database

            ' Every early Exit Sub inside the Try leaves the transaction uncommitted; the Finally
            ' block disposes it, so those paths change nothing in the database.
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                ' SelectAll scans the whole drawing without prompting, so these commands do not
                ' depend on what the user has picked.
                Dim Selection As SelectionSet = GetInformSelection(Editor, DxfTypeName)
                If Selection Is Nothing OrElse Selection.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If

                ' Collects every ObjectId to be passed to VisibleOn; Dictionary.Add throws on a
                ' repeated key, which is why the later stages check ContainsKey before adding
                ' wherever an object could be reached twice.
                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim L_Item As New List(Of _Item)
                For I = 0 To Selection.Count - 1

                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)
                    Dim Item As _Item

                    ' Select Case True tests the TypeOf cases in order and runs the first one that
                    ' holds, so exactly one wrapper is built per entity or the entity is skipped.
                    Select Case True
                        Case TypeOf Entity Is Polyline '다각선, 다각형

                            Dim Polyline As Polyline = Entity
                            ' For a Polygon request an open polyline is skipped, and for a
                            ' Polyline request a closed one is skipped; skipped entities are
                            ' neither wrapped nor recorded in VisibleDictionary.
                            If InformKind = _InformKind.Polygon Then
                                If Polyline.Closed = False Then
                                    Continue For
                                End If
                                Item = New _Polygon(Polyline)
                            Else
                                If Polyline.Closed = True Then
                                    Continue For
                                End If
                                Item = New _Polyline(Polyline)
                            End If

                        Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line '선
                            Dim Line As Autodesk.AutoCAD.DatabaseServices.Line = Entity
                            Item = New _Line(Line)

                        Case TypeOf Entity Is Arc '호
                            Dim Arc As Arc = Entity
                            Item = New _Arc(Arc)

                        Case TypeOf Entity Is Circle '원
                            Dim Circle As Circle = Entity
                            Item = New _Circle(Circle)

                        Case TypeOf Entity Is Ellipse '타원
                            Dim Ellipse As Ellipse = Entity
                            Item = New _Ellipse(Ellipse)

                        Case TypeOf Entity Is Hatch '해치
                            Dim Hatch As Hatch = Entity
                            Item = New _Hatch(Hatch)

                        Case TypeOf Entity Is BlockReference '블럭(심볼)
                            Dim Block As BlockReference = Entity
                            Item = New _Block(Block)

                        Case TypeOf Entity Is DBText '문자
                            Dim DBText As DBText = Entity
                            Item = New _DBText(DBText)

                        ' Any type the filter let through but that has no wrapper is skipped
                        ' entirely, before it reaches the dictionary.
                        Case Else
                            Continue For

                    End Select

                    ' Unlike Inform, only entities that passed the type and Closed checks are
                    ' recorded, so the final count excludes filtered-out polylines.
                    VisibleDictionary.Add(ObjectId, True)
                    L_Item.Add(Item)

                Next

                ' This fires when the filter found objects but all were filtered out, for example
                ' a Polygon request where every LWPolyline is open.
                If L_Item.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If

                ' The wrappers are moved into an array whose order matches the order they were
                ' added; the matching helpers scan it front to back.
                Dim Items As _Item() = New _Item(L_Item.Count - 1) {}
                L_Item.CopyTo(Items)
                L_Item.Clear()

                ' The String overload appends "*", so "?" becomes the pattern "?*", which in
                ' AutoCAD wildcards matches any text string with at least one character.
                Selection = GetSymbolSelection(Editor, "?")
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    ' Keys are label positions flattened to Z = 0; the label-box stage looks up
                    ' box corners that are also built with Z = 0, so both sides compare only X and
                    ' Y.
                    Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' A label is kept only if its first character equals some wrapper's symbol
                        ' letter and its position links to that same wrapper; for example a text
                        ' "G1" at a point inside a closed polygon is kept, while "P1" at the same
                        ' point is not unless an open polyline also passes through it.
                        If IsStartWithSymbolAndIsOnPoint(Items, DBText.TextString, DBText.Position) = True Then
                            VisibleDictionary.Add(SelectedObject, True)
                            L_DBText.Add(DBText)

                            ' Several labels at the same X and Y collapse to one key, and the
                            ' ContainsKey guard stops Add from throwing on the second one.
                            Dim MidPointKey As Point3d = New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                            If Not SymbolMidPositionDictionary.ContainsKey(MidPointKey) Then SymbolMidPositionDictionary.Add(MidPointKey, True)

                        End If

                    Next

                    ' Label boxes are LWPolylines on layer "!솔박스" with color index 190; only boxes
                    ' whose corner meets a kept label survive.
                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            ' The corner used is the top-left of the box extents; for extents from
                            ' (2, 3) to (8, 7) the key is (2, 7, 0), so a label positioned at (2,
                            ' 7) links to this box.
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            ' The lookup is exact equality of doubles, so a label placed even
                            ' slightly off the corner does not link to the box.
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                VisibleDictionary.Add(SelectedObject, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        ' When no box matched, New _SanBox(-1) {} yields an empty array, and the
                        ' containment loop below then adds nothing.
                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        ' The last stage collects texts on "!솔박스" or "-Sol-BIM" and polylines on
                        ' "!솔추가변수박스" and keeps those whose lower-left corner lies inside a kept
                        ' box.
                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                ' GeometryExtentsBestFit supplies the extents, and only their
                                ' minimum point is tested, so an object that merely overlaps a box
                                ' from the lower left is not counted.
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        ' An object may already be in the dictionary from an
                                        ' earlier stage; the check prevents a duplicate Add, and
                                        ' Exit For stops at the first box that contains the point
                                        ' either way.
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' With nothing collected the transaction is left uncommitted and the Finally
                ' disposes it, so the drawing is not touched.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    ' VisibleOn receives the whole dictionary and the open transaction; committing
                    ' afterwards is what makes its changes persist, and the message reports the
                    ' dictionary size, which counts base objects, labels, boxes and contained
                    ' objects together.
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                ' Any exception is reported through WriteMessageError instead of propagating, and
                ' since Commit was not reached the transaction is discarded by the Finally.
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

#End Region

#Region "솔타입 레이어 객체 모두 산출 정보 보기"

        ''' <summary>
        ''' Works from the user's own selection: it reads the layers of the picked objects, keeps
        ''' those accepted by IsSolTypeLayer, and then runs the same label, box and containment
        ''' chain over every supported entity on those layers.
        ''' </summary>
        Public Sub Inform()
            Dim InformName As String = "산출 정보 보기"
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")

            ' The selection is taken before the transaction starts, from the pickfirst set if one
            ' exists or from an interactive prompt otherwise.
            Dim Selection = GetItemSelection(Editor)
            If Selection Is Nothing Then
                Editor.WriteMessage(vbLf & InformName & " : 선택한 객체가 없습니다")
                Exit Sub
            End If

            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                '선택한 객체의 레이어에서 Sol타입 레이어만 딕셔너리 저장
                Dim SolTypeLayerDictionary As New Dictionary(Of String, Boolean)
                ' Layer names are gathered once each; the ContainsKey guard is needed because many
                ' picked objects usually share a layer.
                For I = 0 To Selection.Count - 1
                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    Dim Layer As String = CType(Transaction.GetObject(ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity).Layer
                    If IsSolTypeLayer(Layer) = True AndAlso Not SolTypeLayerDictionary.ContainsKey(Layer) Then SolTypeLayerDictionary.Add(Layer, True)
                Next
                ' With no accepted layer the method leaves through the Try, so the transaction is
                ' disposed uncommitted.
                If SolTypeLayerDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 선택한 솔타입 레이어 객체가 없습니다")
                    Exit Sub
                End If

                '같은 레이어의 객체부터 산출 정보 보기 대상 선택
                Selection = GetInformLineSelection(Editor, SolTypeLayerDictionary.Keys)
                ' The second selection is a SelectAll over every object of the supported types on
                ' the collected layers, not only the picked ones, so objects the user did not pick
                ' can be collected.
                If Selection Is Nothing OrElse Selection.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If

                '선, 다각선, 다각형, 호, 원, 타원, 해치, 블록, 문자 에 대한 배열 작성
                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim L_Item As New List(Of _Item)
                For I = 0 To Selection.Count - 1

                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    ' Here every selected object is recorded before its type is examined, so all
                    ' base objects count toward the total even though the filter already limits
                    ' them to the wrapped types.
                    VisibleDictionary.Add(ObjectId, True)

                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)
                    Dim Item As _Item

                    Select Case True
                        Case TypeOf Entity Is Polyline
                            Dim Polyline As Polyline = Entity

                            ' Both closed and open polylines are kept in this command; the Closed
                            ' flag only chooses between containment (_Polygon) and on-curve
                            ' (_Polyline) testing.
                            If Polyline.Closed = True Then
                                Item = New _Polygon(Polyline)
                            Else
                                Item = New _Polyline(Polyline)
                            End If

                        Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                            Dim Line As Autodesk.AutoCAD.DatabaseServices.Line = Entity
                            Item = New _Line(Line)

                        Case TypeOf Entity Is Arc
                            Dim Arc As Arc = Entity
                            Item = New _Arc(Arc)

                        Case TypeOf Entity Is Circle
                            Dim Circle As Circle = Entity
                            Item = New _Circle(Circle)

                        Case TypeOf Entity Is Ellipse
                            Dim Ellipse As Ellipse = Entity
                            Item = New _Ellipse(Ellipse)

                        Case TypeOf Entity Is Hatch
                            Dim Hatch As Hatch = Entity
                            Item = New _Hatch(Hatch)

                        Case TypeOf Entity Is BlockReference
                            Dim Block As BlockReference = Entity
                            Item = New _Block(Block)

                        Case TypeOf Entity Is DBText
                            Dim DBText As DBText = Entity
                            Item = New _DBText(DBText)

                        Case Else
                            Continue For

                    End Select

                    L_Item.Add(Item)

                Next

                ' The array keeps selection order; if it were empty, the symbol stage below would
                ' simply find no matching label.
                Dim Items As _Item() = New _Item(L_Item.Count - 1) {}
                L_Item.CopyTo(Items)
                L_Item.Clear()

                ' From here on the chain matches psInform: "?*" texts with a matching symbol
                ' letter, then top-left-cornered boxes, then objects inside those boxes.
                Selection = GetSymbolSelection(Editor, "?")
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' Both tests must hold for the same wrapper, so a label starting with "C"
                        ' must lie inside a circle, not merely near some other base object.
                        If IsStartWithSymbolAndIsOnPoint(Items, DBText.TextString, DBText.Position) = True Then

                            VisibleDictionary.Add(SelectedObject, True)
                            L_DBText.Add(DBText)

                            Dim MidPointKey As Point3d = New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                            If Not SymbolMidPositionDictionary.ContainsKey(MidPointKey) Then SymbolMidPositionDictionary.Add(MidPointKey, True)

                        End If

                    Next

                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            ' The box key is the box's minimum X and maximum Y at Z = 0, matching
                            ' how label keys are flattened above.
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                VisibleDictionary.Add(SelectedObject, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            ' Every candidate's lower-left extents point is tested against the
                            ' kept boxes; the ContainsKey test stops objects collected earlier
                            ' from being added twice.
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' The totals and commit behave as in psInform: zero means no commit, otherwise
                ' VisibleOn runs and the transaction is committed.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

#End Region

#Region "기둥 정보 보기"

        ''' <summary>
        ''' Starts from every LWPolyline on layer "-0002" and links texts of color index 2 and label
        ''' boxes to the bottom-right corner of each of those polylines' extents, then collects
        ''' objects inside the kept boxes.
        ''' </summary>
        Public Sub PillarInform()
            Dim InformName As String = "기둥 정보 보기"
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")

            Dim Selection = GetPillarSelection(Editor)
            ' When nothing matches it returns silently, before any transaction is opened and
            ' without the "no target" message the other commands print.
            If Selection Is Nothing OrElse Selection.Count = 0 Then Exit Sub
            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                For I = 0 To Selection.Count - 1

                    Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                    ' The cast from the opened object to Polyline is safe because the selection
                    ' filter admits only LWPolyline.
                    Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                    VisibleDictionary.Add(SelectedObject, True)
                    ' The key is the bottom-right corner (max X, min Y) at Z = 0; for extents from
                    ' (0, 0) to (4, 4) it is (4, 0, 0).
                    Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MaxPoint.X, Polyline.GeometricExtents.MinPoint.Y, 0)
                    If Not SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then SymbolMidPositionDictionary.Add(MakeSymbolPoint, True)

                Next

                ' The Integer overload filters texts by color index 2; a text is kept only when
                ' its X and Y equal one of the corner keys exactly, with no wrapper test involved.
                Selection = GetSymbolSelection(Editor, 2)
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    For I = 0 To Selection.Count - 1
                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        Dim MakeSymbolPoint As New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                        ' This reads the pillar-corner dictionary, so continuing the example a
                        ' text positioned at (4, 0) is kept.
                        If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                            VisibleDictionary.Add(SelectedObject, True)
                        End If

                    Next

                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            ' The box's top-left corner is compared against the pillar corners
                            ' themselves, not against kept text positions; a box with extents from
                            ' (4, -3) to (9, 0) has top-left (4, 0) and links to the pillar above.
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                VisibleDictionary.Add(SelectedObject, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        ' The containment stage is the same as in the other commands: each
                        ' candidate's lower-left extents point is tested against the kept boxes.
                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' As elsewhere, commit happens only when at least one ObjectId was collected.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

#End Region

#Region "보, 옹벽 정보 보기"

        ''' <summary>
        ''' Both public commands share one body; the flag selects the layer filter, the label color
        ''' and the message text.
        ''' </summary>
        Public Sub GirderInform()
            WallorGirderInform(True)
        End Sub

        Public Sub WallInform()
            WallorGirderInform(False)
        End Sub

        ''' <summary>
        ''' Collects LWPolylines and arcs on the girder or wall layer, keeps labels of the matching
        ''' color index that lie on any of them, then boxes cornered at those labels and the objects
        ''' inside those boxes.
        ''' </summary>
        Private Sub WallorGirderInform(ByVal IsGirder As Boolean)
            Dim InformName As String = If(IsGirder = True, "보 정보 보기", "옹벽 정보 보기")
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")

            ' The girder branch filters layer "-0003" and the wall branch layer "-0005", each
            ' limited to LWPolyline and Arc.
            Dim Selection = If(IsGirder = True, GetGirderSelection(Editor), GetWallSelection(Editor))
            If Selection Is Nothing OrElse Selection.Count = 0 Then Exit Sub
            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim L_Item As New List(Of _Item)
                For I = 0 To Selection.Count - 1

                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)

                    ' Every base object is recorded before wrapping, so the count includes all
                    ' girder or wall geometry found.
                    VisibleDictionary.Add(ObjectId, True)

                    ' Convert.ToInt32 turns True into 1, unlike the VB CInt conversion, which
                    ' gives -1, so comparing with 1 correctly detects a polyline.
                    If 1 = Convert.ToInt32(TypeOf Entity Is Polyline) Then
                        L_Item.Add(New _Polyline(Entity))
                    Else
                        ' Anything that is not a polyline is wrapped as an arc, which relies on
                        ' the selection filter admitting only LWPolyline and Arc; widening that
                        ' filter would make this cast fail.
                        L_Item.Add(New _Arc(Entity))
                    End If
                Next

                If L_Item.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If
                Dim Items As _Item() = New _Item(L_Item.Count - 1) {}
                L_Item.CopyTo(Items)
                L_Item.Clear()

                ' The Integer overload selects texts by color index 3 for girders and 5 for walls.
                Selection = GetSymbolSelection(Editor, If(IsGirder = True, 3, 5))
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' Unlike psInform, no symbol-letter prefix is required; any label of the
                        ' chosen color that lies on a base curve within the wrappers' tolerance is
                        ' kept.
                        If IsOnPoint(Items, DBText.Position) = True Then

                            VisibleDictionary.Add(SelectedObject, True)
                            L_DBText.Add(DBText)

                            ' The kept label's position becomes a box-corner key at Z = 0 for the
                            ' label-box lookup that follows.
                            Dim MidPointKey As Point3d = New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                            If Not SymbolMidPositionDictionary.ContainsKey(MidPointKey) Then SymbolMidPositionDictionary.Add(MidPointKey, True)

                        End If

                    Next

                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            ' A box links when its top-left corner equals a kept label's X and Y
                            ' exactly.
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                VisibleDictionary.Add(SelectedObject, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        ' Objects from the same three layer groups as the other commands are
                        ' checked by their lower-left extents point against the kept boxes.
                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' Zero collected objects leaves the drawing untouched, and otherwise the
                ' transaction is committed after VisibleOn.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

#End Region

#Region "슬래브 정보 보기"

        ''' <summary>
        ''' Collects slab outlines on layer "-0004" (LWPolylines, circles and ellipses), keeps
        ''' color-index-4 labels located inside any of them, then the boxes cornered at those labels
        ''' and the objects inside those boxes.
        ''' </summary>
        Public Sub SlabInform()
            Dim InformName As String = "슬래브 정보 보기"
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")

            Dim Selection = GetSlabSelection(Editor)
            ' It returns silently when the layer has no matching objects, before a transaction is
            ' opened.
            If Selection Is Nothing OrElse Selection.Count = 0 Then Exit Sub
            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim L_Item As New List(Of _Item)
                For I = 0 To Selection.Count - 1

                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)

                    VisibleDictionary.Add(ObjectId, True)

                    ' Every polyline is treated as an area through _Polygon whether or not it is
                    ' closed, and Case Else assumes Ellipse because the filter admits only these
                    ' three types.
                    Select Case True
                        Case TypeOf Entity Is Polyline
                            L_Item.Add(New _Polygon(Entity))
                        Case TypeOf Entity Is Circle
                            L_Item.Add(New _Circle(Entity))
                        Case Else
                            L_Item.Add(New _Ellipse(Entity))
                    End Select
                Next

                If L_Item.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If
                Dim Items As _Item() = New _Item(L_Item.Count - 1) {}
                L_Item.CopyTo(Items)
                L_Item.Clear()

                ' The Integer overload picks texts of color index 4 on layer "!솔부호".
                Selection = GetSymbolSelection(Editor, 4)
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' A label counts when any slab area contains its position; with no
                        ' wrappers to match, no label is kept and the later stages have nothing to
                        ' link.
                        If IsOnPoint(Items, DBText.Position) = True Then

                            VisibleDictionary.Add(SelectedObject, True)
                            L_DBText.Add(DBText)

                            Dim MidPointKey As Point3d = New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                            If Not SymbolMidPositionDictionary.ContainsKey(MidPointKey) Then SymbolMidPositionDictionary.Add(MidPointKey, True)

                        End If

                    Next

                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            ' The key is the box's top-left corner at Z = 0, compared exactly
                            ' against kept label positions.
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                VisibleDictionary.Add(SelectedObject, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        ' Containment is again tested by the lower-left extents point of each
                        ' candidate against the kept boxes.
                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' Commit happens only after VisibleOn has run on a non-empty dictionary.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

#End Region

#Region "[캡, 크로스, 엘보, 헤드, 와이곡관, 번호, 레듀샤, 소켓, 티, 곡관, 와이관] 산출 정보 보기"

        ''' <summary>
        ''' Each public wrapper passes one letter of _PipeAttachInformKind; ALL disables the label
        ''' prefix filter so labels of every letter are considered.
        ''' </summary>
        Public Sub PipeAttachInform()
            psPipeAttachInform(_PipeAttachInformKind.ALL)
        End Sub

        Public Sub PipeAttachInformC()
            psPipeAttachInform(_PipeAttachInformKind.C)
        End Sub

        Public Sub PipeAttachInformD()
            psPipeAttachInform(_PipeAttachInformKind.D)
        End Sub

        Public Sub PipeAttachInformE()
            psPipeAttachInform(_PipeAttachInformKind.E)
        End Sub

        Public Sub PipeAttachInformH()
            psPipeAttachInform(_PipeAttachInformKind.H)
        End Sub

        Public Sub PipeAttachInformK()
            psPipeAttachInform(_PipeAttachInformKind.K)
        End Sub

        Public Sub PipeAttachInformN()
            psPipeAttachInform(_PipeAttachInformKind.N)
        End Sub

        Public Sub PipeAttachInformR()
            psPipeAttachInform(_PipeAttachInformKind.R)
        End Sub

        Public Sub PipeAttachInformS()
            psPipeAttachInform(_PipeAttachInformKind.S)
        End Sub

        Public Sub PipeAttachInformT()
            psPipeAttachInform(_PipeAttachInformKind.T)
        End Sub

        Public Sub PipeAttachInformU()
            psPipeAttachInform(_PipeAttachInformKind.U)
        End Sub

        Public Sub PipeAttachInformY()
            psPipeAttachInform(_PipeAttachInformKind.Y)
        End Sub

        ''' <summary>
        ''' Works from block references on layer "-Sol-E1": it keeps labels whose derived block
        ''' positions hit a block's centre, then the blocks those labels hit, then boxes cornered at
        ''' the labels and the objects inside those boxes.
        ''' </summary>
        Private Sub psPipeAttachInform(ByVal PipeAttachInformKind As _PipeAttachInformKind)

            Dim InformName As String = "관부속 산출 정보 보기"
            ' The enum member name forms the label prefix, so kind C looks for labels starting
            ' with "C-"; for ALL the prefix is built but never used because the ALL test
            ' short-circuits it.
            Dim PipeAttachPrefix As String = PipeAttachInformKind.ToString & "-"

            Select Case PipeAttachInformKind
                Case _PipeAttachInformKind.C
                    InformName = "캡(C) " & InformName
                Case _PipeAttachInformKind.D
                    InformName = "크로스(D) " & InformName
                Case _PipeAttachInformKind.E
                    InformName = "엘보(E) " & InformName
                Case _PipeAttachInformKind.H
                    InformName = "헤드(H) " & InformName
                Case _PipeAttachInformKind.K
                    InformName = "와이곡관(K) " & InformName
                Case _PipeAttachInformKind.N
                    InformName = "번호(N) " & InformName
                Case _PipeAttachInformKind.R
                    InformName = "레듀샤(R) " & InformName
                Case _PipeAttachInformKind.S
                    InformName = "소켓(S) " & InformName
                Case _PipeAttachInformKind.T
                    InformName = "티(T) " & InformName
                Case _PipeAttachInformKind.U
                    InformName = "곡관(U) " & InformName
                Case _PipeAttachInformKind.Y
                    InformName = "와이관(Y) " & InformName
                ' ALL keeps the generic message text and is the only kind allowed without a
                ' letter; the empty Case stops it from reaching Case Else and exiting.
                Case _PipeAttachInformKind.ALL
                Case Else
                    Exit Sub
            End Select

            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")
            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                ' Base objects are every block reference on layer "-Sol-E1"; with none the method
                ' leaves through the Try and the transaction is discarded.
                Dim Selection As SelectionSet = GetPipeAttachInformSelection(Editor)
                If Selection Is Nothing OrElse Selection.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If

                ' The two lists grow in lockstep, so index i of Items and of L_ObjectId refer to
                ' the same block; IsOnPoints returns such an index, and the lookup further down
                ' depends on this parallel order.
                Dim L_Items As New List(Of _Item)
                Dim L_ObjectId As New List(Of ObjectId)

                For I As Integer = 0 To Selection.Count - 1

                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    ' The cast holds because the filter admits only Insert entities, which open as
                    ' BlockReference.
                    Dim Block As BlockReference = Transaction.GetObject(ObjectId, OpenMode.ForRead)

                    L_Items.Add(New _Block(Block))
                    L_ObjectId.Add(ObjectId)

                Next

                ' The blocks are not recorded in VisibleDictionary here; a block is collected only
                ' when at least one label links to it.
                Dim Items As _Item() = New _Item(L_Items.Count - 1) {}
                L_Items.CopyTo(Items)
                L_Items.Clear()

                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim HasOnPointIndexDictionary As New Dictionary(Of Integer, Boolean)
                ' The overload without a second argument takes every text on "!솔부호", and the
                ' letter filter is applied in code below.
                Selection = GetSymbolSelection(Editor)
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' With a specific kind, only labels starting with its letter and a hyphen
                        ' pass; with ALL every label on the layer passes.
                        If PipeAttachInformKind = _PipeAttachInformKind.ALL OrElse DBText.TextString.StartsWith(PipeAttachPrefix) Then
                            ' Labels shorter than two characters after trimming are skipped
                            ' because _PipeAttachText reads the first two characters of the text.
                            If DBText.TextString Is Nothing OrElse DBText.TextString.Trim.Length < 2 Then
                                '관부속 블록과 연결될 문자가 없음 : 넘어가기
                            Else

                                Dim PipeAttachText As New _PipeAttachText(DBText)
                                ' Labels whose first letter has no position rule leave
                                ' BlockPositions as Nothing and are skipped.
                                If PipeAttachText.BlockPositions Is Nothing Then
                                    '관부속 블록과 연결될 포지션이 없음 : 넘어가기
                                Else

                                    ' The result is the index of the first block, in selection
                                    ' order, whose centre box contains any of the label's derived
                                    ' positions, or -1 when none does.
                                    Dim OnPointIndex As Integer = IsOnPoints(Items, PipeAttachText.BlockPositions)
                                    If OnPointIndex <> -1 Then

                                        ' Several labels can link to the same block; recording the
                                        ' index once keeps the block from being added to
                                        ' VisibleDictionary twice, which would throw.
                                        If Not HasOnPointIndexDictionary.ContainsKey(OnPointIndex) Then
                                            HasOnPointIndexDictionary.Add(OnPointIndex, True)
                                        End If

                                        ' Z is forced to 0 so the key can equal a box corner,
                                        ' which is also built with Z = 0. A label links to a box
                                        ' only when its X and Y equal the box's top-left corner
                                        ' exactly.
                                        Dim MidPointKey As Point3d = New Point3d(DBText.Position.X, DBText.Position.Y, 0)
                                        If Not SymbolMidPositionDictionary.ContainsKey(MidPointKey) Then SymbolMidPositionDictionary.Add(MidPointKey, True)
                                        VisibleDictionary.Add(SelectedObject, True)
                                        L_DBText.Add(DBText)
                                    End If
                                End If
                            End If
                        End If

                    Next

                    ' Linked blocks are added only after all labels are processed, mapping each
                    ' stored index back through the parallel ObjectId list.
                    For Each OnPointIndex As Integer In HasOnPointIndexDictionary.Keys
                        VisibleDictionary.Add(L_ObjectId.Item(OnPointIndex), True)
                    Next

                    ' Boxes are LWPolylines on "!솔박스" of color index 190 whose top-left corner
                    ' equals a kept label's position.
                    Selection = GetSanBoxSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                        Dim L_SanBox As New List(Of _SanBox)
                        For I = 0 To Selection.Count - 1

                            Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                            Dim Polyline As Polyline = Transaction.GetObject(SelectedObject, OpenMode.ForRead)
                            Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                ' Polyline.ObjectId is the same id as the selected one, so this
                                ' adds the kept box itself.
                                VisibleDictionary.Add(Polyline.ObjectId, True)
                                L_SanBox.Add(New _SanBox(Polyline))
                            End If

                        Next

                        ' An empty box list gives an empty array, and the containment loop then
                        ' collects nothing.
                        Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                        L_SanBox.CopyTo(SanBoxes)
                        L_SanBox.Clear()

                        ' Objects on the three box-related layer groups are kept when their
                        ' lower-left extents point lies inside a kept box.
                        Selection = GetSolBoxInformSelection(Editor)
                        If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                            For Each ObjectId As ObjectId In Selection.GetObjectIds
                                Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                                Dim P As Point3d = Extents3d.MinPoint

                                For Each SanBox As _SanBox In SanBoxes
                                    If SanBox.Contains(P) = True Then
                                        If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                        VisibleDictionary.Add(ObjectId, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        End If

                    End If

                End If

                ' The total counts kept labels, linked blocks, boxes and contained objects; commit
                ' only follows a non-empty result.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Runs the pipe-attachment chain starting from boxes instead of blocks: every box corner
        ''' becomes a key, labels of the chosen letter are kept when they sit on a corner, and boxes
        ''' with a kept label are then used for the containment stage; no block geometry is
        ''' consulted.
        ''' </summary>
        Private Sub psPipeAttachInformEx(ByVal PipeAttachInformKind As _PipeAttachInformKind)

            Dim InformName As String = "관부속 산출 정보 보기"
            Dim PipeAttachPrefix As String = PipeAttachInformKind.ToString & "-"

            Select Case PipeAttachInformKind
                Case _PipeAttachInformKind.C
                    InformName = "캡(C) " & InformName
                Case _PipeAttachInformKind.D
                    InformName = "크로스(D) " & InformName
                Case _PipeAttachInformKind.E
                    InformName = "엘보(E) " & InformName
                Case _PipeAttachInformKind.H
                    InformName = "헤드(H) " & InformName
                Case _PipeAttachInformKind.K
                    InformName = "와이곡관(K) " & InformName
                Case _PipeAttachInformKind.N
                    InformName = "번호(N) " & InformName
                Case _PipeAttachInformKind.R
                    InformName = "레듀샤(R) " & InformName
                Case _PipeAttachInformKind.S
                    InformName = "소켓(S) " & InformName
                Case _PipeAttachInformKind.T
                    InformName = "티(T) " & InformName
                Case _PipeAttachInformKind.U
                    InformName = "곡관(U) " & InformName
                Case _PipeAttachInformKind.Y
                    InformName = "와이관(Y) " & InformName
                Case _PipeAttachInformKind.ALL
                Case Else
                    Exit Sub
            End Select

            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(vbLf & InformName & " 검색...")
            Dim Database As Database = Editor.Document.Database
            Dim Transaction = Database.TransactionManager.StartTransaction
            Try

                Dim VisibleDictionary As New Dictionary(Of ObjectId, Boolean)
                Dim SymbolMidPositionDictionary As New Dictionary(Of Point3d, Boolean)

                ' Without any label box there is nothing to anchor labels to, so the method exits
                ' and the transaction is disposed uncommitted.
                Dim Selection As SelectionSet = GetSanBoxSelection(Editor)
                If Selection Is Nothing OrElse Selection.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " : 작업 대상이 없습니다")
                    Exit Sub
                End If

                Dim SanBoxPolylines As New List(Of Polyline)
                For I = 0 To Selection.Count - 1
                    Dim ObjectId As ObjectId = Selection.Item(I).ObjectId
                    Dim Polyline As Polyline = Transaction.GetObject(ObjectId, OpenMode.ForRead)
                    Dim MakeSymbolPoint As New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0)
                    ' Every box contributes its top-left corner at Z = 0; boxes sharing a corner
                    ' produce one key.
                    If Not SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then SymbolMidPositionDictionary.Add(MakeSymbolPoint, True)
                    ' The polylines are kept open in the transaction so the second pass can
                    ' rebuild their corners without selecting them again.
                    SanBoxPolylines.Add(Polyline)
                Next

                Selection = GetSymbolSelection(Editor)
                If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then

                    ' Holds only the corners that a kept label actually sits on, so the box pass
                    ' below can skip boxes with no label.
                    Dim SymbolMidPositionX As New Dictionary(Of Point3d, Boolean)
                    Dim L_DBText As New List(Of DBText)

                    For I = 0 To Selection.Count - 1

                        Dim SelectedObject As ObjectId = Selection.Item(I).ObjectId
                        Dim DBText As DBText = Transaction.GetObject(SelectedObject, OpenMode.ForRead)

                        ' Labels are filtered by letter prefix unless the kind is ALL; the
                        ' position must equal a box corner exactly in X and Y.
                        If PipeAttachInformKind = _PipeAttachInformKind.ALL OrElse DBText.TextString.StartsWith(PipeAttachPrefix) Then
                            Dim MakeSymbolPoint As New Point3d(DBText.Position.X, DBText.Position.Y, 0)

                            If SymbolMidPositionDictionary.ContainsKey(MakeSymbolPoint) Then
                                If Not SymbolMidPositionX.ContainsKey(MakeSymbolPoint) Then SymbolMidPositionX.Add(MakeSymbolPoint, True)
                                VisibleDictionary.Add(SelectedObject, True)
                                L_DBText.Add(DBText)
                            End If
                        End If

                    Next

                    Dim L_SanBox As New List(Of _SanBox)
                    ' Only boxes whose corner carries a kept label are recorded and turned into
                    ' _SanBox bounds.
                    For Each SanBoxPolyline As Polyline In SanBoxPolylines
                        Dim MakeSymbolPoint As New Point3d(SanBoxPolyline.GeometricExtents.MinPoint.X, SanBoxPolyline.GeometricExtents.MaxPoint.Y, 0)
                        If SymbolMidPositionX.ContainsKey(MakeSymbolPoint) Then
                            VisibleDictionary.Add(SanBoxPolyline.ObjectId, True)
                            L_SanBox.Add(New _SanBox(SanBoxPolyline))
                        End If
                    Next

                    Dim SanBoxes As _SanBox() = New _SanBox(L_SanBox.Count - 1) {}
                    L_SanBox.CopyTo(SanBoxes)
                    L_SanBox.Clear()

                    ' Containment works as in the other commands, testing each candidate's
                    ' lower-left extents point against the kept boxes.
                    Selection = GetSolBoxInformSelection(Editor)
                    If Not Selection Is Nothing AndAlso Selection.Count <> 0 Then
                        For Each ObjectId As ObjectId In Selection.GetObjectIds
                            Dim Extents3d As Extents3d = GeometryExtentsBestFit(Transaction.GetObject(ObjectId, OpenMode.ForRead))
                            Dim P As Point3d = Extents3d.MinPoint

                            For Each SanBox As _SanBox In SanBoxes
                                If SanBox.Contains(P) = True Then
                                    If VisibleDictionary.ContainsKey(ObjectId) = True Then Exit For
                                    VisibleDictionary.Add(ObjectId, True)
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                End If

                ' Commit follows VisibleOn only when something was collected.
                If VisibleDictionary.Count = 0 Then
                    Editor.WriteMessage(vbLf & InformName & " 완료! (0)")
                Else
                    Common.AutoCad.Entity.VisibleOn(Transaction, Database, VisibleDictionary)
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & InformName & " 완료! (" & VisibleDictionary.Count.ToString & ")")
                End If

            Catch ex As Exception
                WriteMessageError(Editor, InformName, ex)
            Finally
                Transaction.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Returns the index of the first item, in array order, that links to any of the given
        ''' points, or -1 when none does; callers rely on the index matching their parallel ObjectId
        ''' list.
        ''' </summary>
        Private Function IsOnPoints(ByVal Items As _Item(), ByVal Points As Point3d()) As Integer
            For ItemIndex As Integer = 0 To Items.Length - 1
                Dim Item As _Item = Items(ItemIndex)
                For PointIndex As Integer = 0 To Points.Length - 1
                    If Item.IsLinkPoint(Points(PointIndex)) = True Then Return ItemIndex
                Next
            Next
            Return -1
        End Function

        ''' <summary>
        ''' True as soon as any item links to the point; an empty item array yields False.
        ''' </summary>
        Private Function IsOnPoint(ByVal Items As _Item(), ByVal Point As Point3d) As Boolean
            For Each Item As _Item In Items
                If Item.IsLinkPoint(Point) = True Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The symbol letter and the link test must both hold for the same item, so a label is not
        ''' accepted by one item's letter and another item's geometry.
        ''' </summary>
        Private Function IsStartWithSymbolAndIsOnPoint(ByVal Items As _Item(), ByVal SymbolText As String, ByVal Point As Point3d) As Boolean
            For Each Item As _Item In Items
                If Item.SymbolStartWith(SymbolText) = True AndAlso Item.IsLinkPoint(Point) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Selects every block reference on layer "-Sol-E1" in the whole drawing; a failed or empty
        ''' result comes back as Nothing, so callers test only for Nothing or zero count.
        ''' </summary>
        Private Function GetPipeAttachInformSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-Sol-E1"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Insert"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' The DXF type name is passed in, so one filter serves every kind in psInform; polygon and
        ''' polyline both pass "LWPolyline".
        ''' </summary>
        Private Function GetInformSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal DxfCodeStart As String) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-####"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, DxfCodeStart))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' The layer names are placed in an OR group nested in an AND with an OR group of types, so
        ''' an object qualifies when it is on any listed layer and of any listed type; the caller
        ''' has already ensured the key collection is not empty.
        ''' </summary>
        Private Function GetInformLineSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal LayerNameList As Dictionary(Of String, Boolean).KeyCollection) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            For Each LayerName As String In LayerNameList
                L_TypedValue.Add(New TypedValue(DxfCode.LayerName, LayerName))
            Next
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Line"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Circle"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Ellipse"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Hatch"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Insert"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' This overload prompts the user with GetSelection instead of scanning the drawing,
        ''' filtering by the "-####" layer pattern and the same type list; a cancelled prompt
        ''' returns Nothing.
        ''' </summary>
        Private Function GetInformLineSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-####"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Line"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Circle"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Ellipse"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Hatch"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Insert"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.GetSelection(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Pillar outlines are every LWPolyline on layer "-0002"; callers cast the results to
        ''' Polyline directly.
        ''' </summary>
        Private Function GetPillarSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-0002"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Girder geometry is every LWPolyline or Arc on layer "-0003"; WallorGirderInform relies
        ''' on these being the only two types.
        ''' </summary>
        Private Function GetGirderSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-0003"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Slab outlines are LWPolylines, circles and ellipses on layer "-0004"; SlabInform's Case
        ''' Else depends on Ellipse being the only remaining type.
        ''' </summary>
        Private Function GetSlabSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-0004"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Circle"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Ellipse"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Wall geometry has the same type mix as girders, on layer "-0005".
        ''' </summary>
        Private Function GetWallSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-0005"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Arc"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Takes every single-line text on layer "!솔부호" with no content or color filter; callers
        ''' filter by prefix themselves.
        ''' </summary>
        Private Function GetSymbolSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔부호"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' DxfCode.Text with SymbolType plus "*" makes a prefix match on the text content, so
        ''' passing "?" keeps every text with at least one character.
        ''' </summary>
        Private Function GetSymbolSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal SymbolType As String) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔부호"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))
            L_TypedValue.Add(New TypedValue(DxfCode.Text, SymbolType & "*"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Filters texts by color index; VB overload resolution picks this version for the Integer
        ''' arguments 2, 3, 4 and 5 and the String version for "?".
        ''' </summary>
        Private Function GetSymbolSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal ColorIndex As Integer) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔부호"))
            L_TypedValue.Add(New TypedValue(DxfCode.Color, ColorIndex))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' Label boxes must be on layer "!솔박스", have color index 190 and be LWPolylines; other
        ''' polylines on that layer are ignored.
        ''' </summary>
        Private Function GetSanBoxSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔박스"))
            L_TypedValue.Add(New TypedValue(DxfCode.Color, 190))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' The outer OR joins two AND groups: texts on "!솔박스" or "-Sol-BIM", and LWPolylines on
        ''' "!솔추가변수박스".
        ''' </summary>
        Private Function GetSolBoxInformSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim L_TypedValue As List(Of TypedValue) = New List(Of TypedValue)
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<or"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔박스")) '객체가 맞게 부착되었나 알려면 솔박스 객체를 선택할 수 있어야 함.
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "-Sol-BIM")) '객체가 맞게 부착되었나 알려면 Sol-BIM 텍스트를 선택할 수 있어야 함.
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "Text"))   '시작 점의 텍스트를 선택되면 됨
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "<and"))
            L_TypedValue.Add(New TypedValue(DxfCode.LayerName, "!솔추가변수박스")) '솔추가변수박스 가 선택되면 됨
            L_TypedValue.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "and>"))
            L_TypedValue.Add(New TypedValue(DxfCode.Operator, "or>"))
            Dim Filter As SelectionFilter = New SelectionFilter(L_TypedValue.ToArray)
            Dim Result As PromptSelectionResult = Editor.SelectAll(Filter)
            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing
            Return Result.Value
        End Function

        ''' <summary>
        ''' A pickfirst selection made before the command is used directly; if there is none, the
        ''' user is prompted. A pickfirst result with zero objects returns Nothing rather than
        ''' falling back to the prompt.
        ''' </summary>
        Private Function GetItemSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim Selection As PromptSelectionResult = Editor.SelectImplied
            Dim GetSelection As SelectionSet
            If Selection.Status = PromptStatus.OK Then
                If Selection.Value.Count = 0 Then Return Nothing
                GetSelection = Selection.Value
            Else
                GetSelection = GetInformLineSelection(Editor)
            End If
            Return GetSelection
        End Function

#End Region

        ''' <summary>
        ''' Keeps only the extents of a label box, so the polyline's vertices play no part in the
        ''' containment test.
        ''' </summary>
        Private Class _SanBox
            Public MinPoint As Point3d
            Public MaxPoint As Point3d

            Public Sub New(ByVal Polyline As Polyline)
                MinPoint = Polyline.GeometricExtents.MinPoint
                MaxPoint = Polyline.GeometricExtents.MaxPoint
            End Sub

            ''' <summary>
            ''' Bounds are inclusive on all four sides; for a box from (0, 0) to (10, 5), the point
            ''' (10, 2) is inside and (10.1, 2) is not. Z is ignored.
            ''' </summary>
            Public Function Contains(ByVal Point As Point3d) As Boolean
                If MinPoint.X > Point.X OrElse MinPoint.Y > Point.Y OrElse MaxPoint.X < Point.X OrElse MaxPoint.Y < Point.Y Then
                    Return False
                End If
                Return True
            End Function
        End Class

        ''' <summary>
        ''' Base wrapper for the geometry a label can link to; each subclass sets a one-letter
        ''' symbol and its own link test.
        ''' </summary>
        Private Class _Item
            Protected SymbolChar As Char
            ''' <summary>
            ''' The base version throws, so every subclass must override IsLinkPoint; a new wrapper
            ''' without an override fails at the first label test.
            ''' </summary>
            Public Overridable Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Throw New Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
            End Function
            ''' <summary>
            ''' Compares only the first character of the label with the subclass letter, so "G12"
            ''' matches a polygon; the test is case-sensitive.
            ''' </summary>
            Public Function SymbolStartWith(ByVal SymbolText As String) As Boolean
                Return SymbolText.StartsWith(SymbolChar)
            End Function
        End Class

        ''' <summary>
        ''' Wraps an open polyline and links a point that lies on the curve within 0.0001 drawing
        ''' units.
        ''' </summary>
        Private Class _Polyline
            Inherits _Item

            Private _BasePolyline As Polyline

            Public Sub New(ByVal Polyline As Polyline)
                MyBase.New()
                ' Labels for open polylines start with "P", which IsStartWithSymbolAndIsOnPoint
                ' compares against.
                SymbolChar = "P"c
                _BasePolyline = Polyline
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                ' The polyline is kept by reference, so the test reads its geometry while the
                ' transaction that opened it is still alive.
                Return RalriLia.RalriLiaGeometry.gfIsPointOnCurveByGetClosestPointTo(_BasePolyline, Point, 0.0001)
            End Function
        End Class

        ''' <summary>
        ''' Wraps a line, linked by the same on-curve test with tolerance 0.0001; its labels start
        ''' with "L".
        ''' </summary>
        Private Class _Line
            Inherits _Item

            Private _BaseLine As Autodesk.AutoCAD.DatabaseServices.Line

            Public Sub New(ByVal Line As Autodesk.AutoCAD.DatabaseServices.Line)
                MyBase.New()
                SymbolChar = "L"c
                _BaseLine = Line
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsPointOnCurveByGetClosestPointTo(_BaseLine, Point, 0.0001)
            End Function
        End Class

        ''' <summary>
        ''' Wraps an arc with letter "A"; WallorGirderInform also uses it for every non-polyline it
        ''' selects.
        ''' </summary>
        Private Class _Arc
            Inherits _Item

            Private _BaseArc As Arc

            Public Sub New(ByVal Arc As Arc)
                MyBase.New()
                SymbolChar = "A"c
                _BaseArc = Arc
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsPointOnCurveByGetClosestPointTo(_BaseArc, Point, 0.0001)
            End Function
        End Class

        ''' <summary>
        ''' Wraps a polyline as an area with letter "G"; the point test uses cPolyline.IsContain, so
        ''' labels inside the outline link, not only those on its edge.
        ''' </summary>
        Private Class _Polygon
            Inherits _Item

            Private _BasePolyline As cPolyline

            Public Sub New(ByVal Polyline As Polyline)
                MyBase.New()
                SymbolChar = "G"c
                _BasePolyline = New cPolyline(Polyline)
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return _BasePolyline.IsContain(Point)
            End Function
        End Class

        ''' <summary>
        ''' Keeps only centre and radius, so the circle object is not needed after construction;
        ''' labels start with "C".
        ''' </summary>
        Private Class _Circle
            Inherits _Item

            Private _Center As Point3d
            Private _Radius As Double

            Public Sub New(ByVal Circle As Circle)
                MyBase.New()
                SymbolChar = "C"c
                _Center = Circle.Center
                _Radius = Circle.Radius
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsContainCircle(_Center, _Radius, Point)
            End Function
        End Class

        ''' <summary>
        ''' The ellipse is converted once to a cPolyline in the constructor and tested by IsContain;
        ''' its letter "E" is the same first letter the pipe-attachment code uses for another
        ''' purpose, but the two never meet.
        ''' </summary>
        Private Class _Ellipse
            Inherits _Item

            Private _BasePolyline As cPolyline

            Public Sub New(ByVal Ellipse As Ellipse)
                MyBase.New()
                SymbolChar = "E"c
                _BasePolyline = New cPolyline(Ellipse)
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return _BasePolyline.IsContain(Point)
            End Function
        End Class

        ''' <summary>
        ''' A hatch links any point inside its rectangular extents, including corners of that box
        ''' outside the hatched area; labels start with "H".
        ''' </summary>
        Private Class _Hatch
            Inherits _Item

            Private _MinPoint As Point3d
            Private _MaxPoint As Point3d

            Public Sub New(ByVal Hatch As Hatch)
                MyBase.New()
                SymbolChar = "H"c
                _MinPoint = Hatch.GeometricExtents.MinPoint
                _MaxPoint = Hatch.GeometricExtents.MaxPoint
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(_MinPoint, _MaxPoint, Point)
            End Function
        End Class

        ''' <summary>
        ''' A block links only points within 0.0001 of the centre of its best-fit extents, which
        ''' turns the link test into an exact-position test with a small tolerance.
        ''' </summary>
        Private Class _Block
            Inherits _Item

            Private _MinPoint As Point3d
            Private _MaxPoint As Point3d

            Public Sub New(ByVal Block As BlockReference)
                MyBase.New()
                SymbolChar = "B"c
                Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                ' For extents from (0, 0) to (10, 6) the centre is (5, 3), and the link box runs
                ' from (4.9999, 2.9999) to (5.0001, 3.0001) at Z = 0.
                Dim Center As Point3d = Common.AutoCad.Geometry.GetCenter2d(Extents.MinPoint, Extents.MaxPoint)
                Const EquiErr As Double = 0.0001
                _MinPoint = New Point3d(Center.X - EquiErr, Center.Y - EquiErr, 0)
                _MaxPoint = New Point3d(Center.X + EquiErr, Center.Y + EquiErr, 0)
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(_MinPoint, _MaxPoint, Point)
            End Function
        End Class

        ''' <summary>
        ''' A text links points within 0.0001 of one point derived from its position, rotation and
        ''' unrotated width; labels for texts start with "T".
        ''' </summary>
        Private Class _DBText
            Inherits _Item

            Private _MinPoint As Point3d
            Private _MaxPoint As Point3d

            Public Sub New(ByVal DBText As DBText)
                MyBase.New()
                SymbolChar = "T"c

                With DBText
                    Dim BaseRotation As Double = .Rotation
                    Dim MidXY As Point3d
                    ' The width is measured with rotation set to 0 so the extents give the true
                    ' text width; this needs write access, hence UpgradeOpen, and the rotation is
                    ' restored right after, so once committed the text is unchanged.
                    If .Rotation <> 0.0 Then
                        .UpgradeOpen()
                        .Rotation = 0.0
                        Dim BaseWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        .Rotation = BaseRotation
                        ' The position, the restored rotation and the unrotated width go into
                        ' gfGetMovePointByRadianCAD to obtain the point labels must sit on.
                        MidXY = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, BaseWidth)
                    Else
                        ' Without rotation the extents already give the width directly, so no
                        ' write access is needed.
                        Dim BaseWidth As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X
                        MidXY = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, BaseWidth)
                    End If
                    Const EquiErr As Double = 0.0001
                    ' The link box keeps the text's Z, while the label positions checked against
                    ' it come straight from DBText.Position.
                    _MinPoint = New Point3d(MidXY.X - EquiErr, MidXY.Y - EquiErr, MidXY.Z)
                    _MaxPoint = New Point3d(MidXY.X + EquiErr, MidXY.Y + EquiErr, MidXY.Z)
                End With
            End Sub

            Public Overrides Function IsLinkPoint(ByVal Point As Point3d) As Boolean
                Return RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(_MinPoint, _MaxPoint, Point)
            End Function
        End Class

        ''' <summary>
        ''' Turns a pipe-attachment label into the points where its block's centre is expected,
        ''' based on the label's first letter and text height.
        ''' </summary>
        Private Class _PipeAttachText
            Public BlockPositions As Point3d()

            Public Sub New(ByVal DBText As DBText)

                Dim InsertionPoint As Point3d = DBText.Position

                ' CChar keeps only the first of the two characters taken, so the letter alone
                ' chooses the layout; the caller has already checked that the trimmed text has at
                ' least two characters.
                Select Case CChar(DBText.TextString.Substring(0, 2))
                    ' For most letters the block centre is expected at the label's own insertion
                    ' point.
                    Case "C"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "D"c
                        BlockPositions = New Point3d(0) {}
                        ' The block centre is four text heights above the label; with height 2.5
                        ' at (100, 50) the expected point is (100, 60).
                        BlockPositions(0) = New Point3d(InsertionPoint.X, InsertionPoint.Y + (DBText.Height * 2 * 2), InsertionPoint.Z)
                    Case "E"c
                        ' Two positions are checked, the insertion point and two text heights
                        ' above it; with height 2.5 at (100, 50) these are (100, 50) and (100,
                        ' 55), and either one hitting a block links it.
                        BlockPositions = New Point3d(1) {}
                        BlockPositions(0) = InsertionPoint
                        BlockPositions(1) = New Point3d(InsertionPoint.X, InsertionPoint.Y + (DBText.Height * 2), InsertionPoint.Z)
                    Case "H"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "K"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "N"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "R"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "S"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "T"c
                        ' Same two-point layout as "E": the insertion point and a point two text
                        ' heights higher.
                        BlockPositions = New Point3d(1) {}
                        BlockPositions(0) = InsertionPoint
                        BlockPositions(1) = New Point3d(InsertionPoint.X, InsertionPoint.Y + (DBText.Height * 2), InsertionPoint.Z)
                    Case "U"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    Case "Y"c
                        BlockPositions = New Point3d(0) {}
                        BlockPositions(0) = InsertionPoint
                    ' These letters are listed but assign no positions, so BlockPositions stays
                    ' Nothing and the caller skips the label; letters not listed behave the same
                    ' way.
                    Case "F"c, "G"c, "I"c, "J"c, "L"c, "M"c, "O"c, "P"c, "Q"c
                        'F ~ G, I ~ J, L ~ M, O, P, Q : X PipeAttach
                End Select

            End Sub

        End Class

        ''' <summary>
        ''' Picks the entity kind for psInform; Polyline and Polygon map to the same DXF type and
        ''' differ only by the Closed check.
        ''' </summary>
        Private Enum _InformKind As Integer
            Polyline
            Polygon
            Line
            Arc
            Circle
            Ellipse
            Hatch
            Block
            DBText
        End Enum

        ''' <summary>
        ''' ToString of each member is used as the label prefix, so renaming a member changes which
        ''' labels match; ALL turns off prefix filtering.
        ''' </summary>
        Private Enum _PipeAttachInformKind As Integer
            ALL
            C
            D
            E
            H
            K
            N
            R
            S
            T
            U
            Y
        End Enum

    End Class
End Namespace
