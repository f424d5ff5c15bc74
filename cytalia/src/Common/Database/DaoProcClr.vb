Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Common.Database
    ''' <summary>
    ''' SolDaoProc64.dll(DaoProc)의 레코드 복사를 CLR로 작성한 것. 필드는 이름으로 복사하므로 사전 -> 산출처럼
    ''' 테이블이 달라도 되고, 받는 쪽에 없는 필드는 건너뛴다. 자동 증가 필드는 건드리지 않는다.
    ''' 받는 레코드셋은 AddNew 또는 Edit 중이어야 하고 Update 는 호출하는 쪽이 한다.
    ''' </summary>
    Friend Class DaoProcClr

        ''' <summary>sRS 현재 레코드를 dRS 의 앞에서 sFieldCount 개 필드 중 같은 이름의 필드에 복사</summary>
        Public Shared Sub CopyRecord(ByRef sRS As DAO.Recordset, ByRef dRS As DAO.Recordset, ByRef sFieldCount As Integer)
            Call Copy(sRS, dRS, sFieldCount, False)
        End Sub

        ''' <summary>CopyRecord 와 같고(모든 필드), Null 은 필드형의 기본값(숫자 0, 문자 "")으로 넣는다</summary>
        Public Shared Sub CopyRecordDefault(ByRef sRS As DAO.Recordset, ByRef dRS As DAO.Recordset)
            Call Copy(sRS, dRS, dRS.Fields.Count, True)
        End Sub

        ''' <summary>sRS 의 앞에서 sFieldCount 개 필드를 필드형의 기본값(숫자 0, 문자 "")으로</summary>
        Public Shared Sub CopyRecordNull(ByRef sRS As DAO.Recordset, ByRef sFieldCount As Integer)
            For i As Integer = 0 To Math.Min(sFieldCount, sRS.Fields.Count) - 1
                Call SetValue(sRS.Fields(i), DBNull.Value, True)
            Next
        End Sub

        Private Shared Sub Copy(ByVal sRS As DAO.Recordset, ByVal dRS As DAO.Recordset, ByVal FieldCount As Integer, ByVal IsDefault As Boolean)
            Dim Names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each FD As DAO.Field In sRS.Fields
                Names.Add(FD.Name)
            Next
            For i As Integer = 0 To Math.Min(FieldCount, dRS.Fields.Count) - 1
                Dim FD As DAO.Field = dRS.Fields(i)
                If Names.Contains(FD.Name) Then Call SetValue(FD, sRS.Fields(FD.Name).Value, IsDefault)
            Next
        End Sub

        Private Shared Sub SetValue(ByVal FD As DAO.Field, ByVal Value As Object, ByVal IsDefault As Boolean)
            If (FD.Attributes And DAO.FieldAttributeEnum.dbAutoIncrField) <> 0 Then Return
            If IsDefault AndAlso (Value Is Nothing OrElse IsDBNull(Value)) Then
                Select Case FD.Type
                    Case 1 To 9 ' dbBoolean ~ dbBinary
                        Value = 0
                    Case 10, 12 ' dbText, dbMemo
                        Value = String.Empty
                    Case Else
                        Return
                End Select
            End If
            FD.Value = Value
        End Sub

    End Class

End Namespace
