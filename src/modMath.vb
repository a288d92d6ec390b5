Module modMath
    ''' <summary>
    ''' Reads a decimal written with "." or "," the same whatever the machine's culture, so "2,5"
    ''' and "2.5" both give 2.5.
    ''' </summary>
    Function DbFloat(ByVal pStr As String) As Double
        Return Double.Parse(pStr.Trim.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
