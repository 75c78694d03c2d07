Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Either URL or bg is set, depending on the constructor. A Width and Height of -1 are the unset
''' defaults.
''' </summary>
Public Class Image
    Inherits Element

    Public bg As System.Drawing.Image
    Public Width As Single = -1
    Public Height As Single = -1
    ''' Absolute URL ή σχετικό με τον αρχικό κατάλογο της εφαρμογής (όπου βρίσκεται το *.dll, *.exe) 
    ''' Κατ' ανάγκη θα πρέπει να είναι 'bmp', 'gif', or 'jpeg'
    Public URL As String = ""
    ''' Εάν θα πάει και μια νέα σειρά μετα την εισαγωγή της εικόνας 
    Public NewLineAfter As Boolean = False
    ''' Alignment στο οριζόντιο άξονα της εικόνας
    Public HorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left
    Public Property IsCached As Boolean = False

    ''' <summary>
    ''' Δημιουργεί ένα αντικείμενο Εικόνα 
    ''' </summary>
    ''' <param name="sURL">Absolute URL ή σχετικό με τον αρχικό κατάλογο της εφαρμογής (όπου βρίσκεται το *.dll, *.exe)</param>
    ''' <param name="nWidth">Ορίζει το πλάτος της εικόνας</param>
    ''' <param name="bNewLineAfter">Ορίζει αν θα υπάρξει νέα γραμμή μετά την εικόνα</param>
    ''' <param name="aHorizontalAlignment">Ορίζει την Οριζόντιο στοίχιση της εικόνας</param>
    Public Sub New(sURL As String, Optional nWidth As Single = -1, Optional bNewLineAfter As Boolean = True, Optional aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left)
        URL = sURL
        Width = nWidth
        NewLineAfter = bNewLineAfter
        HorizontalAlignment = aHorizontalAlignment
    End Sub

    Public Sub New(mImage As System.Drawing.Image, Optional nWidth As Single = -1, Optional bNewLineAfter As Boolean = True, Optional aHorizontalAlignment As Style.HorizontalAlignments = Style.HorizontalAlignments.Left)
        bg = mImage
        Width = nWidth
        NewLineAfter = bNewLineAfter
        HorizontalAlignment = aHorizontalAlignment
    End Sub

    ''' <summary>
    ''' Rebuilt through the URL constructor; bg is then carried over as the same object reference.
    ''' </summary>
    Public Overrides Function Copy() As Element
        Dim x As New Image(URL, Width, NewLineAfter, HorizontalAlignment)
        x.bg = bg
        x.Height = Height
        x.IsCached = IsCached
        Return x
    End Function

    ''' <summary>
    ''' Καθορισμός του αρχείου της εικόνας 
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ToString() As String
        Return URL
    End Function

    ''' <summary>
    ''' Επιστρέφει τα δεδομένα της εικόνας (σε μορφή JPEG) στο δεκαεξαδικό
    ''' </summary>
    Public ReadOnly Property ToHexadecimal As String
        Get
            ' Needs bg. An Image built from a URL alone has bg Nothing, and this line then throws.
            Dim stream As Stream = New MemoryStream
            bg.Save(stream, ImageFormat.Jpeg)
            ' Save leaves the position at the end. Without rewinding, ReadByte returns -1 at once
            ' and the result is empty.
            stream.Position = 0
            ' read to end
            Dim byteArray As String = ""

            Dim bte = stream.ReadByte
            While bte <> -1
                ' Two lowercase digits per byte, so the string is twice the JPEG size in length. A
                ' JPEG starting with bytes FF D8 begins "ffd8".
                byteArray += CByte(bte).ToString("x2")
                bte = stream.ReadByte
            End While
            stream.Close()

            Return byteArray
        End Get
    End Property

End Class
