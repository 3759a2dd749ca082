' Holds a CIE XYZ colour whose channels are clamped to the box set by the D65 white point. It
' turns that colour into an sRGB System.Drawing.Color with a linear matrix followed by the sRGB
' transfer curve. That Color is the hub: every other conversion wraps it in RGB and delegates. So
' the setter clamps and the final clamp in ToColor bound all derived values.
Namespace Codes
    Public Class CIEXYZ
        Private _X As Double = 0
        Private _Y As Double = 0
        Private _Z As Double = 0

        ''' <summary>
        ''' Assignment goes through the properties, so out-of-range inputs are clamped rather than
        ''' rejected.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared Operator =(ByVal item1 As CIEXYZ, ByVal item2 As CIEXYZ) As Boolean
            Return item1.X = item2.X AndAlso item1.Y = item2.Y AndAlso item1.Z = item2.Z
        End Operator

        Public Shared Operator <>(ByVal item1 As CIEXYZ, ByVal item2 As CIEXYZ) As Boolean
            Return item1.X <> item2.X OrElse item1.Y <> item2.Y OrElse item1.Z <> item2.Z
        End Operator

        Public Property X As Double
            Get
                Return Me._X
            End Get
            Set(ByVal value As Double)
                ' X is limited to [0, 0.9505], so setting 1.2 stores 0.9505 and setting -0.1
                ' stores 0; Y and Z follow the same pattern with their own upper limits.
                If value > 0.9505 Then
                    Me._X = 0.9505
                Else
                    If value < 0 Then
                        Me._X = 0
                    Else
                        Me._X = value
                    End If
                End If
            End Set
        End Property

        Public Property Y As Double
            Get
                Return Me._Y
            End Get
            Set(ByVal value As Double)
                If value > 1.0 Then
                    Me._Y = 1.0
                Else
                    If value < 0 Then
                        Me._Y = 0
                    Else
                        Me._Y = value
                    End If
                End If
            End Set
        End Property

        Public Property Z As Double
            Get
                Return Me._Z
            End Get
            Set(ByVal value As Double)
                If value > 1.089 Then
                    Me._Z = 1.089
                Else
                    If value < 0 Then
                        Me._Z = 0
                    Else
                        Me._Z = value
                    End If
                End If
            End Set
        End Property

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
                Return False
            End If

            Return Me = CType(obj, CIEXYZ)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.X.GetHashCode() Xor Y.GetHashCode() Xor Z.GetHashCode()
        End Function

        Public Function ToColor() As Color
            Dim r As Double
            Dim g As Double
            Dim b As Double

            Dim variables As Double() = New Double(2) {}
            ' These rows map XYZ to linear sRGB. The white point (0.9505, 1, 1.089) gives about
            ' 1.0002, 1.0001 and 1.0000, which the later clamp turns into 255 for each channel.
            variables(0) = Me.X * 3.241 - Me.Y * 1.5374 - Me.Z * 0.4986
            variables(1) = -Me.X * 0.9692 + Me.Y * 1.876 + Me.Z * 0.0416
            variables(2) = Me.X * 0.0556 - Me.Y * 0.204 + Me.Z * 1.057

            Dim index As Integer = 0

            Do While index <= 2

                ' Each channel gets the sRGB transfer curve: linear up to 0.0031308, a 1/2.4 power
                ' above it. Negative matrix results fall into the linear branch and stay negative
                ' until the clamp below.
                If variables(index) <= 0.0031308 Then
                    variables(index) = 12.92 * variables(index)
                Else
                    variables(index) = 1.055 * Math.Pow(variables(index), 1 / 2.4) - 0.055
                End If

                index += 1
            Loop

            ' The matrix can leave [0, 1] even for XYZ values inside the clamped box, so each
            ' channel is limited here before scaling to 0..255.
            r = Math.Max(0, Math.Min(1, variables(0)))
            g = Math.Max(0, Math.Min(1, variables(1)))
            b = Math.Max(0, Math.Min(1, variables(2)))
            ' Each scaled value is first rounded to two decimals through a string round trip, then
            ' rounded by CInt, which rounds halves to even. So 127.499 becomes "127.50" and then
            ' 128, where CInt alone would give 127. Formatting and parsing both use the current
            ' culture, so the decimal separator matches.
            Return Color.FromArgb(
                CInt(Double.Parse($"{r*255:0.00}")),
                CInt(Double.Parse($"{g*255:0.00}")),
                CInt(Double.Parse($"{b*255:0.00}"))
            )
        End Function

        Public Function ToHEX() As String
            Return ToRGB().ToHEX()
        End Function

        Public Function ToRGB() As RGB
            Return New RGB(ToColor())
        End Function

        Public Function ToHSB() As HSB
            Return New RGB(ToColor).ToHSB
        End Function

        Public Function ToHSL() As HSL
            Return New RGB(ToColor).ToHSL
        End Function

        Public Function ToCMYK() As CMYK
            Return New RGB(ToColor).ToCMYK
        End Function

        Public Function ToYUV() As YUV
            Return New RGB(ToColor).ToYUV
        End Function

        Public Function ToLab() As CIELab
            Return ToRGB().ToLab()
        End Function

        Public Function ToHSV() As HSV
            Return ToRGB().ToHSV()
        End Function

        Public Function ToYCbCr() As YCbCr
            Return ToRGB().ToYCbCr()
        End Function

    End Class
End Namespace
