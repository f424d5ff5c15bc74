' Declares managed entry points into a native library that works directly on DAO Database and
' Recordset COM objects, so that open databases and recordsets can be passed to native routines
' that build, copy, fetch and total records. The class holds no state and no logic. Each method is
' a Shared Sub with an empty body that the DllImport target supplies. Results come back through
' ByRef arguments or through the recordsets themselves. All declarations share the same marshaling
' settings: Cdecl, ANSI strings, exact entry-point names and last-error capture.
Imports System.Runtime.InteropServices

Namespace Common.Database
    Friend Class DaoProc
        Private Const pSetLastError As Boolean = True
        Private Const pExactSpelling As Boolean = True
        Private Const pCharSet As CharSet = CharSet.Ansi
        Private Const pCallingConvention As CallingConvention = CallingConvention.Cdecl

        ''' <summary>
        ''' SetLastError makes the runtime save the native error code after the call, readable
        ''' through Marshal.GetLastWin32Error. ExactSpelling means only the name given in EntryPoint
        ''' is looked up, with no A or W suffix tried.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsInitLoad", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub InitLoad()
        End Sub

        ''' <summary>
        ''' The Database and each Recordset are passed ByRef, so the native side receives a pointer
        ''' to the interface reference, and any replacement object it writes ends up in the caller's
        ''' variable.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsNeMakeDicReal", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub NeMakeDicReal(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByRef sDicRs As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS2 As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sListRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSanRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sRemarkRS As Microsoft.Office.Interop.Access.Dao.Recordset)
        End Sub

        ''' <summary>
        ''' The parameter list is the same as NeMakeDicReal and only the native entry point differs,
        ''' so switching between the two needs no change at the call site.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsNeMakeDicOnly", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub NeMakeDicOnly(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByRef sDicRs As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS2 As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sListRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSanRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sRemarkRS As Microsoft.Office.Interop.Access.Dao.Recordset)
        End Sub

        ''' <summary>
        ''' The remark recordset of the two routines above is replaced here by sIsSimple, which, as
        ''' a ByVal Boolean, is marshaled by default as a 4-byte Win32 BOOL.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsNeListCreate", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub NeListCreate(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByRef sDicRs As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sMainRS2 As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sListRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSanRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByVal sIsSimple As Boolean)
        End Sub

        <DllImport("SolDaoProc64.dll", EntryPoint:="gsCopyRecordDefault", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub CopyRecordDefault(ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef dRS As Microsoft.Office.Interop.Access.Dao.Recordset)
        End Sub

        ''' <summary>
        ''' sFieldCount goes as a pointer to a 32-bit integer, so the native code can read it and
        ''' also write a new value back into the caller's variable.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsCopyRecord", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub CopyRecord(ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef dRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sFieldCount As Integer)
        End Sub

        <DllImport("SolDaoProc64.dll", EntryPoint:="gsCopyRecordNull", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub CopyRecordNull(ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sFieldCount As Integer)
        End Sub

        ''' <summary>
        ''' sArray is an Object, which marshals as a VARIANT. ByRef lets the native code store the
        ''' fetched data in the caller's variable, while sGetCount travels by value as a 32-bit
        ''' integer.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsGetRows", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub GetRows(ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sArray As Object, ByVal sGetCount As Integer)
        End Sub

        ''' <summary>
        ''' The String arguments are converted to null-terminated ANSI text in the system code page,
        ''' so characters outside that page cannot be represented. sQty passes as an 8-byte double
        ''' and sOtherCode as a 4-byte BOOL.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsKindPerSum", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub KindPerSum(ByRef sDicRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSanRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sWriteRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sWriteHeadRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSeekRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByVal sSeekPath As String, ByVal sWritePath As String, ByVal sHeaderWritePath As String, ByVal sHeaderWriteKindCode As String, ByVal sHeaderWriteName As String, ByVal sHeaderSumWriteKindCode As String, ByVal sHeaderSumWriteName As String, ByVal sOtherCodeName As String, ByVal sQty As Double, ByVal sLevel As Integer, ByVal sPrintOption As Integer, ByVal sOtherCode As Boolean)
        End Sub

        ''' <summary>
        ''' The signature matches KindPerSum argument for argument and only the entry point differs.
        ''' </summary>
        <DllImport("SolDaoProc64.dll", EntryPoint:="gsKindStepPerSum", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Sub KindStepPerSum(ByRef sDicRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSanRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sWriteRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sWriteHeadRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef sSeekRS As Microsoft.Office.Interop.Access.Dao.Recordset, ByVal sSeekPath As String, ByVal sWritePath As String, ByVal sHeaderWritePath As String, ByVal sHeaderWriteKindCode As String, ByVal sHeaderWriteName As String, ByVal sHeaderSumWriteKindCode As String, ByVal sHeaderSumWriteName As String, ByVal sOtherCodeName As String, ByVal sQty As Double, ByVal sLevel As Integer, ByVal sPrintOption As Integer, ByVal sOtherCode As Boolean)
        End Sub

    End Class

End Namespace
