' Routes several menu items through one Click handler to command objects, and declares private
' structures and enums for the form. The handler returns early if the parent menu is disabled or
' no current list name exists. It then branches on the clicked item's Name. Items 121 and 122
' build an SQL string from the form's database and recordsets and pass it to a polyline drawing
' run. Items 4 to 7 choose a write kind, and item 51 runs cQa51 on the list.
Imports System.IO
Imports System.Security.Cryptography
Imports Autodesk
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.RalriLia

Namespace Sol

    Partial Public Class frmVarDic
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The sender's Name, not its Text, chooses the branch, so editing a caption leaves routing
        ''' unchanged.
        ''' </summary>
        Private Sub mnuQA_Number_Click(sender As Object, e As EventArgs) Handles _
            mnuQA_121.Click, mnuQA_122.Click,
            mnuQA_4.Click, mnuQA_5.Click, mnuQA_6.Click, mnuQA_7.Click,
            mnuQA_51.Click

            ' A disabled parent menu makes every listed item a no-op, even if its Click event is
            ' raised.
            If mnuQA.Enabled = False Then Return

            Dim _Name As String = CType(sender, ToolStripMenuItem).Name
            Dim _Text As String = CType(sender, ToolStripMenuItem).Text


            Dim _ListName As String = Me.GetCurrentListName
            ' An empty list name stops here before any command object is created, and the item's
            ' text becomes the message box caption.
            If _ListName.Length = 0 Then
                MessageBox.Show("목록 명칭이 없습니다", _Text)
                Exit Sub
            End If


            Select Case _Name
                Case mnuQA_121.Name, mnuQA_122.Name

                    '전산구조계산서의 기둥을 도면화--------------------------------------------------------------------
                    Dim _FuncName As String = CType(sender, ToolStripMenuItem).Text
                    Dim O As New cCmd_DrawingGirderAndWall
                    ' The SQL is built from the form's _DB, _ListRS and _VarRS fields, so they
                    ' must be set before this runs.
                    Dim _SQL As String = O.GetListNameAndXY(_DB, _ListRS, _VarRS, _FuncName, _ListName)

                    ' True only for mnuQA_121 and False for mnuQA_122, so one drawing call serves
                    ' both items.
                    Dim _FUNC = (CType(sender, ToolStripMenuItem).Name = mnuQA_121.Name)
                    O.Run_ByVarDic_AtPolyline_Draw(_FUNC, _SQL)

                Case mnuQA_4.Name, mnuQA_5.Name, mnuQA_6.Name, mnuQA_7.Name
                    Dim O As New cCmd_WriteSymbolText

                    ' The outer case admits only these four items, so exactly one branch below
                    ' always sets WriteKind.
                    Dim WriteKind As cCmd_WriteSymbolText.WriteKindOption

                    Select Case CType(sender, ToolStripMenuItem).Name
                        Case mnuQA_4.Name
                            WriteKind = cCmd_WriteSymbolText.WriteKindOption.Pillar

                        Case mnuQA_5.Name
                            WriteKind = cCmd_WriteSymbolText.WriteKindOption.Girder

                        Case mnuQA_6.Name
                            WriteKind = cCmd_WriteSymbolText.WriteKindOption.Slab

                        Case mnuQA_7.Name
                            WriteKind = cCmd_WriteSymbolText.WriteKindOption.Wall

                    End Select

                    O.Run(WriteKind, _ListName)


                Case mnuQA_51.Name   '디자인 단면 글자기입
                    Dim O As New cQa51
                    O.RunList(_ListName)
            End Select
        End Sub

        ''' <summary>
        ''' A new value starts with CalcType NONE, IsCalc False and Vars Nothing.
        ''' </summary>
        Private Structure _CALCSTRU
            Public CalcType As _CALCVARENUM
            Public IsCalc As Boolean
            Public Key As Integer
            Public Var As String
            Public Name As String
            Public Formula As String
            Public Func As String
            Public Vars() As String
            Public Address As String
        End Structure

        Private Enum _CALCVARENUM As Integer
            NONE = 0
            FUNC = 1
            ADDRESS = 2
        End Enum

        ''' <summary>
        ''' Kind defaults to 0, which is KIND_CLASS rather than KIND_NONE, and List is Nothing until
        ''' assigned.
        ''' </summary>
        Private Structure _CLIPSTRU
            Public Kind As _KINDENUM
            Public File As String
            Public List As List(Of Integer)
        End Structure

        ''' <summary>
        ''' Groups a database with two recordsets, the same trio the handler passes for items 121
        ''' and 122.
        ''' </summary>
        Private Structure _DBSETSTRU
            Public DB As Microsoft.Office.Interop.Access.Dao.Database
            Public ListRS As Recordset
            Public VarRS As Recordset
        End Structure

        ''' <summary>
        ''' KIND_NONE is -1, so only an explicit assignment marks no kind.
        ''' </summary>
        Private Enum _KINDENUM As Integer
            KIND_NONE = -1
            KIND_CLASS = 0
            KIND_LIST = 1
            KIND_VAR = 2
            KIND_FORMULA = 3
        End Enum

        ''' <summary>
        ''' NONE is 0, so an unset value reads as not yet opened rather than as an error.
        ''' </summary>
        Private Enum _OPENENUM As Integer
            NONE = 0
            ERR = 1
            OPENED = 2
        End Enum

        Private Structure _VARSTRU
            Public Calculated As Boolean
            Public Name As String
            Public Formula As String
        End Structure

    End Class

End Namespace
