' Draws a table at a picked point with a user-chosen number of rows. Each row holds three closed
' rectangular cells, each with a text: the row number, the placeholder "명칭" and "0". Sizes come
' from the stored element font height and the width GetWidth computes for the style from
' CreateStyleSolArial. Every entity goes on the "!임시텍스트" layer in the current space and is
' committed in one transaction. An exception aborts the whole table and is reported through the
' shared error writer.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa65
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        cytalia.Admin.AutoCad.Editor.WriteMessage(editor, CmdName)

        '표의 줄 수를 묻는다
        Dim LineCountText As String = InputBox("줄 수를 입력하세요!", CmdName)
        ' A blank or whitespace-only answer, which includes pressing Cancel, ends the command
        ' before any transaction starts.
        If LineCountText.Trim.Length = 0 Then Exit Sub
        ' Val reads the leading number, so "5 rows" gives 5 and non-numeric text gives 0. A count
        ' of 0 or less draws no rows but still commits and reports completion.
        Dim LineCount As Integer = Val(LineCountText.Trim)

        Dim TextColor As Integer = 62
        Dim db As Database = editor.Document.Database
        Dim tr As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim vpr As PromptPointOptions = New PromptPointOptions("표의 삽입점 : ")
            Dim ppr As PromptPointResult = editor.GetPoint(vpr)
            ' Leaving on a cancelled point skips Commit, and Finally disposes the transaction, so
            ' nothing is added.
            If ppr.Status <> PromptStatus.OK Then Exit Sub

            ' Open the current space Block table record for write
            Dim oSs As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, _
                                          OpenMode.ForWrite)
            Dim oSt As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)

            ' The layer is ensured before any entity is assigned to it, because setting Layer to a
            ' name absent from the layer table fails.
            cytalia.Admin.AutoCad.Layer.CreateLayer(tr, db, oSt, "!임시텍스트", 256)

            '텍스트높이 
            Dim TextHeight As String = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            ' An empty setting falls back to 50. The string is used directly in the arithmetic
            ' below and converted to a number each time.
            If TextHeight.Length = 0 Then TextHeight = 50

            Dim ItemTextStyleId As ObjectId = cytalia.Admin.AutoCad.SolTextStyle.CreateStyleSolArial(tr, db.TextStyleTableId)
            ' TextH is the horizontal unit for the column widths and the text insets.
            Dim TextH As Double = cytalia.Admin.AutoCad.SolTextStyle.GetWidth(TextHeight, ItemTextStyleId)
            ' Column widths are 4, 20 and 20 TextH, and the row height is three text heights. For
            ' example, with height 50 and a TextH of 30, the cells are 120, 600 and 600 wide and
            ' 150 tall.
            Dim BaseCountWidth As Double = TextH * 4
            Dim BaseItemWidth As Double = TextH * 20
            Dim BaseCountWidthOldSumText As Double = TextH * 20
            Dim Height As Double = TextHeight * 3
            ' StartPoint stays the table's top-left corner so each row can return to its X, while
            ' AtPoint walks cell by cell.
            Dim StartPoint As Point3d = ppr.Value
            Dim AtPoint As Point3d = StartPoint
            For k As Integer = 1 To LineCount
                Dim oPl As Polyline = New Polyline()
                With oPl
                    .SetDatabaseDefaults()
                    ' Vertices run clockwise from the cell's top-left corner, forming a rectangle
                    ' that hangs below AtPoint.
                    .AddVertexAt(0, New Point2d(AtPoint.X, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(1, New Point2d(AtPoint.X + BaseCountWidth, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(2, New Point2d(AtPoint.X + BaseCountWidth, AtPoint.Y - Height), 0, 0, 0)
                    .AddVertexAt(3, New Point2d(AtPoint.X, AtPoint.Y - Height), 0, 0, 0)
                    .Closed = True

                    .ColorIndex = TextColor
                    .Layer = "!임시텍스트"
                    ' Appending to the space and registering with the transaction are both needed
                    ' so the new object is saved on Commit.
                    oSs.AppendEntity(oPl)
                    tr.AddNewlyCreatedDBObject(oPl, True)
                End With
                Dim BaseCountText As New DBText
                With BaseCountText
                    .TextString = k.ToString
                    .Layer = "!임시텍스트"
                    .Height = TextHeight
                    .ColorIndex = gCAD_COLOR_BYLAYER
                    ' The text sits TextH in from the cell's left edge, with its baseline two text
                    ' heights below the row top. With height 50, that is 100 down in a 150-tall
                    ' row, leaving one height below the baseline.
                    .Position = New Point3d(AtPoint.X + TextH, AtPoint.Y - (TextHeight * 2), AtPoint.Z)
                    cytalia.Common.AutoCad.Version.SetTextStyleId(BaseCountText, ItemTextStyleId)
                    oSs.AppendEntity(BaseCountText)
                    tr.AddNewlyCreatedDBObject(BaseCountText, True)
                End With
                ' Moves right by the cell just drawn so the next cell starts at its right edge.
                AtPoint = New Point3d(AtPoint.X + BaseCountWidth, AtPoint.Y, AtPoint.Z)

                Dim oPl2 As Polyline = New Polyline()
                With oPl2
                    .SetDatabaseDefaults()
                    .AddVertexAt(0, New Point2d(AtPoint.X, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(1, New Point2d(AtPoint.X + BaseItemWidth, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(2, New Point2d(AtPoint.X + BaseItemWidth, AtPoint.Y - Height), 0, 0, 0)
                    .AddVertexAt(3, New Point2d(AtPoint.X, AtPoint.Y - Height), 0, 0, 0)
                    .Closed = True
                    .ColorIndex = TextColor
                    .Layer = "!임시텍스트"
                    oSs.AppendEntity(oPl2)
                    tr.AddNewlyCreatedDBObject(oPl2, True)
                End With
                Dim BaseItemText As New DBText
                With BaseItemText
                    .TextString = "명칭"
                    .Layer = "!임시텍스트"
                    .Height = TextHeight
                    .ColorIndex = gCAD_COLOR_BYLAYER
                    .Position = New Point3d(AtPoint.X + TextH, AtPoint.Y - (TextHeight * 2), AtPoint.Z)
                    cytalia.Common.AutoCad.Version.SetTextStyleId(BaseItemText, ItemTextStyleId)
                    oSs.AppendEntity(BaseItemText)
                    tr.AddNewlyCreatedDBObject(BaseItemText, True)
                End With

                AtPoint = New Point3d(AtPoint.X + BaseItemWidth, AtPoint.Y, AtPoint.Z)

                Dim oPl3 As Polyline = New Polyline()
                With oPl3
                    .SetDatabaseDefaults()
                    .AddVertexAt(0, New Point2d(AtPoint.X, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(1, New Point2d(AtPoint.X + BaseCountWidthOldSumText, AtPoint.Y), 0, 0, 0)
                    .AddVertexAt(2, New Point2d(AtPoint.X + BaseCountWidthOldSumText, AtPoint.Y - Height), 0, 0, 0)
                    .AddVertexAt(3, New Point2d(AtPoint.X, AtPoint.Y - Height), 0, 0, 0)
                    .Closed = True
                    .ColorIndex = TextColor
                    .Layer = "!임시텍스트"
                    oSs.AppendEntity(oPl3)
                    tr.AddNewlyCreatedDBObject(oPl3, True)
                End With
                Dim BaseOldSumText As New DBText
                With BaseOldSumText
                    .TextString = "0"
                    .Layer = "!임시텍스트"
                    .Height = TextHeight
                    .ColorIndex = gCAD_COLOR_BYLAYER
                    .Position = New Point3d(AtPoint.X + TextH, AtPoint.Y - (TextHeight * 2), AtPoint.Z)
                    cytalia.Common.AutoCad.Version.SetTextStyleId(BaseOldSumText, ItemTextStyleId)
                    oSs.AppendEntity(BaseOldSumText)
                    tr.AddNewlyCreatedDBObject(BaseOldSumText, True)
                End With
                ' Ends the row by resetting X to StartPoint.X and dropping Y by one row height, so
                ' rows stack downward.
                AtPoint = New Point3d(StartPoint.X, AtPoint.Y - Height, AtPoint.Z)
            Next

            tr.Commit()
            cytalia.Admin.AutoCad.Editor.WriteMessageComplete(editor, CmdName)

        Catch ex As System.Exception
            cytalia.Admin.AutoCad.Editor.WriteMessageError(editor, CmdName, ex)
        Finally
            tr.Dispose()
        End Try

    End Sub

End Class
End Namespace
