' Holds one layer entry as mostly public fields filled by the constructor: its key, path and item
' code, descriptive text, quantity, formulas, color and visibility flags.
Namespace PelroVan
Friend Class SolCadLayer

    ''' <summary>
    ''' Key is assigned only in the constructor and exposed read-only afterwards.
    ''' </summary>
    Private _Key As Integer
    Public ReadOnly Property Key As Integer
        Get
            Return _Key
        End Get
    End Property

    Public PathCode As String
    Public Path As String
    Public ItemCode As String
    Public Name As String
    Public Size As String
    Public Unit As String

    Private _FullName As String
    Public Property FullName As String
        Get
            Return _FullName
        End Get
        Set(ByVal value As String)
            _FullName = value
        End Set
    End Property

    Public File As String
    Public Prop As Integer
    Public Color As System.Drawing.Color
    Public Visible As Boolean
    Public IsThereData As Boolean
    Public IsThereCount As Boolean

    Private _Qty As Decimal
    Public Property Qty As Decimal
        Get
            Return _Qty
        End Get
        Set(ByVal value As Decimal)
            _Qty = value
        End Set
    End Property

    Public Formula As String
    Public ManualFormula As String
    Public SortText As String
    Public Edited As Boolean
    Public Count As Integer

    Public Sub New(ByVal Key As Integer, ByVal Path As String, ByVal Prop As Integer, ByVal Code As String, ByVal Name As String, ByVal Size As String, ByVal Unit As String, ByVal Qty As Decimal, ByVal Formula As String, ByVal ManualFormula As String, ByVal IsThereData As Boolean, ByVal FullName As String, ByVal SortText As String, ByVal Color As System.Drawing.Color)
        _Key = Key
        Me.Path = Path
        Me.Prop = Prop
        Me.ItemCode = Code
        Me.Name = Name
        Me.Size = Size
        Me.Unit = Unit
        Me.Qty = Qty
        Me.Formula = Formula
        Me.ManualFormula = ManualFormula

        ' PathCode joins Path and Code with no separator, so Path "A01" and Code "B2" give
        ' "A01B2".
        PathCode = Path + Code
        Me.FullName = FullName
        Me.SortText = SortText

        Me.Color = Color
        Me.IsThereData = IsThereData
        ' Every new layer starts visible. File, Count, IsThereCount and Edited keep their default
        ' values.
        Visible = True
    End Sub

End Class
End Namespace
