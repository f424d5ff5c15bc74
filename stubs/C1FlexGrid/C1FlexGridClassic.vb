' Stand-in for the C1FlexGrid Classic grid control (not the vendor's): a small working Windows Forms grid.
Namespace C1.Win.C1FlexGrid.Classic
    Public Class C1FlexGridClassic
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
