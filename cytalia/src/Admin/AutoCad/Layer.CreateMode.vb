Imports Autodesk.AutoCAD.DatabaseServices

Namespace Admin.AutoCad
''' <summary>
''' 레이어를 만들 때의 상태
''' </summary>
Friend Enum LayerCreateMode
    ''' <summary>켜진 레이어</summary>
    [On]
    ''' <summary>꺼진 레이어</summary>
    Off
End Enum

Partial Friend Class Layer
    ''' <summary>
    ''' 솔빔 산출용 레이어 생성 (같은 이름의 레이어가 없을 때만). 새로 만든 레이어는 Mode 상태(켜짐/꺼짐)로 둔다.
    ''' </summary>
    Public Shared Function CreateLayer(Trans As Transaction, CadDB As Database, LayerTable As LayerTable, LayerName As String, Mode As LayerCreateMode) As Boolean
        If CreateLayer(Trans, CadDB, LayerTable, LayerName) = False Then Return False
        Dim Layer As LayerTableRecord = Trans.GetObject(LayerTable(LayerName), OpenMode.ForWrite)
        Layer.IsOff = (Mode = LayerCreateMode.Off)
        Return True
    End Function
End Class
End Namespace
