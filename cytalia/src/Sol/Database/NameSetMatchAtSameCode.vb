' Makes rows sharing a material code in one recordset agree on name, spec and unit, using the
' first row of each code as the template. Run orders the passed recordset by the 자재코드색상 index and
' remembers the first row's values. It then walks forward: a new code replaces the template, and a
' repeated code is overwritten in place. Status and progress go to the form.
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common
Imports cytalia.Common.Database

Namespace Sol.Database

    Friend Class NameSetMatchAtSameCode

        Private Const _WORKNAME As String = "같은코드의 명칭/규격/단위 일치"

        Private _RS As Recordset
        Private _Form As frmSanEntryDic

        Public Sub New(ByRef sRS As Recordset, ByRef sForm As frmSanEntryDic)
            _RS = sRS
            _Form = sForm
        End Sub

        Public Sub Run()
            If MDB.NoRecord(_RS) Then Exit Sub


            Prinevik.PrinevikGeneral.gsStatus(_Form, "같은코드의 명칭/규격/단위 일치...")
            Prinevik.PrinevikGeneral.gsProgress(_Form, 0)

            _RS.Index = "자재코드색상"
            _RS.MoveLast()
            Dim MaxCount As Integer = _RS.RecordCount
            Dim curCount as Integer = 0
            Dim tempRateI As Integer
            Dim temp_RateI As Integer
            Dim tempCode As String
            Dim tempName As String
            Dim tempSpec As String
            Dim tempUnit As String

            ' The first row is counted here because it is read outside the loop and only sets the
            ' template.
            curCount += 1
            temp_RateI = Convert.ToInt32(curCount / MaxCount * 100)
            If temp_RateI <> tempRateI Then
                tempRateI = temp_RateI
                Prinevik.PrinevikGeneral.gsProgress(_Form, temp_RateI)
            End If

            _RS.MoveFirst()
            tempCode = _RS.Fields("자재코드").Value
            tempName = "" & _RS.Fields("명칭").Value
            tempSpec = "" & _RS.Fields("규격").Value
            tempUnit = "" & _RS.Fields("단위").Value

            _RS.MoveNext()
            Do While Not _RS.EOF
                curCount += 1
                temp_RateI = Convert.ToInt32(curCount / MaxCount * 100)
                If temp_RateI <> tempRateI Then
                    tempRateI = temp_RateI
                    Prinevik.PrinevikGeneral.gsProgress(_Form, temp_RateI)
                End If
                '
                Dim vSanCode As string = _RS.Fields("자재코드").Value
                ' Rows (A, "Pipe"), (A, "Pipe 2"), (B, "Valve") leave the second A row renamed
                ' "Pipe", and B becomes the new template.
                If vSanCode <> tempCode Then
                    tempCode = vSanCode
                    tempName = "" & _RS.Fields("명칭").Value
                    tempSpec = "" & _RS.Fields("규격").Value
                    tempUnit = "" & _RS.Fields("단위").Value
                Else
                    _RS.Edit()
                    _RS.Fields("명칭").Value = tempName
                    _RS.Fields("규격").Value = tempSpec
                    _RS.Fields("단위").Value = tempUnit
                    _RS.Update(1, False)
                End If
                _RS.MoveNext()
            Loop

            Prinevik.PrinevikGeneral.gsProgress(_Form, 100)
            Prinevik.PrinevikGeneral.gsStatus(_Form, "완료!")

        End Sub

        ''' <summary>
        ''' Clears references only; the recordset stays open.
        ''' </summary>
        Public Sub Dispose()
            _RS = Nothing
            _Form = Nothing
        End Sub

    End Class
End Namespace
