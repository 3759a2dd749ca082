' Wraps a colour code string and parses it into a System.Drawing.Color on demand. The string may
' be "#RRGGBB", short "#RGB", a known colour name or "none". The text is stored with only a "#"
' possibly added and is interpreted in ToColor, which turns every failure into a colour instead of
' throwing. All other conversions build an RGB from that Color.
Namespace Codes
    Public Class HEX
        Private _Hex As String = ""

        ''' <summary>
        ''' The parameterless form leaves the code empty, which ToColor maps to Transparent.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal code As String)
            ' The code is stored with a leading "#" unless it is "none" or a colour name; the digits
            ' themselves are not checked here.
            If code.StartsWith("#") = False AndAlso code <> "none" AndAlso
                Not Color.FromName(code).IsKnownColor Then code = "#" & code
            _Hex = code
        End Sub

        ''' <summary>
        ''' The "{0:x2}" format pads each byte to two hex digits before ToUpper, so (255, 8, 0)
        ''' gives "#FF0800".
        ''' </summary>
        Public Sub New(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte)
            'Makes a HexCode of RGB.
            _Hex = (String.Format("#{0:x2}{1:x2}{2:x2}", R, G, B)).ToUpper
        End Sub

        Public Sub New(ByVal Color As System.Drawing.Color)
            'Makes a HexCode of a System.Drawing.Color.
            _Hex = (String.Format("#{0:x2}{1:x2}{2:x2}", Color.R, Color.G, Color.B)).ToUpper
        End Sub

        Public Overloads Function ToString() As String
            'Returns HexCode.
            Return _Hex
        End Function

        Public Function ToColor() As System.Drawing.Color
            Try
                If _Hex = "" Then Return Color.Transparent

                If _Hex = "none" Then Return Color.Transparent

                If _Hex.StartsWith("#") Then
                    Dim tmp As String = _Hex

                    ' Codes of at most four characters are treated as shorthand and every digit is
                    ' doubled, so "#F0A" becomes "#FF00AA". A code such as "#12" grows only to
                    ' "#1122", so the later Substring fails and Black is returned.
                    If tmp.Length <= 4 Then
                        Dim b As New System.Text.StringBuilder()

                        For p = 0 To tmp.Length - 1
                            If (tmp(p)) = "#"c Then
                                b.Append(tmp(p))
                            Else
                                b.Append(tmp(p))
                                b.Append(tmp(p))
                            End If
                        Next

                        tmp = b.ToString()
                    End If

                    If tmp.StartsWith("#") Then
                        tmp = tmp.Substring(1)
                    End If

                    ' Only the first six digits are read; further characters, such as an alpha
                    ' pair, are ignored and alpha is always 255. The "&h" prefix makes CInt parse
                    ' each pair as hexadecimal.
                    Return Color.FromArgb(
                        CInt("&h" & tmp.Substring(0, 2)),
                        CInt("&h" & tmp.Substring(2, 2)),
                        CInt("&h" & tmp.Substring(4, 2))
                    )
                Else
                    ' The string constructor adds "#" to anything that is not "none" or a known
                    ' colour name, so codes built that way reach this branch only as known names.
                    Return Color.FromName(_Hex)
                End If
            Catch ex As Exception
                ' Any parse failure, such as non-hex digits, yields Black rather than an
                ' exception.
                Return Color.Black
            End Try
        End Function

        Public Function ToRGB() As RGB
            Return New RGB(ToColor)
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
            Return ToRGB.ToYCbCr()
        End Function

    End Class
End Namespace
