Namespace Global.VelmeMex

    Partial Public Module StringFunctions

        ''' <summary>
        ''' The text between the first sFrom in text and the first sTo after it: ("U: 230 V", "U:",
        ''' "V", False) gives " 230 ". With includeFromAndTo the two marks are kept. A missing sFrom
        ''' gives ""; a missing sTo gives the rest of the text after sFrom.
        ''' </summary>
        Public Function GetBetween(ByVal text As String, ByVal sFrom As String, ByVal sTo As String, Optional ByVal includeFromAndTo As Boolean = False) As String
            If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(sFrom) Then Return ""
            Dim iFrom As Integer = text.IndexOf(sFrom, StringComparison.Ordinal)
            If iFrom < 0 Then Return ""
            Dim iStart As Integer = iFrom + sFrom.Length
            Dim iTo As Integer = If(String.IsNullOrEmpty(sTo), -1, text.IndexOf(sTo, iStart, StringComparison.Ordinal))
            If iTo < 0 Then
                Return If(includeFromAndTo, text.Substring(iFrom), text.Substring(iStart))
            End If
            If includeFromAndTo Then Return text.Substring(iFrom, iTo + sTo.Length - iFrom)
            Return text.Substring(iStart, iTo - iStart)
        End Function

        ''' <summary>
        ''' The number written just before unit in text: ("T5_T16_28W_2600lm", "W") gives 28 and
        ''' ("T5_T16_28W_2600lm", "lm") gives 2600. A point or comma inside the number is a decimal
        ''' point. 0 when no number stands before the unit.
        ''' </summary>
        Public Function GetBetweenNumeric(ByVal text As String, ByVal unit As String) As Double
            If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(unit) Then Return 0
            Dim i As Integer = text.IndexOf(unit, StringComparison.Ordinal)
            While i >= 0
                Dim iStart As Integer = i
                While iStart > 0 AndAlso (Char.IsDigit(text(iStart - 1)) OrElse text(iStart - 1) = "."c OrElse text(iStart - 1) = ","c)
                    iStart -= 1
                End While
                Dim number As String = text.Substring(iStart, i - iStart).Trim("."c, ","c).Replace(","c, "."c)
                Dim value As Double
                If number <> "" AndAlso Double.TryParse(number, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then
                    Return value
                End If
                i = text.IndexOf(unit, i + unit.Length, StringComparison.Ordinal)
            End While
            Return 0
        End Function

        ''' <summary>
        ''' Splits text into two lines of at most maxLength characters each where it can, breaking
        ''' at the last space that keeps the first line within maxLength (or at maxLength when there
        ''' is none). Always two items: a short text gives the text and "".
        ''' </summary>
        Public Function SplitInto2Chunks(ByVal text As String, ByVal maxLength As Integer) As String()
            If text Is Nothing Then text = ""
            text = text.Trim()
            If text.Length <= maxLength OrElse maxLength < 1 Then Return {text, ""}
            Dim iBreak As Integer = text.LastIndexOf(" "c, maxLength)
            If iBreak <= 0 Then iBreak = maxLength
            Return {text.Substring(0, iBreak).TrimEnd(), text.Substring(iBreak).Trim()}
        End Function

    End Module

End Namespace
