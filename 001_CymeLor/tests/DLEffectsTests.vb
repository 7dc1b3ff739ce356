Imports GalteZa.Effects

Public Class DLEffectsTests

    ''' <summary>
    ''' xUnit creates a new test-class instance for each test, so each test gets its own DLEffects.
    ''' </summary>
    Private ReadOnly fx As New DLEffects

    ''' <summary>
    ''' Returns a square bitmap filled with one colour; callers dispose it.
    ''' </summary>
    Private Shared Function Filled(c As Color, Optional size As Integer = 8) As Bitmap
        Dim b As New Bitmap(size, size)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    <Fact>
    Public Sub CalcColorDiffFull_BlendsEveryChannelAndClampsThePercent()
        Dim a As Color = Color.FromArgb(0, 0, 100, 200)
        Dim b As Color = Color.FromArgb(200, 100, 0, 0)
        Assert.Equal(a.ToArgb, fx.CalcColorDiffFull(a, b, 0).ToArgb)
        ' Every channel, alpha included, moves halfway: alpha 0 to 200 gives 100, red 0 to 100
        ' gives 50, green 100 to 0 gives 50, blue 200 to 0 gives 100.
        Assert.Equal(Color.FromArgb(100, 50, 50, 100).ToArgb, fx.CalcColorDiffFull(a, b, 50).ToArgb)
        Assert.Equal(b.ToArgb, fx.CalcColorDiffFull(a, b, 100).ToArgb)
        ' A percent above 100 is clamped to 100, and one below 0 to 0.
        Assert.Equal(b.ToArgb, fx.CalcColorDiffFull(a, b, 140).ToArgb)
        Assert.Equal(a.ToArgb, fx.CalcColorDiffFull(a, b, -5).ToArgb)
    End Sub

    <Fact>
    Public Sub BlendImageFast_DrawsTheSecondImageAtThePercentAndLeavesKeyedPixelsOut()
        Using red As Bitmap = Filled(Color.Red), blue As Bitmap = Filled(Color.Blue)
            Dim half As Color = CType(fx.BlendImageFast(red, blue, 50), Bitmap).GetPixel(3, 3)
            ' The ranges around 127 allow for rounding in the 50% blend.
            Assert.InRange(CInt(half.R), 120, 135)
            Assert.InRange(CInt(half.B), 120, 135)
            Assert.Equal(Color.Red.ToArgb, CType(fx.BlendImageFast(red, blue, 0), Bitmap).GetPixel(3, 3).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, CType(fx.BlendImageFast(red, blue, 100), Bitmap).GetPixel(3, 3).ToArgb)
            ' The keyed colour in the second image lets the first show through untouched.
            Assert.Equal(Color.Red.ToArgb, CType(fx.BlendImageFast(red, blue, 100, Color.Blue), Bitmap).GetPixel(3, 3).ToArgb)
            ' Without a first image the result is a copy of the second.
            Assert.Equal(Color.Blue.ToArgb, CType(fx.BlendImageFast(Nothing, blue, 30), Bitmap).GetPixel(3, 3).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub MakeImageBlackAndWhite_GreysByLuminanceAppliesAlphaAndKeepsKeyedPixels()
        Using source As Bitmap = Filled(Color.FromArgb(255, 200, 100, 50))
            source.SetPixel(0, 0, Color.Magenta)
            Dim grey As Bitmap = CType(fx.MakeImageBlackAndWhite(source, Color.Magenta, 128), Bitmap)
            ' Worked out, the grey is 59.8 + 58.7 + 5.7 = 124.2, so 124.
            Dim expected As Integer = CInt(200 * 0.299 + 100 * 0.587 + 50 * 0.114)
            ' The alpha argument, 128, becomes the alpha of each changed pixel.
            Assert.Equal(Color.FromArgb(128, expected, expected, expected).ToArgb, grey.GetPixel(4, 4).ToArgb)
            ' The magenta key pixel is left as it was.
            Assert.Equal(Color.Magenta.ToArgb, grey.GetPixel(0, 0).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub EmbedNumberInIcon_PaintsABadgeInTheLowerRightCorner()
        Using icon As Bitmap = Filled(Color.White, 32)
            Dim badged As Bitmap = fx.embedNumberInIcon(7, icon, Color.Red, Color.White)
            Assert.Equal(icon.Size, badged.Size)
            Assert.Equal(Color.White.ToArgb, badged.GetPixel(2, 2).ToArgb)
            ' The badge covers a pixel near the lower-right corner.
            Assert.Equal(Color.Red.ToArgb, badged.GetPixel(28, 22).ToArgb)
            ' The badge is drawn on a copy, so the source icon stays white.
            Assert.Equal(Color.White.ToArgb, icon.GetPixel(28, 22).ToArgb)
        End Using
    End Sub

End Class
