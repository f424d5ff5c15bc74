' Wraps one shared DAO engine in static helpers for compacting, creating and opening Access
' databases and for running transactions, so that DAO is reached through one place. The close
' helpers end by clearing the caller's variable. The Has-style checks turn a failed lookup into
' False instead of an exception. Achive compacts a database into a temporary file, optionally
' under a password, and then swaps that file in for the original.
Imports System.IO

Namespace Common.Database
    Public Class MDB
        Public Const ChunkSize As Integer = 1024000
        ''' <summary>
        ''' Created once when the class is first used and shared by every helper here except Achive,
        ''' which takes its engine as an argument. Transactions begun here apply to this engine's
        ''' default workspace.
        ''' </summary>
        Public Shared DaoDBEngine As Microsoft.Office.Interop.Access.Dao.DBEngine = New Microsoft.Office.Interop.Access.Dao.DBEngineClass

        Public Shared Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing,
         Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            DaoDBEngine.CompactDatabase(SrcName, DstName, DstLocale, Options, SrcLocale)
        End Sub

        Public Shared Function CreateDatabase(ByVal Name As String, ByVal Locale As String, Optional ByVal [Option] As Object = Nothing) As Microsoft.Office.Interop.Access.Dao.Database
            CreateDatabase = DaoDBEngine.CreateDatabase(Name, Locale, [Option])
        End Function

        Public Shared Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Microsoft.Office.Interop.Access.Dao.Database
            OpenDatabase = DaoDBEngine.OpenDatabase(Name, Options, [ReadOnly], Connect)
        End Function

        Public Shared Sub BeginTrans()
            DaoDBEngine.BeginTrans()
        End Sub

        Public Shared Sub CommitTrans()
            ' Errors are passed on to the caller, so a failed commit is not reported as done.
            Try
                DaoDBEngine.CommitTrans(0)
            Catch
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Any error from the engine, such as a rollback with no open transaction, is discarded, so
        ''' this can be called from cleanup code without raising a second error.
        ''' </summary>
        Public Shared Sub Rollback()
            Try
                DaoDBEngine.Rollback()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' ByRef lets the routine set the caller's variable to Nothing after closing it. If the
        ''' variable is already Nothing, Close is skipped, so a second call does nothing. CloseRS
        ''' below follows the same pattern.
        ''' </summary>
        Public Shared Sub CloseDB(ByRef DB As Microsoft.Office.Interop.Access.Dao.Database)
            If DB IsNot Nothing Then
                DB.Close()
            End If
            DB = Nothing

        End Sub

        Public Shared Sub CloseRS(ByRef RS As Microsoft.Office.Interop.Access.Dao.Recordset)
            If RS IsNot Nothing Then
                RS.Close()
            End If
            RS = Nothing
        End Sub

        ''' <summary>
        ''' Compacts File into TmpFile, then deletes File and moves TmpFile into its place,
        ''' returning True only when all three steps succeed. PassWord is passed as the source
        ''' locale and is also appended to the destination locale text.
        ''' </summary>
        Public Shared Function Achive(ByVal DaoEngine As Microsoft.Office.Interop.Access.Dao.DBEngine, ByVal File As String, ByVal PassWord As String) As Boolean

            Dim TmpFile As String = Common.IO.File.NewWritableFile(File, "")
            Try

                DaoEngine.CompactDatabase(File, TmpFile, ";LANGID=0x0412;CP=949;COUNTRY=0" & PassWord,, PassWord)
                Try
                    System.IO.File.Delete(File)
                    System.IO.File.Move(TmpFile, File)
                    Return True
                Catch ex As Exception
                    ' If the delete or the move throws, False is returned and TmpFile is left on
                    ' disk. When the delete succeeded but the move did not, the compacted data
                    ' exists only in TmpFile.
                    Return False
                End Try
            Catch ex As Exception
                ' When compacting fails, the partial TmpFile is removed and any error from that
                ' delete is ignored, so the original File is untouched.
                Try
                    System.IO.File.Delete(TmpFile)
                Catch : End Try
                Return False
            End Try
        End Function

        Public Shared Function HasRecord(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset) As Boolean
            ' True if RecordCount is above 0 or the cursor is off BOF or off EOF. A non-empty
            ' recordset moved past its last row (EOF True, BOF False) therefore still gives True,
            ' and only a count of 0 with both flags True gives False; NoRecord is the exact
            ' complement.
            Return RS.RecordCount > 0 OrElse RS.BOF = False OrElse RS.EOF = False
        End Function

        Public Shared Function NoRecord(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset) As Boolean
            Return RS.RecordCount < 1 AndAlso RS.BOF = True AndAlso RS.EOF = True
        End Function

        ''' <summary>
        ''' Any exception yields False, not only a missing name; for example, a DB of Nothing
        ''' returns False rather than throwing. HasField and HasProperty use the same test.
        ''' </summary>
        Public Shared Function HasTable(ByVal DB As Microsoft.Office.Interop.Access.Dao.Database, ByVal TableName As String) As Boolean
            Try
                Dim Tmp As Microsoft.Office.Interop.Access.Dao.TableDef = DB.TableDefs.Item(TableName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function HasField(ByVal TB As Microsoft.Office.Interop.Access.Dao.TableDef, ByVal FieldName As String) As Boolean
            Try
                Dim FD As Microsoft.Office.Interop.Access.Dao.Field = TB.Fields.Item(FieldName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function HasProperty(ByVal Props As Microsoft.Office.Interop.Access.Dao.Properties, ByVal PropName As String) As Boolean
            Try
                Dim Prop As Microsoft.Office.Interop.Access.Dao.[Property] = Props.Item(PropName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function GetRecordCount(ByVal DB As Microsoft.Office.Interop.Access.Dao.Database, ByVal TableName As String) As Integer
            ' TableName is bracketed so that names with spaces work, which means it must not
            ' itself contain ']'. The one-row Count(*) result is read from field 0.
            Dim Sql As String = "Select Count(*) From [" & TableName & "]"
            Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset = DB.OpenRecordset(Sql)
            GetRecordCount = CInt(RS.Fields(0).Value)
            CloseRS(RS)
        End Function

        Public Shared Sub DefaultValueSet(ByRef tTB As Microsoft.Office.Interop.Access.Dao.TableDef)
            ' Each field gets its own Try, so a field whose settings cannot be changed is skipped
            ' while the rest still get defaults. Field types not listed in either Case keep their
            ' existing settings.
            For Each tFD As Microsoft.Office.Interop.Access.Dao.Field In tTB.Fields
                Try
                    Select Case tFD.Type
                        Case Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbBoolean, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbByte, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLong, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbCurrency, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbSingle, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbDouble, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbDate, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbBinary
                            tFD.DefaultValue = 0
                        Case Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbLongBinary, _
                        Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbMemo
                            tFD.DefaultValue = ""
                            ' Zero-length strings are enabled so that the empty-string default can
                            ' actually be stored.
                            tFD.AllowZeroLength = True
                    End Select
                Catch
                End Try
            Next
        End Sub


    End Class
End Namespace
