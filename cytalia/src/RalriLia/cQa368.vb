' Runs a command that gets the rectangle areas from
' GroupPolygon.RectPolygon.GetListAttachRebarInfoText and, when at least one exists, hands them to
' cCmd_Hatch.CreateReBarByText together with this class's name.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports cytalia.Admin.AutoCad

Namespace RalriLia
    Public Class cQa368
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Dim aEditor = Application.DocumentManager.MdiActiveDocument.Editor
            Editor.WriteMessage(aEditor, aCommandText)
            '그룹영역을 찾아서 삽입점을 찾아야 한다.
            Dim aRectList = GroupPolygon.RectPolygon.GetListAttachRebarInfoText()
            ' Nothing and an empty list are handled the same way: a message is shown and
            ' cCmd_Hatch is never created.
            If aRectList Is Nothing OrElse aRectList.Count = 0 Then
                aEditor.WriteMessage(vbLf & aCommandText & " - 작업 영역이 없습니다")
                Exit Sub
            End If

            '해치 내부 문자
            Dim aClass As New cCmd_Hatch
            aClass.CreateReBarByText(Me.GetType.Name, aRectList)
        End Sub
    End Class
End Namespace
