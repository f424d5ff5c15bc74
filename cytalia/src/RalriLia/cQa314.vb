' Replaces variable names in selected texts with measurements taken from other selected drawing
' objects. Run asks for the source objects and then for the texts to change. GetVarDict turns the
' source objects into a dictionary whose names are a kind letter plus the layer name without its
' first character. Run then rounds the values, substitutes each name it finds in each text and
' writes back only the texts that changed, all inside one transaction that is committed only when
' every step succeeds.
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports cytalia.Sol
Imports Unit = cytalia.Common.AutoCad.Unit
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa314
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Editor.WriteMessage(CommandText)

        Dim SolSel As New SolSelect
        Dim SelSet = SolSel.GetSolKnownTypeUserSelection(Editor, "객체 선택: ")
        If SelSet IsNot Nothing Then
            Dim TextSelSet = SolSel.GetTextUserSelection(Editor, "변수 문자 선택: ")
            If TextSelSet IsNot Nothing Then
                Dim Dec = Formula.GetDecCurrent()
                Dim Trans = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim Result As Boolean
                    ' A False Result means two different non-zero thicknesses share one H name.
                    ' Exit Sub leaves the Try, so Finally disposes the transaction without a
                    ' commit and no text is changed.
                    Dim Vars = GetVarDict(Trans, SelSet, Result)
                    If Not Result Then
                        Editor.WriteMessage(vbLf & CommandText & ": 같은 레이어에 높이(두께값)이 2개 이상 입니다.")
                        Exit Sub
                    End If
                    If Vars.Count = 0 Then
                        Editor.WriteMessage(vbLf & CommandText & ": 작업 대상이 없습니다.")
                        Exit Sub
                    End If
                    ' The keys are copied into an array first, so the loop can assign dictionary
                    ' values without enumerating the dictionary it is changing.
                    Dim Keys(Vars.Count - 1) As String
                    Vars.Keys.CopyTo(Keys, 0)
                    For Each Key In Keys
                        ' Values pass through Decimal for MathF.Round to Dec places. The rounded
                        ' value is what appears in the text, but the H conflict check in
                        ' GetVarDict has already run on the unrounded values.
                        Vars(Key) = CDbl(MathF.Round(CDec(Vars(Key)), Dec, MathF.RoundMode.Normal))
                    Next

                    ' ChangeCount counts substitutions, not texts, so a text in which two
                    ' different names were replaced adds 2.
                    Dim ChangeCount As Integer
                    For Each SelO As SelectedObject In TextSelSet
                        Dim Textobj As DBText = Trans.GetObject(SelO.ObjectId, OpenMode.ForRead)

                        Dim str = Textobj.TextString
                        Dim tempStr = str

                        ' Each value is written with Double.ToString(), so its format, including
                        ' the decimal separator, follows the current culture.
                        For Each Var In Vars
                            ' The key is matched literally and case-insensitively as a whole name,
                            ' so key "L1" does not match inside "L10". Each replacement runs on the
                            ' text left by the previous one.
                            str = Regex.Replace(str, "(?<!\w)" & Regex.Escape(Var.Key) & "(?!\w)", Var.Value.ToString(), RegexOptions.IgnoreCase)

                            ' 치환이 실제로 발생했는지 직접 확인하여 카운트
                            If str <> tempStr Then
                                ChangeCount += 1
                            End If
                            tempStr = str
                        Next

                        ' A text is opened for write only when its string actually differs, so
                        ' unchanged texts stay untouched.
                        If Not (Textobj.TextString = str) Then
                            Textobj.UpgradeOpen()
                            Textobj.TextString = str
                        End If
                    Next


                    Trans.Commit()
                    Editor.WriteMessage(vbLf & CommandText & " 완료!(" & ChangeCount.ToString & " 개)")

                Catch ex As Exception
                    Editor.WriteMessageError(ex)
                Finally
                    Trans.Dispose()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each selected object adds name/value pairs by type: lines and arcs add length L and
    ''' thickness H, polylines and circles also add area A, ellipses add L and A, and hatches add A
    ''' only. Block references add a count C of 1, and texts add T from evaluating their string plus
    ''' H. Other types add nothing.
    ''' </summary>
    Private Function GetVarDict(ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByRef Result As Boolean) As Dictionary(Of String, Double)
        Dim Vars As New Dictionary(Of String, Double)
        Dim VarNames As New List(Of String)
        Dim VarValues As New List(Of Double)
        For Each Sel As SelectedObject In Sels
            Dim Ent As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
            ' The layer name loses its first character, so layers such as A12 and B12 share the
            ' suffix 12 and feed the same names.
            Dim Layer = Ent.Layer.Remove(0, 1)

            Select Case True
                Case TypeOf (Ent) Is Line
                    Dim Line As Line = Ent
                    VarNames.Add("L" & Layer)
                    VarValues.Add(Line.Length / Unit.Length)
                    VarNames.Add("H" & Layer)
                    VarValues.Add(Line.Thickness / Unit.Length)
                Case TypeOf (Ent) Is Arc
                    Dim Arc As Arc = Ent
                    VarNames.Add("L" & Layer)
                    VarValues.Add(Arc.Length / Unit.Length)
                    VarNames.Add("H" & Layer)
                    VarValues.Add(Arc.Thickness / Unit.Length)
                Case TypeOf (Ent) Is Polyline
                    Dim Polyline As Polyline = Ent
                    VarNames.Add("L" & Layer)
                    VarValues.Add(Polyline.Length / Unit.Length)
                    VarNames.Add("A" & Layer)
                    VarValues.Add(Polyline.Area / Unit.Area)
                    VarNames.Add("H" & Layer)
                    VarValues.Add(Polyline.Thickness / Unit.Length)
                Case TypeOf (Ent) Is Circle
                    Dim Circle As Circle = Ent
                    VarNames.Add("L" & Layer)
                    VarValues.Add(Circle.Circumference / Unit.Length)
                    VarNames.Add("A" & Layer)
                    VarValues.Add(Circle.Area / Unit.Area)
                    VarNames.Add("H" & Layer)
                    VarValues.Add(Circle.Thickness / Unit.Length)
                Case TypeOf (Ent) Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                    Dim El As Autodesk.AutoCAD.DatabaseServices.Ellipse = Ent
                    VarNames.Add("L" & Layer)
                    VarValues.Add(Util.GetLengthByEllipse(El) / Unit.Length)
                    VarNames.Add("A" & Layer)
                    VarValues.Add(El.Area / Unit.Area)
                Case TypeOf (Ent) Is Autodesk.AutoCAD.DatabaseServices.Hatch
                    Dim Hatch As Autodesk.AutoCAD.DatabaseServices.Hatch = Ent
                    VarNames.Add("A" & Layer)
                    VarValues.Add(Hatch.Area / Unit.Area)
                Case TypeOf (Ent) Is BlockReference
                    Dim Block As BlockReference = Ent
                    VarNames.Add("C" & Layer)
                    VarValues.Add(1)
                Case TypeOf (Ent) Is DBText
                    Dim Text As DBText = Ent
                    VarNames.Add("T" & Layer)
                    VarValues.Add(Sol.SolGlobal.gCalc.Evaluate(Text.TextString))
                    VarNames.Add("H" & Layer)
                    VarValues.Add(Text.Thickness / Unit.Length)

            End Select
        Next

        For i As Integer = 0 To VarNames.Count - 1
            Dim VarN = VarNames(i)
            Dim VarV = VarValues(i)
            ' Zero values are dropped, so a zero thickness neither creates an H entry nor
            ' conflicts with another thickness. Repeated L, A, C and T names are summed, while
            ' repeated H names must be exactly equal. For example, lines of length 3 and 4 with
            ' thickness 2 on layer X5 give L5 = 7 and H5 = 2, but thicknesses 2 and 3 fail.
            If Not (VarV = 0) Then
                If Vars.ContainsKey(VarN) Then
                    If VarN.StartsWith("H") Then
                        If Not Vars(VarN) = VarV Then
                            Result = False
                            Return Nothing
                        End If
                    Else
                        Vars(VarN) += VarV
                    End If
                Else
                    Vars.Add(VarN, VarV)
                End If
            End If
        Next
        Result = True
        Return Vars
    End Function
End Class
End Namespace
