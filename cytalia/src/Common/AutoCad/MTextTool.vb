Imports Autodesk.AutoCAD.DatabaseServices

Namespace Common.AutoCad
    ''' <summary>
    ''' 여러줄문자 도구
    ''' </summary>
    Friend Class MTextTool

        '''<summary>
        '''여러줄문자를 분해해 나온 문자(DBText)를 Model 에 추가한다 (원본은 그대로). 분해된 것이 있으면 True
        '''</summary>
        Public Shared Function ExplodeX(ByVal Trans As Transaction, ByVal Model As BlockTableRecord, ByVal MText As Autodesk.AutoCAD.DatabaseServices.MText) As Boolean
            ' Explodes an MText into pieces and appends each resulting entity to the given block
            ' record within the caller's transaction; the MText itself stays in place. False means
            ' Explode threw or produced nothing.
            Dim Objects As New DBObjectCollection
            Try
                MText.Explode(Objects)
            Catch ex As Exception
                Return False
            End Try
            If Objects.Count = 0 Then Return False
            For Each Obj As DBObject In Objects
                Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = TryCast(Obj, Autodesk.AutoCAD.DatabaseServices.Entity)
                ' Pieces that are not entities are skipped and never appended.
                If Ent Is Nothing Then Continue For
                Model.AppendEntity(Ent)
                Trans.AddNewlyCreatedDBObject(Ent, True)
            Next
            Return True
        End Function

    End Class
End Namespace
