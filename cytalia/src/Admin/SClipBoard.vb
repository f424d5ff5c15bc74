' Reads clipboard text as a list of strings. GetTabTextList returns one row per line with its tabs
' kept. GetTextList flattens rows and tab-separated cells into a single list. Both swallow errors
' and return whatever was collected, and an empty clipboard gives one empty string.
Imports System.Text

Namespace Admin
''' <summary>
''' E210929
''' </summary>
Friend Class SClipBoard
    Public Shared Function GetTabTextList() As List(Of String)
        Dim rtnList As New List(Of String)
        Try
            Dim tempText As New StringBuilder

            tempText.Append(Clipboard.GetText())
            ' Only the final LF is removed, and the leftover CR is stripped later. Text holding
            ' "a", tab, "b", CRLF, "c", CRLF therefore gives two rows, "a<tab>b" and "c", with no
            ' trailing empty row.
            If tempText.ToString.EndsWith(vbCrLf) Then tempText.Remove(tempText.Length - 1, 1)

            Dim st() As String = tempText.ToString.Split(New String() {vbCrLf}, StringSplitOptions.None)

            For iLoop = 0 To st.Length - 1
                rtnList.Add(st(iLoop).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty))
            Next
        Catch ex As Exception

        End Try
        Return rtnList
    End Function

    Public Shared Function GetTextList() As List(Of String)
        Dim rtnList As New List(Of String)
        Try
            Dim tempText As New StringBuilder

            tempText.Append(Clipboard.GetText())
            If tempText.ToString.EndsWith(vbCrLf) Then tempText.Remove(tempText.Length - 1, 1)

            ' Splitting on tab as well drops the row boundaries: two rows of two cells give four
            ' entries in reading order.
            Dim st() As String = tempText.ToString.Split(New String() {vbCrLf, vbTab}, StringSplitOptions.None)

            For iLoop = 0 To st.Length - 1
                rtnList.Add(st(iLoop).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty))
            Next
        Catch ex As Exception

        End Try
        Return rtnList
    End Function
End Class
End Namespace
