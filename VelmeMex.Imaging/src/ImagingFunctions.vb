''' <summary>
''' Lets code call the image loading of Utils as Imaging.GetImage(name).
''' </summary>
Public Module ImagingFunctions

    ''' <summary>
    ''' The image denoted by sName: see Utils.GetImage.
    ''' </summary>
    Public Function GetImage(sName As String) As System.Drawing.Image
        Return Utils.GetImage(sName)
    End Function

End Module
