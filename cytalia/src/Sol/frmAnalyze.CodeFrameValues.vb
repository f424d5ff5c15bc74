Imports C1.Win.C1FlexGrid.Classic
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Public Class frmAnalyze
    Inherits System.Windows.Forms.Form

    Private _FrameRS As DAO.Recordset '코드 선택 프레임의 레코드셋

    ''' <summary>
    ''' 현재 행의 CODE 주위의 코드를 프로젝트(사전, 산목, 사전파일의 사전, 산목)에서 읽어 grdFrame 에 채운다.
    ''' 현재 코드가 가운데 오고 선택된다. 보여줄 코드가 없으면 False
    ''' </summary>
    Private Function FrameValueLoad() As Boolean
        If grdList.Row < grdList.FixedRows Then Return False

        Dim ColCode As Integer = SolGrid.gfGridCol(grdList, "CODE")
        Dim Code As String = If(ColCode > 0, grdList.TextMatrix(grdList.Row, ColCode).Trim, String.Empty)

        Try
            ' 코드가 있는 레코드셋(GetCodeSet 과 같은 순서), 어디에도 없으면 사전의 가까운 코드
            _FrameRS = SolGlobal.gDicRS
            For Each rs As DAO.Recordset In {SolGlobal.gDicRS, SolGlobal.gSanRS, SolGlobal.gSubRS, SolGlobal.gSubSanRS}
                rs.Index = "sIndex3"
                rs.Seek("=", Code)
                If Not rs.NoMatch Then
                    _FrameRS = rs
                    Exit For
                End If
            Next rs

            ' 0: 고정열, 1: 코드, 2: 명칭, 3: 규격, 4: 단위
            grdFrame.Cols = 5
            grdFrame.FixedCols = 1
            grdFrame.FixedRows = 0
            grdFrame.Rows = 1
            Dim RowCount As Integer = Math.Max(1, grdFrame.ClientSize.Height \ grdFrame.RowHeight(0))
            grdFrame.Rows = 0

            Dim UpList As List(Of String) = FrameReadRows("<", Code, RowCount \ 2)
            Dim DownList As List(Of String) = FrameReadRows(">=", Code, RowCount - UpList.Count)
            For i As Integer = UpList.Count - 1 To 0 Step -1
                grdFrame.AddItem(UpList(i))
            Next
            For Each RowText As String In DownList
                grdFrame.AddItem(RowText)
            Next
            If grdFrame.Rows = 0 Then Return False

            grdFrame.AutoSizeCols(0, grdFrame.Cols - 1, Common.Windows.Dpi.ConvertDpi(3))
            Dim GridWidth As Integer = Common.Windows.Dpi.ConvertDpi(4)
            For Col As Integer = 0 To grdFrame.Cols - 1
                GridWidth += grdFrame.ColWidth(Col)
            Next
            grdFrame.Width = GridWidth
            plGrid.Width = Math.Max(btnClose.Right, grdFrame.Right) + grdFrame.Left

            grdFrame.Row = Math.Min(UpList.Count, grdFrame.Rows - 1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 코드 선택 그리드의 위(IsUp) 또는 아래 끝에서 Count 개의 코드를 더 읽어 넣고, 반대쪽 끝에서 같은 수를 뺀다.
    ''' </summary>
    Private Sub FrameValueAdd(IsUp As Boolean, Count As Integer)
        If _FrameRS Is Nothing OrElse grdFrame.Rows = 0 Then Return

        Try
            Dim EdgeRow As Integer = If(IsUp, 0, grdFrame.Rows - 1)
            Dim RowList As List(Of String) = FrameReadRows(If(IsUp, "<", ">"), grdFrame.TextMatrix(EdgeRow, 1), Count)
            If RowList.Count = 0 Then Return

            For Each RowText As String In RowList
                If IsUp Then
                    grdFrame.AddItem(RowText, 0)
                    grdFrame.RemoveItem(grdFrame.Rows - 1)
                Else
                    grdFrame.AddItem(RowText)
                    grdFrame.RemoveItem(0)
                End If
            Next
            grdFrame.Row = EdgeRow
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' _FrameRS 에서 Code 와 Comparison 으로 찾은 곳부터 Count 개의 코드를 읽는다("&lt;" 이면 앞으로).
    ''' 같은 코드는 한 번만. 반환은 grdFrame.AddItem 용 행 문자열(읽은 순서)
    ''' </summary>
    Private Function FrameReadRows(Comparison As String, Code As String, Count As Integer) As List(Of String)
        Dim RowList As New List(Of String)
        Dim BeforeCode As String = Nothing

        With _FrameRS
            .Index = "sIndex3"
            .Seek(Comparison, Code)
            If .NoMatch Then Return RowList

            Do Until .EOF OrElse .BOF OrElse RowList.Count >= Count
                Dim RowCode As String = String.Empty & .Fields("자재코드").Value
                If RowCode <> BeforeCode Then
                    RowList.Add(vbTab & RowCode & vbTab & .Fields("명칭").Value & vbTab & .Fields("규격").Value & vbTab & .Fields("단위").Value)
                    BeforeCode = RowCode
                End If
                If Comparison.StartsWith("<") Then .MovePrevious() Else .MoveNext()
            Loop
        End With

        Return RowList
    End Function

End Class
End Namespace
