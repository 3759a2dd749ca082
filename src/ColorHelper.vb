Imports FENTEDOR.Colors.Codes

''' <summary>
''' The conversions that ColorObject prints: HEX reads and writes the codes, and RGB holds the
''' maths of the other models.
''' </summary>
Public Module ColorHelper

    Public Function HEXtoColor(ByVal code As String) As Color
        Return New HEX(code).ToColor()
    End Function

    Public Function ColorToHEX(ByVal color As Color) As String
        Return New HEX(color).ToString()
    End Function

    Public Function RGBtoCMYK(ByVal color As Color) As CMYK
        Return New RGB(color).ToCMYK()
    End Function

    Public Function RGBtoHSL(ByVal color As Color) As HSL
        Return New RGB(color).ToHSL()
    End Function

    Public Function RGBtoHSB(ByVal color As Color) As HSB
        Return New RGB(color).ToHSB()
    End Function

    Public Function RGBtoYUV(ByVal color As Color) As YUV
        Return New RGB(color).ToYUV()
    End Function

End Module
