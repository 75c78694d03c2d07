' Copies any sequence of hourly components into a new list and appends the total components to
' that copy.
Namespace Cooling
Public Module ComponentSummationExtensions
    <Runtime.CompilerServices.Extension>
    Public Function WithTotals(results As IEnumerable(Of HourlyComponent)) As List(Of HourlyComponent)
        Dim componentsList = results.ToList
        ComponentSummation.AddTotals(componentsList)
        Return componentsList
    End Function
End Module
End Namespace
