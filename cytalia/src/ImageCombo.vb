' Owner-drawn ComboBox that draws an image from its ImageList to the left of each item's text.
' ComboBoxIconItem supplies the text and the image index. Other item types are drawn as text only.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ImageCombo
    Inherits ComboBox

    Private _ImageList As New ImageList

    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal value As ImageList)
            _ImageList = value
        End Set
    End Property

    Sub New()
        ' OwnerDrawFixed makes WinForms raise OnDrawItem for every item with the same height.
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' Background and focus rectangle are painted first, so the image and text land on top of
        ' them.
        e.DrawBackground()
        e.DrawFocusRectangle()

        ' get item
        Dim pItem As New ComboBoxIconItem
        ' This is the size of the Icon
        Dim ImageSize As New Size
        ImageSize = _ImageList.ImageSize
        Dim r As New Rectangle
        r = e.Bounds

        'this is what separates icons from pure text
        Using textBrush As New SolidBrush(e.ForeColor)
        ' An item that is not a ComboBoxIconItem fails the cast and falls back to its ToString
        ' text. Index -1, the edit area with no selection, also throws here and draws the
        ' control's Text instead.
        Try

            ' Cast the item from the combobox to your 
            pItem = CType(Items(e.Index), ComboBoxIconItem)
            ' An ImageIndex of -1 means no image. Items built with text only keep the default 0,
            ' so they show the first image.
            If pItem.ImageIndex <> -1 Then
                _ImageList.Draw(e.Graphics, r.Left, r.Top, pItem.ImageIndex)
                ' The text is shifted right by one image width so it does not overlap the icon.
                e.Graphics.DrawString(pItem.Text, e.Font, textBrush, r.Left + ImageSize.Width, r.Top)
            Else
                e.Graphics.DrawString(pItem.Text, e.Font, textBrush, r.Left, r.Top)
            End If

        Catch ex As Exception
            If e.Index <> -1 Then
                e.Graphics.DrawString(Items(e.Index).ToString(), e.Font, textBrush, r.Left, r.Top)
            Else
                e.Graphics.DrawString(Me.Text, e.Font, textBrush, r.Left, r.Top)
            End If
        End Try
        End Using

        MyBase.OnDrawItem(e)

    End Sub

End Class

''' <summary>
''' Holds one combo entry's text and its ImageList index.
''' </summary>
Friend Class ComboBoxIconItem

    Private _Text As String = ""
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Private _ImageIndex As Integer
    Public Property ImageIndex() As Integer
        Get
            Return _ImageIndex
        End Get
        Set(ByVal value As Integer)
            _ImageIndex = value
        End Set
    End Property

    Sub New()

    End Sub
    Sub New(ByVal Text As String)
        Me._Text = Text
    End Sub
    Sub New(ByVal Text As String, ByVal ImageIndex As Integer)
        Me._Text = Text
        Me._ImageIndex = ImageIndex
    End Sub
    ''' <summary>
    ''' Returning the text lets the combo display the item, and the fallback drawing path show it,
    ''' when no custom drawing applies.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Text
    End Function

End Class
