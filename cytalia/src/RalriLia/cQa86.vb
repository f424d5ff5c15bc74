' Builds a table of the numbers written in selected texts, grouped by each text's stored entry
' value and by its colour index, then shows it in a grid dialog. Texts are read inside a
' transaction that is never committed. Each text becomes a _VarValue in the _VarSet for its entry
' name, and _ColorList keeps the widest value count seen per colour. After sorting, each entry
' name becomes a grid row. Each colour becomes a block of columns as wide as its largest count, so
' values of the same colour line up across rows.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.Text.RegularExpressions
Namespace RalriLia
Public Class cQa86 : Inherits MelteLorCommand

  ''' <summary>
  ''' Numbers parsed from one text, together with that text's colour index.
  ''' </summary>
  Private Class _VarValue
    Public ColorIndex As Integer
    Public Values() As String
    Public Sub New(ColorIndex As Integer, Values() As String)
      Me.ColorIndex = ColorIndex
      Me.Values = Values
    End Sub
  End Class
  ''' <summary>
  ''' All values for one entry name. VarColorHash maps a colour index to its position in
  ''' VarValueList, and only the first text seen per colour is kept.
  ''' </summary>
  Private Class _VarSet
    Public ListName As String
    Public VarValueList As List(Of _VarValue)
    Public VarColorHash As Dictionary(Of Integer, Integer)
  End Class
  ''' <summary>
  ''' For one colour index, the largest value count found among its texts; this sets the width of
  ''' that colour's column block.
  ''' </summary>
  Private Class _ColorPerValueCount
    Public ColorIndex As Integer
    Public Color As Drawing.Color
    Public Count As Integer
    Public Sub New(ColorIndex As Integer, Color As Autodesk.AutoCAD.Colors.Color, Count As Integer)
      Me.ColorIndex = ColorIndex
      Me.Color = Color.ColorValue
      Me.Count = Count
    End Sub
  End Class

  ''' <summary>
  ''' Both hashes map a key to a list index and are only correct during the collecting loop, because
  ''' the later sorts reorder the lists without rebuilding these two.
  ''' </summary>
  Dim _VarSetList As List(Of _VarSet)
  Dim _VarSetListNameHash As Dictionary(Of String, Integer)
  Dim _ColorList As List(Of _ColorPerValueCount)
  Dim _ColorListHash As Dictionary(Of Integer, Integer)
  ''' <summary>
  ''' Matches runs of non-digit characters, so splitting on it leaves only digit runs; a decimal
  ''' point also counts as a separator.
  ''' </summary>
  Dim _Regex_DightOnly As Regex

  Public Sub New()
  End Sub

  Public Overrides Sub Run()

    Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
    Dim Database As Database = Editor.Document.Database
    Dim ProcessName As String = vbLf & "구조일람표 엔트리값 변수사전에 저장하기"
    Call cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, ProcessName)

    Dim Trans As Transaction = Database.TransactionManager.StartTransaction
    Try

      Dim SSet As SelectionSet = GetVarText(Editor)
      If (SSet Is Nothing) Then
        Exit Sub
      End If

      ' All collections are recreated on every Run, so nothing carries over from an earlier run.
      _VarSetList = New List(Of _VarSet)
      _VarSetListNameHash = New Dictionary(Of String, Integer)
      _ColorList = New List(Of _ColorPerValueCount)
      _ColorListHash = New Dictionary(Of Integer, Integer)
      _Regex_DightOnly = New Regex("[^0-9]+")

      For Each OBJ As SelectedObject In SSet

        Dim DBText As DBText = Trans.GetObject(OBJ.ObjectId, OpenMode.ForRead)
        Dim EntryV As String = cytalia.Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, DBText)
        If (EntryV.Length = 0) Then
          Continue For
        End If

        ' A text with no digits gives an empty list rather than Nothing, so it still takes its
        ' colour slot, with zero values.
        Dim VarValueList As List(Of String) = GetVarValue(DBText.TextString)
        If VarValueList Is Nothing Then
          Continue For
        End If

        Dim VarValues() As String = New String(VarValueList.Count - 1) {}
        VarValueList.CopyTo(VarValues)

        Dim ColorIndex As Integer = DBText.ColorIndex
        Dim VarCount As Integer = VarValueList.Count()
        Dim NewVarValue As New _VarValue(ColorIndex, VarValues)

        If _VarSetListNameHash.ContainsKey(EntryV) Then
          Dim VarSet As _VarSet = _VarSetList(_VarSetListNameHash.Item(EntryV))
          ' A second text of the same colour under the same entry name is skipped before the
          ' colour-width update below, so it cannot widen the block.
          If VarSet.VarColorHash.ContainsKey(ColorIndex) Then
            Continue For
          Else
            VarSet.VarValueList.Add(NewVarValue)
            VarSet.VarColorHash.Add(ColorIndex, VarSet.VarValueList.Count - 1)
          End If
        Else
          Dim VarSet As New _VarSet
          With VarSet
            .ListName = EntryV
            .VarValueList = New List(Of _VarValue)
            .VarValueList.Add(NewVarValue)
            .VarColorHash = New Dictionary(Of Integer, Integer)
            .VarColorHash.Add(ColorIndex, 0)
          End With
          Call _VarSetList.Add(VarSet)
          Call _VarSetListNameHash.Add(EntryV, _VarSetList.Count - 1)
        End If

        ' The block width is the maximum count for the colour: texts of colour 2 with 3 and 5
        ' values give it a width of 5.
        If _ColorListHash.ContainsKey(ColorIndex) Then
          Dim C As _ColorPerValueCount = _ColorList(_ColorListHash.Item(ColorIndex))
          If C.Count < VarCount Then
            C.Count = VarCount
          End If
        Else
          Dim NewColorCount As New _ColorPerValueCount(ColorIndex,
                                                       DBText.Color,
                                                       VarValues.Length)
          Call _ColorList.Add(NewColorCount)
          Call _ColorListHash.Add(ColorIndex, _ColorList.Count - 1)
        End If


      Next

      ' Rows are ordered by entry name and values by colour. VarColorHash is rebuilt because
      ' sorting moved the list positions it pointed to.
      Call _VarSetList.Sort(Function(a As _VarSet, b As _VarSet) a.ListName.CompareTo(b.ListName))
      For Each VarSet As _VarSet In _VarSetList
        Call VarSet.VarValueList.Sort(Function(a As _VarValue, b As _VarValue) a.ColorIndex.CompareTo(b.ColorIndex))
        Call VarSet.VarColorHash.Clear()
        For n = 0 To VarSet.VarValueList.Count - 1
          Call VarSet.VarColorHash.Add(VarSet.VarValueList(n).ColorIndex, n)
        Next
      Next
      Call _ColorList.Sort(Function(a As _ColorPerValueCount, b As _ColorPerValueCount) a.ColorIndex.CompareTo(b.ColorIndex))

      ' The total number of value columns is the sum of every colour block's width.
      Dim VarValueCount As Integer = 0
      For Each ColorCount In _ColorList
        VarValueCount = VarValueCount + ColorCount.Count
      Next

      Dim Writer As New cytalia.Sol.frmVarDicWrite

      With Writer.grdWriteList
        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Call SetGridCols(Writer.grdWriteList, VarValueCount)
        ' Row 0 is the header, so data rows start at 1. Column 0 holds the entry name, so values
        ' start at ColOffset + 1.
        .Rows = _VarSetList.Count + 1
        Dim RowIndex As Integer = 0
        For Each VarSet In _VarSetList
          RowIndex = RowIndex + 1
          .TextMatrix(RowIndex, 0) = VarSet.ListName
          ' Example: colour 1 has width 2 and colour 3 has width 3. Colour 1 values go in columns
          ' 1–2 and colour 3 values in columns 3–5. A row without colour 1 leaves columns 1–2
          ' blank, but the offset still moves on by 2.
          Dim ColOffset As Integer = 0
          For Each ColorCount In _ColorList
            If VarSet.VarColorHash.ContainsKey(ColorCount.ColorIndex) Then
              Dim VarSetColor As _VarValue = VarSet.VarValueList(VarSet.VarColorHash.Item(ColorCount.ColorIndex))
              Dim ColIndex As Integer = ColOffset
              For Each V As String In VarSetColor.Values
                ColIndex = ColIndex + 1
                .TextMatrix(RowIndex, ColIndex) = V
              Next
            End If
            ColOffset = ColOffset + ColorCount.Count
          Next
        Next
        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
      End With

      ' The dialog is shown modally and disposed once it closes.
      Call Application.ShowModalDialog(Writer)
      Call Writer.Dispose()
      Writer = Nothing

      Call cytalia.Admin.AutoCad.Editor.WriteMessageComplete(Editor, ProcessName)

    Catch ex As Exception
      Call cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, ProcessName, ex)
    Finally
      Call Trans.Dispose()
    End Try

  End Sub

  ''' <summary>
  ''' Appends AddCols columns after the grid's existing ones. Each new column is centred, gets a
  ''' header in row 0 from ColumntoAlpha of its index, and a DPI-scaled width of 100. Starting from
  ''' 1 column with AddCols 5, this fills columns 1 to 5.
  ''' </summary>
  Private Sub SetGridCols(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal AddCols As Integer)
    With Grid
      Dim StartC As Integer = .Cols
      Dim LastC As Integer = .Cols + AddCols - 1
      .Cols = .Cols + AddCols
      For n = StartC To LastC
        .ColAlignment(n) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        .TextMatrix(0, n) = cytalia.Common.Excel.ColumntoAlpha(n)
        .ColWidth(n) = cytalia.Common.Windows.Dpi.ConvertDpi(100)
      Next
    End With
  End Sub

  ''' <summary>
  ''' Splits the text into digit runs, skips the empty pieces left by leading or trailing
  ''' separators, and divides any value above 99 by 1000. For example, "D13@200" gives 13 and 0.2,
  ''' while 99 stays 99.
  ''' </summary>
  Private Function GetVarValue(ByVal Text As String) As List(Of String)
    Dim StrArray() As String = _Regex_DightOnly.Split(Text)
    If StrArray.Length = 0 Then Return Nothing
    Dim Values As New List(Of String)

    For Each S As String In StrArray
      If S.Length = 0 Then Continue For
      Dim D As Double = Val(S)
      If D > 99 Then
        D = D / 1000
      End If
      Values.Add(D.ToString)
    Next

    Return Values
  End Function

  ''' <summary>
  ''' Same Text-only selection prompt as in cQa85. Returns Nothing if the prompt is cancelled or the
  ''' selection is empty.
  ''' </summary>
  Private Function GetVarText(ByRef Editor As Editor) As SelectionSet
    Dim ValueList() As TypedValue = New TypedValue() {
      New TypedValue(DxfCode.Operator, "<and"),
      New TypedValue(DxfCode.Start, "Text"),
      New TypedValue(DxfCode.Operator, "and>")
    }

    Dim ssOptKey As New PromptSelectionOptions
    ssOptKey.MessageForAdding = vbLf & "변수값 문자 선택: "

    Dim ssFilter As New SelectionFilter(ValueList)
    Dim Result As PromptSelectionResult = Editor.GetSelection(ssOptKey, ssFilter)
    If Result.Status <> PromptStatus.OK Then
      Return Nothing
    End If

    If Result.Value.Count = 0 Then
      Return Nothing
    End If

    Return Result.Value
  End Function

End Class
End Namespace
