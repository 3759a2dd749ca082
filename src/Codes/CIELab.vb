' Holds a CIE L*a*b* colour as three whole numbers. It converts to other models by first turning
' the colour into a CIEXYZ value, then letting CIEXYZ produce a System.Drawing.Color. Every other
' target is reached from that Color through an RGB wrapper. Each conversion therefore recomputes
' the XYZ step and passes through the clamping the CIEXYZ setters apply.
Namespace Codes
    Public Class CIELab

        Private _L As Integer = 0

        Private _A As Integer = 0

        Private _B As Integer = 0

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The Double arguments are narrowed by the Integer properties, so l = 53.6 is stored as 54
        ''' and any fraction is lost before conversion.
        ''' </summary>
        Public Sub New(ByVal l As Double, ByVal a As Double, ByVal b As Double)
            Me.L = l
            Me.A = a
            Me.B = b
        End Sub

        ''' <summary>
        ''' Only the stored integers are compared, so instances built from 53.6 and 54.4 compare
        ''' equal because both hold 54.
        ''' </summary>
        Public Shared Operator =(ByVal item1 As CIELab, ByVal item2 As CIELab) As Boolean
            Return item1.L = item2.L AndAlso item1.A = item2.A AndAlso item1.B = item2.B
        End Operator

        Public Shared Operator <>(ByVal item1 As CIELab, ByVal item2 As CIELab) As Boolean
            Return item1.L <> item2.L OrElse item1.A <> item2.A OrElse item1.B <> item2.B
        End Operator

        Public Property L As Integer
            Get
                Return Me._L
            End Get
            Set(ByVal value As Integer)
                Me._L = value
            End Set
        End Property

        Public Property A As Integer
            Get
                Return Me._A
            End Get
            Set(ByVal value As Integer)
                Me._A = value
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

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' An exact type match is required, so an instance of a derived class never equals a
            ' base-class instance even with the same components.
            If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then
                Return False
            End If

            Return Me = CType(obj, CIELab)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.L.GetHashCode() Xor A.GetHashCode() Xor B.GetHashCode()
        End Function

        Private Function ToXYZ() As CIEXYZ
            Dim var_x As Double
            Dim var_y As Double
            Dim var_z As Double

            ' L=100, a=0, b=0 gives 1, 1 and 1 here, which the D65 white below scales to
            ' (0.9505, 1, 1.089).
            var_y = (Me.L + 16.0) / 116.0
            var_x = Me.A / 500.0 + var_y
            var_z = var_y - (Me.B / 200.0)

            ' A component above this threshold is cubed; at or below it, the linear segment is
            ' used instead. For L=0, a=0, b=0, var_y is 16/116 ≈ 0.138, which takes the linear
            ' path and gives 0, so black maps to XYZ (0, 0, 0).
            Const ConversionFactor As Double = 0.206897

            If var_x > ConversionFactor Then
                var_x = Math.Pow(var_x, 3)
            Else
                var_x = (var_x - 16.0 / 116.0) / 7.787
            End If

            If var_y > ConversionFactor Then
                var_y = Math.Pow(var_y, 3)
            Else
                var_y = (var_y - 16.0 / 116.0) / 7.787
            End If

            If var_z > ConversionFactor Then
                var_z = Math.Pow(var_z, 3)
            Else
                var_z = (var_z - 16.0 / 116.0) / 7.787
            End If

            ' The CIEXYZ constructor clamps the scaled result. A very large a or b cannot push X
            ' or Z past the white point, and a negative result becomes 0.
            Return New CIEXYZ(var_x * 0.9505, var_y, var_z * 1.089)
        End Function

        Public Function ToColor() As Color
            Return ToXYZ.ToColor()
        End Function

        Public Function ToRGB() As RGB
            Return New RGB(ToColor)
        End Function

        Public Function ToHEX() As String
            Return ToRGB.ToHEX
        End Function

        Public Function ToHSB() As HSB
            Return New RGB(ToColor).ToHSB()
        End Function

        Public Function ToHSL() As HSL
            Return New RGB(ToColor).ToHSL()
        End Function

        Public Function ToCMYK() As CMYK
            Return New RGB(ToColor).ToCMYK
        End Function

        Public Function ToYUV() As YUV
            Return New RGB(ToColor).ToYUV
        End Function

        Public Function ToHSV() As HSV
            Return ToRGB.ToHSV
        End Function

        Public Function ToYCbCr() As YCbCr
            Return ToRGB.ToYCbCr
        End Function

    End Class
End Namespace
