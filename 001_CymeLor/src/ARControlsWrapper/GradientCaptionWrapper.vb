Imports System.Drawing.Imaging

Namespace ARControlsWrapper

    ''' <summary>
    ''' A gradient caption: a GradientPanelWrapper that also shows an image beside its caption, and
    ''' raises MouseImageEnter, MouseImageLeave and MouseImageClick for the image's area. TextColor
    ''' and TextFont are its ForeColor and Font.
    ''' </summary>
    Public Class GradientCaptionWrapper
        Inherits GradientPanelWrapper

        Public Event MouseImageClick As EventHandler
        Public Event MouseImageEnter As EventHandler
        Public Event MouseImageLeave As EventHandler

        ''' <summary>
        ''' _Image takes priority over the list. An _ImageIndex of -1 and an empty key both mean
        ''' that no list entry is chosen.
        ''' </summary>
        Private _Image As Image
        Private _ImageList As ImageList
        Private _ImageIndex As Integer = -1
        Private _ImageKey As String = ""
        Private _ImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
        ''' <summary>
        ''' This flag remembers whether the pointer was last over the image, so Enter and Leave are
        ''' raised only when that changes.
        ''' </summary>
        Private _OverImage As Boolean

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property TextFont As Font
            Get
                Return Font
            End Get
            Set(value As Font)
                Font = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _Image
            End Get
            Set(value As Image)
                _Image = value
                Surface.Invalidate()
            End Set
        End Property

        Public Property ImageList As ImageList
            Get
                Return _ImageList
            End Get
            Set(value As ImageList)
                _ImageList = value
                Surface.Invalidate()
            End Set
        End Property

        Public Property ImageIndex As Integer
            Get
                Return _ImageIndex
            End Get
            Set(value As Integer)
                _ImageIndex = value
                Surface.Invalidate()
            End Set
        End Property

        Public Property ImageKey As String
            Get
                Return _ImageKey
            End Get
            Set(value As String)
                ' Nothing is stored as "", so ShownImage can compare against "" without a null
                ' check.
                _ImageKey = If(value, "")
                Surface.Invalidate()
            End Set
        End Property

        Public Property ImageAlign As ContentAlignment
            Get
                Return _ImageAlign
            End Get
            Set(value As ContentAlignment)
                _ImageAlign = value
                Surface.Invalidate()
            End Set
        End Property

        ''' <summary>Image, else the ImageList entry named by ImageKey or ImageIndex, else Nothing.</summary>
        Private Function ShownImage() As Image
            If _Image IsNot Nothing Then Return _Image
            If _ImageList Is Nothing Then Return Nothing
            ' A key that is set and present wins over the index. A key that is set but unknown
            ' falls through to the index.
            If _ImageKey <> "" AndAlso _ImageList.Images.ContainsKey(_ImageKey) Then Return _ImageList.Images(_ImageKey)
            If _ImageIndex >= 0 AndAlso _ImageIndex < _ImageList.Images.Count Then Return _ImageList.Images(_ImageIndex)
            Return Nothing
        End Function

        ''' <summary>The area the image is drawn in; empty when there is no image.</summary>
        Private Function ImageBounds() As Rectangle
            Dim shown As Image = ShownImage()
            If shown Is Nothing Then Return Rectangle.Empty
            ' The height is capped at the surface height minus 4, is never larger than the image's
            ' own height, and is at least 1. For example, a 32x16 image on a surface 20 high keeps
            ' 32x16, and on a surface 12 high it becomes 16x8.
            Dim side As Integer = Math.Max(1, Math.Min(Surface.Height - 4, shown.Height))
            Dim size As New Size(shown.Width * side \ Math.Max(1, shown.Height), side)
            ' The image is placed inside the surface shrunk by 4 px on the left and right and 2 px
            ' at the top and bottom.
            Return AlignIn(Rectangle.Inflate(Surface.ClientRectangle, -4, -2), size, _ImageAlign)
        End Function

        ''' <summary>A caption beside a left or right image starts or ends at the image.</summary>
        Protected Overrides Function TextArea() As Rectangle
            Dim area As Rectangle = MyBase.TextArea()
            Dim img As Rectangle = ImageBounds()
            If img.IsEmpty Then Return area
            ' The mask &H111 matches TopLeft, MiddleLeft and BottomLeft, and &H444 matches the
            ' three Right alignments. The caption then starts, or ends, 4 px away from the image.
            ' Centre alignments leave the text area as it is.
            If (_ImageAlign And &H111) <> 0 Then Return Rectangle.FromLTRB(img.Right + 4, area.Top, area.Right, area.Bottom)
            If (_ImageAlign And &H444) <> 0 Then Return Rectangle.FromLTRB(area.Left, area.Top, img.Left - 4, area.Bottom)
            Return area
        End Function

        Protected Overrides Sub PaintContent(g As Graphics)
            Dim shown As Image = ShownImage()
            If shown IsNot Nothing Then
                Using faded As New ImageAttributes
                    ' Matrix33 scales the alpha channel, so the image fades by the same clamped
                    ' Alpha as the caption. For example, an Alpha of 128 gives about 0.5.
                    faded.SetColorMatrix(New ColorMatrix With {.Matrix33 = Math.Max(0, Math.Min(255, Alpha)) / 255.0F})
                    g.DrawImage(shown, ImageBounds(), 0, 0, shown.Width, shown.Height, GraphicsUnit.Pixel, faded)
                End Using
            End If
            ' The image is drawn first and the caption after it, so the text lies on top.
            MyBase.PaintContent(g)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            ' ImageBounds is built from Surface.ClientRectangle, and the panel forwards its mouse
            ' positions unchanged, so both use the panel's coordinates.
            Dim over As Boolean = ImageBounds().Contains(e.Location)
            If over <> _OverImage Then
                _OverImage = over
                If over Then RaiseEvent MouseImageEnter(Me, EventArgs.Empty) Else RaiseEvent MouseImageLeave(Me, EventArgs.Empty)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            ' Leaving the control also ends the hover over the image, and no later move event
            ' would report it.
            If _OverImage Then
                _OverImage = False
                RaiseEvent MouseImageLeave(Me, EventArgs.Empty)
            End If
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            ' The click is reported before the base handling, with the mouse arguments passed as
            ' the event's EventArgs.
            If ImageBounds().Contains(e.Location) Then RaiseEvent MouseImageClick(Me, e)
            MyBase.OnMouseClick(e)
        End Sub

    End Class

End Namespace
