Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' A number with its unit symbol, written as text: the number (digits, at most one dot for the
''' decimals), one space and the symbol, e.g. "10 m" or "3.887 s".
''' </summary>
Public Class Amount

    ''' <summary>
    ''' The unit symbols an amount may carry: the SI base units. Symbols are case-sensitive.
    ''' </summary>
    Public Shared ReadOnly Property UnitSymbols As String() = {"m", "kg", "s", "A", "K", "mol", "cd"}

    Private Shared ReadOnly _pattern As New Regex("^\s*(?<number>[+-]?\d+(\.\d+)?)\s+(?<symbol>\S+)\s*$")

    Private _text As String

    ''' <summary>
    ''' Throws <see cref="AmountInvalidInputException"/> when the text is not a number followed by a
    ''' symbol (a comma instead of the dot, two dots, no number), and
    ''' <see cref="InvalidUnitSymbolException"/> when the symbol is not one of <see cref="UnitSymbols"/>.
    ''' </summary>
    Public Sub New(text As String)
        Dim m As Match = _pattern.Match(If(text, ""))
        If Not m.Success Then Throw New AmountInvalidInputException(text)
        Dim symbol As String = m.Groups("symbol").Value
        If Not UnitSymbols.Contains(symbol) Then Throw New InvalidUnitSymbolException(symbol)
        _value = Double.Parse(m.Groups("number").Value, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture)
        _symbol = symbol
        _text = m.Groups("number").Value
    End Sub

    Private _value As Double
    Public ReadOnly Property Value As Double
        Get
            Return _value
        End Get
    End Property

    Private _symbol As String
    Public ReadOnly Property Symbol As String
        Get
            Return _symbol
        End Get
    End Property

    ''' <summary>
    ''' The number as it was written, a space and the symbol.
    ''' </summary>
    Public Function Serialize() As String
        Return _text & " " & _symbol
    End Function

    Public Overrides Function ToString() As String
        Return Serialize()
    End Function
End Class

''' <summary>
''' The text of an <see cref="Amount"/> is not a number followed by a unit symbol.
''' </summary>
Public Class AmountInvalidInputException
    Inherits Exception
    Public Sub New(input As String)
        MyBase.New(String.Format("'{0}' is not an amount: a number (with a dot for decimals), a space and a unit symbol.", input))
    End Sub
End Class

''' <summary>
''' The unit symbol of an <see cref="Amount"/> is not a known one.
''' </summary>
Public Class InvalidUnitSymbolException
    Inherits Exception
    Public Sub New(symbol As String)
        MyBase.New(String.Format("'{0}' is not a known unit symbol.", symbol))
    End Sub
End Class
