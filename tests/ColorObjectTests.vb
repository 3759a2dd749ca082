Imports FENTEDOR.Colors

Public Class ColorObjectTests

    <Fact>
    Public Sub HoldsOrangeByDefaultFromAColorOrFromACode()
        ' With no argument the object holds orange. Codes are accepted with or without the hash
        ' and in the three-digit form.
        Assert.Equal(Color.Orange, New ColorObject().BaseColor)
        Assert.Equal(Color.Red, New ColorObject(Color.Red).BaseColor)
        Assert.Equal(Color.Orange.ToArgb(), New ColorObject("#FFA500").BaseColor.ToArgb())
        Assert.Equal(Color.Orange.ToArgb(), New ColorObject("FFA500").BaseColor.ToArgb())
        Assert.Equal(Color.FromArgb(255, 136, 0).ToArgb(), New ColorObject("F80").BaseColor.ToArgb())
    End Sub

    <Fact>
    Public Sub PrintsRGBLabelledOrStrippedWithItsSeparator()
        Assert.Equal("R= 255, G= 165, B= 0", New ColorObject().ToStringRGB())
        ' Passing True drops the labels, and the given separator is followed by a space.
        Assert.Equal("255; 165; 0", New ColorObject().ToStringRGB(True, ";"))
    End Sub

    <Fact>
    Public Sub PrintsHexWithOrWithoutTheHash()
        Assert.Equal("#FFA500", New ColorObject().ToStringHex())
        Assert.Equal("FFA500", New ColorObject().ToStringHex(False))
    End Sub

    <Fact>
    Public Sub PrintsCMYKPercents()
        ' CMYK prints as whole percents: orange's M of 0.353 becomes 35%.
        Assert.Equal("C= 0%, M= 35%, Y= 100%, K= 0%", New ColorObject().ToStringCMYK())
        Assert.Equal("0%; 35%; 100%; 0%", New ColorObject().ToStringCMYK(True, ";"))
    End Sub

    <Fact>
    Public Sub PrintsHSL()
        Assert.Equal("H= 39, S= 100%, L= 50%", New ColorObject().ToStringHSL())
        ' Without a separator argument the stripped form uses a comma. For #123456, S = 68 / 104 =
        ' 65% and L = 104 / 2 / 255 = 20%.
        Assert.Equal("210, 65%, 20%", New ColorObject("#123456").ToStringHSL(True))
    End Sub

    <Fact>
    Public Sub PrintsHSB()
        Assert.Equal("H= 39, S= 100%, B= 100%", New ColorObject().ToStringHSB())
        ' Saturation is 68 / 86 = 79% and brightness 86 / 255 = 34%.
        Assert.Equal("210, 79%, 34%", New ColorObject("#123456").ToStringHSB(True))
    End Sub

    <Fact>
    Public Sub PrintsYUVPercents()
        Assert.Equal("Y= 68%, U= -33%, V= 28%", New ColorObject().ToStringYUV())
        ' YUV percents can be negative: #123456 gives U of about 0.078 and V of about -0.095,
        ' which print as 8% and -10%.
        Assert.Equal("18%, 8%, -10%", New ColorObject("#123456").ToStringYUV(True))
    End Sub

End Class
