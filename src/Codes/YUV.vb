Namespace Codes
    ''' <summary>
    ''' BT.601: Y is 0..1, U about -0.436..0.436 and V about -0.615..0.615.
    ''' </summary>
    Public Class YUV

        ''' <summary>
        ''' Doubles are stored as given with no clamping; RGB.ToYUV computes them from channels
        ''' scaled to 0..1.
        ''' </summary>
        Private _Y As Double = 0.0

        Private _U As Double = 0.0

        Private _V As Double = 0.0

        ''' <summary>
        ''' The arguments are taken in the order y, u, v.
        ''' </summary>
        Public Sub New(ByVal y As Double, ByVal u As Double, ByVal v As Double)
            Me.Y = y
            Me.U = u
            Me.V = v
        End Sub

        Public Property Y As Double
            Get
                Return Me._Y
            End Get
            Set(ByVal value As Double)
                Me._Y = value
            End Set
        End Property

        ''' <summary>
        ''' U grows with blue and falls with red and green. Orange, with no blue, gets U = -0.334.
        ''' </summary>
        Public Property U As Double
            Get
                Return Me._U
            End Get
            Set(ByVal value As Double)
                Me._U = value
            End Set
        End Property

        ''' <summary>
        ''' V grows with red and falls with green and blue, so #123456 gets V of about -0.10.
        ''' </summary>
        Public Property V As Double
            Get
                Return Me._V
            End Get
            Set(ByVal value As Double)
                Me._V = value
            End Set
        End Property

    End Class
End Namespace
