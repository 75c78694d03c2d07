' Loads the Tilibs weather-file library with default units, takes the single location matched by
' exact name within a country matched by exact name, builds its SHGFs and fetches July's factors
' in watts. There are no assertions, so the test fails only if a call throws.
Imports VelmeMex.WeatherFiles.Libraries
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Units
Imports VelmeMex.Libraries

Namespace Tests

''' <summary>
''' Tests for VelmeMex.WeatherFiles library / SHGFs.vb
''' </summary>
<TestClass()>
Public Class SHGFs

    <TestMethod()>
    Sub SolarTimeAndLocalTime()
        Dim wfLibrary As New Libraries.WeatherFiles(LibraryType.Tilibs, New Units)
        Dim location = wfLibrary.Countries.Single(Function(c) (c.Name = "Ελλάδα")).Locations.
            Single(Function(l) (l.Name = "ΑΘΗΝΑ (ΕΛΛΗΝΙΚΟ)"))
        location.CreateOneLocationSHGFs()
        Dim r = location.SHGFs
        Dim julyShgf = location.GetSHGFOfMonth(7, Units.Power.Watt)
    End Sub

End Class

End Namespace
