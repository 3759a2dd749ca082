Imports FENTEDOR.Colors
Imports FENTEDOR.Colors.Codes

' For each hex code on the command line: the six ColorObject strings, then Lab, XYZ and YCbCr.
Module Program

    ''' <summary>
    ''' Each argument is handed to ColorObject for the six formatted strings and then separately to
    ''' HEX for Lab, XYZ and YCbCr, so one code is parsed twice.
    ''' </summary>
    Sub Main(ByVal args As String())
        For Each code In args
            Dim color As New ColorObject(code)
            Console.WriteLine(color.ToStringHex())
            Console.WriteLine(color.ToStringRGB())
            Console.WriteLine(color.ToStringCMYK())
            Console.WriteLine(color.ToStringHSL())
            Console.WriteLine(color.ToStringHSB())
            Console.WriteLine(color.ToStringYUV())

            Dim hex As New HEX(code)
            Dim lab As CIELab = hex.ToLab()
            Dim xyz As CIEXYZ = hex.ToXYZ()
            Dim ycc As YCbCr = hex.ToYCbCr()
            ' Lab prints unformatted, XYZ to four decimals because white is about (0.9505, 1,
            ' 1.089), and YCbCr as whole numbers because its parts run 0..255.
            Console.WriteLine("L= {0}, a= {1}, b= {2}", lab.L, lab.A, lab.B)
            Console.WriteLine("X= {0:0.0000}, Y= {1:0.0000}, Z= {2:0.0000}", xyz.X, xyz.Y, xyz.Z)
            Console.WriteLine("Y= {0:0}, Cb= {1:0}, Cr= {2:0}", ycc.Y, ycc.Cb, ycc.Cr)
            ' A blank line ends each argument's block.
            Console.WriteLine()
        Next
    End Sub

End Module
