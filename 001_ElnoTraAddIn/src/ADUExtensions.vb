''' <summary>
''' Rounds a decimal to the given digits, halves away from zero.
''' </summary>
Module ADUExtensions

    Public Function RoundUp(ByVal dbl As Decimal, ByVal digits As Integer) As Decimal
        Return Math.Round(dbl, digits, MidpointRounding.AwayFromZero)
    End Function
End Module
