' Holds the kind, code, name, size, unit, text, layer and AutoCAD extension dictionary of one
' item, so these values travel together. The constructor sets every property, and all of them stay
' publicly settable afterwards.
Namespace Admin
Public Class KCNSNTL

    Public Property Kind As String
    Public Property Code As String
    Public Property Name As String
    Public Property Size As String
    Public Property Unit As String
    Public Property Text As String
    Public Property Layer As String
    Public Property ExtDict As Dictionary(Of String, AutoCad.ExtDict.KeyValue)

    Public Sub New(ByVal Kind As String,
                   ByVal Code As String,
                   ByVal Name As String,
                   ByVal Size As String,
                   ByVal Unit As String,
                   ByVal Text As String,
                   ByVal Layer As String,
                   ByVal ExtDict As Dictionary(Of String, AutoCad.ExtDict.KeyValue))

        Me.Kind = Kind
        Me.Code = Code
        Me.Name = Name
        Me.Size = Size
        Me.Unit = Unit
        Me.Text = Text
        Me.Layer = Layer
        ' Stores a reference to the caller's dictionary, so later changes made through either
        ' reference are visible to both.
        Me.ExtDict = ExtDict

    End Sub

End Class
End Namespace
