' Wraps SharpZipLib for several jobs: reading the first zip entry as an image or stream,
' extracting an archive into one flat folder, and building a maximum-compression archive from a
' file list. It also stores a file, zipped, in a DAO recordset field. gfUnzip hands each entry to
' pfMakeFile. WriteDBBinaryField chains gfZip, a chunked read, and AppendChunk. Both extraction
' and compression keep only file names and drop folders, so same-named files from different
' folders overwrite each other.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Sol

Namespace Common.Util
Public Class SharpZip
    Private Const _ZipBufferSize As Integer = 1204000

    ''' <summary>
    ''' Only the entry at index 0 is read. Any other entries in the archive are ignored.
    ''' </summary>
    Public Shared Function gfUnzipImage(zStream As System.IO.Stream) As Image
        Dim zf As New ZipFile(zStream)
        Dim ze As ZipEntry = zf.EntryByIndex(0)
        Return Image.FromStream(zf.GetInputStream(ze))
    End Function

    Public Shared Function gfUnzipStream(zStream As System.IO.Stream) As System.IO.Stream
        Dim zf As New ZipFile(zStream)
        Dim ze As ZipEntry = zf.EntryByIndex(0)
        Return zf.GetInputStream(ze)
    End Function

    ''' <summary>
    ''' Errors are shown in a message box and reported as False. Files already extracted before a
    ''' failure stay on disk.
    ''' </summary>
    Public Shared Function gfUnzip(sFilePath As String, sInstallPath As String) As Boolean
        Dim _ZipFile As ZipFile
        Try
            _ZipFile = New ZipFile(sFilePath)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        Try
            For Each _ZipEntry As ZipEntry In _ZipFile
                Dim instream As System.IO.Stream = _ZipFile.GetInputStream(_ZipEntry)
                Dim sTemp As String = sInstallPath & "\" & System.IO.Path.GetFileName(_ZipEntry.Name)

                ' The old file is deleted first because File.OpenWrite writes from the start
                ' without truncating. A longer old file would otherwise keep trailing bytes.
                If System.IO.File.Exists(sTemp) Then System.IO.File.Delete(sTemp)
                pfMakeFile(instream, sTemp)
            Next

            _ZipFile.Close()
            Return True
        Catch ex As Exception
            _ZipFile.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies in 2048-byte blocks until Read returns 0, then returns the total. A 5000-byte entry
    ''' is read as 2048, 2048 and 904, giving 5000.
    ''' </summary>
    Private Shared Function pfMakeFile(ByRef oStream As System.IO.Stream, sTempFilePath As String) As Long
        Dim fsWrite As FileStream = File.OpenWrite(sTempFilePath)
        Dim BUFFER_SIZE As Integer = 2048
        Dim BufferRead As Integer 'File Output buffer 
        Dim data(BUFFER_SIZE - 1) As Byte 'data 
        Dim totalSize As Long

        While True
            BufferRead = oStream.Read(data, 0, BUFFER_SIZE)
            If BufferRead < 1 Then Exit While

            fsWrite.Write(data, 0, BufferRead)
            totalSize += BufferRead
        End While

        fsWrite.Close()

        Return totalSize
    End Function


    Public Shared Function gfZip(zipfilename As String, FileList() As String) As Boolean
        Dim zipStream As ZipOutputStream = New ZipOutputStream(File.Create(zipfilename))
        zipStream.SetLevel(9)            ' 0-9, 9 being the highest level of compression 

        ' Compress the files 
        Dim buffer() As Byte = New Byte(1204000) {}
        ' Every file becomes an entry named by its file name alone and stamped with the current
        ' time. Any exception returns False, but Finally still finishes and closes the archive, so
        ' a partial zip is left behind.
        Try
            For wCtr As Integer = 0 To FileList.GetUpperBound(0)
                Dim entry As ZipEntry = New ZipEntry(Path.GetFileName(FileList(wCtr))) ' removes path information 
                entry.DateTime = DateTime.Now

                zipStream.PutNextEntry(entry)

                Dim fs As FileStream = File.OpenRead(FileList(wCtr))

                Dim sourceBytes As Integer
                Do
                    sourceBytes = fs.Read(buffer, 0, buffer.Length)
                    If sourceBytes < 1 Then Exit Do

                    zipStream.Write(buffer, 0, sourceBytes)
                Loop
                fs.Close()
            Next
            Return True
        Catch
            Return False
        Finally
            zipStream.Finish()
            zipStream.Close()
        End Try
    End Function

    Public Shared Sub WriteDBBinaryField(sRS As Microsoft.Office.Interop.Access.Dao.Recordset, sFile As String)
        ' The zip goes next to the source file, with the same base name and a .zip extension. Any
        ' existing zip of that name is removed.
        Dim sZip As String = Path.GetDirectoryName(sFile) & SolGlobal.gDirSep & Path.GetFileNameWithoutExtension(sFile) & ".zip"
        If System.IO.File.Exists(sZip) = True Then System.IO.File.Delete(sZip)

        Dim sUnZipFiles(0) As String
        sUnZipFiles(0) = sFile
        If gfZip(sZip, sUnZipFiles) = False Then Exit Sub

        ' From here on, the source file exists only inside the zip and then in the recordset. If
        ' zipping fails, the sub exits before this point and the source is kept.
        System.IO.File.Delete(sFile)

        Dim iLength As Integer
        Dim Data() As Byte = New Byte(1023999) {}
        Dim StreamRead As System.IO.FileStream = New System.IO.FileStream(sZip, FileMode.Open)
        ' A full 1024000-byte read is appended and the loop reads again. A short read is the last
        ' piece, so it is trimmed to its length, appended, and the loop stops. A 2,500,000-byte
        ' zip is appended as 1024000, 1024000 and 452000. An exact multiple ends on a read of 0.
        Do While True
            '스트림 읽기
            iLength = StreamRead.Read(Data, 0, 1024000) '읽은 바이트 반환, 0 읽은 바이트 없음.
            If iLength = 0 Then
                Exit Do
            ElseIf 1024000 <> iLength Then
                ReDim Preserve Data(iLength - 1) '실제로 읽은 바이트로 재정의 
                sRS.Fields("소스파일").AppendChunk(Data)
                Exit Do
            Else
                sRS.Fields("소스파일").AppendChunk(Data)
            End If
        Loop
        StreamRead.Close()

        System.IO.File.Delete(sZip)
    End Sub

End Class
End Namespace
