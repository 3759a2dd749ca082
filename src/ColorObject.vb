' Wraps one System.Drawing.Color, orange by default, and formats it as text in several colour
' models. Each formatter converts the current BaseColor through ColorHelper on every call, so
' changing BaseColor affects all later output. Percentages come from scaling the helper's
' fractional values by 100 and rounding with CInt.
Imports FENTEDOR.Colors.Codes

<Serializable()>
Public Class ColorObject
    Private _BaseColor As Color = Color.Orange

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(ByVal color As Color)
        _BaseColor = color
    End Sub

    ''' <summary>
    ''' The string goes to ColorHelper.HEXtoColor, so the accepted formats are whatever that helper
    ''' parses.
    ''' </summary>
    Public Sub New(ByVal color As String)
        _BaseColor = ColorHelper.HEXtoColor(color)
    End Sub

#End Region

#Region "Properties"
    Public Property BaseColor As Color
        Get
            Return _BaseColor
        End Get
        Set(ByVal value As Color)
            _BaseColor = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A space always follows the separator. For orange (255, 165, 0) with the defaults, the
    ''' stripped form is "255, 165, 0" and the full form is "R= 255, G= 165, B= 0".
    ''' </summary>
    Public Function ToStringRGB(Optional ByVal stripped As Boolean = False, Optional ByVal sep As String = ",") As String
        If stripped Then
            Return String.Format("{0}{3} {1}{3} {2}", _BaseColor.R, _BaseColor.G, _BaseColor.B, sep)
        Else
            Return String.Format("R= {0}{3} G= {1}{3} B= {2}", _BaseColor.R, _BaseColor.G, _BaseColor.B, sep)
        End If
    End Function

    Public Function ToStringHex(Optional ByVal hastag As Boolean = True) As String
        If hastag Then
            Return ColorHelper.ColorToHEX(_BaseColor)
        Else
            ' Replace removes every "#" in the text, not only a leading one.
            Return ColorHelper.ColorToHEX(_BaseColor).Replace("#", "")
        End If
    End Function

    Public Function ToStringCMYK(Optional ByVal stripped As Boolean = False, Optional ByVal sep As String = ",") As String
        Dim tmp As CMYK = ColorHelper.RGBtoCMYK(_BaseColor)
        If stripped Then
            ' CInt rounds halves to even, so a channel of 0.125 prints as 12% rather than 13%.
            Return String.Format("{0}%{4} {1}%{4} {2}%{4} {3}%", CInt(tmp.Cyan * 100), CInt(tmp.Magenta * 100), CInt(tmp.Yellow * 100), CInt(tmp.Black * 100), sep)
        Else
            Return String.Format("C= {0}%{4} M= {1}%{4} Y= {2}%{4} K= {3}%", CInt(tmp.Cyan * 100), CInt(tmp.Magenta * 100), CInt(tmp.Yellow * 100), CInt(tmp.Black * 100), sep)
        End If
    End Function

    Public Function ToStringHSL(Optional ByVal stripped As Boolean = False, Optional ByVal sep As String = ",") As String
        Dim tmp As HSL = ColorHelper.RGBtoHSL(_BaseColor)
        If stripped Then
            ' Hue is printed unscaled as degrees, while saturation and luminance are scaled to
            ' percentages.
            Return String.Format("{0}{3} {1}%{3} {2}%", CInt(tmp.Hue), CInt(tmp.Saturation * 100), CInt(tmp.Luminance * 100), sep)
        Else
            Return String.Format("H= {0}{3} S= {1}%{3} L= {2}%", CInt(tmp.Hue), CInt(tmp.Saturation * 100), CInt(tmp.Luminance * 100), sep)
        End If
    End Function

    Public Function ToStringHSB(Optional ByVal stripped As Boolean = False, Optional ByVal sep As String = ",") As String
        Dim tmp As HSB = ColorHelper.RGBtoHSB(_BaseColor)
        If stripped Then
            Return String.Format("{0}{3} {1}%{3} {2}%", CInt(tmp.Hue), CInt(tmp.Saturation * 100), CInt(tmp.Brightness * 100), sep)
        Else
            Return String.Format("H= {0}{3} S= {1}%{3} B= {2}%", CInt(tmp.Hue), CInt(tmp.Saturation * 100), CInt(tmp.Brightness * 100), sep)
        End If
    End Function

    Public Function ToStringYUV(Optional ByVal stripped As Boolean = False, Optional ByVal sep As String = ",") As String
        Dim tmp As YUV = ColorHelper.RGBtoYUV(_BaseColor)
        If stripped Then
            ' All three YUV components are scaled by 100 and given a percent sign, with the same
            ' rounding as the other formatters.
            Return String.Format("{0}%{3} {1}%{3} {2}%", CInt(tmp.Y * 100), CInt(tmp.U * 100), CInt(tmp.V * 100), sep)
        Else
            Return String.Format("Y= {0}%{3} U= {1}%{3} V= {2}%", CInt(tmp.Y * 100), CInt(tmp.U * 100), CInt(tmp.V * 100), sep)
        End If
    End Function

End Class
