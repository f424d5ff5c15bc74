' Counts, terminates or closes processes found by name, and fetches a COM object that is already
' running. ExcelCount is Count with a fixed name. KillByNoneTitle and Kill both scan
' Process.GetProcessesByName, but they differ. The first force-kills processes without a window
' title, pass after pass, until a pass kills nothing. The second only asks processes whose title
' matches a prefix to close. The nested Marshal class turns a ProgID into a CLSID and then into
' the active object, in that order.
Imports System.Runtime.InteropServices

Namespace Common.Util
Public Class ProcessUtil
    Private Const _NameExcel As String = "Excel"

    Public Shared Function Count(ProcessName As String) As Integer
        Dim ProcessList = Process.GetProcessesByName(ProcessName)
        If ProcessList Is Nothing Then
            Return 0
        Else
            ' An upper bound other than 0 means zero matches or several. With no match, the bound
            ' is -1 and reading element 0 throws, which is caught as 0. With three matches, the
            ' bound is 2, element 0 exists, and the result is 3. With one match, the bound is 0,
            ' the check is skipped, and the result is 1.
            If ProcessList.GetUpperBound(0) <> 0 Then
                Try
                    If ProcessList(0) Is Nothing Then Return 0
                Catch ex As Exception
                    Return 0
                End Try
            End If

            Return ProcessList.GetUpperBound(0) + 1
        End If
    End Function

    Public Shared Function ExcelCount() As Integer
        Return Count(_NameExcel)
    End Function


    ''' <summary>
    ''' Returns True once any kill succeeds, otherwise the default False. A kill that throws does
    ''' not set the flag, so it cannot keep the loop spinning.
    ''' </summary>
    Public Shared Function KillByNoneTitle(ProcessName As String) As Boolean
        Do
            Dim IsProcessCheck As Boolean = False
            Dim PList() As Process = Process.GetProcessesByName(ProcessName)
            For Each p As Process In PList
                If p.MainWindowTitle = "" Then
                    Try
                        p.Kill()
                        ' The pause after each kill gives the process time to disappear before the
                        ' next GetProcessesByName pass.
                        Threading.Thread.Sleep(100)
                        IsProcessCheck = True
                        KillByNoneTitle = True
                    Catch ex As Exception
                        'do nothing
                    End Try
                End If
            Next
            If IsProcessCheck = False Then Exit Do
        Loop
    End Function

    Public Shared Sub Kill(ProcessName As String, sTitle As String)
        Dim Processes() As Process = Process.GetProcessesByName(ProcessName)
        For Each P As Process In Processes
            ' Matching ignores case and tests only the start of the title. An empty prefix matches
            ' every process, untitled ones included.
            If P.MainWindowTitle.ToLower.StartsWith(sTitle.ToLower) Then
                ' This only requests a close, so the process may ignore it or ask the user first.
                ' Nothing is forced.
                P.CloseMainWindow()
            End If
        Next
    End Sub

    Friend Class Marshal
        <DllImport("ole32", EntryPoint:="CLSIDFromProgIDEx")>
        Private Shared Function CLSIDFromProgIDEx(<MarshalAs(UnmanagedType.LPWStr)> lpszProgID As String, <Out()> ByRef lpclsid As Guid) As Integer
        End Function

        <DllImport("oleaut32", EntryPoint:="GetActiveObject")>
        Private Shared Function GetActiveObject(<MarshalAs(UnmanagedType.LPStruct)> rclsid As Guid, pvReserved As IntPtr, <Out()> <MarshalAs(UnmanagedType.IUnknown)> ByRef ppunk As Object) As Integer
        End Function

        ''' <summary>
        ''' A negative HRESULT marks failure at either step. Without throwOnError the caller just
        ''' gets Nothing and must check for it.
        ''' </summary>
        Public Shared Function GetActiveObject(progId As String, Optional throwOnError As Boolean = False) As Object
            If progId Is Nothing Then Throw New ArgumentNullException("progId")

            Dim clsid As Guid
            Dim hr As Integer = CLSIDFromProgIDEx(progId, clsid)
            If hr < 0 Then
                If throwOnError Then System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(hr)
                Return Nothing
            End If

            Dim obj As Object = Nothing
            hr = GetActiveObject(clsid, IntPtr.Zero, obj)
            If hr < 0 Then
                If throwOnError Then System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(hr)
                Return Nothing
            End If

            Return obj
        End Function
    End Class

End Class
End Namespace
