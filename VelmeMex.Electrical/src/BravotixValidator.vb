Imports System.IO
Imports VelmeMex.Electrical.Libraries

''' <summary>
''' Checks the switchgear materials library against the Bravotix pictures folder: which material
''' families have a picture, which lack one, and which pictures no family uses.
''' </summary>
Public Class BravotixValidator

    ''' <summary>Every material family of the shared library, by category order.</summary>
    Private ReadOnly Property MaterialFamilies As List(Of Material)
        Get
            Return SwitchgearMaterials.SharedLib.MaterialCategories.SelectMany(Function(c) c.GetMaterials()).ToList()
        End Get
    End Property

    Private ReadOnly Property ImagesFolder As String
        Get
            Return Path.Combine(VelmeMex.Applications.Application.Current.ExecutingFolder, "Pictures", "SwitchgearMaterials", "Bravotix")
        End Get
    End Property

    ''' <summary>The picture files of the folder (names only), none when it does not exist.</summary>
    Private Function PictureFiles() As List(Of String)
        If Not Directory.Exists(ImagesFolder) Then Return New List(Of String)
        Return Directory.GetFiles(ImagesFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    ''' <summary>True when the family names a Bravotix picture that the folder holds.</summary>
    Private Function HasPicture(m As Material, files As List(Of String)) As Boolean
        If String.IsNullOrWhiteSpace(m.BravotixImage) Then Return False
        Dim name = Path.GetFileName(m.BravotixImage.Replace("\"c, Path.DirectorySeparatorChar))
        Return files.Contains(name, StringComparer.OrdinalIgnoreCase)
    End Function

    ''' <summary>Pictures of the folder that no material family names.</summary>
    Public Function GetUnreferencedPictures() As IEnumerable(Of String)
        Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each m In MaterialFamilies
            If Not String.IsNullOrWhiteSpace(m.BravotixImage) Then used.Add(Path.GetFileName(m.BravotixImage.Replace("\"c, Path.DirectorySeparatorChar)))
        Next
        Return PictureFiles().Where(Function(f) Not used.Contains(f)).ToList()
    End Function

    ''' <summary>Every family with the picture it names ("-" for none).</summary>
    Public Function GetAllMaterialFamiliesWithTheirPicture() As IEnumerable(Of String)
        Return MaterialFamilies.Select(Function(m) String.Format("{0} : {1}", m, If(String.IsNullOrWhiteSpace(m.BravotixImage), "-", m.BravotixImage))).ToList()
    End Function

    ''' <summary>Families whose picture is in the folder.</summary>
    Public Function GetAllMaterialFamiliesWithPicture() As IEnumerable(Of String)
        Dim files = PictureFiles()
        Return MaterialFamilies.Where(Function(m) HasPicture(m, files)).Select(Function(m) m.ToString).ToList()
    End Function

    ''' <summary>Families that name no picture, or one the folder lacks.</summary>
    Public Function GetAllMaterialFamiliesWithOutPicture() As IEnumerable(Of String)
        Dim files = PictureFiles()
        Return MaterialFamilies.Where(Function(m) Not HasPicture(m, files)).Select(Function(m) m.ToString).ToList()
    End Function

End Class
