' Lets the user pick one single-line text while a hover preview shows that text evaluated as a
' formula. It then edits the formula in a modal dialog and writes the result back into the text.
' Run attaches the Monitor point-monitor handler through AddHandle before the pick and detaches it
' through RemoveHandle right after, so the preview exists only during selection. Monitor and
' UnHighlight share _ObjectId so the previously hovered text is unhighlighted when the cursor
' moves to another. DrawInfoText converts pixel sizes into drawing units on every cursor move.
' Decimal places and rounding mode come from saved settings read at the start of Run.
Imports System.Drawing
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Windows
Imports cytalia.Sol
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
''' <summary>
''' 문자 계산식으로 변경 - QAText 선그리기
''' </summary>
Public Class cQa304
    Inherits MelteLorCommand

    Private Const RegName_Formula As String = "Formula"

    ''' <summary>
    ''' Setting key and default for the number of decimal places Monitor rounds the evaluated value
    ''' to; the default gives three places.
    ''' </summary>
    Private Const RegName_Dec As String = "Dec"
    Private Const RegName_Dec_Default As String = "3"

    Private Const RegName_FontHeight As String = "FontHeight"
    Private Const RegName_FontHeight_Default As String = "200"

    ''' <summary>
    ''' Setting key and default for the rounding mode passed to MathF.Round, using the 0/1/2 codes
    ''' listed at _DecKind.
    ''' </summary>
    Private Const RegName_DecKind As String = "DecKind"
    Private Const RegName_DecKind_Default As String = "0" '사사오입

    '문자높이
    Private _TextHeight As Double

    '색깔
    Private _InfoColor As Color = Color.Gold

    '좌표시 포인트와 텍스트 거리
    Private _InfoPointDistance As Double

    '포인트 모니터링 핸들 추가
    Private _AddedHandle As Boolean

    '다이나믹 모드
    Private _Dynmode As Boolean

    '폼 이름
    Private _PropFormName As String

    '반올림 소수점
    Private _Dec As Integer

    '0:사사오입 1:올림 2:버림
    Private _DecKind As Integer

    'Monitor
    Private _ObjectId As ObjectId

    Public Overrides Sub Run()
        ' Sizes here are in screen pixels; DrawInfoText divides them by the viewport's
        ' pixels-per-unit to get drawing units.
        _TextHeight = ConvertDpiF(12)

        _InfoPointDistance = ConvertDpiF(5)

        _PropFormName = frmTextEditor.FormName

        ' Both settings are read from the SOLNETAPI section named after frmTextEditor.FormName.
        Dim regDec = GetSetting("SOLNETAPI", _PropFormName, RegName_Dec, RegName_Dec_Default)
        _Dec = Integer.Parse(regDec)

        _DecKind = CInt(GetSetting("SOLNETAPI", _PropFormName, RegName_DecKind, RegName_DecKind_Default))

        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, CommandDescription)

        ' Attached before the pick so the hover preview is live while the prompt waits.
        AddHandle(ed)

        Dim resEntity As PromptEntityResult
        Try
            resEntity = Common.AutoCad.Selection.GetTextSingleEntity(ed)
            If resEntity.Status <> PromptStatus.OK Then
                ed.WriteMessage(vbLf & CommandDescription & " 취소")
                Exit Sub
            End If
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, ex)
            Exit Sub
        Finally
            ' Runs on OK, cancel and exception alike, so the handler, the DYNMODE change and any
            ' highlight never outlive the pick, and the dialog below opens with no monitor
            ' attached.
            RemoveHandle()
        End Try

        Dim objectId As ObjectId = resEntity.ObjectId
        Dim db As Database = ed.Document.Database

        Dim textString As String
        ' A short read-only transaction copies the string out and is disposed before the modal
        ' dialog, so no transaction stays open while the user edits; Write opens a fresh one.
        Dim trans As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim dbtext = CType(trans.GetObject(objectId, OpenMode.ForRead), DBText)
            textString = dbtext.TextString
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
            Exit Sub
        Finally
            trans.Dispose()
        End Try

        If ViewForm(ed, CommandDescription, textString) Then
            Write(ed, db, CommandDescription, objectId, textString)
        End If
    End Sub

#Region "FORM"
    ''' <summary>
    ''' Shows frmCalcText preloaded with the current text and hands a non-empty Result back through
    ''' the ByRef parameter. A Nothing or empty Result counts as cancel, so this command never
    ''' blanks a text.
    ''' </summary>
    Private Function ViewForm(ed As Editor, CommandDescription As String, ByRef TextString As String) As Boolean
        Try
            Dim frm As New frmCalcText
            frm.Text = CommandDescription
            frm.Formula = TextString
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)

            Dim Result = frm.Result
            frm.Dispose()
            If Result Is Nothing OrElse Result.Length = 0 Then
                ed.WriteMessage(vbLf & CommandDescription & " 취소")
                Return False
            End If

            TextString = Result
            Return True

        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
            Return False
        End Try
    End Function
#End Region

    Private Sub Write(ed As Editor, CadDB As Database, CommandDescription As String, ObjectId As ObjectId, TextString As String)
        Dim trans As Transaction = CadDB.TransactionManager.StartTransaction
        Try
            ' Opened for read and upgraded just before the assignment; without Commit, the Dispose
            ' in Finally would abort the change.
            Dim dbtext = CType(trans.GetObject(ObjectId, OpenMode.ForRead), DBText)
            dbtext.UpgradeOpen()
            dbtext.TextString = TextString
            trans.Commit()

            Admin.AutoCad.Editor.WriteMessageComplete(ed, CommandDescription)
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
        Finally
            trans.Dispose()
        End Try
    End Sub

#Region "Monitor"
    Private Sub Monitor(sender As Object, e As PointMonitorEventArgs)
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor

        ' Nothing means no entity is under the cursor, so any earlier highlight is cleared.
        Dim objectId = Admin.AutoCad.Editor.GetMonitorObjectId(ed, e)
        If objectId = Nothing Then
            ' highlight이 사라지지 않는 경우가 있다
            UnHighlight(ed)
            Exit Sub
        End If

        ' The document is locked for the transaction opened from this event handler; it only
        ' reads, so it is disposed without Commit.
        Using ed.Document.LockDocument()
            Dim Db As Database = ed.Document.Database
            Dim trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction

            Try
                Dim ent = CType(trans.GetObject(objectId, OpenMode.ForRead), Entity)
                ' Non-text entities get no preview and leave any earlier highlight in place.
                If TypeOf ent IsNot DBText Then
                    Exit Sub
                End If

                Dim dbtext = CType(ent, DBText)

                Dim ltable = CType(trans.GetObject(Db.LayerTableId, OpenMode.ForRead), LayerTable)
                Dim ltr = CType(trans.GetObject(ent.LayerId, OpenMode.ForRead), LayerTableRecord)

                Dim cColor As Autodesk.AutoCAD.Colors.Color
                If TypeOf ent Is BlockReference Then
                    cColor = Util.FromColorIndex(255)
                Else
                    cColor = ltr.Color
                End If

                ' CDec and rounding run only after the error check, so a failed formula shows the
                ' red message.
                Dim res = SolGlobal.gCalc.Evaluate(dbtext.TextString)

                Dim strInfoText As String
                Dim ctInfoTextColor As Autodesk.AutoCAD.Colors.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
                ' gCalc reports failure through ErrorMsg rather than an exception; a non-empty
                ' message switches the label to the error text in red.
                If SolGlobal.gCalc.ErrorMsg.Length > 0 Then
                    strInfoText = "계산 오류"
                    ctInfoTextColor = Autodesk.AutoCAD.Colors.Color.FromColor(Color.Red)
                Else
                    ' Example: with _Dec 3 and _DecKind 0 (round half up per the codes at
                    ' _DecKind), an evaluated 2.34567 is shown as 2.346.
                    Dim textValue = MathF.Round(CDec(res), _Dec, _DecKind)
                    strInfoText = "계산 값: " & textValue
                    ctInfoTextColor = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
                End If

                ' Only a change of target unhighlights the old text, so repeated events over the
                ' same text keep its highlight; _ObjectId then names the text UnHighlight must
                ' clear.
                If _ObjectId <> ent.ObjectId Then
                    UnHighlight(ed)
                End If
                ent.Highlight()

                _ObjectId = ent.ObjectId

                '보조선 그리기 화면의 텍스트
                DrawInfoText(trans, Db, e, strInfoText, ent.Layer, ent.ColorIndex, cColor, ctInfoTextColor)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(ed, ex)
                Exit Sub
            Finally
                trans.Dispose()
            End Try
        End Using
    End Sub
#End Region

#Region "DrawInfoText - Monitor 화면에 정보 텍스트 그리기"
    ''' <summary>
    ''' Draws a result label and a small coloured box below and to the right of the cursor as
    ''' transient viewport graphics; neither entity is added to the database.
    ''' </summary>
    Private Sub DrawInfoText(Trans As Transaction, CadDB As Database, e As PointMonitorEventArgs, TextString As String, LayerName As String, ColorIndex As Integer, Color As Autodesk.AutoCAD.Colors.Color, InfoTextColor As Autodesk.AutoCAD.Colors.Color)
        If e Is Nothing Then
            Exit Sub
        End If

        Dim Scale = 1.5 '1.5배 크기
        Dim p1 = New Point3d(1, 1, 0)
        ' Pixels covered by one drawing unit on each axis at the current zoom; dividing a pixel
        ' length by it gives drawing units, so the label keeps a constant on-screen size.
        Dim p2 As Point2d = e.Context.DrawContext.Viewport.GetNumPixelsInUnitSquare(p1)

        ' The box is _InfoPointDistance pixels wide and the text starts at 1.5 times that, leaving
        ' a half-width gap. Example: distance 5 at 2 pixels per unit gives a 2.5-unit box, with
        ' the text 3.75 units right of x0.
        Dim infoPoint = New Point2d(_InfoPointDistance / p2.X, _InfoPointDistance / p2.Y)
        Dim textPoint = New Point2d(_InfoPointDistance * 1.5 / p2.X, _InfoPointDistance * 1.5 / p2.Y)

        ' Example: _TextHeight 12 at 2 pixels per unit gives height 6, x0 = cursor X + 6 and y0 =
        ' cursor Y − 12; y1 puts the box top one height above y0. Only the X ratio sets the
        ' height.
        Dim textHeight = _TextHeight / p2.X
        Dim x0 As Double = e.Context.RawPoint.X + textHeight
        Dim y0 As Double = e.Context.RawPoint.Y - textHeight * 2
        Dim x1 As Double = x0
        Dim y1 As Double = y0 + textHeight

        ' 텍스트 그리기
        Dim textStyleId = Admin.AutoCad.SolTextStyle.CreateStyleStandard(Trans, CadDB.TextStyleTableId)
        Dim dbText As New DBText
        dbText.SetDatabaseDefaults()
        dbText.Position = New Point3d(x0 + textPoint.X, y0, 0)
        dbText.TextString = TextString
        dbText.Height = textHeight
        dbText.Color = InfoTextColor
        Common.AutoCad.Version.SetTextStyleId(dbText, textStyleId)

        e.Context.DrawContext.Geometry.Draw(dbText)
        dbText.Dispose()

        ' 배경색 그리기
        Dim psx = x0 + infoPoint.X
        Dim p2d1 As New Point3d(x1, y0, 0)
        Dim p2d2 As New Point3d(psx, y1, 0)

        ' The vertex order p1, (p1.X, p2.Y), (p2.X, p1.Y), p2 follows the zigzag a SOLID uses for
        ' its third and fourth corners, giving a filled rectangle rather than a crossed shape.
        Dim s As New Solid(p2d1, New Point3d(p2d1.X, p2d2.Y, 0), New Point3d(p2d2.X, p2d1.Y, 0), p2d2) With {
            .Layer = LayerName
        }
        ' A ByLayer entity colour is replaced by the layer colour passed in; any other index is
        ' copied directly.
        If ColorIndex = gCAD_COLOR_BYLAYER Then
            s.Color = Color
        Else
            s.ColorIndex = ColorIndex
        End If

        e.Context.DrawContext.Geometry.Draw(s)
        s.Dispose()

    End Sub
#End Region

#Region "AddHandle"
    ''' <summary>
    ''' Saves DYNMODE in _Dynmode before switching it off so RemoveHandle can restore it;
    ''' _AddedHandle tells RemoveHandle there is something to undo.
    ''' </summary>
    Private Sub AddHandle(Editor As Editor)
        _Dynmode = Util.GetDynmode
        Util.SetDynmode(False)

        AddHandler Editor.PointMonitor, New PointMonitorEventHandler(AddressOf Monitor)
        Common.AutoCad.Version.TurnForcedPickOn(Editor)

        _AddedHandle = True
    End Sub
#End Region

#Region "RemoveHandle"
    ''' <summary>
    ''' Undoes AddHandle: detaches Monitor, restores the saved DYNMODE and clears the last
    ''' highlight. Exceptions are swallowed, so cleanup from the Finally in Run cannot raise.
    ''' </summary>
    Private Sub RemoveHandle()
        If _AddedHandle Then
            Try
                Dim ed = Application.DocumentManager.MdiActiveDocument.Editor

                RemoveHandler ed.PointMonitor, AddressOf Monitor
                Util.SetDynmode(_Dynmode)

                UnHighlight(ed)
            Catch
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Clears the highlight on the text in _ObjectId and resets it to Nothing, so a second call
    ''' does nothing. If opening the object fails, the error is printed and _ObjectId is kept.
    ''' </summary>
    Private Sub UnHighlight(Editor As Editor)
        If _ObjectId = Nothing Then
            Exit Sub
        End If

        Using Editor.Document.LockDocument()
            Dim trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            Try
                Dim ent = CType(trans.GetObject(_ObjectId, OpenMode.ForRead), Entity)
                ent.Unhighlight()
                _ObjectId = Nothing
            Catch ex As Exception
                Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Finally
                trans.Dispose()
            End Try
        End Using
    End Sub

End Class
End Namespace
