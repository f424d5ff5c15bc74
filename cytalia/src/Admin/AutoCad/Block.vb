' Helpers for block definitions: counting Line entities inside a block and finding unused block
' names of the form "sol" plus a number.
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Admin.AutoCad
    Public Class Block
        ''' <summary>
        ''' Walks the referenced block definition and counts its Line entities, recursing into
        ''' nested block references so their lines are added too. The implicit return value starts
        ''' at 0.
        ''' </summary>
        Public Shared Function GetLineCount(ByVal Trans As Transaction, ByVal Block As BlockReference) As Integer
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Block.BlockTableRecord, OpenMode.ForRead)

            For Each ObjID As ObjectId In BlockTableRecord
                Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(ObjID, OpenMode.ForRead)

                If Entity IsNot Nothing Then
                    Select Case True
                        Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                            GetLineCount += 1
                        Case TypeOf Entity Is BlockReference
                            GetLineCount += Admin.AutoCad.Block.GetLineCount(Trans, Entity)
                    End Select
                End If
            Next
        End Function

        ''' <summary>
        ''' Tries sol0001 through sol9999 in order and returns the first name not in the table, or
        ''' an empty string when all are taken.
        ''' </summary>
        Public Shared Function GetNewSolBlockName(ByVal BlockTable As BlockTable) As String
            Dim Index As Integer = 0

            Do

                Index += 1
                If Index > 9999 Then Return ""

                Dim SolBockName As String = "sol" & Format(Index, "0000")

                If BlockTable.Has(SolBockName) = False Then
                    Return SolBockName
                End If
            Loop
        End Function

        ''' <summary>
        ''' Collects Count unused names in index order; past 9999 the number is no longer padded, as
        ''' in sol10000. Names are only checked, not added to the table, so a repeat call returns
        ''' the same names until the blocks are created.
        ''' </summary>
        Public Shared Function GetNewSolBlockNames(ByVal BlockTable As BlockTable, ByVal Count As Integer) As List(Of String)
            GetNewSolBlockNames = New List(Of String)
            Dim Index As Integer = 0

            Do
                If GetNewSolBlockNames.Count = Count Then Exit Function

                Index += 1
                Dim SS As String
                If Index.ToString.Length > 4 Then
                    SS = Index
                Else
                    SS = Format(Index, "0000")
                End If

                Dim SolBockName As String = "sol" & SS

                If BlockTable.Has(SolBockName) = False Then
                    GetNewSolBlockNames.Add(SolBockName)
                End If
            Loop
        End Function

    End Class
End Namespace
