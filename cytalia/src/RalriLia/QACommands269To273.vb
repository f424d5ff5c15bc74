' Registers AutoCAD QA commands as MelteLorCommand subclasses whose Run methods drive shared
' workers over sol work areas. Two commands gather every work area with flexible height, erase the
' existing sol box pack and redraw it with a writer. Two pick a single work area and attach pipe
' symbols with different run options. The last links a picked sol-type block to the nearer end of
' each picked sol-type polyline. Each command looks up its display text by its own type name in
' gQACommands and uses it as the prefix of its progress and completion messages.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Windows
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Util
Imports cytalia.Common.AutoCad

Imports cytalia.Sol
Imports cytalia.RalriLia
Imports cytalia.RalriLia.SanInfo

Namespace RalriLia
Public Class cQa269 '설비 우수 물받이대 치수기입 및 한전선물받이선 작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Editor.WriteMessage(vbLf & sCmdText & "...")

        ' With no work area the command reports completion and stops before anything is erased, so
        ' the drawing is left unchanged.
        Dim WorkAreas = SolAreaBox.GetWorkAreasUseFlexHeight()
        If WorkAreas Is Nothing Then
            Editor.WriteMessage(vbLf & sCmdText & " 완료 - 솔영역이 없습니다")
            Exit Sub
        End If

        ' The old sol box pack inside the areas is erased first, so the writer below draws into
        ' cleared areas instead of stacking new entities over old ones.
        Dim Obj = New EraseSolSymbolSolBoxPack
        Obj.EraseSolBoxPack(WorkAreas, sCmdText)

        Dim sanio = New WriteSolBoxPackLayerMethod
        '개수정보에 파이프에 CONTSOLCMD 포함시키기
        Dim blnUseFlag_GaesuInfo = False

        ' Same erase-then-write order as cQa270, but through the layer-method writer with the
        ' count-info flag kept False.
        sanio.Run(Editor, WorkAreas, sCmdText, True, False,
                  True, True, blnUseFlag_GaesuInfo)
        Editor.WriteMessage(vbLf & sCmdText & " 완료")
    End Sub
End Class
Public Class cQa270 '설비 우수 물받이대 치수기입
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Editor.WriteMessage(vbLf & sCmdText & "...")

        Dim WorkAreas = SolAreaBox.GetWorkAreasUseFlexHeight()
        If WorkAreas Is Nothing Then
            Editor.WriteMessage(vbLf & sCmdText & " 완료 - 솔영역이 없습니다")
            Exit Sub
        End If

        Dim Obj = New EraseSolSymbolSolBoxPack
        Obj.EraseSolBoxPack(WorkAreas, sCmdText)

        ' Writes the pack with the Pillar_Girder_Slab_Wall make mode, and unlike cQa269 passes no
        ' count-info flag.
        Dim sanio = New WriteSolBoxPack
        sanio.Run(Editor, WorkAreas, sCmdText, True,
                  gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall)
        Editor.WriteMessage(vbLf & sCmdText & " 완료")
    End Sub
End Class
Public Class cQa271 '설비 원형 옥외소화전/물펌프 배관
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Database As Database = Editor.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        '영역 박스 선택
        Dim WorkArea = SolAreaBox.SelectWorkArea(Editor, sCmdText)
        ' SelectWorkArea gives Nothing when the user supplies no area, which ends the command
        ' without a further message.
        If WorkArea Is Nothing Then Exit Sub

        Dim obj = New PipeAttachWriteSymbol
        ' The one picked area is wrapped in a one-element array because Run takes a collection of
        ' areas; cQa272 makes the same call with RunOption.Basic instead of TextMulty.
        obj.Run(PipeAttachWriteSymbol.RunOption.TextMulty, False, True, {WorkArea}, sCmdText)
    End Sub

End Class
Public Class cQa272 '설비 사각 옥외소화전/물펌프 배관
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Database As Database = Editor.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        '영역 박스 선택
        Dim WorkArea = SolAreaBox.SelectWorkArea(Editor, sCmdText)
        If WorkArea Is Nothing Then Exit Sub

        Dim obj = New PipeAttachWriteSymbol
        obj.Run(PipeAttachWriteSymbol.RunOption.Basic, False, True, {WorkArea}, sCmdText)
    End Sub

End Class
Public Class cQa273 '보조선 난간docperi 주계단 입면폴리 작성
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sCmdText = gQACommands.GetCommandText(Me.GetType.Name)
        Dim Database As Database = Editor.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Editor, sCmdText)

        ' Runs in two phases: pick one block on a sol-type layer to fix the anchor point, then
        ' pick polylines one at a time, each getting a new two-vertex polyline from that anchor to
        ' its nearer end.
        Try
            Dim pt3d As Point3d
            Dim PEO As PromptEntityOptions
            Dim PER As PromptEntityResult
            PEO = New PromptEntityOptions(vbLf & "솔타입 블록 선택")
            PEO.SetRejectMessage(vbLf & "솔타입 블록만 선택할 수 있습니다.")
            PEO.AddAllowedClass(GetType(BlockReference), True)

            ' This transaction only reads the picked block, so leaving the sub without a commit on
            ' cancel loses nothing.
            Using tr As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Do
                    PER = Editor.GetEntity(PEO)
                    ' An Error status re-prompts, and any status other than Error or OK, such as
                    ' Cancel, ends the command.
                    If PER.Status = PromptStatus.Error Then
                        Continue Do
                    ElseIf PER.Status = PromptStatus.OK Then
                        Dim br As BlockReference = tr.GetObject(PER.ObjectId, OpenMode.ForRead)
                        ' A block on another layer is ignored and the prompt repeats until a
                        ' sol-type block is picked.
                        If Admin.AutoCad.Layer.IsSolTypeLayer(br.Layer) Then
                            pt3d = br.Position
                            Exit Do
                        End If
                    Else
                        Exit Sub
                    End If
                Loop
                tr.Commit()
            End Using

            PEO = New PromptEntityOptions(vbLf & "솔타입 폴리선 선택")
            PEO.SetRejectMessage(vbLf & "솔타입 폴리선만 선택할 수 있습니다.")
            PEO.AddAllowedClass(GetType(Polyline), True)

            Do
                ' A fresh transaction for each pick commits every new polyline on its own, so
                ' segments already drawn stay when a later pick is cancelled.
                Using tr As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    PER = Editor.GetEntity(PEO)
                    If PER.Status = PromptStatus.Error Then
                        Continue Do
                    ElseIf PER.Status = PromptStatus.OK Then
                        Dim pl As Polyline = tr.GetObject(PER.ObjectId, OpenMode.ForRead)
                        ' A polyline that is not on a sol-type layer is skipped: its transaction
                        ' is disposed without a commit and the prompt repeats.
                        If Admin.AutoCad.Layer.IsSolTypeLayer(pl.Layer) Then
                            Dim btr As BlockTableRecord = tr.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

                            Dim line1StartDistance = Common.AutoCad.Geometry.GetLineLength2d(pl.StartPoint, pt3d)
                            Dim line1EndDistance = Common.AutoCad.Geometry.GetLineLength2d(pl.EndPoint, pt3d)

                            Dim pt3dOn As Point3d = pt3d
                            Dim pt3dRef As Point3d
                            ' Chooses the polyline end nearer to the block in plan; e.g. block at
                            ' (0,0), start (10,0), end (0,5) gives distances 10 and 5, so the
                            ' segment runs from (0,0) to (0,5). On a tie the end point is used.
                            If (line1StartDistance < line1EndDistance) Then
                                pt3dRef = pl.StartPoint
                            Else
                                pt3dRef = pl.EndPoint
                            End If

                            Dim plNew As Polyline = New Polyline
                            With plNew
                                .SetDatabaseDefaults()
                                ' Only X and Y of the block position and the chosen end are used,
                                ' so their Z values are dropped.
                                .AddVertexAt(0, New Point2d(pt3dOn.X, pt3dOn.Y), 0, 0, 0)
                                .AddVertexAt(1, New Point2d(pt3dRef.X, pt3dRef.Y), 0, 0, 0)
                                ' The new segment takes the picked polyline's layer, so it also
                                ' lies on a sol-type layer.
                                .Layer = pl.Layer
                            End With

                            btr.AppendEntity(plNew)
                            tr.AddNewlyCreatedDBObject(plNew, True)
                            tr.Commit()
                        End If
                    Else
                        Exit Sub
                    End If
                End Using
            Loop


        Catch ex As System.Exception
            ' An exception in either phase ends the command and is reported after the command
            ' text.
            Editor.WriteMessage(vbLf & sCmdText & ": " + ex.Message)
        End Try
    End Sub
End Class

End Namespace
