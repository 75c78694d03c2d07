' Rebuilds a HeatingProject that was stored inside an IFC file as compressed text in a project
' property. ImportFrom opens the file and takes the first model entity as the IFC document. It
' finds the property and decompresses it from Base64. The text is written to a temporary file and
' deserialized from there. Any missing piece returns Nothing rather than throwing.
Imports vdIFC
Imports VelmeMex.Architectural

Public Class IFCImporter
    Inherits Architectural.IFCImporter

    Public Overloads Function ImportFrom(ByVal filename As String) As HeatingProject
        dc.Document.Open(filename)

        If dc.Document Is Nothing OrElse dc.Document.Model.Entities.Count = 0 Then Return Nothing
        ' Nothing is also returned when comp is not set, before any lookup is done.
        If comp Is Nothing Then Return Nothing

        Dim ifcdoc = TryCast(dc.Document.Model.Entities(0), vdIFCDocument)
        If ifcdoc Is Nothing Then Return Nothing
        ' Kept in document so the property lookups below read from this IFC document.
        document = ifcdoc

        Dim properties_group = document.Project.PropertiesGroup.FindName("VelmeMex project properties")
        If properties_group Is Nothing Then Return Nothing
        Dim settings_property = properties_group.Properties.FindName("VelmeMex heating settings")
        If settings_property Is Nothing Then Return Nothing
        ' PropValue is taken as text; it must hold the Base64 form written at export.
        Dim serialized_project = settings_property.PropValue.ToString()

        Dim str = Compression.DecompressFromBase64(serialized_project)
        ' The deserializer reads from a file path, so the text makes a round trip through a temp
        ' file; Finally deletes it whether deserialization succeeds or throws.
        Dim tmp_file = IO.Path.GetTempFileName()
        ' True makes the encoding write a UTF-8 byte order mark at the start of the file.
        Dim encoding = New Text.UTF8Encoding(True)
        Try
            IO.File.WriteAllText(tmp_file, str, encoding)

            Dim des As New Serialization.XMLDeserializer(Nothing, True)
            ' CType throws InvalidCastException if the deserialized root is not a HeatingProject.
            Dim heating_project = CType(des.Deserialize(tmp_file, Nothing), HeatingProject)
            Return heating_project
        Finally
            IO.File.Delete(tmp_file)
        End Try
    End Function

End Class
