Option Strict On
Option Explicit On

''' <summary>
''' Δημιουργεί μια λίστα - είτε με Σύμβολα είτε με αριθμούς
''' </summary>
Public Class List
    Inherits Element

    ''' <summary>
    ''' Τα στοιχεία της λίστας
    ''' </summary>
    Public Items As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Το Style των στοιχείων της λίστας
    ''' </summary>
    Public Style As Style

    ''' <summary>
    ''' Καθορισμός του τύπου της αρίθμησης.
    ''' </summary>
    Public Enum NumberingStyles
        ''' <summary>
        ''' Numbering starts at 1, so 0 matches no member; the constructor always sets one.
        ''' </summary>
        Bullets = 1
        Numbers = 2
        GreekLowerCaseLetters = 3
    End Enum

    Public NumberingStyle As NumberingStyles

    ''' <summary>
    ''' Δημιουργεί ένα αντικείμενο List
    ''' </summary>
    ''' <param name="sStyle">Ορίζει το style των Στοιχείων της λίστας</param>
    ''' <param name="iItems">Ορίζει τα Στοιχεία της λίστας</param>
    ''' <param name="nNumberingstyle">Ορίζει το τύπο αρίθμησης της λίστας</param>
    Public Sub New(sStyle As Style, Optional iItems As System.Collections.Generic.List(Of String) = Nothing, Optional nNumberingstyle As NumberingStyles = NumberingStyles.Bullets)
        Me.Style = sStyle
        ' A Nothing argument becomes an empty list, so Items is never Nothing after construction.
        Items = iItems
        If Items Is Nothing Then
            Items = New System.Collections.Generic.List(Of String)
        End If
        NumberingStyle = nNumberingstyle
    End Sub

    ''' <summary>
    ''' Αντιγράφει τα Στοιχεία της λίστας
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function Copy() As Element
        Return New List(Style, New System.Collections.Generic.List(Of String)(Items), NumberingStyle)
    End Function

End Class
