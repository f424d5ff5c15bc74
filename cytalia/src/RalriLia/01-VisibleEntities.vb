' Registers thin command classes that each delegate to a helper. Most of them build a fresh
' Admin.AutoCad.VisibleEntity and call one of its Inform-style methods; one turns visibility back
' on through a shared helper, and one starts line tracing. The last two run a fixed
' erase-then-write pipeline over the drawing's sol work areas. The command classes declare no
' fields of their own, and the two pipeline commands differ only in their symbol writer and in the
' fourth flag passed to WriteSolBoxPackLayerMethod.Run.
Imports cytalia.Common
Namespace RalriLia
    '보기 속성지정
    Public Class cQa239
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            ' A new VisibleEntity is built on every run; the next four commands call its pillar,
            ' girder, slab and wall variants of Inform in the same way.
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.Inform()
        End Sub
    End Class

    '보기 속성지정(피어)
    Public Class cQa240
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PillarInform()
        End Sub
    End Class

    '보기 속성지정(거더)
    Public Class cQa241
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.GirderInform()
        End Sub
    End Class

    '보기 속성지정(슬라브)
    Public Class cQa242
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.SlabInform()
        End Sub
    End Class

    '보기 속성지정(벽)
    Public Class cQa243
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.WallInform()
        End Sub
    End Class

    '보기 켜기
    Public Class cQa244
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            ' Unlike its neighbours, this calls the AutoCad.Entity helper directly instead of a
            ' VisibleEntity instance.
            AutoCad.Entity.VisibleOn()
        End Sub
    End Class

    '선 보기
    Public Class cQa245
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            ' This and the following commands, through text, each call the Inform method for a
            ' single entity type on a new VisibleEntity.
            sNew.InformLine()
        End Sub
    End Class

    '폴리건 보기
    Public Class cQa246
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformPolygon()
        End Sub
    End Class

    '폴리선 보기
    Public Class cQa247
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformPolyline()
        End Sub
    End Class

    '호 보기
    Public Class cQa248
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformArc()
        End Sub
    End Class

    '원 보기
    Public Class cQa249
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformCircle()
        End Sub
    End Class

    '원호 보기
    Public Class cQa250
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformEllipse()
        End Sub
    End Class

    '해치 보기
    Public Class cQa251
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformHatch()
        End Sub
    End Class

    '블럭 보기
    Public Class cQa252
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformBlock()
        End Sub
    End Class

    '텍스트 보기
    Public Class cQa253
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.InformText()
        End Sub
    End Class

    '파이프 연결 지시선 속성 부여
    Public Class cQa254
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            ' The base pipe-attach method; the commands after it call one letter-suffixed variant
            ' each, C through Y.
            sNew.PipeAttachInform()
        End Sub
    End Class

    '파이프 연결 지시선 속성 부여 - C
    Public Class cQa255
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformC()
        End Sub
    End Class

    '파이프 연결 지시선 속성 부여 - D
    Public Class cQa256
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformD()
        End Sub
    End Class

    '파이프 연결 지시선 속성 부여 - E
    Public Class cQa257
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformE()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - H
    Public Class cQa258
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformH()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - K
    Public Class cQa259
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformK()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - N
    Public Class cQa260
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformN()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - R
    Public Class cQa261
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformR()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - S
    Public Class cQa262
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformS()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - T
    Public Class cQa263
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformT()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - U
    Public Class cQa264
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformU()
        End Sub
    End Class
    '파이프 연결 지시선 속성 부여 - Y
    Public Class cQa265
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim sNew As New Admin.AutoCad.VisibleEntity()
            sNew.PipeAttachInformY()
        End Sub
    End Class

    '선 추적
    Public Class cQa266
        Inherits MelteLorCommand

        Public Overrides Sub Run()
            Dim TM As New cCmd_TraceLine
            ' Runs cCmd_TraceLine through its selection-driven entry point.
            TM.RunSelection()
        End Sub
    End Class

    '기계 배관 작성-원 + 텍스트  - 서브메뉴 없음
    Public Class cQa267
        Inherits MelteLorCommand

        Public Overrides Sub Run()

            Dim ACED As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' The message title is looked up by this class's type name, so renaming the class
            ' changes which command text is found.
            Dim qaText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            ACED.WriteMessage(vbLf & qaText & "...")

            ' Only Nothing is checked; the erase and write steps below receive the same array.
            Dim WorkAreas() As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.GetWorkAreasUseFlexHeight
            If WorkAreas Is Nothing = True Then
                ACED.WriteMessage(vbLf & qaText + " 완료 - 솔영역이 없습니다")
                Exit Sub
            End If

            ' The erase pass runs over the work areas before the symbol writer and the
            ' layer-method pass.
            Dim ESSAB = New SanInfo.EraseSolSymbolSolBoxPack
            ESSAB.ds(WorkAreas, qaText)

            Dim SC As New SanInfo.WriteSolSymbol
            SC.Run(WorkAreas, qaText)

            Dim WSPL As New SanInfo.WriteSolBoxPackLayerMethod
            ' The five flags are positional; cQa268 passes the same values except for the fourth,
            ' which is True there.
            WSPL.Run(ACED, WorkAreas, qaText, True, False, True, False, False)
            ACED.WriteMessage(vbLf & qaText + " 완료")
        End Sub
    End Class

    '기계 배관 작성-원 + 텍스트 + PipeAttach - 서브메뉴 없음
    Public Class cQa268
        Inherits MelteLorCommand

        Public Overrides Sub Run()

            Dim ACED As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' Same title lookup by type name as in cQa267.
            Dim qaText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            ACED.WriteMessage(vbLf & qaText & "...")

            Dim WorkAreas() As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.GetWorkAreasUseFlexHeight
            If WorkAreas Is Nothing = True Then
                ACED.WriteMessage(vbLf & qaText + " 완료 - 솔영역이 없습니다")
                Exit Sub
            End If

            Dim ESSAB = New SanInfo.EraseSolSymbolSolBoxPack
            ESSAB.ds(WorkAreas, qaText)

            ' Uses the PipeAttach symbol writer; the rest of the pipeline matches cQa267.
            Dim SC As New SanInfo.WriteSolSymbolPipeAttach
            SC.Run(WorkAreas, qaText)

            Dim WSPL As New SanInfo.WriteSolBoxPackLayerMethod
            ' The fourth flag is True here and False in cQa267.
            WSPL.Run(ACED, WorkAreas, qaText, True, False, True, True, False)
            ACED.WriteMessage(vbLf & qaText + " 완료")
        End Sub
    End Class
End Namespace
