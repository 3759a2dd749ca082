Namespace Codes
    ''' <summary>
    ''' Hue in degrees 0..360; saturation and luminance are fractions 0..1.
    ''' </summary>
    Public Class HSL

        ''' <summary>
        ''' The setters store whatever they are given with no clamping, so a hue of 400 or a
        ''' saturation of 2 stays as passed.
        ''' </summary>
        Private _Hue As Double = 0.0

        Private _Saturation As Double = 0.0

        Private _Luminance As Double = 0.0

        ''' <summary>
        ''' RGB.ToHSL fills these from System.Drawing's GetHue, GetSaturation and GetBrightness, so
        ''' Luminance is (max + min) / 2 on a 0..1 scale; orange (255, 165, 0) gives 0.5.
        ''' </summary>
        Public Sub New(ByVal h As Double, ByVal s As Double, ByVal l As Double)
            Me.Hue = h
            Me.Saturation = s
            Me.Luminance = l
        End Sub

        Public Property Hue As Double
            Get
                Return Me._Hue
            End Get
            Set(ByVal value As Double)
                Me._Hue = value
            End Set
        End Property

        Public Property Saturation As Double
            Get
                Return Me._Saturation
            End Get
            Set(ByVal value As Double)
                Me._Saturation = value
            End Set
        End Property

        Public Property Luminance As Double
            Get
                Return Me._Luminance
            End Get
            Set(ByVal value As Double)
                Me._Luminance = value
            End Set
        End Property

    End Class
End Namespace
