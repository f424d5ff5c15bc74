' Moves the form's selection to a record given by table name and integer key. pgsFind_Locate seeks
' the key in the matching DAO recordset, then selects grid rows from parent to child. A list key
' first selects its class row. A variable key recurses through the list case, so the class, list
' and variable rows are selected in that order. Each psFind_Locate helper searches its grid's key
' column below the fixed rows and sets the current row when found. The result only says whether
' the record exists, not whether a grid row was selected.
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    Private Structure _CLIPSTRU
        Public IsCut As Boolean
        Public ParentKey As Integer
        Public Kind As _KINDENUM
        Public List As List(Of Integer)
    End Structure

    Private Enum _KINDENUM As Integer
        KIND_NONE = -1
        KIND_CLASS = 0
        KIND_LIST = 1
        KIND_VAR = 2
    End Enum

    Public Function pgsFind_Locate(sTableName As String, sKey As Integer) As Boolean

        Select Case sTableName
            Case "분류"
                With Me._ClassRS
                    ' DAO Seek needs the index set first; if the seek fails, NoMatch is set and
                    ' False is returned with no grid change.
                    .Index = "키"
                    .Seek("=", sKey)
                    If .NoMatch Then
                        Return False
                    End If

                    Call Me.psFind_Locate_Class(sKey)
                End With

            Case "목록"
                With Me._ListRS
                    .Index = "키"
                    .Seek("=", sKey)
                    If .NoMatch Then
                        Return False
                    End If

                    ' The parent class key is read from the list record, so the class row is
                    ' selected before the list row.
                    Dim nClassKey As Integer = CInt(.Fields("분류키").Value)
                    Call Me.psFind_Locate_Class(nClassKey)
                    Call Me.psFind_Locate_List(sKey)
                End With

            Case "변수"
                With Me._VarRS
                    .Index = "키"
                    .Seek("=", sKey)
                    If .NoMatch Then
                        Return False
                    End If

                    Dim nListKey As Integer = CInt(.Fields("목록키").Value)
                    ' Recursing with the list key reuses the list branch, which also selects the
                    ' class row; its result is ignored.
                    Call Me.pgsFind_Locate("목록", CInt(.Fields("목록키").Value))
                    Call Me.psFind_Locate_Var(sKey)
                End With

            Case Else
                ' Unknown table names return False without touching any recordset.
                Return False
        End Select

        Return True

    End Function

    Private Sub psFind_Locate_Class(sKey As Integer)
        With Me.grdClass
            Dim nColClass As Integer = gfGridCol(Me.grdClass, "키")
            Dim nFindRow As Integer = .FindRow(sKey.ToString(), .FixedRows, nColClass)
            ' Results below FixedRows are treated as not found, so the selection stays unchanged.
            If nFindRow < .FixedRows Then
                Return
            End If

            ' Any exception from setting the row is discarded, leaving the previous selection.
            Try
                .Row = nFindRow
            Catch ex As Exception

            End Try

        End With
    End Sub

    Private Sub psFind_Locate_List(sKey As Integer)
        With Me.grdList
            Dim nColClass As Integer = gfGridCol(Me.grdList, "키")
            Dim nFindRow As Integer = .FindRow(sKey.ToString(), .FixedRows, nColClass)
            If nFindRow < .FixedRows Then
                Return
            End If

            Try
                .Row = nFindRow
            Catch ex As Exception

            End Try

        End With
    End Sub

    Private Sub psFind_Locate_Var(sKey As Integer)
        With Me.grdVar
            Dim nColClass As Integer = gfGridCol(Me.grdVar, "키")
            Dim nFindRow As Integer = .FindRow(sKey.ToString(), .FixedRows, nColClass)
            If nFindRow < .FixedRows Then
                Return
            End If

            Try
                .Row = nFindRow
            Catch ex As Exception

            End Try

        End With
    End Sub

End Class

End Namespace
