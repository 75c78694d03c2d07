Namespace Applications.WindowsForms
''' <summary>
''' Represents a single dwg file in a list of sample projects to open
''' </summary>
Public Class SampleProject

    ''' <summary>
    ''' The full or relative path to the dwg file
    ''' </summary>
    Public Filename As String
    ''' <summary>
    ''' Short description of the file
    ''' </summary>
    Public Property Description As String
    ''' <summary>
    ''' Comments to be shown when hoovering over an item
    ''' </summary>
    Public Property Comments As String
    Public Property Image As String

    ''' <summary>
    ''' When no image is given, Image is an empty string rather than Nothing.
    ''' </summary>
    Public Sub New(sFilename As String, sDescription As String, sComments As String, Optional sImage As String = "")
        Filename = sFilename
        Description = sDescription
        Comments = sComments
        Image = sImage
    End Sub

    ''' <summary>
    ''' Used as the list text, with two spaces between description and filename, e.g. "Floor plan
    ''' samples\a.dwg".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Description & "  " & Filename
    End Function

End Class
End Namespace
