' Builds tab-separated quantity take-off text from a selection of drawing entities, with one line
' per grouping key and measurement kind. The public entry points set the shared rounding precision
' _DecPoint and walk the selection. The Add* routines measure each supported entity as a length,
' area, count or text and append the rounded value under a key of the form head|n. The head comes
' from GetHead, and n is 0 for length, 1 for area, 2 for count and 3 for text. The keys are then
' sorted, and GetFormula collapses each key's value list into a summation formula such as 3.5*2+2.
' Errors are written to the editor and yield an empty string.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Text

Namespace Admin.AutoCad
Public Class EntityFormula
  ''' <summary>
  ''' Selects how GetHead groups entities: by layer name, by the CODE value, or by the "공종" value
  ''' joined to the CODE value.
  ''' </summary>
  Private Enum Kind
    Layer
    ItemCode
    ConstKindItemCode
  End Enum

  ''' <summary>
  ''' Decimal places used by every Add* routine when rounding. It is Shared and is reassigned from
  ''' Formula.GetDecCurrent at the start of GetKindFormula and GetConstKindCodeKindFormula, so the
  ''' Add* routines must only run after one of those has set it.
  ''' </summary>
  Private Shared _DecPoint As Integer
  ''' <summary>
  ''' Separates the head from the kind number inside dictionary keys, and the "공종" value from the
  ''' code in GetConstKindItemCode; the output loops split keys on it again.
  ''' </summary>
  Private Const _Delimiter As String = "|"

  ''' <summary>
  ''' Groups the measured values by the layer name of each entity.
  ''' </summary>
  Public Function GetLayerKindFormula(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal WorkName As String) As String
    Return GetKindFormula(Editor, Trans, Sels, WorkName, Kind.Layer)
  End Function

  ''' <summary>
  ''' Groups the measured values by the 11-character CODE value, skipping entities without a valid
  ''' one.
  ''' </summary>
  Public Function GetCodeKindFormula(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal WorkName As String) As String
    Return GetKindFormula(Editor, Trans, Sels, WorkName, Kind.ItemCode)
  End Function

  ''' <summary>
  ''' 산출 수식 구하기
  ''' </summary>
  ''' <param name="Editor"></param>
  ''' <param name="Trans"></param>
  ''' <param name="Sels"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetKindFormula(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal WorkName As String, ByVal Kind As Kind) As String
    Try
      _DecPoint = Formula.GetDecCurrent()

      '공종코드별 수식을 딕셔너리에 담기
      Dim Dict As Dictionary(Of String, List(Of String)) = GetLayerKindFormulaDict(Trans, Sels, Kind)
      ' An empty dictionary means that no selected entity produced a non-empty, non-"0" value
      ' together with a usable head.
      If Dict.Count = 0 Then
        Editor.WriteMessage(vbLf & WorkName & " - 작성할 내용이 없습니다")
        Return String.Empty
      End If

      'Key 값 배열로 옮김
      Dim KeysArray(Dict.Keys.Count - 1) As String
      Dict.Keys.CopyTo(KeysArray, 0)
      ' Sorting puts each head's lines together, ordered by kind number, e.g. "A|0" before "A|1".
      Array.Sort(KeysArray)

      'Value 값 배열로 옮김
      Dim BuildFormula As New StringBuilder
      For Each tKey As String In KeysArray
        ' For Layer and ItemCode keys, the split yields the head at index 0 and the kind number at
        ' index 1.
        Dim SplitKey = tKey.Split({_Delimiter}, StringSplitOptions.None)
        Dim Key As String = SplitKey(0)
        Dim KindNumber As Integer = CInt(SplitKey(1))
        Dim KindName As String = MainSan.LayerKind.GetLayerKindName(CType(KindNumber, MainSan.LayerKind.KindEnum))
        ' Only kind 3, which AddValueText assigns, makes GetFormula wrap repeated terms in
        ' parentheses.
        Dim KindArea As Boolean = KindNumber = 3
        Dim Formula As String = GetFormula(Dict(tKey), KindArea)
        ' Each line becomes head, kind name and formula separated by tabs, followed by CRLF.
        BuildFormula.Append(Key)
        BuildFormula.Append(_DelimiterClipBoard)
        BuildFormula.Append(KindName)
        BuildFormula.Append(_DelimiterClipBoard)
        BuildFormula.Append(Formula)
        BuildFormula.Append(vbCrLf)
      Next
      ' The trailing CRLF after the last line is removed, so the text ends with the last formula.
      If BuildFormula.Length > 0 Then
        BuildFormula.Remove(BuildFormula.Length - vbCrLf.Length, vbCrLf.Length)
      End If
      Return BuildFormula.ToString()
    Catch ex As Exception
      Editor.WriteMessage(vbLf & WorkName & " 오류! " & ex.Message)
      Return String.Empty
    End Try
  End Function

  ''' <summary>
  ''' Tab that separates the columns of each output line.
  ''' </summary>
  Private Shared _DelimiterClipBoard As String = vbTab
  ''' <summary>
  ''' 산출 수식 구하기
  ''' </summary>
  ''' <param name="Trans"></param>
  ''' <param name="Sels"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetLayerKindFormulaDict(ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal Kind As Kind) As Dictionary(Of String, List(Of String))
    Try
      Dim LayerKindFormulaDict As New Dictionary(Of String, List(Of String))
      ' Entities of any type not matched below contribute nothing.
      For Each tSelectedObject As SelectedObject In Sels
        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
        Select Case True
          Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line : AddLine(Trans, LayerKindFormulaDict, CType(Entity, Autodesk.AutoCAD.DatabaseServices.Line), Kind)
          Case TypeOf Entity Is Arc : AddArc(Trans, LayerKindFormulaDict, CType(Entity, Arc), Kind)
          Case TypeOf Entity Is Polyline : AddPolyline(Trans, LayerKindFormulaDict, CType(Entity, Polyline), Kind)
          Case TypeOf Entity Is Circle : AddCircle(Trans, LayerKindFormulaDict, CType(Entity, Circle), Kind)
          Case TypeOf Entity Is Ellipse : AddEllipse(Trans, LayerKindFormulaDict, CType(Entity, Ellipse), Kind)
          Case TypeOf Entity Is Hatch : AddHatch(Trans, LayerKindFormulaDict, CType(Entity, Hatch), Kind)
          Case TypeOf Entity Is BlockReference : AddBlock(Trans, LayerKindFormulaDict, CType(Entity, BlockReference), Kind)
          Case TypeOf Entity Is DBText : AddText(Trans, LayerKindFormulaDict, CType(Entity, DBText), Kind)
        End Select
      Next
      Return LayerKindFormulaDict
    Catch ex As Exception
      ' Only the message is carried over, and GetKindFormula reports it through
      ' Editor.WriteMessage.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Collects only DBText entities and adds a leading column, so every key ends in kind 3 and
  ''' repeated terms are always parenthesised.
  ''' </summary>
  Public Function GetConstKindCodeKindFormula(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal WorkName As String) As String
    Try
      _DecPoint = Formula.GetDecCurrent()

      '공종코드별 수식을 딕셔너리에 담기
      Dim Dict As New Dictionary(Of String, List(Of String))
      For Each tSelectedObject As SelectedObject In Sels
        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
        If TypeOf Entity Is DBText Then
          AddText(Trans, Dict, CType(Entity, DBText), Kind.ConstKindItemCode)
        End If
      Next
      If Dict.Count = 0 Then
        Editor.WriteMessage(vbLf & WorkName & " - 작성할 내용이 없습니다")
        Return String.Empty
      End If

      'Key 값 배열로 옮김
      Dim KeysArray(Dict.Keys.Count - 1) As String
      Dict.Keys.CopyTo(KeysArray, 0)
      Array.Sort(KeysArray)

      'Value 값 배열로 옮김
      Dim BuildFormula As New StringBuilder
      For Each tKey As String In KeysArray
        ' These keys have three parts because GetConstKindItemCode already joins the "공종" value
        ' and the code with the delimiter before the kind number is appended.
        Dim SplitKey = tKey.Split({_Delimiter}, StringSplitOptions.None)
        Dim Layer As String = SplitKey(0)
        Dim Key As String = SplitKey(1)
        Dim KindNumber As Integer = CInt(SplitKey(2))
        Dim KindName As String = MainSan.LayerKind.GetLayerKindName(CType(KindNumber, MainSan.LayerKind.KindEnum))
        Dim KindArea As Boolean = KindNumber = 3
        Dim Formula As String = GetFormula(Dict(tKey), KindArea)
        ' Each line has four tab-separated columns: the first key part, the code, the kind name
        ' and the formula.
        BuildFormula.Append(Layer)
        BuildFormula.Append(_DelimiterClipBoard)
        BuildFormula.Append(Key)
        BuildFormula.Append(_DelimiterClipBoard)
        BuildFormula.Append(KindName)
        BuildFormula.Append(_DelimiterClipBoard)
        BuildFormula.Append(Formula)
        BuildFormula.Append(vbCrLf)
      Next
      If BuildFormula.Length > 0 Then
        BuildFormula.Remove(BuildFormula.Length - vbCrLf.Length, vbCrLf.Length)
      End If
      Return BuildFormula.ToString()
    Catch ex As Exception
      Editor.WriteMessage(vbLf & WorkName & " 오류! " & ex.Message)
      Return String.Empty
    End Try
  End Function

  ''' <summary>
  ''' 수식 구하기
  ''' </summary>
  ''' <param name="FormulaList"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function GetFormula(ByVal FormulaList As List(Of String), ByVal Parentheses As Boolean) As String
    '수식취합
    Dim AddUpDict As New Dictionary(Of String, Integer)
    ' Identical value strings are counted, so "2.5" seen three times becomes one entry with count
    ' 3; the comparison is on the text, not the numeric value.
    For Each tFormula As String In FormulaList
      If AddUpDict.ContainsKey(tFormula) Then
        AddUpDict(tFormula) += 1
      Else
        AddUpDict.Add(tFormula, 1)
      End If
    Next

    '수식 키값 배열로 옮김
    Dim KeysArray(AddUpDict.Count - 1) As String
    AddUpDict.Keys.CopyTo(KeysArray, 0)
    ' An empty list gives an empty formula.
    If KeysArray.Length = 0 Then
      Return String.Empty
    End If
    ' Sorting and then reversing orders the terms by descending string order, which compares digit
    ' characters rather than magnitudes, e.g. "9.5" comes before "12.3".
    Array.Sort(KeysArray)
    Array.Reverse(KeysArray)

    '수식 조립
    Dim Formula As New StringBuilder
    For Each KeyValue As String In KeysArray
      Dim KeyValueCount As Integer = AddUpDict(KeyValue)
      ' Worked example: values 3.5, 3.5, 2, 1, 1 with Parentheses False give counts 3.5→2, 2→1 and
      ' 1→2, ordered 3.5, 2, 1. They build "+3.5*2+2+2", which becomes "3.5*2+2+2" once the
      ' leading plus is dropped.
      If KeyValueCount = 1 Then
        Formula.Append("+" & KeyValue)
      Else
        ' A repeated value of "1", as AddBlock supplies, collapses to its count alone, so four
        ' block references under one key give "4".
        If KeyValue = "1" Then
          Formula.Append("+" & KeyValueCount.ToString())
        Else
          ' Parentheses keep a text value that is itself an expression, such as "2+3", grouped
          ' before the multiplication: "(2+3)*2".
          If Parentheses Then
            Formula.Append("+(" & KeyValue & ")*" & KeyValueCount.ToString())
          Else
            Formula.Append("+" & KeyValue & "*" & KeyValueCount.ToString())
          End If
        End If
      End If
    Next
    Dim FinalFormula As String = Formula.ToString
    ' Drops the plus sign that precedes the first term.
    If FinalFormula.Length > 0 Then FinalFormula = FinalFormula.Remove(0, 1)
    Return FinalFormula
  End Function

  ''' <summary>
  ''' 라인 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddLine(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Line, ByVal Kind As Kind)
    ' Lengths are divided by common.AutoCad.Unit.Length and rounded away from zero to _DecPoint
    ' places, e.g. 2.5 with zero places becomes 3 rather than 2. The Decimal is converted to a
    ' String when it is passed to AddValueLength.
    Dim ValueLength As Decimal = CDec(Math.Round(Entity.Length / common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    ' An empty head, such as a CODE value that is not 11 characters, skips the entity entirely.
    If Head.Length = 0 Then Exit Sub
    AddValueLength(LayerKindFormulaDict, Head, ValueLength)
  End Sub

  ''' <summary>
  ''' 접선 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddArc(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Arc, ByVal Kind As Kind)
    Dim ValueLength As Decimal = CDec(Math.Round(Entity.Length / common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    AddValueLength(LayerKindFormulaDict, Head, ValueLength)
  End Sub

  ''' <summary>
  ''' 폴리라인 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddPolyline(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Polyline, ByVal Kind As Kind)
    ' Every polyline contributes a length, but only a closed one also contributes an area, stored
    ' under the same head with kind 1.
    Dim ValueLength As Decimal = CDec(Math.Round(Entity.Length / common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    AddValueLength(LayerKindFormulaDict, Head, ValueLength)
    If Entity.Closed Then ' 선형객체가 닫혀졌을때만 면적을 적용 시킨다. ^^*
      Dim ValueArea As Decimal = CDec(Math.Round(Entity.Area / common.AutoCad.Unit.Area, _DecPoint, MidpointRounding.AwayFromZero))
      AddValueArea(LayerKindFormulaDict, Head, ValueArea)
    End If
  End Sub

  ''' <summary>
  ''' 원 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddCircle(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Circle, ByVal Kind As Kind)
    ' A circle contributes both its circumference as kind 0 and its area as kind 1.
    Dim ValueLength As Decimal = CDec(Math.Round(Entity.Circumference / common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
    Dim ValueArea As Decimal = CDec(Math.Round(Entity.Area / common.AutoCad.Unit.Area, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    AddValueLength(LayerKindFormulaDict, Head, ValueLength)
    AddValueArea(LayerKindFormulaDict, Head, ValueArea)
  End Sub

  ''' <summary>
  ''' 타원 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddEllipse(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Ellipse, ByVal Kind As Kind)
    ' The ellipse length comes from common.AutoCad.Util.GetLengthByEllipse and is converted back
    ' to Double so it can be unit-scaled and rounded like the other lengths.
    Dim ValueLengthDecimal As Decimal = CDec(Common.AutoCad.Util.GetLengthByEllipse(Entity))
    Dim ValueLength As Decimal = CDec(Math.Round(Convert.ToDouble(ValueLengthDecimal) / common.AutoCad.Unit.Length, _DecPoint, MidpointRounding.AwayFromZero))
    Dim ValueArea As Decimal = CDec(Math.Round(Entity.Area / common.AutoCad.Unit.Area, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    AddValueLength(LayerKindFormulaDict, Head, ValueLength)
    AddValueArea(LayerKindFormulaDict, Head, ValueArea)
  End Sub

  ''' <summary>
  ''' 블록 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddBlock(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As BlockReference, ByVal Kind As Kind)
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    ' Each block reference adds the value 1 under kind 2, so GetFormula turns N references into
    ' the count N.
    AddValueCount(LayerKindFormulaDict, Head, 1D)
  End Sub

  ''' <summary>
  ''' 해치 객체 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <remarks></remarks>
  Private Sub AddHatch(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As Hatch, ByVal Kind As Kind)
    ' Hatches contribute only an area.
    Dim ValueArea As Decimal = CDec(Math.Round(Entity.Area / common.AutoCad.Unit.Area, _DecPoint, MidpointRounding.AwayFromZero))
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    AddValueArea(LayerKindFormulaDict, Head, ValueArea)
  End Sub
  ''' <summary>
  ''' TEXT 객체 추가
  ''' </summary>
  ''' <param name="Trans"></param>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Entity"></param>
  ''' <param name="Kind"></param>
  Private Sub AddText(ByVal Trans As Transaction, ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Entity As DBText, ByVal Kind As Kind)
    Dim Head As String = GetHead(Trans, Entity, Kind)
    If Head.Length = 0 Then Exit Sub
    ' The text string is stored unchanged as the value, so GetFormula counts identical strings
    ' rather than adding numbers.
    AddValueText(LayerKindFormulaDict, Head, Entity.TextString)
  End Sub
  ''' <summary>
  ''' 면적 값 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Head"></param>
  ''' <param name="Value"></param>
  ''' <remarks></remarks>
  Private Sub AddValueArea(ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Head As String, ByVal Value As String)
    ' Kind number 1 marks areas and is appended as text to the head, giving keys such as "WALL|1".
    Dim Key As String = Head & _Delimiter & 1
    AddValue(LayerKindFormulaDict, Key, Value)
  End Sub

  ''' <summary>
  ''' 길이 값 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Head"></param>
  ''' <param name="Value"></param>
  ''' <remarks></remarks>
  Private Sub AddValueLength(ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Head As String, ByVal Value As String)
    ' Kind number 0 marks lengths; because it is the lowest, a head's length line sorts first.
    Dim Key As String = Head & _Delimiter & 0
    AddValue(LayerKindFormulaDict, Key, Value)
  End Sub

  ''' <summary>
  ''' 갯수 값 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Head"></param>
  ''' <param name="Value"></param>
  ''' <remarks></remarks>
  Private Sub AddValueCount(ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Head As String, ByVal Value As String)
    ' Kind number 2 marks counts.
    Dim Key As String = Head & _Delimiter & 2
    AddValue(LayerKindFormulaDict, Key, Value)
  End Sub
  ''' <summary>
  ''' TEXT 값 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Head"></param>
  ''' <param name="Value"></param>
  ''' <remarks></remarks>
  Private Sub AddValueText(ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Head As String, ByVal Value As String)
    ' Kind number 3 marks text values, which GetFormula parenthesises when they repeat.
    Dim Key As String = Head & _Delimiter & 3
    AddValue(LayerKindFormulaDict, Key, Value)
  End Sub

  ''' <summary>
  ''' 값 추가
  ''' </summary>
  ''' <param name="LayerKindFormulaDict"></param>
  ''' <param name="Key"></param>
  ''' <param name="Value"></param>
  ''' <remarks></remarks>
  Private Sub AddValue(ByVal LayerKindFormulaDict As Dictionary(Of String, List(Of String)), ByVal Key As String, ByVal Value As String)
    ' Empty values and values equal to "0" are skipped, so zero-length measurements and empty text
    ' add no term and can leave a key absent altogether.
    If Value.Length = 0 OrElse Value = "0" Then Exit Sub
    ' Values accumulate per key in selection order, and duplicates are kept so that GetFormula can
    ' count them.
    If LayerKindFormulaDict.ContainsKey(Key) Then
      LayerKindFormulaDict(Key).Add(Value)
    Else
      Dim Formulas As New List(Of String)
      Formulas.Add(Value)
      LayerKindFormulaDict.Add(Key, Formulas)
    End If
  End Sub

  ''' <summary>
  ''' 취합 키 갖기
  ''' </summary>
  ''' <param name="Trans"></param>
  ''' <param name="Entity"></param>
  ''' <param name="Kind"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetHead(ByVal Trans As Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Kind As Kind) As String
    ' Any empty string returned here tells the Add* routines to skip the entity.
    Select Case Kind
      Case Kind.Layer : Return Entity.Layer
      Case Kind.ItemCode : Return GetItemCode(Trans, Entity)
      Case Kind.ConstKindItemCode : Return GetConstKindItemCode(Trans, Entity)
      Case Else : Return String.Empty
    End Select
  End Function

  Private Function GetItemCode(ByVal Trans As Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As String
    ' The CODE value has its spaces removed and must then be exactly 11 characters; otherwise the
    ' empty head makes the caller skip the entity.
    Dim CodeValue As String = ExtDict.GetEntityValue(Trans, Entity, "CODE").Value
    CodeValue = CodeValue.Replace(" ", "")
    If CodeValue.Length <> 11 Then Return String.Empty
    Return CodeValue
  End Function

  Private Function GetConstKindItemCode(ByVal Trans As Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As String
    Dim CodeValue As String = ExtDict.GetEntityValue(Trans, Entity, "CODE").Value
    CodeValue = CodeValue.Replace(" ", "")
    If CodeValue.Length <> 11 Then Return String.Empty
    ' The returned head joins the "공종" value and the code with the delimiter, which gives
    ' GetConstKindCodeKindFormula its three-part keys.
    Return ExtDict.GetEntityValue(Trans, Entity, "공종").Value & _Delimiter & CodeValue
  End Function

End Class
End Namespace
