' Marks symbols inside text with a tag holding the symbol's number, and maps such tags back to
' picture files in a Pictures folder beside the running assembly. Insert writes the tag, while
' ContainsSpecialCharacters and GetInlineImageFileName detect and resolve it during conversion.
Imports System.IO
Imports System.Reflection

Public Class SpecialCharacter

    Friend Shared Function ContainsSpecialCharacters(ByVal s As String) As Boolean
        ' Checks only for the opening tag; a Nothing string raises NullReferenceException.
        Return (s.Contains("<specialchar>"))
    End Function

    Friend Shared Function GetImagesDictionary() As Dictionary(Of Symbol, String)
        ' Several symbols share checked.png. A symbol missing from this table is never resolved by
        ' GetInlineImageFileName.
        Dim dictImages As New Dictionary(Of Symbol, String)
        With dictImages
            .Add(Symbol.CheckBoxCross, "checked.png")
            .Add(Symbol.CheckBoxEmpty, "unchecked.png")
            .Add(Symbol.CheckBoxTick, "checked.png")
            .Add(Symbol.Tick, "checked.png")
            .Add(Symbol.Cross, "checked.png")
            .Add(Symbol.CrossInArrow, "checked.png")
            .Add(Symbol.Summation, "summation_symbol.png")
        End With

        Return dictImages
    End Function

    Friend Shared Function GetInlineImageFileName(ByVal text As String) As String
        Dim dir As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        Dim dirPictures As String = Path.Combine(dir, "Pictures")
        Dim dictImages As Dictionary(Of Symbol, String) = GetImagesDictionary()
        ' Returns the first symbol in dictionary order whose tag appears in the text, so text with
        ' several symbols yields a single file; if nothing matches, the result is Nothing.
        For Each key As Symbol In dictImages.Keys
            If text.Contains(String.Format("<specialchar>{0}</specialchar>", CInt(key).ToString)) Then
                Return Path.Combine(dirPictures, dictImages(key))
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Inserts an image to the text (in fact, it inserts an string symbol that represents the symbol to be
    ''' inserted which is eventually replaced by an image during PDF conversion).
    ''' </summary>
    Public Shared Function Insert(ByVal symbol As Symbol) As String

        ' CInt puts the enum's number into the tag, which is the same form GetInlineImageFileName
        ' searches for.
        Return ("<specialchar>" & CInt(symbol) & "</specialchar>")

    End Function

End Class
