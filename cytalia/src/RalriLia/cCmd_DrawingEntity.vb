' Lets the user draw a marked structural element in the active AutoCAD drawing: a closed rectangle
' for a column or slab, or a two-point line for a girder or wall, each with a short label text.
' DrawEntity is the entry point and must run first, because it stores the editor, the database and
' one open transaction in fields that the three drawing routines use. Each routine prompts for its
' points, creates its layers, appends a polyline and a DBText to the current space, and commits
' the shared transaction. DrawEntity disposes of the transaction afterwards, so a routine that
' returns before Commit leaves the drawing unchanged.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices

Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin

Namespace RalriLia
Friend Class cCmd_DrawingEntity
    ''' <summary>
    ''' These fields are set only by DrawEntity; calling a drawing routine before it would find them
    ''' empty.
    ''' </summary>
    Private _ED As Editor
    Private _DB As Database
    Private _Trans As Autodesk.AutoCAD.DatabaseServices.Transaction

    ''' <summary>
    ''' Label text height for every DBText created here, read once per DrawEntity call.
    ''' </summary>
    Private _Entry_TextHeight As Double

    Public Enum DrawMethodOption
        Normal = 0
        InputValue = 1
    End Enum

    Public Enum DrawOption
        Pillar = 0
        Girder = 1
        Slab = 2
        Wall = 3
    End Enum

    ''' <summary>
    ''' The result is True whenever no exception is thrown, including when the user cancels a
    ''' prompt; the routine's own result only decides whether the completion message is written.
    ''' </summary>
    Public Function DrawEntity(DrawOption As DrawOption, DrawMethodOption As DrawMethodOption) As Boolean
        Dim _IsOK As Boolean

        _ED = Application.DocumentManager.MdiActiveDocument.Editor
        _DB = _ED.Document.Database
        _Trans = _DB.TransactionManager.StartTransaction

        Dim v As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        ' When no value is stored under the key, a height of 200 is used.
        If v.Length = 0 Then v = CStr(200.0)
        _Entry_TextHeight = CDbl(v)

        Dim strTitle As String = ""
        Dim IsOK As Boolean
        Try
            ' strTitle is still empty at this point, so only a line feed is written.
            _ED.WriteMessage(vbLf & strTitle)

            ' Pillar is the only option that honours DrawMethodOption; InputValue draws a column
            ' from typed sizes, and every other option ignores the method.
            Select Case DrawOption
                Case cCmd_DrawingEntity.DrawOption.Pillar
                    If DrawMethodOption = RalriLia.cCmd_DrawingEntity.DrawMethodOption.Normal Then
                        strTitle = "부호 기둥 그리기"
                        IsOK = Me.DrawPillarSlab(True)
                    Else
                        strTitle = "주심도로 기둥 그리기"
                        IsOK = Me.DrawPillarByInputValue()
                    End If

                Case cCmd_DrawingEntity.DrawOption.Slab
                    strTitle = "부호 슬래브 그리기"
                    IsOK = Me.DrawPillarSlab(False)

                Case cCmd_DrawingEntity.DrawOption.Girder
                    strTitle = "부호 보 그리기"
                    IsOK = Me.DrawGirderWall(True)

                Case cCmd_DrawingEntity.DrawOption.Wall
                    strTitle = "부호 옹벽 그리기"
                    IsOK = Me.DrawGirderWall(False)

            End Select

            If IsOK Then
                _ED.WriteMessage(vbLf & strTitle & " 완료!")
            End If

            _IsOK = True
        Catch ex As System.Exception
            ' The message carries whatever title was set before the failure, which is empty if the
            ' exception came before the Select Case assigned one.
            _ED.WriteMessage(vbLf & strTitle & " 오류! " & ex.Message)
            _IsOK = False
        Finally
            ' Disposing without a prior Commit rolls back everything added in the transaction,
            ' which is how cancelled or rejected input is discarded.
            _Trans.Dispose()
        End Try
        Return _IsOK
    End Function

    ''' <summary>
    ''' Draws a column whose top-left corner is a picked point, with width and height typed in boxes
    ''' and evaluated by gCalc. For example, a pick at (1000,2000) with width 400 and height 600
    ''' gives endPt (1400,1400) and a rectangle from x 1000 to 1400 and y 1400 to 2000.
    ''' </summary>
    Private Function DrawPillarByInputValue() As Boolean
        Dim _IsOK As Boolean
        Dim strTitle = "기둥"

        Dim pt1Options As New Autodesk.AutoCAD.EditorInput.PromptPointOptions(strTitle & "의 삽입점 : ")
        Dim pt1Result = _ED.GetPoint(pt1Options)
        If pt1Result.Status <> PromptStatus.OK Then
            _IsOK = False
            Return _IsOK
        End If

        Dim v = InputBox("가로:", "기둥 크기 입력").Trim
        ' InputBox returns an empty string on Cancel, so cancelling or entering nothing both end
        ' the command with no drawing.
        If v.Length = 0 Then
            _IsOK = False
            Return _IsOK
        End If
        Dim cx As Double = Sol.SolGlobal.gCalc.Evaluate(v)
        ' Zero or negative sizes are rejected so the rectangle can't collapse or flip.
        If cx <= 0 Then
            _IsOK = False
            Return _IsOK
        End If

        v = InputBox("세로:", "기둥 크기 입력").Trim
        If v.Length = 0 Then
            _IsOK = False
            Return _IsOK
        End If
        Dim cy As Double = Sol.SolGlobal.gCalc.Evaluate(v)
        If cy <= 0 Then
            _IsOK = False
            Return _IsOK
        End If

        Dim startPt = pt1Result.Value
        ' The rectangle extends right and downward from the picked point, so X grows by cx and Y
        ' shrinks by cy.
        Dim endPt = New Point3d(startPt.X + cx, startPt.Y - cy, startPt.Z)

        Dim btr As BlockTableRecord = _Trans.GetObject(_DB.CurrentSpaceId, OpenMode.ForWrite)
        Dim layerTable As LayerTable = _Trans.GetObject(_DB.LayerTableId, OpenMode.ForWrite)

        Dim layerName As String = "!솔부호"
        ' Both layers are requested before any entity is assigned to them by name; the outline
        ' layer's colour number 2 matches the label's ColorIndex.
        Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName)

        Dim layerName2 As String = "-0002"
        Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName2, 2)

        '순서: 좌상 > 좌하 > 우하 > 우상 > 좌상
        Dim pLine As New Polyline
        With pLine
            .SetDatabaseDefaults()
            .AddVertexAt(0, New Point2d(startPt.X, startPt.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(startPt.X, endPt.Y), 0, 0, 0)
            .AddVertexAt(2, New Point2d(endPt.X, endPt.Y), 0, 0, 0)
            .AddVertexAt(3, New Point2d(endPt.X, startPt.Y), 0, 0, 0)
            .Closed = True
            .Layer = layerName2
        End With
        btr.AppendEntity(pLine)
        _Trans.AddNewlyCreatedDBObject(pLine, True)


        Dim txt As New DBText
        With txt
            .Layer = layerName
            .Height = _Entry_TextHeight
            .TextString = "C1"
            .ColorIndex = 2
            ' The label sits at the bottom-right corner of the rectangle.
            .Position = endPt
        End With
        btr.AppendEntity(txt)
        _Trans.AddNewlyCreatedDBObject(txt, True)


        _Trans.Commit()
        _IsOK = True
        Return _IsOK
    End Function

    ''' <summary>
    ''' Draws a column or slab rectangle from two picked corners. The corners are normalised with
    ''' Min and Max so the pick order doesn't matter: picks (500,800) then (100,200) give ptA
    ''' (100,200) as bottom-left and ptB (500,800) as top-right.
    ''' </summary>
    Private Function DrawPillarSlab(IsPillar As Boolean) As Boolean
        Dim _IsOK As Boolean
        Dim strTitle = IIf(IsPillar, "기둥", "슬래브")

        Dim pt1Options As New Autodesk.AutoCAD.EditorInput.PromptPointOptions(strTitle & "의 첫번째 구석 점 : ")
        Dim pt1Result = _ED.GetPoint(pt1Options)
        If pt1Result.Status <> PromptStatus.OK Then
            _IsOK = False
            Return _IsOK
        End If

        ' GetCorner shows a rubber-band rectangle from the first point while the second is picked.
        Dim pt2Options As New Autodesk.AutoCAD.EditorInput.PromptCornerOptions(strTitle & "의 다른 구석 점 : ", pt1Result.Value)

        Dim pt2Result = _ED.GetCorner(pt2Options)
        If pt2Result.Status <> PromptStatus.OK Then
            _IsOK = False
            Return _IsOK
        End If

        Dim ptA As Point3d = New Point3d(Math.Min(pt1Result.Value.X, pt2Result.Value.X), Math.Min(pt1Result.Value.Y, pt2Result.Value.Y), pt1Result.Value.Z)
        Dim ptB As Point3d = New Point3d(Math.Max(pt1Result.Value.X, pt2Result.Value.X), Math.Max(pt1Result.Value.Y, pt2Result.Value.Y), pt1Result.Value.Z)
        ' An exact match on either axis means zero width or height, so the command ends without
        ' drawing.
        If ptA.X.Equals(ptB.X) OrElse ptA.Y.Equals(ptB.Y) Then
            _IsOK = False
            Return _IsOK
        End If

        Dim btr As BlockTableRecord = _Trans.GetObject(_DB.CurrentSpaceId, OpenMode.ForWrite)
        Dim layerTable As LayerTable = _Trans.GetObject(_DB.LayerTableId, OpenMode.ForWrite)

        Dim layerName As String = "!솔부호"
        Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName)

        ' Columns go on -0002 with colour 2 and slabs on -0004 with colour 4; the same numbers are
        ' used as the label colours below.
        Dim layerName2 As String
        If IsPillar Then
            layerName2 = "-0002"
            Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName2, 2)
        Else
            layerName2 = "-0004"
            Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName2, 4)
        End If

        '순서: 좌상 > 좌하 > 우하 > 우상 > 좌상
        Dim pLine As New Polyline
        With pLine
            .SetDatabaseDefaults()
            .AddVertexAt(0, New Point2d(ptA.X, ptA.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(ptA.X, ptB.Y), 0, 0, 0)
            .AddVertexAt(2, New Point2d(ptB.X, ptB.Y), 0, 0, 0)
            .AddVertexAt(3, New Point2d(ptB.X, ptA.Y), 0, 0, 0)
            .Closed = True
            If IsPillar Then
                .Layer = layerName2
            Else
                .Layer = layerName2
            End If
        End With
        btr.AppendEntity(pLine)
        _Trans.AddNewlyCreatedDBObject(pLine, True)


        Dim txt As New DBText
        With txt
            .Layer = layerName
            .Height = _Entry_TextHeight
            If IsPillar Then
                .TextString = "C1"
                .ColorIndex = 2
                ' A column label is placed at the bottom-right corner, (ptB.X, ptA.Y).
                .Position = New Point3d(ptB.X, ptA.Y, ptA.Z)
            Else
                ' A slab label is placed at the point that cPolyline's GetCentroid returns for the
                ' new outline.
                Dim p As New cPolyline(pLine)
                .TextString = "S1"
                .ColorIndex = 4
                .Position = p.GetCentroid
            End If
        End With
        btr.AppendEntity(txt)
        _Trans.AddNewlyCreatedDBObject(txt, True)


        _Trans.Commit()
        _IsOK = True
        Return _IsOK
    End Function

    ''' <summary>
    ''' Draws a girder or wall as an open two-vertex polyline between two picked points, with a
    ''' label placed along it.
    ''' </summary>
    Private Function DrawGirderWall(IsGirder As Boolean) As Boolean
        Dim _IsOK As Boolean
        Dim strTitle = IIf(IsGirder, "보", "옹벽")

        Dim pt1Options As New Autodesk.AutoCAD.EditorInput.PromptPointOptions(strTitle & "의 첫번째 점 : ")
        Dim pt1Result = _ED.GetPoint(pt1Options)
        If pt1Result.Status <> PromptStatus.OK Then
            _IsOK = False
            Return _IsOK
        End If

        Dim pt2Options As New Autodesk.AutoCAD.EditorInput.PromptPointOptions(strTitle & "의 다음 점 : ")
        pt2Options.BasePoint = pt1Result.Value
        ' With UseBasePoint set, the second prompt draws a rubber-band line from the first point.
        pt2Options.UseBasePoint = True
        Dim pt2Result = _ED.GetPoint(pt2Options)
        If pt2Result.Status <> PromptStatus.OK Then
            _IsOK = False
            Return _IsOK
        End If

        ' BasePoint holds the first picked point, so ptA equals pt1Result.Value.
        Dim ptA As Point3d = pt2Options.BasePoint
        Dim ptB As Point3d = pt2Result.Value
        ' Identical points would give a zero-length line, so the command ends without drawing.
        If ptA.Equals(ptB) Then
            _IsOK = False
            Return _IsOK
        End If

        Dim btr As BlockTableRecord = _Trans.GetObject(_DB.CurrentSpaceId, OpenMode.ForWrite)
        Dim layerTable As LayerTable = _Trans.GetObject(_DB.LayerTableId, OpenMode.ForWrite)

        Dim layerName As String = "!솔부호"
        Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName)

        Dim layerName2 As String
        ' Girders go on -0003 with colour 3 and walls on -0005 with colour 5, matching the label
        ' colours set below.
        If IsGirder Then
            layerName2 = "-0003"
            Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName2, 3)
        Else
            layerName2 = "-0005"
            Admin.AutoCad.Layer.CreateLayer(_Trans, _DB, layerTable, layerName2, 5)
        End If

        Dim pLine As New Polyline
        With pLine
            .SetDatabaseDefaults()
            .AddVertexAt(0, New Point2d(ptA.X, ptA.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(ptB.X, ptB.Y), 0, 0, 0)
            If IsGirder Then
                .Layer = layerName2
            Else
                .Layer = layerName2
            End If
        End With
        btr.AppendEntity(pLine)
        _Trans.AddNewlyCreatedDBObject(pLine, True)

        Dim txt As New DBText
        With txt
            .Layer = layerName
            .Height = _Entry_TextHeight
            ' The label position comes from gfGetPointLineOnPercent given ptA, ptB and the factor
            ' 0.493.
            .Position = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(ptA, ptB, 0.493)
            If IsGirder Then
                .TextString = "G1"
                .ColorIndex = 3
            Else
                .TextString = "W1"
                .ColorIndex = 5
            End If
        End With
        btr.AppendEntity(txt)
        _Trans.AddNewlyCreatedDBObject(txt, True)

        ' Commit must follow both AddNewlyCreatedDBObject calls; DrawEntity's Dispose would
        ' otherwise roll back the line and its label.
        _Trans.Commit()
        _IsOK = True
        Return _IsOK
    End Function

End Class
End Namespace
