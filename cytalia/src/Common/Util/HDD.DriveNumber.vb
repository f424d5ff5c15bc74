Imports System.Runtime.InteropServices

Namespace Common.Util
Partial Friend Class HDD
    ''' <summary>
    ''' 드라이브 문자(예: "C")가 있는 물리 디스크 번호 (\\.\PhysicalDriveN 의 N).
    ''' 볼륨 이름을 구해 IOCTL_VOLUME_GET_VOLUME_DISK_EXTENTS 로 첫 익스텐트의 디스크 번호를 읽는다. 실패하면 Win32Exception
    ''' </summary>
    Private Function GetDriveNumber(ByVal DriveAlpha As String) As Integer
        Dim VolumeName As New System.Text.StringBuilder(260)
        If Not GetVolumeNameForVolumeMountPoint(DriveAlpha.Substring(0, 1) & ":\", VolumeName, CUInt(VolumeName.Capacity)) Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
        End If
        ' "\\?\Volume{...}\" 의 마지막 "\" 를 빼야 볼륨 장치로 열린다
        Dim Handle As IntPtr = CreateFile(VolumeName.ToString.TrimEnd("\"c), FileAccess.None, FileShare.ReadWriteDelete, IntPtr.Zero, FileCreation.OpenExisting, FileFlags.None, IntPtr.Zero)
        If Handle = New IntPtr(INVALID_HANDLE_VALUE) Then Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
        Try
            Dim Extents As New VolumeDiskExtents
            Dim BytesReturned As UInteger
            If Not DeviceIoControl(Handle, IoControlCode.GetVolumeDiskExtents, IntPtr.Zero, 0, Extents, CUInt(Marshal.SizeOf(Extents)), BytesReturned, IntPtr.Zero) Then
                Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
            End If
            Return CInt(Extents.diskNumber)
        Finally
            CloseHandle(Handle)
        End Try
    End Function
End Class
End Namespace
