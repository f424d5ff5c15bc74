' Win32 helpers to bring a window forward and to tell whether the process and the OS are 64-bit.
Imports System.Runtime.InteropServices

Namespace Common.Windows
Public Class Misc
    Public Const SW_RESTORE As Integer = 9
    Public Const SW_SHOW As Integer = 5

    Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    Public Declare Function IsIconic Lib "user32.dll" (ByVal hwnd As Integer) As Boolean
    Public Declare Function ShowWindow Lib "user32.dll" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer

    Declare Function SetWindowPos Lib "user32" (ByRef hwnd As Object, _
                                      ByVal hWndInsertAfter As Integer, _
                                      ByVal x As Integer, _
                                      ByVal y As Integer, _
                                      ByVal cx As Integer, _
                                      ByVal cy As Integer, _
                                      ByRef wFlags As Integer) As Integer

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function IsWow64Process(<[In]()> ByVal hProcess As IntPtr,
                                           <Out()> ByRef wow64Process As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' This must stay declared above Is64BitOperatingSystem. Shared fields initialize in order, and
    ''' the next line reads this one.
    ''' </summary>
    Public Shared Is64BitProcess As Boolean = (IntPtr.Size = 8)
    ''' <summary>
    ''' A 64-bit process implies a 64-bit OS. Otherwise a 32-bit process running under WOW64 also
    ''' means a 64-bit OS.
    ''' </summary>
    Public Shared Is64BitOperatingSystem As Boolean = (Is64BitProcess OrElse InternalCheckIsWow64())

    Public Shared Function InternalCheckIsWow64() As Boolean
        ' IsWow64Process exists only from Windows XP (5.1) onward. Older systems are treated as
        ' 32-bit.
        If (Environment.OSVersion.Version.Major = 5 AndAlso Environment.OSVersion.Version.Minor >= 1) OrElse
           Environment.OSVersion.Version.Major >= 6 Then
            Using p As Process = Process.GetCurrentProcess()
                Dim retVal As Boolean

                ' If the native call fails, the result is False, which means not WOW64.
                If Not IsWow64Process(p.Handle, retVal) Then
                    Return False
                End If

                Return retVal
            End Using
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The window is brought to the foreground first. A minimized window is then restored (9), and
    ''' any other window is shown (5).
    ''' </summary>
    Public Shared Sub ActivateApplication(Hwnd As Integer)
        SetForegroundWindow(Hwnd)
        If IsIconic(Hwnd) Then
            ShowWindow(Hwnd, SW_RESTORE)   '최대/최소 된것 원래크기로 
        Else
            ShowWindow(Hwnd, SW_SHOW)
        End If
    End Sub

End Class
End Namespace
