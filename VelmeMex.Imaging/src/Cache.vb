Imports System.Drawing

''' <summary>
''' Keeps the images the program reads from its pictures folder (see Utils.GetImage), so that each
''' file is read once. The caching mode tells how long a read image is kept.
''' </summary>
Public Class Cache

    ''' <summary>
    ''' How long read images are kept.
    ''' </summary>
    Public Enum CachingModes
        ''' <summary>Kept by this cache only, while it lives.</summary>
        Internal = 0
        ''' <summary>Kept by this cache; Clear frees them (each caller gets its own copy).</summary>
        CreateImageToClear = 1
        ''' <summary>The image as read from its file, kept by this cache.</summary>
        GetOriginal = 2
        ''' <summary>Looks the file up in the pictures folders only, kept by this cache.</summary>
        LookForImagesOnly = 3
        ImagesDirectory = LookForImagesOnly
        ''' <summary>Kept by this cache; read again when the name it is asked for changes.</summary>
        RevalidateOnLinkNameChange = 4
        ''' <summary>The image at its own size, kept by this cache.</summary>
        SizedImage = 5
        ''' <summary>Kept for the whole program run, shared by every cache in this mode.</summary>
        Storage = 10
        InMemoryAndHard = Storage
        Both = Storage
    End Enum

    Private Shared ReadOnly _SharedImages As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _Images As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _Mode As CachingModes

    Public Sub New(Optional mode As CachingModes = CachingModes.Internal)
        _Mode = mode
    End Sub

    Public ReadOnly Property Mode As CachingModes
        Get
            Return _Mode
        End Get
    End Property

    ''' <summary>
    ''' The image of the file, relative to the pictures folder ("Common\delete.png"), read on first
    ''' use and kept as the mode says. Nothing for no name; a blank 16×16 image for a file that is
    ''' not there (as Utils.GetImage).
    ''' </summary>
    Public Function GetCachedImage(name As String) As Image
        If String.IsNullOrEmpty(name) Then Return Nothing
        Dim store = If(_Mode = CachingModes.Storage, _SharedImages, _Images)
        SyncLock store
            Dim img As Image = Nothing
            If store.TryGetValue(name, img) Then Return img
            img = Utils.GetImage(name)
            If img IsNot Nothing Then store(name) = img
            Return img
        End SyncLock
    End Function

    ''' <summary>
    ''' Forgets (and frees) the images this cache keeps itself.
    ''' </summary>
    Public Sub Clear()
        SyncLock _Images
            For Each img In _Images.Values
                img.Dispose()
            Next
            _Images.Clear()
        End SyncLock
    End Sub
End Class
