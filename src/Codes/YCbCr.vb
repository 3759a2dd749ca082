Namespace Codes
    ''' <summary>
    ''' Full range: Y, Cb and Cr are each 0..255, with Cb and Cr centred on 128.
    ''' </summary>
    Public Class YCbCr

        ''' <summary>
        ''' The parts are kept as unrounded doubles with no clamping. RGB.ToYCbCr yields fractions
        ''' such as Y = 45.71 for #123456, which callers round when printing.
        ''' </summary>
        Private _Y As Double = 0.0

        Private _Cb As Double = 0.0

        Private _Cr As Double = 0.0

        ''' <summary>
        ''' The arguments are taken in the order y, cb, cr, matching the three expressions in
        ''' RGB.ToYCbCr.
        ''' </summary>
        Public Sub New(ByVal y As Double, ByVal cb As Double, ByVal cr As Double)
            Me.Y = y
            Me.Cb = cb
            Me.Cr = cr
        End Sub

        ''' <summary>
        ''' This Y is luma on the 0..255 scale, 255 times the YUV Y for the same colour.
        ''' </summary>
        Public Property Y As Double
            Get
                Return Me._Y
            End Get
            Set(ByVal value As Double)
                Me._Y = value
            End Set
        End Property

        Public Property Cb As Double
            Get
                Return Me._Cb
            End Get
            Set(ByVal value As Double)
                Me._Cb = value
            End Set
        End Property

        Public Property Cr As Double
            Get
                Return Me._Cr
            End Get
            Set(ByVal value As Double)
                Me._Cr = value
            End Set
        End Property

    End Class
End Namespace
