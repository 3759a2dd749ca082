' Holds a hue–saturation–brightness colour, with hue clamped to [0, 360] and the other two
' components to [0, 1]. It converts to a System.Drawing.Color with the six-sector HSV algorithm.
' That Color, wrapped in RGB, is the route to every other model, so each conversion is rounded to
' 8-bit channels first. The clamping keeps every computed channel within 0..255.
Namespace Codes
    Public Class HSB

        Private _Hue As Double = 0.0

        Private _Saturation As Double = 0.0

        Private _Brightness As Double = 0.0

        Public Sub New(ByVal h As Double, ByVal s As Double, ByVal b As Double)
            Me.Hue = h
            Me.Saturation = s
            Me.Brightness = b
        End Sub

        Public Shared Operator =(ByVal item1 As HSB, ByVal item2 As HSB) As Boolean
            Return item1.Hue = item2.Hue AndAlso item1.Saturation = item2.Saturation AndAlso item1.Brightness = item2.Brightness
        End Operator

        Public Shared Operator <>(ByVal item1 As HSB, ByVal item2 As HSB) As Boolean
            Return item1.Hue <> item2.Hue OrElse item1.Saturation <> item2.Saturation OrElse item1.Brightness <> item2.Brightness
        End Operator

        ''' <summary>
        ''' Because the property is Object, the setter's comparisons are resolved at run time. A hue
        ''' of 400 is stored as 360 rather than wrapped to 40, and -30 is stored as 0.
        ''' </summary>
        Public Property Hue As Object
            Get
                Return Me._Hue
            End Get
            Set(ByVal value As Object)
                If value > 360 Then
                    Me._Hue = 360.0
                Else
                    If value < 0 Then
                        Me._Hue = 0
                    Else
                        Me._Hue = value
                    End If
                End If
            End Set
        End Property

        Public Property Saturation As Object
            Get
                Return Me._Saturation
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Saturation = 1.0
                Else
                    If value < 0 Then
                        Me._Saturation = 0.0
                    Else
                        Me._Saturation = value
                    End If
                End If
            End Set
        End Property

        Public Property Brightness As Object
            Get
                Return Me._Brightness
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Brightness = 1.0
                Else
                    If value < 0 Then
                        Me._Brightness = 0.0
                    Else
                        Me._Brightness = value
                    End If
                End If
            End Set
        End Property

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
                Return False
            End If

            Return Me = CType(obj, HSB)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' The Object properties return boxed Doubles, so their hashes are combined by XOR,
            ' consistent with the numeric equality above.
            Return Hue.GetHashCode() Xor Saturation.GetHashCode() Xor Brightness.GetHashCode()
        End Function

        Public Function ToRGB() As RGB
            Return New RGB(ToColor)
        End Function

        Public Function ToColor() As Color
            Dim r As Double = 0
            Dim g As Double = 0
            Dim b As Double = 0
            ' Zero saturation means grey: all three channels equal the brightness, and the hue has
            ' no effect.
            If Me.Saturation = 0 Then
                r = CDbl(Me.Brightness)
                g = CDbl(Me.Brightness)
                b = CDbl(Me.Brightness)
            Else
                Dim h As Double = CDbl(Me.Hue) / 60.0
                ' Sector index i runs 0..5 for hues below 360, and hue 360 gives 6, which is
                ' handled like 0 so it maps back to red. Within a sector, f is the fractional
                ' position, p the lowest channel, q a falling channel and t a rising one.
                Dim i As Integer = CInt(Math.Floor(h))
                Dim f As Double = h - i
                Dim p As Double = CDbl(Me.Brightness) * (1.0 - CDbl(Me.Saturation))
                Dim q As Double = CDbl(Me.Brightness) * (1.0 - CDbl(Me.Saturation) * f)
                Dim t As Double = CDbl(Me.Brightness) * (1.0 - CDbl(Me.Saturation) * (1.0 - f))

                ' For H=120, S=1, B=1, h is 2, i is 2 and f is 0, so p and t are 0 and the result
                ' is (0, 1, 0), pure green. For H=30 the same S and B give i=0 and f=0.5, so t=0.5
                ' and the result is red 1, green 0.5, blue 0.
                Select Case i
                    Case 0, 6
                        r = CDbl(Me.Brightness)
                        g = t
                        b = p
                        Exit Select
                    Case 1
                        r = q
                        g = CDbl(Me.Brightness)
                        b = p
                        Exit Select
                    Case 2
                        r = p
                        g = CDbl(Me.Brightness)
                        b = t
                        Exit Select
                    Case 3
                        r = p
                        g = q
                        b = CDbl(Me.Brightness)
                        Exit Select
                    Case 4
                        r = t
                        g = p
                        b = CDbl(Me.Brightness)
                        Exit Select
                    Case 5
                        r = CDbl(Me.Brightness)
                        g = p
                        b = q
                        Exit Select
                End Select
            End If

            ' Values are rounded to two decimals through a string round trip before CInt rounds
            ' halves to even. In the H=30 case, green 0.5 * 255 = 127.5 becomes 128 and the colour
            ' is (255, 128, 0). Format and parse share the current culture.
            Return Color.FromArgb(
                CInt(Double.Parse($"{r*255:0.00}")),
                CInt(Double.Parse($"{g*255:0.00}")),
                CInt(Double.Parse($"{b*255:0.00}"))
            )
        End Function

        Public Function ToHEX() As String
            Return ToRGB().ToHEX()
        End Function

        Public Function ToHSL() As HSL
            Return ToRGB().ToHSL
        End Function

        Public Function ToCMYK() As CMYK
            Return ToRGB.ToCMYK
        End Function

        Public Function ToYUV() As YUV
            Return ToRGB.ToYUV
        End Function

        ''' <summary>
        ''' XYZ and Lab are computed from the rounded 8-bit RGB, so they inherit that quantisation
        ''' and cannot reproduce the exact HSB input.
        ''' </summary>
        Public Function ToXYZ() As CIEXYZ
            Return ToRGB.ToXYZ
        End Function

        Public Function ToLab() As CIELab
            Return ToRGB.ToLab
        End Function

        Public Function ToHSV() As HSV
            Return ToRGB.ToHSV()
        End Function

        Public Function ToYCbCr() As YCbCr
            Return ToRGB().ToYCbCr()
        End Function

    End Class
End Namespace
