' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Interop / Interop.Common (the COM application, document, selection set and entity objects), plain objects over the host's document.
Namespace Autodesk.AutoCAD.Interop

    Public Class AcadApplication
        Friend ReadOnly Host As Object
        Friend Sub New(host As Object)
            Me.Host = host
        End Sub
    End Class

    ''' <summary>COM document over a host Document (late-bound).</summary>
    Public Class AcadDocument
        Friend ReadOnly Document As Object
        Public ReadOnly Property SelectionSets As New Common.AcadSelectionSets()
        Friend Sub New(document As Object)
            Me.Document = document
        End Sub
        ''' <summary>Sends the string to the document's command line, as typed.</summary>
        Public Sub SendCommand(command As String)
            Document.SendStringToExecute(command, True, False, False)
        End Sub
        ''' <summary>Writes the selected entities to fileName.extension, one line each: type and handle.</summary>
        Public Sub Export(fileName As String, extension As String, selectionSet As Common.AcadSelectionSet)
            Dim lines As New List(Of String)
            For Each e In selectionSet.Items
                lines.Add(e.ObjectName & " " & e.Handle)
            Next
            System.IO.File.WriteAllLines(fileName & "." & extension, lines)
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Interop.Common

    ''' <summary>COM wrapper of a drawing entity (late-bound over the DatabaseServices entity).</summary>
    Public Class AcadEntity
        Friend ReadOnly Entity As Object
        Friend Sub New(entity As Object)
            Me.Entity = entity
        End Sub
        Public ReadOnly Property ObjectName As String
            Get
                Return Entity.GetRXClass().Name
            End Get
        End Property
        Public ReadOnly Property Handle As String
            Get
                Return Entity.Handle.ToString()
            End Get
        End Property
    End Class

    Public Class AcadSelectionSet
        Private ReadOnly _owner As AcadSelectionSets
        Friend ReadOnly Items As New List(Of AcadEntity)
        Public ReadOnly Property Name As String
        Friend Sub New(owner As AcadSelectionSets, name As String)
            _owner = owner : Me.Name = name
        End Sub
        Public Sub AddItems(items As AcadEntity())
            Me.Items.AddRange(items)
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Public Sub Delete()
            _owner.Sets.Remove(Me)
        End Sub
    End Class

    Public Class AcadSelectionSets
        Friend ReadOnly Sets As New List(Of AcadSelectionSet)
        ''' <summary>Adds a named set; a name already in use is an error, as in the COM API.</summary>
        Public Function Add(name As String) As AcadSelectionSet
            If Sets.Exists(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New System.Runtime.InteropServices.COMException("Duplicate record name", -2145386475)
            End If
            Dim s As New AcadSelectionSet(Me, name)
            Sets.Add(s)
            Return s
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Sets.Count
            End Get
        End Property
    End Class

End Namespace
