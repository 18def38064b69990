' Stand-in for the image combo box library (System.Windows.Forms.ImageCombo / ImageComboItem): an
' owner-drawn ComboBox that shows each item with the image of its ImageIndex from ImageList.
Namespace Global.System.Windows.Forms
    Public Class ImageCombo
        Inherits ComboBox

        Private mImageList As ImageList

        Public Sub New()
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        Public Property ImageList As ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As ImageList)
                mImageList = value
                If value IsNot Nothing Then ItemHeight = Math.Max(ItemHeight, value.ImageSize.Height)
                Invalidate()
            End Set
        End Property

        ' Items are ImageComboItems or plain objects (drawn as text only); with an image list the
        ' text always starts after the image column.
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim item As Object = Items(e.Index)
                Dim x As Integer = e.Bounds.Left + 1
                If mImageList IsNot Nothing Then
                    Dim withImage As ImageComboItem = TryCast(item, ImageComboItem)
                    If withImage IsNot Nothing AndAlso withImage.ImageIndex >= 0 AndAlso withImage.ImageIndex < mImageList.Images.Count Then
                        mImageList.Draw(e.Graphics, x, e.Bounds.Top + (e.Bounds.Height - mImageList.ImageSize.Height) \ 2, withImage.ImageIndex)
                    End If
                    x += mImageList.ImageSize.Width + 2
                End If
                Dim textBounds As New Rectangle(x, e.Bounds.Top, Math.Max(0, e.Bounds.Right - x), e.Bounds.Height)
                TextRenderer.DrawText(e.Graphics, GetItemText(item), If(e.Font, Font), textBounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class ImageComboItem
        Public Property Text As String = ""
        ' Index in the combo's ImageList; -1 = no image.
        Public Property ImageIndex As Integer = -1

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Namespace
