' Reads the OS version through ntdll's RtlGetVersion and the product name from the registry.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace Common.Windows
Public Class Info
    Public Shared Function OSVersion() As Version
        Dim OSInfo As New OSVERSIONINFOEX
        Dim OSV As New Version

        ' RtlGetVersion returns 0 on success. On failure, the empty Version 0.0 is returned.
        If RtlGetVersion(OSInfo) = 0 Then
            OSV = New Version(OSInfo.MajorVersion, OSInfo.MinorVersion, OSInfo.BuildNumber)
        End If

        Return OSV
    End Function

    Public Shared Function OSName() As String
        Dim CurVersionKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
        Try
            ' A missing key leaves CurVersionKey as Nothing, and the exception that follows gives
            ' "Unknown".
            Return CurVersionKey.GetValue("ProductName")
        Catch ex As Exception
            Return "Unknown"
        Finally
            If CurVersionKey IsNot Nothing Then CurVersionKey.Close()
        End Try
    End Function

    Private Declare Function RtlGetVersion Lib "ntdll" (ByRef lpVersionInformation As OSVERSIONINFOEX) As Integer

    ''' <summary>
    ''' Field order and sizes must match the native OSVERSIONINFOEXW layout. CSDVersion is held
    ''' inline as 128 wide characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure OSVERSIONINFOEX
        Public OSVersionInfoSize As Integer
        Public MajorVersion As Integer
        Public MinorVersion As Integer
        Public BuildNumber As Integer
        Public PlatformId As Integer

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> _
        Public CSDVersion As String
        ' Maintenance string for PSS usage
        Public ServicePackMajor As UShort
        Public ServicePackMinor As UShort
        Public SuiteMask As Short
        Public ProductType As Byte
        Public Reserved As Byte
    End Structure

End Class
End Namespace
