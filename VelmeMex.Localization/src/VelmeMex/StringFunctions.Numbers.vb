Namespace Global.VelmeMex
    Partial Public Module StringFunctions

        ''' <summary>
        ''' The number with the given count of decimals, in the user's culture and without
        ''' thousands separators: DoubleToString(45.25, 1) gives "45.3" (or "45,3").
        ''' </summary>
        Public Function DoubleToString(ByVal value As Double, Optional ByVal decimals As Integer = 2) As String
            Return value.ToString("F" & System.Math.Max(0, decimals).ToString(System.Globalization.CultureInfo.InvariantCulture), System.Globalization.CultureInfo.CurrentCulture)
        End Function

    End Module
End Namespace
