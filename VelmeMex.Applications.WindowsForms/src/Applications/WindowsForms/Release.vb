Imports VelmeMex.TSystem

Namespace Applications.WindowsForms
''' <summary>
''' Represents a single release stored in the 'References -> VDrawPro -> Releases' folder
''' </summary>
Public Class Release

    Public Property ProductId As Integer

    ''' <summary>
    ''' The date this release was published to the public
    ''' </summary>
    Public Property PublishDate As DateTime

    ''' <summary>
    ''' eg. 2023.02.01 (8.0.21028.106)
    ''' </summary>
    Public Property Version As String

    ''' <summary>
    ''' eg. 'en'
    ''' </summary>
    Public Property Language As String

    ''' <summary>
    ''' Github Package Id
    ''' </summary>
    Public Property PackageId As Long

    ''' <summary>
    ''' HTML description of the Release (eg. 'VectorDraw Professional 2023.02.01 (8.0.21028.106) now available for download.')
    ''' </summary>
    Public Property Description As String

    ''' <summary>
    ''' Plain-text form of Description, recomputed on every read, so it follows later changes to
    ''' Description and stores nothing of its own.
    ''' </summary>
    Public ReadOnly Property DescriptionText As String
        Get
            ' Description is read without a null check, so a release with no description gets
            ' whatever RemoveHtmlTags does with Nothing.
            Return Description.RemoveHtmlTags
        End Get
    End Property

    Public Property File As String

    ''' <summary>
    ''' HTML developer notes containing info about the release (eg. 'This build contains a fix for text...')
    ''' </summary>
    Public Property DeveloperNotes As String

    ''' <summary>
    ''' Can be Early Access, Stable, Preview
    ''' </summary>
    Public Property ReleaseType As String

End Class
End Namespace
