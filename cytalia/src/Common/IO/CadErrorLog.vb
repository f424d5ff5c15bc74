' Collects error entries about drawing entities and shows them as numbered text in Notepad. Each
' entry holds a point in the drawing, a type name and a message. Callers create a log with a
' title, add entries through either Append overload, check IsError to see whether anything was
' recorded, and call ShowLogByNotePad to display it. Clear empties the list so the same log can be
' reused. The entity overload picks the point from the entity's own geometry, and the shown text
' lists at most 100 entries followed by a note of the total.
Namespace Common.IO
Public Class CadErrorLog
    Private _Title As String
    ''' <summary>
    ''' Entries in the order they were appended, which is the order GetErrorString numbers them from
    ''' 1.
    ''' </summary>
    Private _ErrorList As Generic.List(Of ErrorItem)
    Public Sub New(Title As String)
        _Title = Title
        _ErrorList = New Generic.List(Of ErrorItem)()
    End Sub
    ''' <summary>
    ''' Stores the given point unchanged and adds the entry whatever the list's current size.
    ''' </summary>
    Public Sub Append(Position As Autodesk.AutoCAD.Geometry.Point3d, ObjectName As String, ErrorMessage As String)
        _ErrorList.Add(New ErrorItem(Position, ObjectName, ErrorMessage))
    End Sub
    Public Sub Append(Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ErrorMessage As String)
        ' Once the list holds more than 100 entries, further entity errors are dropped, so this
        ' overload stops the list at 101 entries. That is one more than GetErrorString prints,
        ' enough for it to reach its over-100 note.
        If _ErrorList.Count > 100 Then
            Return
        End If

        Dim ObjectName As String = Entity.GetType().Name
        ' Select Case True runs the first Case whose TypeOf test holds, so an entity is placed at
        ' its start point, insertion point or text position where it has one.
        Select Case True
            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Polyline).StartPoint, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Line).StartPoint, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Arc
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Arc).StartPoint, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Circle
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Circle).StartPoint, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.Ellipse).StartPoint, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.BlockReference
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.BlockReference).Position, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Hatch
                ' A hatch has no single anchor point, so its point comes from GetCenter2d applied
                ' to the corners of its geometric extents.
                Dim HatchCenter As Autodesk.AutoCAD.Geometry.Point3d = AutoCad.Geometry.GetCenter2d(Entity.GeometricExtents.MinPoint, Entity.GeometricExtents.MaxPoint)
                _ErrorList.Add(New ErrorItem(HatchCenter, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.DBText
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.DBText).Position, ObjectName, ErrorMessage))

            Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.MText
                _ErrorList.Add(New ErrorItem(CType(Entity, Autodesk.AutoCAD.DatabaseServices.MText).Location, ObjectName, ErrorMessage))

            Case Else
                Dim EntityCenter As Autodesk.AutoCAD.Geometry.Point3d
                ' If the best-fit extents cannot be computed, the entry is still added at the
                ' origin, so the error is not lost.
                Try
                    Dim BestFit As Autodesk.AutoCAD.DatabaseServices.Extents3d = AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                    EntityCenter = AutoCad.Geometry.GetCenter2d(BestFit.MinPoint, BestFit.MaxPoint)
                Catch ex As Exception
                    EntityCenter = New Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0)
                End Try
                _ErrorList.Add(New ErrorItem(EntityCenter, ObjectName, ErrorMessage))
        End Select
    End Sub
    ''' <summary>
    ''' Hands the text to Notepad through the clipboard: it puts the text there, starts Notepad,
    ''' waits until Notepad accepts input, then sends Ctrl+V so the paste lands in its window. The
    ''' clipboard is cleared before and after, which discards anything the user had copied. Any
    ''' failure is shown in a warning box instead of being thrown.
    ''' </summary>
    Public Sub ShowLogByNotePad()
        Try
            Clipboard.Clear()
            Clipboard.SetText(GetErrorString())
            Using p As Process = Process.Start("notepad.exe")
            p.WaitForInputIdle()
            SendKeys.SendWait("^V")
            End Using
            Clipboard.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "오류 로그 보기 - 메모장", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Function GetErrorString() As String
        Dim Index As Integer
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("오류 로그 (" & _Title & ")")
        Dim TotalCount As String = CStr(_ErrorList.Count)
        For Each Item In _ErrorList
            Index += 1
            If Index > 100 Then
                sb.AppendLine("오류가 100개를 초과했습니다(총 " & TotalCount & " 개)")
                Exit For
            End If
            sb.AppendLine(Index & vbTab & Item.ObjectName & ":" & vbTab & Item.Position.ToString() & vbTab & Item.Message.ToString())
        Next
        Return sb.ToString()
    End Function

    Public Function IsError() As Boolean
        Return _ErrorList.Count > 0
    End Function
    Public Sub Clear()
        _ErrorList.Clear()
    End Sub

    Private Class ErrorItem
        Private _Position As Autodesk.AutoCAD.Geometry.Point3d
        Private _ObjectName As String
        Private _Message As String
        Public ReadOnly Property Position As Autodesk.AutoCAD.Geometry.Point3d
            Get
                Return _Position
            End Get
        End Property
        Public ReadOnly Property ObjectName As String
            Get
                Return _ObjectName
            End Get
        End Property
        Public ReadOnly Property [Message] As String
            Get
                Return _Message
            End Get
        End Property
        Public Sub New(Position As Autodesk.AutoCAD.Geometry.Point3d, ObjectName As String, Message As String)
            _Position = Position
            _ObjectName = ObjectName
            _Message = Message
        End Sub
        Public Sub New(Position As Autodesk.AutoCAD.Geometry.Vector3d, ObjectName As String, Message As String)
            _Position = New Autodesk.AutoCAD.Geometry.Point3d(Position.X, Position.Y, Position.Z)
            _ObjectName = ObjectName
            _Message = Message
        End Sub
    End Class
End Class
End Namespace
