' Builds wall records from a user selection of open polylines and nearby window texts, and works
' out each wall's net area as both a formula string and a rounded value. GetList is the entry
' point. It sorts the selected entities into walls and texts, then runs three passes in a fixed
' order: matching texts to walls, turning each wall's matched texts into Window objects, and
' building the area formula from those windows. Geometry is read in drawing units, divided by
' Common.AutoCad.Unit.Length and rounded to DecPoint places away from zero.
Imports System.Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia
Imports cytalia.RalriLia.Common
Imports cytalia.Sol.SolGlobal
Imports SolDBMgr
Imports SolDBMgr.Con

Namespace Admin.AutoCad.AutoDraw
    ''' <summary>
    ''' Holds one selected polyline's measured values, its extension dictionary data and the window
    ''' texts found on it. WindowList, FormulaArea and ValueArea are filled only by the passes
    ''' inside GetList.
    ''' </summary>
    Class Wall
        Private _CPolyline As cPolyline
        Private _Layer As String
        Private _Entry As String
        Private _Length As Decimal
        Private _ConstantWidth As Decimal
        Private _Thickness As Decimal
        Private _IsThereWindowText As Boolean
        ''' <summary>
        ''' Counts matched texts by their converted key, so a repeated label on one wall raises a
        ''' count instead of adding a second entry.
        ''' </summary>
        Private _WindowTextDict As Dictionary(Of String, Integer)
        Private _WindowTextList As List(Of DBText)
        Private _WindowList As List(Of Window)
        Private _ValueArea As Decimal
        Private _FormulaArea As String

        ''' <summary>
        ''' Extension dictionary values other than the entry, read once in the constructor and
        ''' looked up later by GetValue.
        ''' </summary>
        Private ReadOnly ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

        Public ReadOnly Property CPolyline As cPolyline
            Get
                Return _CPolyline
            End Get
        End Property

        Public ReadOnly Property Layer As String
            Get
                Return _Layer
            End Get
        End Property

        Public ReadOnly Property Entry As String
            Get
                Return _Entry
            End Get
        End Property

        Public ReadOnly Property Length As Decimal
            Get
                Return _Length
            End Get
        End Property

        Public ReadOnly Property ConstantWidth As Decimal
            Get
                Return _ConstantWidth
            End Get
        End Property

        Public ReadOnly Property Thickness As Decimal
            Get
                Return _Thickness
            End Get
        End Property

        Public ReadOnly Property IsThereWindowText As Boolean
            Get
                Return _IsThereWindowText
            End Get
        End Property

        Public ReadOnly Property WindowTextDict As Dictionary(Of String, Integer)
            Get
                Return _WindowTextDict
            End Get
        End Property

        Public ReadOnly Property WindowTextList As List(Of DBText)
            Get
                Return _WindowTextList
            End Get
        End Property

        Public ReadOnly Property WindowList As List(Of Window)
            Get
                Return _WindowList
            End Get
        End Property

        Public ReadOnly Property ValueArea As Decimal
            Get
                Return _ValueArea
            End Get
        End Property

        Public ReadOnly Property FormulaArea As String
            Get
                Return _FormulaArea
            End Get
        End Property


        ''' <summary>
        ''' Each measurement is divided by Unit.Length and rounded away from zero, so with DecPoint
        ''' 2 a quotient of 2.345 becomes 2.35 rather than the banker's 2.34. The text collections
        ''' start empty, but WindowList stays Nothing until SetWallWindow runs.
        ''' </summary>
        Public Sub New(ByVal Trans As Transaction, ByVal Polyline As Polyline, DecPoint As Integer)
            Me._Layer = Polyline.Layer
            Me._Length = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
            Me._ConstantWidth = Math.Round(Polyline.ConstantWidth / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
            Me._Thickness = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)

            Me._Entry = ExtDict.GetEntityValue_Entry(Trans, Polyline)
            Me.ExtensionVars = ExtDict.GetEntityDictWithoutEntry(Trans, Polyline)
            Me._CPolyline = New cPolyline(Polyline)
            Me._WindowTextDict = New Dictionary(Of String, Integer)
            Me._WindowTextList = New List(Of DBText)
        End Sub

        ''' <summary>
        ''' Keeps the raw text for later Window creation and raises the count for its converted key.
        ''' For example, two texts that convert to the same key leave one dictionary entry with
        ''' value 2. The flag lets SetWallWindow skip walls that have no text.
        ''' </summary>
        Public Sub AddWindowText(ByVal WindowText As DBText)
            Me.WindowTextList.Add(WindowText)
            Dim Key As String = Formula.ConvertWindowText(WindowText.TextString)

            If Me.WindowTextDict.ContainsKey(Key) Then
                Me.WindowTextDict(Key) += 1
            Else
                Me.WindowTextDict.Add(Key, 1)
            End If
            Me._IsThereWindowText = True
        End Sub

        Public Function GetValue(ByVal Var As String) As String
            Return ExtDict.GetValue(Me.ExtensionVars, Var)
        End Function

        ''' <summary>
        ''' A cancelled or empty selection yields an empty list instead of Nothing, so callers can
        ''' iterate the result directly.
        ''' </summary>
        Public Shared Function GetList(ByVal Trans As Transaction, DecPoint As Integer) As List(Of Wall)
            Dim Sels As SelectionSet = GetUserSelection()

            If Sels Is Nothing Then
                Return New List(Of Wall)
            End If

            Return GetList(Trans, Sels, DecPoint)
        End Function

        Public Shared Function GetList(ByVal Trans As Transaction, ByVal Sels As SelectionSet, DecPoint As Integer) As List(Of Wall)
            Dim WallList As New List(Of Wall)
            Dim WindowTextList As New List(Of DBText)

            ' Only open polylines on layers accepted by IsSolTypeLayer become walls, and only
            ' texts on the "!임시텍스트" layer are kept as window candidates; all other entities are
            ' ignored.
            For Each SelObject As SelectedObject In Sels
                Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(SelObject.ObjectId, OpenMode.ForRead)

                Select Case True
                    Case TypeOf Entity Is Polyline
                        If Admin.AutoCad.Layer.IsSolTypeLayer(Entity.Layer) Then
                            Dim Polyline As Polyline = CType(Entity, Polyline)
                            If Polyline.Closed = False Then
                                WallList.Add(New Wall(Trans, Polyline, DecPoint))
                            End If

                        End If
                    Case TypeOf Entity Is DBText
                        If Entity.Layer = "!임시텍스트" Then
                            WindowTextList.Add(CType(Entity, DBText))
                        End If
                End Select
            Next

            ' Each pass depends on the one before it: SetWallWindowList reads the texts attached
            ' by SetIntersectWindowText, and SetFormula reads the WindowList that
            ' SetWallWindowList builds, so their order cannot change.
            SetIntersectWindowText(WallList, WindowTextList)
            SetWallWindowList(Trans, WallList)
            SetFormula(WallList, DecPoint)

            ' Orders walls by layer and then by entry, both ascending, and within the same layer
            ' and entry puts the longest wall first.
            WallList.Sort(
                Function(A, B)
                    If A.Layer = B.Layer Then
                        If A.Entry = B.Entry Then
                            Return -1 * A.Length.CompareTo(B.Length)
                        Else
                            Return A.Entry.CompareTo(B.Entry)
                        End If
                    Else
                        Return A.Layer.CompareTo(B.Layer)
                    End If
                End Function)

            Return WallList
        End Function

        ''' <summary>
        ''' A text is attached to a wall only when the wall polyline actually crosses the text
        ''' entity and the text-box check against the polyline also passes; blank texts are skipped.
        ''' Because every wall is tested, one text can attach to several walls.
        ''' </summary>
        Private Shared Sub SetIntersectWindowText(ByVal WallList As List(Of Wall), ByVal WindowTextList As List(Of DBText))
            For Each WindowText As DBText In WindowTextList
                If String.IsNullOrWhiteSpace(WindowText.TextString) Then Continue For
                Dim TextBoxPoints As Point3d() = Geometry.GetTextBoxPoints(WindowText)

                For Each Wall In WallList
                    Dim IntPts As New Point3dCollection
                    Wall.CPolyline.BasePolyline.IntersectWith(WindowText, Intersect.OnBothOperands, WindowText.GetPlane, IntPts, IntPtr.Zero, IntPtr.Zero)

                    If IntPts.Count > 0 AndAlso Geometry.IsIntersectAngleRect(TextBoxPoints, Wall.CPolyline) Then
                        Wall.AddWindowText(WindowText)
                    End If
                Next
            Next
        End Sub
        Private Shared Sub SetWallWindowList(ByVal Trans As Transaction, ByVal WallList As List(Of Wall))
            For Each Wall In WallList
                SetWallWindow(Trans, Wall)
            Next
        End Sub

        ''' <summary>
        ''' Turns each attached text into a Window, scaling its parsed sizes up by Unit.Length into
        ''' drawing units. Texts whose sizes cannot be parsed give a null HoriVert and are dropped,
        ''' and the remaining windows are sorted largest area first.
        ''' </summary>
        Private Shared Sub SetWallWindow(ByVal Trans As Transaction, ByVal Wall As Wall)
            Wall._WindowList = New List(Of Window)
            If Wall.IsThereWindowText = True Then
                For Each WindowText In Wall.WindowTextList
                    Dim Entry As String = ExtDict.GetEntityValue_Entry(Trans, WindowText)
                    Dim HoriVert As [Structure].HoriVert = Formula.GetHoriVertByWindowText(WindowText.TextString)
                    If Not HoriVert.IsNull Then
                        Wall.WindowList.Add(New Window(Entry, HoriVert.Hori * Common.AutoCad.Unit.Length, HoriVert.Vert * Common.AutoCad.Unit.Length, WindowText.Layer))
                    End If
                Next

                If Wall.WindowList.Count > 1 Then
                    Wall.WindowList.Sort(
                        Function(A, B)
                            Return -1 * A.Area.CompareTo(B.Area)
                        End Function)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds each wall's area as length times thickness minus each distinct window size, with
        ''' repeated sizes grouped. For example, length 5, thickness 2.4, one 1.2 by 1.5 window and
        ''' two 0.9 by 1.2 windows give "5*2.4-1.2*1.5-(0.9*1.2)*2", which evaluates to 12 - 1.8 -
        ''' 2.16 = 8.04.
        ''' </summary>
        Private Shared Sub SetFormula(ByVal WallList As List(Of Wall), DecPoint As Integer)
            For Each Wall In WallList
                Dim WindowFormulaCnt As New Dictionary(Of String, Integer)

                For Each Window In Wall.WindowList
                    ' Window sizes are divided by Unit.Length again and rounded, so sizes that
                    ' round to the same values share one key and are counted together.
                    Dim Hori As Decimal = Math.Round(Window.HoriOrLong / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
                    Dim Vert As Decimal = Math.Round(Window.VertOrShort / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
                    Dim Key As String = Hori & "*" & Vert

                    If WindowFormulaCnt.ContainsKey(Key) Then
                        WindowFormulaCnt(Key) += 1
                    Else
                        WindowFormulaCnt.Add(Key, 1)
                    End If
                Next

                Dim SB As New StringBuilder
                For Each WindowFormulaItem In WindowFormulaCnt
                    Dim WindowFormula As String
                    If WindowFormulaItem.Value = 1 Then
                        WindowFormula = WindowFormulaItem.Key
                    Else
                        WindowFormula = $"({WindowFormulaItem.Key})*{WindowFormulaItem.Value}"
                    End If

                    SB.Append("-")
                    SB.Append(WindowFormula)
                Next
                ' A wall with no windows gets just "Length*Thickness", since the builder stays
                ' empty.
                Wall._FormulaArea = Wall.Length & "*" & Wall.Thickness & SB.ToString
                Wall._ValueArea = Math.Round(gCalc.Evaluate(Wall._FormulaArea), DecPoint, MidpointRounding.AwayFromZero)
            Next
        End Sub

        ''' <summary>
        ''' Asks for a selection limited by the filter below, returning Nothing when the prompt is
        ''' not OK or nothing was picked.
        ''' </summary>
        Private Shared Function GetUserSelection() As SelectionSet
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim FilterList As New List(Of TypedValue)

            ' The filter accepts either Text on the "!임시텍스트" layer or lightweight polylines on
            ' layers matching -####, where each # stands for one digit in AutoCAD wildcard
            ' matching.
            FilterList.Add(New TypedValue(DxfCode.Operator, "<or"))
            FilterList.Add(New TypedValue(DxfCode.Operator, "<and"))
            FilterList.Add(New TypedValue(DxfCode.Start, "Text"))
            FilterList.Add(New TypedValue(DxfCode.LayerName, "!임시텍스트"))
            FilterList.Add(New TypedValue(DxfCode.Operator, "and>"))
            FilterList.Add(New TypedValue(DxfCode.Operator, "<and"))
            FilterList.Add(New TypedValue(DxfCode.LayerName, "-####"))
            FilterList.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            FilterList.Add(New TypedValue(DxfCode.Operator, "and>"))
            FilterList.Add(New TypedValue(DxfCode.Operator, "or>"))

            Dim PromptSelectionOptions As New PromptSelectionOptions
            PromptSelectionOptions.MessageForAdding = vbLf & "창호/공제 문자, -####' 폴리선 선택: "
            Dim SelectionFilter As New SelectionFilter(FilterList.ToArray)
            Dim PromptSelectionResult As PromptSelectionResult = ed.GetSelection(PromptSelectionOptions, SelectionFilter)

            If PromptSelectionResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf PromptSelectionResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return PromptSelectionResult.Value
            End If
        End Function

    End Class
End Namespace
