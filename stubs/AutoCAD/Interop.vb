' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Interop / Interop.Common (the COM application, document, selection set and entity objects), plain objects over the host's document.
Namespace Autodesk.AutoCAD.Interop

    Public Class AcadApplication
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
        ''' <summary>Writes a picture of the selected entities to fileName.extension (PNG data: Mono's GDI+ writes no WMF), one
        ''' pixel per drawing unit over their extents (scaled down to 2000 pixels at most); curves are drawn through points along them, other entities as their extents box.</summary>
        Public Sub Export(fileName As String, extension As String, selectionSet As Common.AcadSelectionSet)
            Dim ents = selectionSet.Items.Select(Function(e) CType(e.Entity, DatabaseServices.Entity)).ToList()
            Dim ext = ents(0).GeometricExtents
            For Each en In ents : ext.AddExtents(en.GeometricExtents) : Next
            Dim x0 = ext.MinPoint.X, y1 = ext.MaxPoint.Y, w = ext.MaxPoint.X - x0, h = y1 - ext.MinPoint.Y, k = Math.Min(1.0, 2000 / Math.Max(1, Math.Max(w, h)))
            Dim pt = Function(p As Geometry.Point3d) New System.Drawing.PointF(CSng((p.X - x0) * k), CSng((y1 - p.Y) * k))
            Using bmp As New System.Drawing.Bitmap(Math.Max(1, CInt(Math.Ceiling(w * k))), Math.Max(1, CInt(Math.Ceiling(h * k)))),
                  g = System.Drawing.Graphics.FromImage(bmp), fs = System.IO.File.Create(fileName & "." & extension)
                g.Clear(System.Drawing.Color.White)
                For Each en In ents
                    Dim c = TryCast(en, DatabaseServices.Curve)
                    If c IsNot Nothing Then
                        g.DrawLines(System.Drawing.Pens.Black, Enumerable.Range(0, 65).Select(Function(i) pt(c.GetPointAtParameter(c.StartParam + (c.EndParam - c.StartParam) * i / 64))).ToArray())
                    Else
                        Dim a = pt(en.GeometricExtents.MinPoint), z = pt(en.GeometricExtents.MaxPoint)
                        g.DrawRectangle(System.Drawing.Pens.Black, a.X, z.Y, z.X - a.X, a.Y - z.Y)
                    End If
                Next
                bmp.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
            End Using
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
    End Class

End Namespace
