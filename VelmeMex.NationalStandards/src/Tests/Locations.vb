' Unit tests for the national standards data. One test checks that the location lists of the 2017
' and 2010 climate zone sets share no entries and that each matches the location count of a
' weather files library; the other only constructs the national standards panel.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Libraries
Namespace Tests
<TestClass> Public Class Locations

    ''' <summary>
    ''' Test location db
    ''' </summary>
    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        ' ClassInitialize runs once before any test in the class, so the test bed is ready before
        ' either test builds libraries or UI.
        VelmeMex.Tests.TestBed.Initialize(tc, True)
    End Sub

    <TestMethod> Public Sub CheckLocations()
        'Check to see if any locations are duplicated between versions
        Dim cz1 = NationalStandards.Libraries.NationalStandards.TOTEE20701_1_2017.ClimateZones
        Dim base17 = cz1.SelectMany(Function(c As ClimateZone) c.Locations).ToList()
        Dim cz2 = NationalStandards.Libraries.NationalStandards.TOTEE20701_1_2010.ClimateZones
        Dim base10 = cz2.SelectMany(Function(c As ClimateZone) c.Locations).ToList()
        Dim cz3 = NationalStandards.Libraries.NationalStandards.TOTEE20701_1_2010.ClimateZones
        Dim cr = cz3.SelectMany(Function(c As ClimateZone) c.Locations)
        Dim source = cr.Select(Function(l As WeatherFiles.Location) l.Source).Distinct.ToList()

        ' Intersect compares Location objects by their default equality, so this passes unless one
        ' location, under that equality, appears in both lists.
        Dim r = base17.Intersect(base10)
        Assert.IsFalse(r.Any)

        Dim w As New WeatherFiles.Libraries.WeatherFiles(LibraryType.CollectionOfUserDefinedObjects, New Units)
        Dim cw = w.Countries.SelectMany(Function(c As WeatherFiles.Country) c.Locations).ToList()

        ' Together, these two assertions also require the 2017 and 2010 lists to have the same
        ' length.
        Assert.AreEqual(base17.Count, cw.Count)
        Assert.AreEqual(base10.Count, cw.Count)
        
    End Sub

    <TestMethod> Public Sub InitPanelNationalStandards()
        ' Passes as long as the constructor does not throw when given three Nothing arguments.
        Dim p As New UI.pnlNationalStandards(New Units, UI.pnlNationalStandards.Mode.Normal, Nothing, Nothing, Nothing)
    End Sub

End Class
End Namespace
