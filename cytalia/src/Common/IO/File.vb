' Builds a path in SourceFile's folder for a file that does not yet exist, adding a counter before
' the extension until the name is free.
Imports System.IO
Namespace Common.IO
Public Class File
    Public Shared Function NewWritableFile(SourceFile As String, Optional Ext As String = "") As String
        Dim DirName As String = Path.GetDirectoryName(SourceFile)
        Dim FnameWithoutExt As String = Path.GetFileNameWithoutExtension(SourceFile)
        ' Ext is given without a dot; an empty Ext keeps the source's extension.
        Dim Extension As String = If(Ext.Length = 0, Path.GetExtension(SourceFile), "." & Ext)
        Dim AppendCounter As Integer = 0
        Dim NewFullFname As String
nextcheck:
        If AppendCounter = 0 Then
            NewFullFname = DirName & Path.DirectorySeparatorChar & FnameWithoutExt & Extension
        Else
            NewFullFname = DirName & Path.DirectorySeparatorChar & FnameWithoutExt & " (" & AppendCounter & ")" & Extension
        End If
        ' Example: for plan.dwg with Ext "txt", it tries plan.txt, then plan (1).txt, plan (2).txt
        ' and so on, and returns the first that is absent without creating it.
        If System.IO.File.Exists(NewFullFname) Then
            AppendCounter += 1
            GoTo nextcheck
        End If
        Return NewFullFname
    End Function
End Class
End Namespace
