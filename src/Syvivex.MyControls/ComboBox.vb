''' <summary>
''' Combo box that can show, before each item, the image of ImageList at the item's index. With
''' no ImageList it is a plain combo box.
''' </summary>
Public Class ComboBox
    Inherits Windows.Forms.ComboBox

#Region "Variables"

    ' Déclaration des variables
    Private _ImageList As ImageList

#End Region

#Region "Propriétés"

    Public Property ImageList As ImageList
        Get
            Return _ImageList
        End Get
        Set(value As ImageList)
            _ImageList = value
            DrawMode = If(_ImageList Is Nothing, DrawMode.Normal, DrawMode.OwnerDrawFixed)
        End Set
    End Property

#End Region

#Region "Méthodes"

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        If e.Index < 0 Then
            Return
        End If

        e.DrawBackground()
        Dim X As Integer = e.Bounds.Left
        If _ImageList IsNot Nothing Then
            If e.Index < _ImageList.Images.Count Then
                _ImageList.Draw(e.Graphics, X, e.Bounds.Top + (e.Bounds.Height - _ImageList.ImageSize.Height) \ 2, e.Index)
            End If
            X += _ImageList.ImageSize.Width + 2
        End If
        TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, New Rectangle(X, e.Bounds.Top, e.Bounds.Right - X, e.Bounds.Height), e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        e.DrawFocusRectangle()
    End Sub

#End Region

End Class
