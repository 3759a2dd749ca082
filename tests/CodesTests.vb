Imports FENTEDOR.Colors.Codes

Public Class CodesTests

    <Fact>
    Public Sub HEXReadsLongAndShortCodesAndMakesThemFromRGB()
        ' In the three-digit form each digit is doubled: F, 8 and 0 become FF, 88 and 00, which is
        ' (255, 136, 0).
        Assert.Equal(Color.FromArgb(255, 136, 0).ToArgb(), New HEX("#F80").ToColor().ToArgb())
        Assert.Equal(Color.Orange.ToArgb(), New HEX("FFA500").ToColor().ToArgb())
        Assert.Equal("#FFA500", New HEX(255, 165, 0).ToString())
        Assert.Equal("#0A0B0C", New HEX(Color.FromArgb(10, 11, 12)).ToString())
        ' Here the whole Color is compared, not ToArgb, so a named code must come back as the
        ' named colour itself.
        Assert.Equal(Color.Red, New HEX("red").ToColor())
    End Sub

    <Fact>
    Public Sub HEXGivesBlackForABadCodeAndTransparentWhenEmpty()
        ' Bad hex digits and an empty string both fall back to black, while no argument or "none"
        ' gives Transparent.
        Assert.Equal(Color.Black, New HEX("#GG0000").ToColor())
        Assert.Equal(Color.Black, New HEX("").ToColor())
        Assert.Equal(Color.Transparent, New HEX().ToColor())
        Assert.Equal(Color.Transparent, New HEX("none").ToColor())
    End Sub

    <Fact>
    Public Sub OneHEXConvertsToEveryModelAsOftenAsAsked()
        ' One instance is converted many times, and every round trip must return the same code, so
        ' conversions must leave the HEX unchanged.
        Dim h As New HEX("#123456")
        Assert.Equal("#123456", h.ToCMYK().ToHEX())
        Assert.Equal("#123456", h.ToXYZ().ToHEX())
        Assert.Equal("#123456", h.ToLab().ToHEX())
        Assert.Equal("#123456", h.ToHSB().ToHEX())
        Assert.Equal("#123456", h.ToHSV().ToHEX())
        Assert.Equal("#123456", h.ToRGB().ToHEX())
        ' For (18, 52, 86), luma is 0.299 * 18 + 0.587 * 52 + 0.114 * 86 = 45.71, which CInt makes
        ' 46, and 45.71 / 255 = 0.18 is the YUV Y.
        Assert.Equal(210, CInt(h.ToHSL().Hue))
        Assert.Equal(46, CInt(h.ToYCbCr().Y))
        Assert.Equal(0.18, h.ToYUV().Y, 2)
        Assert.Equal("#123456", h.ToString())
    End Sub

    <Fact>
    Public Sub LabWhiteAndOrangeComeBackWhole()
        Assert.Equal("#FFFFFF", New CIELab(100, 0, 0).ToHEX())
        Assert.Equal("#FFA500", New CIELab(75, 24, 79).ToHEX())
        ' Orange's exact Lab values equal (75, 24, 79) under the = operator, so equality compares
        ' rounded parts.
        Assert.True(New CIELab(75, 24, 79) = New HEX("#FFA500").ToLab())
        Assert.Equal("#FFA500", New CIELab(75, 24, 79).ToCMYK().ToHEX())
    End Sub

    <Fact>
    Public Sub LabRoundsHalvesToEvenAndComparesByValue()
        ' 50.5 rounds to even and becomes 50, so the two are equal, while a one-unit difference in
        ' a still counts.
        Assert.True(New CIELab(50.5, 0, 0) = New CIELab(50, 0, 0))
        Assert.True(New CIELab(50, 1, 0) <> New CIELab(50, 0, 0))
        Assert.True(New CIELab(21, 1, -24).Equals(New HEX("#123456").ToLab()))
        ' Comparing with Nothing returns False rather than throwing.
        Assert.False(New CIELab().Equals(Nothing))
    End Sub

    <Fact>
    Public Sub XYZWhiteAndAColourComeBackWhole()
        Assert.Equal("#FFFFFF", New CIEXYZ(0.9505, 1, 1.089).ToHEX())
        Dim xyz As CIEXYZ = New HEX("#FFA500").ToXYZ()
        Assert.Equal(Color.Orange.ToArgb(), xyz.ToColor().ToArgb())
        Assert.Equal("#FFA500", xyz.ToLab().ToHEX())
    End Sub

    <Fact>
    Public Sub XYZClampsToTheWhiteBeforeComparing()
        ' Each XYZ part is clamped to 0..white before comparing, so (2, 2, 2) equals the white and
        ' a negative X equals zero.
        Assert.True(New CIEXYZ(2, 2, 2) = New CIEXYZ(0.9505, 1, 1.089))
        Assert.True(New CIEXYZ(-1, 0, 0) = New CIEXYZ(0, 0, 0))
        Assert.True(New CIEXYZ(0.5, 0, 0) <> New CIEXYZ(0, 0, 0))
    End Sub

    <Fact>
    Public Sub CMYKConvertsClampedFractionsAndComparesThem()
        Dim c As New CMYK(0, 0.5, 1, 0.2)
        ' Each channel is 255 * (1 - part) * (1 - K): R = 255 * 0.8 = 204, G = 255 * 0.5 * 0.8 =
        ' 102 and B = 0.
        Assert.Equal(Color.FromArgb(204, 102, 0).ToArgb(), c.ToColor().ToArgb())
        Assert.Equal("#CC6600", c.ToHEX())
        Assert.Equal(New CMYK(0, 0.5, 1, 0.2).ToLab(), c.ToLab())
        ' Parts outside 0..1 are clamped before comparing.
        Assert.True(New CMYK(1.5, -1, 0, 0) = New CMYK(1, 0, 0, 0))
        Assert.True(c <> New CMYK(0, 0.5, 1, 0.3))
    End Sub

    <Fact>
    Public Sub HSBConvertsClampedHueAndComparesIt()
        ' At 30 degrees green is half of 255; the conversion yields 128 for it.
        Assert.Equal(Color.FromArgb(255, 128, 0).ToArgb(), New HSB(30, 1, 1).ToColor().ToArgb())
        ' A hue of 360 lands on red, the same as 0.
        Assert.Equal("#FF0000", New HSB(360, 1, 1).ToHEX())
        ' With zero saturation the hue is ignored and every channel is 0.5 * 255, shown as 80.
        Assert.Equal("#808080", New HSB(200, 0, 0.5).ToHEX())
        ' Hue is clamped to 360 and saturation to 1 before comparing.
        Assert.True(New HSB(400, 2, 1) = New HSB(360, 1, 1))
        Assert.True(New HSB(30, 1, 1) <> New HSB(31, 1, 1))
        Assert.Equal(New HSB(30, 1, 1).ToXYZ(), New HEX("#FF8000").ToXYZ())
    End Sub

    <Fact>
    Public Sub RGBReadsAColourAndConvertsIt()
        Dim rgb As New RGB(Color.Orange)
        Assert.Equal({255, 165, 0}, {rgb.R, rgb.G, rgb.B})
        Assert.Equal("#FFA500", rgb.ToHEX())
        Assert.Equal("#FFA500", rgb.ToHSB().ToHEX())
    End Sub

    <Fact>
    Public Sub RGBTakesBlackToCMYKWithoutDividingByZero()
        ' Black takes the early returns, giving K = 1 and a saturation of 0 instead of dividing by
        ' zero.
        Assert.Equal(New CMYK(0, 0, 0, 1), New RGB(Color.Black).ToCMYK())
        Assert.Equal(New HSB(0, 0, 0), New RGB(Color.Black).ToHSB())
    End Sub

    <Fact>
    Public Sub ResultsReadAsHSLYUVHSVAndYCbCr()
        Dim rgb As New RGB(Color.Orange)
        Dim hsl As HSL = rgb.ToHSL()
        ' Orange's hue is 60 * 165 / 255 = 38.8 degrees.
        Assert.Equal({38.8, 1.0, 0.5}, {Math.Round(hsl.Hue, 1), hsl.Saturation, hsl.Luminance})
        Dim yuv As YUV = rgb.ToYUV()
        Assert.Equal({0.679, -0.334, 0.282}, {Math.Round(yuv.Y, 3), Math.Round(yuv.U, 3), Math.Round(yuv.V, 3)})
        Dim hsv As HSV = rgb.ToHSV()
        Assert.Equal({CDbl(hsv.Hue), hsv.Saturation, hsv.Brightness}, {CDbl(rgb.ToHSB().Hue), 1.0, 1.0})
        Dim ycc As YCbCr = New RGB(Color.White).ToYCbCr()
        ' Rounding to six places absorbs the floating error around 255 and 128.
        Assert.Equal({255.0, 128.0, 128.0}, {Math.Round(ycc.Y, 6), Math.Round(ycc.Cb, 6), Math.Round(ycc.Cr, 6)})
    End Sub

End Class
