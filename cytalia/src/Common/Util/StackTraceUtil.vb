' Names the calling code by walking the stack. Frame 1 is the method that called these helpers,
' and frame 2 is that method's own caller. A separate helper returns the first line of an
' exception's trace.
Imports System.Diagnostics
Namespace Common.Util
Public Class StackTraceUtil
    Public Shared Function GetClassDotMethodName() As String
        Dim CurrentFrame As StackFrame = New StackTrace(0, False).GetFrame(1)
        Return CurrentFrame.GetMethod().DeclaringType.Name & "." & CurrentFrame.GetMethod().Name
    End Function

    Public Shared Function GetClassDotMethodNameBefore() As String
        Dim CurrentFrame As StackFrame = New StackTrace(0, False).GetFrame(2)
        Return CurrentFrame.GetMethod().DeclaringType.Name & "." & CurrentFrame.GetMethod().Name
    End Function

    Public Shared Function GetClassDotMethodOnly() As String
        Dim CurrentFrame As StackFrame = New StackTrace(0, False).GetFrame(1)
        Return CurrentFrame.GetMethod().Name
    End Function

    Public Shared Function GetStackTraceLastLine(ex As Exception) As String
        ' The first line of StackTrace is the innermost frame, where the exception was thrown.
        ' TrimStart strips the leading indentation before "at".
        Dim sBefore As String = ex.StackTrace.Split({vbNewLine}, StringSplitOptions.None)(0)
        Return sBefore.TrimStart
    End Function

End Class
End Namespace
