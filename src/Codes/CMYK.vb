' Holds a CMYK colour with each channel clamped to [0, 1] and converts it to a
' System.Drawing.Color with the plain subtractive formula. Every other conversion wraps that Color
' in RGB and delegates. A CMYK value reaching HSL, YUV, XYZ or Lab therefore always passes through
' 8-bit RGB channels first.
Namespace Codes
    Public Class CMYK

        ''' <summary>
        ''' The backing fields are Double even though the public properties expose Object, so every
        ''' stored value ends up converted to Double.
        ''' </summary>
        Private _Cyan As Double = 0.0

        Private _Magenta As Double = 0.0

        Private _Yellow As Double = 0.0

        Private _Black As Double = 0.0

        Public Sub New(ByVal c As Double, ByVal m As Double, ByVal y As Double, ByVal k As Double)
            Me.Cyan = c 'limit them to 0.0 - 1.0
            Me.Magenta = m
            Me.Yellow = y
            Me.Black = k
        End Sub

        ''' <summary>
        ''' Because the property is typed Object, the setter's comparisons are resolved at run time.
        ''' A numeric string such as "0.5" is converted and stored as 0.5, 1.5 is stored as 1.0, and
        ''' a non-numeric value raises an exception.
        ''' </summary>
        Public Property Cyan As Object
            Get
                Return Me._Cyan
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Cyan = 1.0
                Else
                    If value < 0 Then
                        Me._Cyan = 0.0
                    Else
                        Me._Cyan = value
                    End If
                End If
            End Set
        End Property

        Public Property Magenta As Object
            Get
                Return Me._Magenta
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Magenta = 1.0
                Else
                    If value < 0 Then
                        Me._Magenta = 0.0
                    Else
                        Me._Magenta = value
                    End If
                End If
            End Set
        End Property

        Public Property Yellow As Object
            Get
                Return Me._Yellow
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Yellow = 1.0
                Else
                    If value < 0 Then
                        Me._Yellow = 0.0
                    Else
                        Me._Yellow = value
                    End If
                End If
            End Set
        End Property

        Public Property Black As Object
            Get
                Return Me._Black
            End Get
            Set(ByVal value As Object)
                If value > 1 Then
                    Me._Black = 1.0
                Else
                    If value < 0 Then
                        Me._Black = 0.0
                    Else
                        Me._Black = value
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The properties return boxed Doubles, so these comparisons are resolved at run time as
        ''' numeric comparisons, not reference comparisons.
        ''' </summary>
        Public Shared Operator =(ByVal item1 As CMYK, ByVal item2 As CMYK) As Boolean
            Return item1.Cyan = item2.Cyan AndAlso item1.Magenta = item2.Magenta AndAlso item1.Yellow = item2.Yellow AndAlso item1.Black = item2.Black
        End Operator

        Public Shared Operator <>(ByVal item1 As CMYK, ByVal item2 As CMYK) As Boolean
            Return item1.Cyan <> item2.Cyan OrElse item1.Magenta <> item2.Magenta OrElse item1.Yellow <> item2.Yellow OrElse item1.Black <> item2.Black
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
                Return False
            End If

            Return Me = CType(obj, CMYK)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XOR hashing gives the same hash when two channel values are swapped. Equals still
            ' tells such instances apart, so equal objects keep equal hashes.
            Return Cyan.GetHashCode() Xor Magenta.GetHashCode() Xor Yellow.GetHashCode() Xor Black.GetHashCode()
        End Function

        ''' <summary>
        ''' Each channel is multiplied through (1 - channel)(1 - K) and rounded by CInt, which
        ''' rounds halves to even. With C=0, M=1, Y=1 and K=0.5, red is 0.5 * 255 = 127.5 and
        ''' becomes 128, while green and blue are 0. Since every input is within [0, 1], the results
        ''' stay within 0..255.
        ''' </summary>
        Public Function ToColor() As Color
            'R = 255 * (1 - C) * (1 - K)
            'G = 255 * (1 - M) * (1 - K)
            'B = 255 * (1 - Y) * (1 - K)
            Dim r As Integer = CInt((1 - Me.Cyan) * (1 - Me.Black) * 255)
            Dim g As Integer = CInt((1 - Me.Magenta) * (1 - Me.Black) * 255)
            Dim b As Integer = CInt((1 - Me.Yellow) * (1 - Me.Black) * 255)
            ' The three-argument FromArgb yields a fully opaque colour; CMYK carries no alpha.
            Return Color.FromArgb(r, g, b)
        End Function

        Public Function ToHEX() As String
            Return ToRGB().ToHEX()
        End Function

        Public Function ToRGB() As RGB
            Return New RGB(ToColor())
        End Function

        Public Function ToHSB() As HSB
            Return ToRGB().ToHSB()
        End Function

        Public Function ToHSL() As HSL
            Return ToRGB().ToHSL()
        End Function

        Public Function ToYUV() As YUV
            Return ToRGB().ToYUV()
        End Function

        ''' <summary>
        ''' XYZ and Lab are derived from the rounded 8-bit RGB, so their precision is limited by
        ''' that intermediate Color.
        ''' </summary>
        Public Function ToXYZ() As CIEXYZ
            Return ToRGB().ToXYZ()
        End Function

        Public Function ToLab() As CIELab
            Return ToRGB().ToLab
        End Function

        Public Function ToHSV() As HSV
            Return ToRGB.ToHSV()
        End Function

        Public Function ToYCbCr() As YCbCr
            Return ToRGB().ToYCbCr()
        End Function

    End Class
End Namespace
