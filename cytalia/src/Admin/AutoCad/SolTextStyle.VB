Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.GraphicsInterface
Imports cytalia.Common.AutoCad
Namespace Admin.AutoCad
Friend Class SolTextStyle
    Public Shared Function GetWidth(ByVal FontHeight As Double, ByVal TextStyleId As ObjectId) As Double
        Using DBT As New DBText
            DBT.TextString = "0"
            DBT.Height = FontHeight
            Version.SetTextStyleId(DBT, TextStyleId)
            Return Version.GetFontWidth(DBT)
        End Using
    End Function
    Public Shared Function CreateStyleSolArial(ByVal Trans As Transaction, ByVal TextStyleTableId As ObjectId) As ObjectId
        Dim Result As ObjectId
        Dim StyleNm As String = "솔굴림체"
        Dim TextStyleTable As TextStyleTable = Trans.GetObject(TextStyleTableId, OpenMode.ForRead)
        If TextStyleTable.Has(StyleNm) Then
            Result = TextStyleTable(StyleNm)
        Else
            TextStyleTable.UpgradeOpen()
            Dim NewTextStyleTableRecord As New TextStyleTableRecord
            Dim OFontDsp As FontDescriptor = NewTextStyleTableRecord.Font
            Dim FontDsp As New FontDescriptor("굴림체", False, False, OFontDsp.CharacterSet, OFontDsp.PitchAndFamily)

            NewTextStyleTableRecord.Name = StyleNm
            NewTextStyleTableRecord.Font = FontDsp
            TextStyleTable.Add(NewTextStyleTableRecord)
            Trans.AddNewlyCreatedDBObject(NewTextStyleTableRecord, True)
            Result = NewTextStyleTableRecord.Id
        End If
        Return Result
    End Function

    Public Shared Function CreateStyleStandard(ByVal Trans As Transaction, ByVal TextStyleTableId As ObjectId) As ObjectId
        Dim Result As ObjectId
        Dim StyleNm As String = "Standard"
        Dim TextStyleTable As TextStyleTable = Trans.GetObject(TextStyleTableId, OpenMode.ForRead)
        If TextStyleTable.Has(StyleNm) Then
            Result = TextStyleTable(StyleNm)
        Else
            TextStyleTable.UpgradeOpen()
            Dim NewTextStyleTableRecord As New TextStyleTableRecord
            Dim OFontDsp As FontDescriptor = NewTextStyleTableRecord.Font
            Dim FontDsp As New FontDescriptor("Arial", False, False, OFontDsp.CharacterSet, OFontDsp.PitchAndFamily)

            NewTextStyleTableRecord.Name = StyleNm
            NewTextStyleTableRecord.Font = FontDsp
            TextStyleTable.Add(NewTextStyleTableRecord)
            Trans.AddNewlyCreatedDBObject(NewTextStyleTableRecord, True)
            Result = NewTextStyleTableRecord.Id
        End If
        Return Result
    End Function
End Class
End Namespace
