''' <summary>
''' Converts integers by writing out their digits in one base and reading that text back in the
''' other base.
''' </summary>
Public Class ConversionFunctions

    Public Shared Function HtoD(ByVal hexValue As Integer)
        Dim hex As String
        hex = hexValue.ToString("X")
        Dim dec As Integer
        ' For example, 16 formats as "10", which parses back as decimal 10.
        dec = Int32.Parse(hex)
        Return dec
    End Function

    Public Shared Function DtoH(ByVal decimalValue As Integer)
        Dim dec As String
        dec = decimalValue.ToString
        Dim hex As Integer
        ' The decimal digits are read as hexadecimal, so 10 becomes 16.
        hex = Int32.Parse(dec, System.Globalization.NumberStyles.HexNumber)
        Return hex
    End Function

End Class
