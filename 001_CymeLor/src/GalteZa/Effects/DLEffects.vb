Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace GalteZa.Effects

    ''' <summary>Colour and image effects for the controls' animations: blends, grey scale and number badges.</summary>
    Public Class DLEffects

        ''' <summary>The colour Percent (0-100, clamped) of the way from Color1 to Color2, alpha included.</summary>
        Public Function CalcColorDiffFull(Color1 As Color, Color2 As Color, Percent As Long) As Color
            ' Percent is clamped to 0-100 before scaling, and each channel is interpolated and
            ' rounded. For example, black to white at 50 gives 127.5 per channel, which Math.Round
            ' turns into 128.
            Dim p As Double = Math.Max(0, Math.Min(100, Percent)) / 100.0
            Dim mix = Function(a As Integer, b As Integer) CInt(Math.Round(a + (b - a) * p))
            Return Color.FromArgb(mix(Color1.A, Color2.A), mix(Color1.R, Color2.R), mix(Color1.G, Color2.G), mix(Color1.B, Color2.B))
        End Function

        ''' <summary>Image2 drawn over Image1 at Percent (0-100) opacity; pixels of TransparencyKey in either image are left out.</summary>
        Public Function BlendImageFast(Image1 As Image, Image2 As Image, Percent As Integer, Optional TransparencyKey As Color = Nothing) As Image
            ' Without Image1 there is nothing to blend onto, so the result is a copy of Image2, or
            ' Nothing when both images are missing.
            If Image1 Is Nothing Then Return If(Image2 Is Nothing, Nothing, New Bitmap(Image2))
            ' The result has Image1's size and an alpha channel, so keyed pixels become
            ' transparent. Image2 is stretched to that size.
            Dim result As New Bitmap(Image1.Width, Image1.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(result)
                Dim keyed As New ImageAttributes
                ' Color.Empty, the value of the omitted argument, sets no key. The key range is a
                ' single colour, so only exact matches are dropped.
                If TransparencyKey <> Color.Empty Then keyed.SetColorKey(TransparencyKey, TransparencyKey)
                Dim rect As New Rectangle(0, 0, result.Width, result.Height)
                g.DrawImage(Image1, rect, 0, 0, Image1.Width, Image1.Height, GraphicsUnit.Pixel, keyed)
                If Image2 IsNot Nothing Then
                    Dim faded As New ImageAttributes
                    If TransparencyKey <> Color.Empty Then faded.SetColorKey(TransparencyKey, TransparencyKey)
                    ' Matrix33 scales each pixel's alpha, and the other entries stay the identity.
                    ' Percent 25 draws Image2 at a quarter of its opacity over Image1.
                    faded.SetColorMatrix(New ColorMatrix With {.Matrix33 = CSng(Math.Max(0, Math.Min(100, Percent)) / 100.0F)})
                    g.DrawImage(Image2, rect, 0, 0, Image2.Width, Image2.Height, GraphicsUnit.Pixel, faded)
                End If
            End Using
            Return result
        End Function

        ''' <summary>A grey-scale copy of Image with the given Alpha; pixels of TransparencyKey stay as they are.</summary>
        Public Function MakeImageBlackAndWhite(Image As Image, Optional TransparencyKey As Color = Nothing, Optional Alpha As Integer = 255) As Image
            ' Working on a Bitmap copy lets GetPixel read any Image type. The copy is disposed
            ' before the result is returned.
            Dim source As New Bitmap(Image)
            Dim result As New Bitmap(source.Width, source.Height, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To source.Height - 1
                For x As Integer = 0 To source.Width - 1
                    Dim c As Color = source.GetPixel(x, y)
                    ' The key is compared as full ARGB, so a pixel of the key colour with a
                    ' different alpha is grey-scaled too.
                    If TransparencyKey <> Color.Empty AndAlso c.ToArgb = TransparencyKey.ToArgb Then
                        result.SetPixel(x, y, c)
                    Else
                        ' These are luma weights for red, green and blue. Pure red (255, 0, 0)
                        ' becomes grey 76.
                        Dim grey As Integer = CInt(c.R * 0.299 + c.G * 0.587 + c.B * 0.114)
                        ' Alpha scales the pixel's own alpha: an opaque pixel with Alpha 128 gets
                        ' 255 * 128 \ 255 = 128.
                        result.SetPixel(x, y, Color.FromArgb(c.A * Alpha \ 255, grey, grey, grey))
                    End If
                Next
            Next
            source.Dispose()
            Return result
        End Function

        ''' <summary>A copy of Image with Number written in a round badge of BackColor at its lower right corner.</summary>
        Public Function embedNumberInIcon(Number As Integer, Image As Bitmap, BackColor As Color, ForeColor As Color, Optional NumberFont As Font = Nothing) As Bitmap
            Dim result As New Bitmap(Image)
            Using g As Graphics = Graphics.FromImage(result)
                g.SmoothingMode = SmoothingMode.AntiAlias
                ' The badge is two thirds of the shorter side and at least 8 pixels. A 16 by 16
                ' icon gets a 10 pixel badge at (6, 6), drawn 9 wide so that it stays inside the
                ' bitmap.
                Dim size As Integer = Math.Max(8, Math.Min(result.Width, result.Height) * 2 \ 3)
                Dim badge As New Rectangle(result.Width - size, result.Height - size, size - 1, size - 1)
                Using b As New SolidBrush(BackColor)
                    g.FillEllipse(b, badge)
                End Using
                ' A given font is cloned so that the Using block disposes the clone and not the
                ' caller's font. The default font is 55 percent of the badge, 5.5 pixels for a 16
                ' pixel icon.
                Using f As Font = If(NumberFont IsNot Nothing, CType(NumberFont.Clone, Font), New Font(SystemFonts.DefaultFont.FontFamily, size * 0.55F, FontStyle.Bold, GraphicsUnit.Pixel)),
                      b As New SolidBrush(ForeColor),
                      centred As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    g.DrawString(Number.ToString, f, b, badge, centred)
                End Using
            End Using
            Return result
        End Function

    End Class

End Namespace
