' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Windows namespace (PaletteSet: a form holding the palettes' user controls in tabs).
Namespace Autodesk.AutoCAD.Windows

    Public Class Palette
        Public ReadOnly Property Name As String
        Friend ReadOnly Page As System.Windows.Forms.TabPage
        Friend Sub New(name As String, page As System.Windows.Forms.TabPage)
            Me.Name = name : Me.Page = page
        End Sub
    End Class

    Public Class PaletteSet
        Inherits System.Windows.Forms.Form
        Private ReadOnly _tabs As New System.Windows.Forms.TabControl With {.Dock = System.Windows.Forms.DockStyle.Fill}
        Private ReadOnly _palettes As New List(Of Palette)
        ''' <summary>
        ''' The toolId is ignored here; AutoCAD uses it to save and restore the set's docking and
        ''' size.
        ''' </summary>
        Public Sub New(name As String, toolId As Guid)
            Me.Name = name : Text = name
            ShowInTaskbar = False
            Controls.Add(_tabs)
        End Sub
        Public Function Add(name As String, control As System.Windows.Forms.Control) As Palette
            Dim page As New System.Windows.Forms.TabPage(name)
            control.Dock = System.Windows.Forms.DockStyle.Fill
            page.Controls.Add(control)
            _tabs.TabPages.Add(page)
            Dim p As New Palette(name, page)
            _palettes.Add(p)
            Return p
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return _palettes.Count
            End Get
        End Property
        Public Sub Remove(index As Integer)
            _tabs.TabPages.Remove(_palettes(index).Page)
            _palettes.RemoveAt(index)
        End Sub
    End Class

End Namespace
