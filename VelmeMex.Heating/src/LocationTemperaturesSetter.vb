' Turns a weather location's design conditions and monthly records into undoable changes on a
' project's heating and cooling settings, returning the list without applying it.
Imports System.Collections.Generic
Imports System.Linq
Imports VelmeMex.Undo
Imports VelmeMex.WeatherFiles

Public Class LocationTemperaturesSetter
    Public Shared Function CopySettingsToProject(location As Location, project As HeatingProject) As IEnumerable(Of UndoableChange)
        Dim changes = New List(Of UndoableChange)
        ' Without monthly records an empty list is returned, so even the design temperatures are
        ' left unchanged.
        If location.MonthlyWeather.Count = 0 Then
            Return changes
        End If

        changes.Add(New UndoableChange(project.HeatingSettings, NameOf(project.HeatingSettings.THITA_e), location.WinterDesign1_PERCENT_Twb))
        ' Each month's midpoint of min and max is summed and divided by 12; for example, midpoints
        ' summing to 120 give 10.
        Dim avgMonthlyTemp = location.MonthlyWeather.Sum(Function(m) (m.TdbMin + m.TdbMax) / 2) / 12
        changes.Add(New UndoableChange(project.HeatingSettings, NameOf(project.HeatingSettings.THITA_g), avgMonthlyTemp))
        changes.Add(New UndoableChange(project.HeatingSettings, NameOf(project.HeatingSettings.THITA_me), avgMonthlyTemp))

        changes.Add(New UndoableChange(project.CoolingSettings, NameOf(project.CoolingSettings.OADBulbFromUser), location.SummerDesign1_PERCENT_Tdb))
        ' Takes the highest relative humidity among months 4 to 10 inclusive.
        changes.Add(New UndoableChange(project.CoolingSettings, NameOf(project.CoolingSettings.OARHFromUser), location.MonthlyWeather.Where(Function(m) m.Month >= 4 AndAlso m.Month <= 10).Max(Function(m) m.RelativeHumidity)))
        Return changes
    End Function
End Class
