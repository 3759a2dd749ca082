Namespace Codes
    ''' <summary>
    ''' Holds R, G and B as 0..255. Every code reaches the other models through a Color and this
    ''' class.
    ''' </summary>
    Public Class RGB

        ''' <summary>
        ''' The channels are set from a Color's bytes and so start inside 0..255, but the setters do
        ''' not check later values.
        ''' </summary>
        Private _R As Integer = 0

        Private _G As Integer = 0

        Private _B As Integer = 0

        ''' <summary>
        ''' Only R, G and B are copied, so the colour's alpha is dropped.
        ''' </summary>
        Public Sub New(ByVal color As Color)
            Me.R = color.R
            Me.G = color.G
            Me.B = color.B
        End Sub

        Public Property R As Integer
            Get
                Return Me._R
            End Get
            Set(ByVal value As Integer)
                Me._R = value
            End Set
        End Property

        Public Property G As Integer
            Get
                Return Me._G
            End Get
            Set(ByVal value As Integer)
                Me._G = value
            End Set
        End Property

        Public Property B As Integer
            Get
                Return Me._B
            End Get
            Set(ByVal value As Integer)
                Me._B = value
            End Set
        End Property

        Public Function ToHEX() As String
            Return New HEX(Me.R, Me.G, Me.B).ToString()
        End Function

        Public Function ToHSL() As HSL
            ' Color.FromArgb with three arguments builds an opaque colour and throws if a channel
            ' leaves 0..255.
            Dim c As Color = Color.FromArgb(Me.R, Me.G, Me.B)
            Return New HSL(c.GetHue(), c.GetSaturation(), c.GetBrightness())
        End Function

        ''' <summary>
        ''' Hue comes from the HSL path, while saturation is (max - min) / max and brightness is max
        ''' / 255. For #123456 (18, 52, 86) that gives 68 / 86 = 0.79 and 86 / 255 = 0.34.
        ''' </summary>
        Public Function ToHSB() As HSB
            Dim max As Integer = Math.Max(Me.R, Math.Max(Me.G, Me.B))
            Dim min As Integer = Math.Min(Me.R, Math.Min(Me.G, Me.B))
            ' Black has no saturation rather than a division by zero.
            Dim s As Double = If(max = 0, 0.0, (max - min) / max)
            Return New HSB(ToHSL().Hue, s, max / 255)
        End Function

        Public Function ToHSV() As HSV
            ' The HSV result carries the same three numbers as the HSB result.
            Dim a = ToHSB()
            Return New HSV(a.Hue, a.Saturation, a.Brightness)
        End Function

        Public Function ToCMYK() As CMYK
            ' K is whatever the brightest channel lacks of full. For orange, max is 255, so k = 0,
            ' C = 0, M = 1 - 165 / 255 = 0.35 and Y = 1.
            Dim k As Double = 1 - Math.Max(Me.R, Math.Max(Me.G, Me.B)) / 255
            ' Black is K = 1 with no colour, rather than a division by zero.
            If k = 1 Then Return New CMYK(0, 0, 0, 1)
            Return New CMYK((1 - Me.R / 255 - k) / (1 - k), (1 - Me.G / 255 - k) / (1 - k), (1 - Me.B / 255 - k) / (1 - k), k)
        End Function

        Public Function ToYUV() As YUV
            ' The channels are scaled to 0..1 first, so Y stays within 0..1. For orange, Y = 0.299
            ' + 0.587 * 0.647 = 0.679.
            Dim r As Double = Me.R / 255
            Dim g As Double = Me.G / 255
            Dim b As Double = Me.B / 255
            Return New YUV(0.299 * r + 0.587 * g + 0.114 * b, -0.14713 * r - 0.28886 * g + 0.436 * b, 0.615 * r - 0.51499 * g - 0.10001 * b)
        End Function

        Public Function ToYCbCr() As YCbCr
            ' Unlike ToYUV, this uses the raw 0..255 channels. Each chroma row's weights sum to
            ' zero, so any grey gives Cb = Cr = 128; white gives (255, 128, 128).
            Return New YCbCr(
                0.299 * Me.R + 0.587 * Me.G + 0.114 * Me.B,
                128 - 0.168736 * Me.R - 0.331264 * Me.G + 0.5 * Me.B,
                128 + 0.5 * Me.R - 0.418688 * Me.G - 0.081312 * Me.B
            )
        End Function

        ''' <summary>
        ''' The inverse of CIEXYZ.ToColor: the sRGB transfer curve is undone, then the D65 matrix
        ''' applies, so white gives (0.9505, 1, 1.089).
        ''' </summary>
        Public Function ToXYZ() As CIEXYZ
            Dim c As Double() = {Me.R / 255, Me.G / 255, Me.B / 255}

            For index = 0 To 2
                ' Small values sit on the linear part of the sRGB curve and the rest on the 2.4
                ' power part. For example, 0.5 becomes (0.555 / 1.055) ^ 2.4 = 0.214.
                If c(index) <= 0.04045 Then
                    c(index) = c(index) / 12.92
                Else
                    c(index) = Math.Pow((c(index) + 0.055) / 1.055, 2.4)
                End If
            Next

            Return New CIEXYZ(
                c(0) * 0.4124 + c(1) * 0.3576 + c(2) * 0.1805,
                c(0) * 0.2126 + c(1) * 0.7152 + c(2) * 0.0722,
                c(0) * 0.0193 + c(1) * 0.1192 + c(2) * 0.9505
            )
        End Function

        ''' <summary>
        ''' The inverse of CIELab.ToXYZ, relative to the same white: X / 0.9505 and Z / 1.089.
        ''' </summary>
        Public Function ToLab() As CIELab
            Dim xyz As CIEXYZ = ToXYZ()
            ' Y is not divided because the white's Y is 1. White therefore gives 1 in all three
            ' slots, hence L = 100 and a = b = 0.
            Dim f As Double() = {xyz.X / 0.9505, xyz.Y, xyz.Z / 1.089}

            For index = 0 To 2
                ' Below 0.008856 the cube root is replaced by a straight line. Black gets f = 16 /
                ' 116 everywhere, so L = 116 * 16 / 116 - 16 = 0.
                If f(index) > 0.008856 Then
                    f(index) = Math.Pow(f(index), 1 / 3)
                Else
                    f(index) = 7.787 * f(index) + 16 / 116
                End If
            Next

            ' L depends on Y alone, a on the X-Y difference and b on the Y-Z difference.
            Return New CIELab(116 * f(1) - 16, 500 * (f(0) - f(1)), 200 * (f(1) - f(2)))
        End Function

    End Class
End Namespace
