' Replaces the contents of an existing building with those of a building read from an XML file,
' while keeping the same building object and its units. The constructor stores the target building
' and an optional flat manager. ImportFromFile reads the file first, then detaches the building's
' handlers. It clears floors, flats, rooms, non-zone elements, form files, elevations and type
' catalogues, and copies the imported ones in.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Models
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes.Extensions
Imports VelmeMex.Applications

Namespace Tools

Public Class BuildingImporter
    Private _Building As Building
    Private _flatManager As UI.FlatManager



    ''' <summary>
    ''' Returns six fixed extension strings, written without a leading dot.
    ''' </summary>
    Public Shared Function FileExtensionsWithBuildingModel() As String()
        Return New String() {"firepproj", "liftproj", "elecproj", "heatingproj", "enerproj", "plumbproj"}
    End Function


    Public Sub New(building As Building,
        flatManager As UI.FlatManager)

        Me._Building = building
        Me._flatManager = flatManager
    End Sub

    Public Sub ImportFromFile(file As String)
        Dim deserial As New XMLDeserializer(Application.Current.GetAppSpecificTypeNameReplacements, False)

        ' Reading happens before anything is cleared, so a failed read leaves the current building
        ' unchanged.
        Dim _importedBuilding As Building = deserial.DeserializeFromXml(file, "Building")

        _Building.RemoveHandlers()
        Try
            _Building.Floors.Clear()
            _Building.Flats.Clear()
            _Building.Rooms.Clear()

            'Διαγραφή όλων των στοιχείων εκτός zones
            Dim elems = _Building.Elements.Where(Function(e) Not e.GetType.Name.Contains("Zone")).ToList

            For Each elem In elems
                _Building.Elements.Remove(elem)
            Next

            _Building.EmbeddedFormFiles.Clear()
            _Building.UserElevations.Clear()

            _Building.ConstructionTypes.Clear()
            _Building.OpeningTypes.Clear()
            _Building.CTypesCategories.Clear()
            _Building.OTypesCategories.Clear()

            _importedBuilding.Units = _Building.Units

            'Μεταφορά των Categories
            _Building.CTypesCategories.AddRange(_importedBuilding.CTypesCategories)
            _Building.ConstructionTypes.AddRange(_importedBuilding.ConstructionTypes)
            _Building.OTypesCategories.AddRange(_importedBuilding.OTypesCategories)
            _Building.OpeningTypes.AddRange(_importedBuilding.OpeningTypes)

            For Each f In _importedBuilding.Floors
                ' Each floor is pointed at the target building before being added, and flats below
                ' get the same treatment.
                f.Building = _Building
                _Building.Floors.Add(f)
            Next

            For Each f In _importedBuilding.Flats
                f.Building = _Building
                _Building.Flats.Add(f)
            Next

            ' If the import brought no flats and a flat manager exists, a default flat "F1" is
            ' added so the building is not left flatless.
            If Not _Building.Flats.Any And _flatManager IsNot Nothing Then
                _Building.Flats.Add(_flatManager.CreateFlat("F1", "F1", String.Empty))
            End If

            For Each r In _importedBuilding.Rooms
                _Building.Rooms.Add(r)
            Next

            _Building.NorthAngleDegrees = _importedBuilding.NorthAngleDegrees

            _Building.EmbeddedFormFiles.AddRange(_importedBuilding.EmbeddedFormFiles)
            _Building.UserElevations.AddRange(_importedBuilding.UserElevations)

            For Each e In _importedBuilding.Elements
                Dim elt = e.GetType
                Dim tst As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
                ' Strips the executing assembly's name plus a dot from the namespace; with
                ' assembly "Asm", "Asm.Elements" is kept but "Asm.Elements.Sub" is skipped.
                If elt.Namespace.Replace(tst & ".", "") = "Elements" Then
                    _Building.Elements.Add(e)
                End If
            Next

        Finally
            ' Runs even when copying throws, so handlers are always re-attached.
            _Building.AddHandlers()
        End Try

    End Sub


End Class

End Namespace
