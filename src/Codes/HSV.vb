Namespace Codes
    ''' <summary>
    ''' HSB under its other name: value is brightness, with the same ranges and clamps.
    ''' </summary>
    Public Class HSV
        Inherits HSB

        Public Sub New(ByVal h As Double, ByVal s As Double, ByVal v As Double)
            MyBase.New(h, s, v)
        End Sub

    End Class
End Namespace
