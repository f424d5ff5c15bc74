' Lets the user pick two corners in the active AutoCAD drawing, asks for a name through a modal
' form, and then adds a closed rectangular polyline with a centered text label on the "!솔영역" layer
' in one transaction. DrawArea and DrawAreaOld follow the same path: pick the first corner, pick
' the opposite corner, sort the corners into minimum and maximum, reject a flat box, read the
' name, load the separator strings, and write the entities. LoadOption fills the prefix and suffix
' fields from properties of an Access database, so it must run before the label text is built.
' IsSan chooses the colors, the text height and the label format.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin.AutoCad
Imports cytalia.Sol
Imports cytalia.Common.AutoCad
Imports Geometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
Friend Class cCmd_DrawingArea
    ''' <summary>
    ''' Prefix put before the name in the non-IsSan label. LoadOption reads it from the
    ''' "MAutoCad_KindSep" property, which is "@" when LoadOption has to create it.
    ''' </summary>
    Private _KindPaser As String
    ''' <summary>
    ''' Suffix added to both kinds of label. It comes from "MAutoCad_KindSanSep", which is "^" when
    ''' LoadOption creates it.
    ''' </summary>
    Private _KindSanPaser As String
    ''' <summary>
    ''' Label heights used only by DrawArea. DrawAreaOld uses the same numbers, 1000 and 500,
    ''' written as literals.
    ''' </summary>
    Private _TextHeightKind As Double = 1000 'ex) 내역 철근콘크리트공사
    Private _TextHeightSanKind As Double = 500

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Nothing is added to the drawing unless both corner prompts return OK and the form gives a
    ''' name that is not blank. A cancelled prompt ends the command with no further message. When
    ''' IsSan is set, the entered floor height is also stored on the polyline.
    ''' </summary>
    Public Sub DrawArea(IsSan As Boolean)
        Dim oEditor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim KindName = If(IsSan, "산출 공종", "내역 공종")
        Dim CmdName As String = If(IsSan, "산출 공종", "내역 공종") & " 그리기"

        WriteMessage(oEditor, CmdName)

        Dim sdb As Database = oEditor.Document.Database
        Dim oPtCorner As PromptPointOptions = New PromptPointOptions(KindName & "의 첫번째 구석 점 : ")
        Dim oPtResult As PromptPointResult = oEditor.GetPoint(oPtCorner)
        If oPtResult.Status = PromptStatus.OK Then
            Dim oPtOppositeCorner As PromptCornerOptions = New PromptCornerOptions(KindName & "의 다른 구석 점 : ", oPtResult.Value)
            Dim oPtOppositeResult As PromptPointResult = oEditor.GetCorner(oPtOppositeCorner)
            If oPtOppositeResult.Status = PromptStatus.OK Then
                ' The corners are sorted so the rectangle does not depend on pick direction. For
                ' example, picks (10,50) and (40,20) give pt1 = (10,20) and pt3 = (40,50). Z is
                ' taken from the first pick.
                Dim pt1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(If(oPtResult.Value.X < oPtOppositeResult.Value.X, oPtResult.Value.X, oPtOppositeResult.Value.X), If(oPtResult.Value.Y < oPtOppositeResult.Value.Y, oPtResult.Value.Y, oPtOppositeResult.Value.Y), oPtResult.Value.Z)
                Dim pt3 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(If(oPtResult.Value.X > oPtOppositeResult.Value.X, oPtResult.Value.X, oPtOppositeResult.Value.X), If(oPtResult.Value.Y > oPtOppositeResult.Value.Y, oPtResult.Value.Y, oPtOppositeResult.Value.Y), oPtResult.Value.Z)

                ' The exact equality test ends the command before the form opens when the box has
                ' zero width or zero height.
                If pt1.X.Equals(pt3.X) Then Exit Sub
                If pt1.Y.Equals(pt3.Y) Then Exit Sub
                Dim frm = New frmSanKindNameHeight(If(IsSan, frmSanKindNameHeight.FormTypeEnum.SanKind, frmSanKindNameHeight.FormTypeEnum.Kind))
                frm.txtKindName.Text = KindName
                Application.ShowModalDialog(frm)
                ' If() turns a Nothing name into an empty string so that Trim cannot throw. Both
                ' values are read before Dispose, and a blank or whitespace-only name cancels the
                ' command.
                Dim AreaName As String = If(frm.KindName, "")
                Dim FloorHeight As Double = frm.FloorHeight
                frm.Dispose()
                If AreaName.Trim.Length = 0 Then
                    Exit Sub
                End If
                KindName = AreaName

                Dim centerPt As Point3d
                Dim areadbText As DBText
                ' Called on every run, before the transaction starts, so the label uses the
                ' separators currently stored in the database. An exception from it is not caught
                ' by the Try below.
                LoadOption()
                Using ts As Transaction = sdb.TransactionManager.StartTransaction
                    Try
                        ' The text style and the layer are set up inside the same transaction as
                        ' the entities. If an exception skips Commit, disposing the transaction
                        ' discards all of this work.
                        Dim ObjId_FontTextStyleArial As ObjectId = SolTextStyle.CreateStyleSolArial(ts, sdb.TextStyleTableId)
                        ' Entities go into the current space, whether that is model space or paper
                        ' space.
                        Dim db As BlockTableRecord = ts.GetObject(sdb.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                        Dim thisLayerTable As LayerTable = ts.GetObject(sdb.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                        Layer.CreateLayer(ts, sdb, thisLayerTable, "!솔영역")

                        Dim objectPoly As New Autodesk.AutoCAD.DatabaseServices.Polyline()
                        With objectPoly
                            .SetDatabaseDefaults()
                            ' Vertices run clockwise from the top-left corner. With the example
                            ' corners they are (10,50), (40,50), (40,20), (10,20), and Closed adds
                            ' the edge back to the start.
                            .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(pt1.X, pt3.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(pt3.X, pt3.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(2, New Autodesk.AutoCAD.Geometry.Point2d(pt3.X, pt1.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(3, New Autodesk.AutoCAD.Geometry.Point2d(pt1.X, pt1.Y), 0.0, 0.0, 0.0)
                            .Closed = True
                            .Layer = "!솔영역"
                            If IsSan Then
                                .ColorIndex = 70 ' 산출
                            Else
                                .ColorIndex = 170 ' DB공종 내역
                            End If
                        End With
                        db.AppendEntity(objectPoly)
                        ts.AddNewlyCreatedDBObject(objectPoly, True)

                        ' GetCenter2d is given the top-left corner and pt3. The point it returns
                        ' is used as both Position and AlignmentPoint below.
                        centerPt = Geometry.GetCenter2d(New Point3d(pt1.X, pt3.Y, pt1.Z), pt3)
                        areadbText = New DBText()
                        With areadbText
                            .Layer = "!솔영역"
                            If IsSan Then
                                .Height = _TextHeightSanKind
                                ' Label formats with the default separators: for the name A, the
                                ' IsSan label is "A^" and the other is "@A^".
                                .TextString = KindName & _KindSanPaser
                                .ColorIndex = 2 ' 산출
                            Else
                                .Height = _TextHeightKind
                                .TextString = _KindPaser & KindName & _KindSanPaser
                                .ColorIndex = 4 ' DB공종 내역
                            End If
                            Version.SetTextStyleId(areadbText, ObjId_FontTextStyleArial)

                            .Position = centerPt
                            ' With centered and mid-vertical justification, AutoCAD places the
                            ' text by AlignmentPoint, so it is set to the same point as Position.
                            .HorizontalMode = Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextCenter
                            .VerticalMode = Autodesk.AutoCAD.DatabaseServices.TextVerticalMode.TextVerticalMid
                            .AlignmentPoint = centerPt
                        End With
                        db.AppendEntity(areadbText)
                        ts.AddNewlyCreatedDBObject(areadbText, True)

                        ' FloorHeight is read for both kinds but is saved only on IsSan polylines.
                        If IsSan Then
                            ' 바닥스라브 층 높이 값을 폴리라인에 설정
                            ExtDict.SetEntityEntryValue(ts, objectPoly, FloorHeight)
                        End If

                        ts.Commit()
                        WriteMessageComplete(oEditor, CmdName)
                    Catch ex As System.Exception
                        WriteMessageError(oEditor, CmdName, ex)
                    End Try
                End Using
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same flow as DrawArea, but it uses a general input box and stores no floor height. It
    ''' returns True only after Commit. A flat box, a blank name or an exception returns False, and
    ''' a cancelled prompt falls through to the default False.
    ''' </summary>
    Public Function DrawAreaOld(IsSan As Boolean,
                Optional ByRef AreaObjectId As ObjectId = Nothing) As Boolean
        Dim oEditor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim KindName = If(IsSan, "산출공종", "내역공종")
        Dim CmdName As String = If(IsSan, "산출공종", "내역공종") & " 그리기"

        WriteMessage(oEditor, CmdName)

        Dim sdb As Database = oEditor.Document.Database
        Dim oPtCorner As PromptPointOptions = New PromptPointOptions(KindName & "의 첫번째 구석 점 : ")
        Dim oPtResult As PromptPointResult = oEditor.GetPoint(oPtCorner)
        If oPtResult.Status = PromptStatus.OK Then
            Dim oPtOppositeCorner As PromptCornerOptions = New PromptCornerOptions(KindName & "의 다른 구석 점 : ", oPtResult.Value)
            Dim oPtOppositeResult As PromptPointResult = oEditor.GetCorner(oPtOppositeCorner)
            If oPtOppositeResult.Status = PromptStatus.OK Then
                Dim pt1 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(If(oPtResult.Value.X < oPtOppositeResult.Value.X, oPtResult.Value.X, oPtOppositeResult.Value.X), If(oPtResult.Value.Y < oPtOppositeResult.Value.Y, oPtResult.Value.Y, oPtOppositeResult.Value.Y), oPtResult.Value.Z)
                Dim pt3 As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(If(oPtResult.Value.X > oPtOppositeResult.Value.X, oPtResult.Value.X, oPtOppositeResult.Value.X), If(oPtResult.Value.Y > oPtOppositeResult.Value.Y, oPtResult.Value.Y, oPtOppositeResult.Value.Y), oPtResult.Value.Z)

                ' The two zero-size checks from DrawArea are combined into one test here.
                If pt1.X.Equals(pt3.X) OrElse pt1.Y.Equals(pt3.Y) Then Return False
                Dim frmInput As frmInputBox = New frmInputBox(frmInputBox.ENUM_FORMTYPE.Normal)
                frmInput.Text = CmdName
                frmInput.lblDescription.Text = KindName & " 명칭을 입력하세요!"
                frmInput.cboInput.Text = KindName
                Application.ShowModalDialog(frmInput)
                ' A Nothing ReturnText becomes an empty string, so the blank-name test works the
                ' same way as in DrawArea.
                Dim AreaName As String = If(frmInput.ReturnText, "")
                frmInput.Dispose()
                If AreaName.Trim.Length = 0 Then Return False
                KindName = AreaName

                Dim centerPt As Point3d
                Dim areadbText As DBText
                LoadOption()
                Using ts As Transaction = sdb.TransactionManager.StartTransaction
                    Try
                        Dim ObjId_FontTextStyleArial As ObjectId = SolTextStyle.CreateStyleSolArial(ts, sdb.TextStyleTableId)
                        Dim db As BlockTableRecord = ts.GetObject(sdb.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                        Dim thisLayerTable As LayerTable = ts.GetObject(sdb.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                        Layer.CreateLayer(ts, sdb, thisLayerTable, "!솔영역")

                        Dim objectPoly As New Autodesk.AutoCAD.DatabaseServices.Polyline()
                        With objectPoly
                            .SetDatabaseDefaults()
                            .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(pt1.X, pt3.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(pt3.X, pt3.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(2, New Autodesk.AutoCAD.Geometry.Point2d(pt3.X, pt1.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(3, New Autodesk.AutoCAD.Geometry.Point2d(pt1.X, pt1.Y), 0.0, 0.0, 0.0)
                            .Closed = True
                            .Layer = "!솔영역"
                            If IsSan Then
                                .ColorIndex = 70 ' 산출
                            Else
                                .ColorIndex = 170 ' DB공종 내역
                            End If
                        End With
                        db.AppendEntity(objectPoly)
                        ts.AddNewlyCreatedDBObject(objectPoly, True)

                        centerPt = Geometry.GetCenter2d(New Point3d(pt1.X, pt3.Y, pt1.Z), pt3)
                        areadbText = New DBText()
                        With areadbText
                            .Layer = "!솔영역"
                            If IsSan Then
                                .Height = 500
                                .TextString = KindName & _KindSanPaser
                                .ColorIndex = 2 ' 산출
                            Else
                                .Height = 1000
                                .TextString = _KindPaser & KindName & _KindSanPaser
                                .ColorIndex = 4 ' DB공종 내역
                            End If
                            Version.SetTextStyleId(areadbText, ObjId_FontTextStyleArial)

                            .Position = centerPt
                            .HorizontalMode = Autodesk.AutoCAD.DatabaseServices.TextHorizontalMode.TextCenter
                            .VerticalMode = Autodesk.AutoCAD.DatabaseServices.TextVerticalMode.TextVerticalMid
                            .AlignmentPoint = centerPt
                        End With
                        db.AppendEntity(areadbText)
                        ts.AddNewlyCreatedDBObject(areadbText, True)

                        If IsSan Then
                            ' ByRef output: only an IsSan call whose AreaObjectId is still the
                            ' null ObjectId receives the new polyline's id. A non-null id passed
                            ' in by the caller is left unchanged. The id is valid because
                            ' AppendEntity has already run.
                            If AreaObjectId = Nothing Then
                                ' 2019-08-15 첫번째 선택한것으로 설정
                                AreaObjectId = objectPoly.ObjectId
                            End If
                        End If

                        ts.Commit()
                        WriteMessageComplete(oEditor, CmdName)
                        Return True
                    Catch ex As System.Exception
                        WriteMessageError(oEditor, CmdName, ex)
                        Return False
                    End Try
                End Using
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the database named by SolGlobal.gConfigName. For each of the two separator tags it
    ''' creates the text property with its default if it is missing, then copies the stored value
    ''' into its field. The separator properties are read and the database is closed on every call.
    ''' </summary>
    Private Sub LoadOption()
        SolDatabase.gsSolPathStandBy()
        Dim objAccess As Microsoft.Office.Interop.Access.Dao.Database
        objAccess = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(SolGlobal.gConfigName)

        Dim tagName = "MAutoCad_KindSanSep"
        ' Checking first avoids appending a duplicate property name. The appended property stays
        ' in the database, so later calls read it instead of re-creating it.
        If Prinevik.PrinevikGeneral.gfIsThere(objAccess.Properties, tagName) = False Then
            objAccess.Properties.Append(objAccess.CreateProperty(tagName, Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText, "^"))
        End If
        _KindSanPaser = objAccess.Properties(tagName).Value

        tagName = "MAutoCad_KindSep"
        If Prinevik.PrinevikGeneral.gfIsThere(objAccess.Properties, tagName) = False Then
            objAccess.Properties.Append(objAccess.CreateProperty(tagName, Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbText, "@"))
        End If
        _KindPaser = objAccess.Properties(tagName).Value
        ' Closing here releases the database after both values have been copied into the fields.
        objAccess.Close()
        objAccess = Nothing
    End Sub
End Class
End Namespace
