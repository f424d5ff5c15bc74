Imports System.IO.MemoryMappedFiles
Namespace Common.IO
Public Class MMF
    ''' <summary>
    ''' Each name's map is kept open here, so readers can open it, until a later Write of that name.
    ''' </summary>
    Private Shared _Maps As New Dictionary(Of String, MemoryMappedFile)
    Public Shared Function Write(MemoryMapName As String, Value As String) As Integer
        Dim EncodedS As Byte() = System.Text.Encoding.UTF8.GetBytes(Value)
        Dim Size As Integer = EncodedS.Length
        ' The map is sized in UTF-8 bytes, which can exceed the character count. The size returned
        ' is the byte count that Read needs. A map keeps the size it was made with, so the one an
        ' earlier Write made is closed first and the map is made anew at this value's size.
        If _Maps.ContainsKey(MemoryMapName) Then _Maps(MemoryMapName).Dispose()
        _Maps(MemoryMapName) = MemoryMappedFile.CreateOrOpen(MemoryMapName, Math.Max(Size, 1))
        Using accessor As MemoryMappedViewAccessor = _Maps(MemoryMapName).CreateViewAccessor(0, Size)
            accessor.WriteArray(Of Byte)(0, EncodedS, 0, Size)
        End Using
        Return Size
    End Function
    ''' <summary>
    ''' Size must be the byte count returned by Write. If the map does not exist or reading fails,
    ''' an empty string is returned.
    ''' </summary>
    Public Shared Function Read(MemoryMapName As String, Size As Integer) As String
        Dim Ret As String = String.Empty
        Try
            Using MMF As MemoryMappedFile = MemoryMappedFile.OpenExisting(MemoryMapName)
                Using accessor As MemoryMappedViewAccessor = MMF.CreateViewAccessor(0, Size)
                    Dim EncodedS As Byte() = New Byte(Size - 1) {}
                    accessor.ReadArray(Of Byte)(0, EncodedS, 0, Size)
                    Ret = System.Text.Encoding.UTF8.GetString(EncodedS)
                End Using
            End Using
            Return Ret
        Catch ex As Exception
            Return Ret
        End Try
    End Function
End Class
End Namespace
