Namespace RalriLia
    ''' <summary>
    ''' Prompts and messages all come from EraseSolSymbolSolBoxPack. This class only creates it and
    ''' calls its polyline method.
    ''' </summary>
    Public Class cQa127 '-- 폴리라인 부호 삭제
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim SanInfo As New SanInfo.EraseSolSymbolSolBoxPack
            SanInfo.EraseSolSymbolPolyline()
        End Sub
    End Class

    ''' <summary>
    ''' Does the same job through cytalia.Old.Old_EraseSolSymbolSolBoxPack.DeleteSymbolPolyline
    ''' instead of the SanInfo class.
    ''' </summary>
    Public Class cQa127R '-- 폴리라인 부호 삭제 (이전 버전)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim SanInfo As New cytalia.Old.Old_EraseSolSymbolSolBoxPack
            SanInfo.DeleteSymbolPolyline()
        End Sub
    End Class

    ''' <summary>
    ''' Works like cQa127 but calls the line method, EraseSolSymbolLine.
    ''' </summary>
    Public Class cQa128 '-- 라인 부호 삭제
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim SanInfo As New SanInfo.EraseSolSymbolSolBoxPack
            SanInfo.EraseSolSymbolLine()
        End Sub
    End Class

    Public Class cQa128R '-- 라인 부호 삭제 (이전 버전)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim SanInfo As New cytalia.Old.Old_EraseSolSymbolSolBoxPack
            SanInfo.DeleteSymbolLine()
        End Sub
    End Class

    Public Class cQa132 '-- 산출 부호/박스 삭제
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim EDITOR As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim strHeader As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            ' The header is written here with a plain WriteMessage after a line feed, while
            ' cQa132R uses the Admin editor helper.
            EDITOR.WriteMessage(vbLf & strHeader)

            ' SelectWorkArea returns Nothing when no work area is chosen. Nothing is then erased.
            Dim SolBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(EDITOR, strHeader)
            If SolBox IsNot Nothing Then
                Dim SanInfo As New SanInfo.EraseSolSymbolSolBoxPack
                ' Symbols are erased before the box pack, and both calls use the same SolBox. The
                ' header is the first argument of EraseSolSymbol but the second of
                ' EraseSolBoxPack.
                SanInfo.EraseSolSymbol(strHeader, SolBox)
                SanInfo.EraseSolBoxPack(SolBox, strHeader)
            End If
        End Sub
    End Class

    Public Class cQa132R '-- 산출 부호/박스 삭제 (이전 버전)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim EDITOR As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim strHeader As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            cytalia.Admin.AutoCad.Editor.WriteMessage(EDITOR, strHeader)

            Dim SolBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(EDITOR, strHeader)
            If SolBox IsNot Nothing Then
                Dim SanInfo As New cytalia.Old.Old_EraseSolSymbolSolBoxPack
                ' The old class follows the same order, DeleteSymbol before DeleteSanBox, but
                ' takes no header.
                SanInfo.DeleteSymbol(SolBox)
                SanInfo.DeleteSanBox(SolBox)
            End If
        End Sub
    End Class
End Namespace
