Imports Autodesk.AutoCAD.DatabaseServices

Namespace Common.AutoCad
    ''' <summary>
    ''' 레이어 도구
    ''' </summary>
    Friend Class LayerTool

        '''<summary>현재 도면의 현재 레이어 이름</summary>
        Public Shared Function GetCurrentLayer() As String
            ' Reads and changes a drawing's current layer and its layer flags, and strips
            ' characters from text meant as a layer name. Overloads that take a Transaction work
            ' inside the caller's transaction. The parameterless GetCurrentLayer instead opens its
            ' own transaction on the active document and hands off to the two-argument form.
            ' SetCurrentLayer, On and OnAll keep one rule between them: a frozen layer is never
            ' made current, and the current layer is never frozen.
            Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
            ' The transaction only reads, so leaving the Using block without Commit changes
            ' nothing.
            Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
                Return GetCurrentLayer(Trans, CadDB)
            End Using
        End Function

        Public Shared Function GetCurrentLayer(ByVal Trans As Transaction, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database) As String
            Return DirectCast(Trans.GetObject(CadDB.Clayer, OpenMode.ForRead), LayerTableRecord).Name
        End Function

        '''<summary>레이어를 현재 레이어로 한다. 동결된 레이어는 False</summary>
        Public Shared Function SetCurrentLayer(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal LayerTableRecord As LayerTableRecord) As Boolean
            ' A frozen layer is refused, and Clayer keeps its old value.
            If LayerTableRecord.IsFrozen Then Return False
            CadDB.Clayer = LayerTableRecord.ObjectId
            Return True
        End Function

        '''<summary>레이어의 끄기/동결/잠금 상태를 지정한다</summary>
        Public Shared Sub [On](ByVal Trans As Transaction, ByVal LayerTableRecord As LayerTableRecord, ByVal IsOff As Boolean, ByVal IsFrozen As Boolean, ByVal IsLocked As Boolean)
            If Not LayerTableRecord.IsWriteEnabled Then LayerTableRecord.UpgradeOpen()
            LayerTableRecord.IsOff = IsOff
            ' The current layer's frozen state is left as it is, so the IsFrozen argument is
            ' ignored for it.
            If LayerTableRecord.ObjectId <> LayerTableRecord.Database.Clayer Then LayerTableRecord.IsFrozen = IsFrozen
            LayerTableRecord.IsLocked = IsLocked
        End Sub

        '''<summary>모든 레이어를 켜고 동결을 푼다</summary>
        Public Shared Sub OnAll(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Transaction)
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
            For Each Id As ObjectId In LayerTable
                Dim LayerTableRecord As LayerTableRecord = Trans.GetObject(Id, OpenMode.ForWrite)
                LayerTableRecord.IsOff = False
                If Id <> CadDB.Clayer Then LayerTableRecord.IsFrozen = False
            Next
        End Sub

        '''<summary>레이어 이름에 쓸 수 없는 문자( &lt;&gt;/\":;?*|,=` )를 뺀다</summary>
        Public Shared Function GetLayerCheckName(ByVal LayerName As String) As String
            ' The doubled quote is a single quote character. Every occurrence of each listed
            ' character is removed, so "A<B>:C" gives "ABC", and an empty name stays empty.
            For Each c As Char In "<>/\"":;?*|,=`"
                LayerName = LayerName.Replace(c, "")
            Next
            Return LayerName
        End Function

    End Class
End Namespace
