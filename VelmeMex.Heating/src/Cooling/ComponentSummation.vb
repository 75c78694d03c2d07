' Defines which hourly components are summed into total components, and appends those totals to
' one month's component list. AddTotals takes the room and month from the first entry. It then
' builds one new HourlyComponent for each of the three definitions from GetTotals, in order, from
' the hourly values of the matching keys. The order matters: the coil total sums
' CL_TOTAL2_SENSIBLE and CL_TOTAL3_LATENT, which exist only because earlier iterations have
' already appended them to the same list.
Namespace Cooling
    Public Class ComponentSummation
        Public SumKey As Component.Key
        Public KeysToSum As Component.Key()

        Public Shared Sub AddTotals(results As List(Of HourlyComponent))
            ' First throws on an empty list, so callers must check for content beforehand.
            Dim room = results.First.Room
            Dim month = results.First.Month
            Dim componentSummations = GetTotals()
            For i = 0 To componentSummations.Length - 1

                Dim componentSummation = componentSummations(i)
                ' Contains is a membership test, so a key listed twice, such as CL_SKYLITE_SOLAR,
                ' still matches each component only once.
                Dim hour24Valuess = results.Where(Function(r) componentSummation.KeysToSum.Contains(r.Key)).Select(Function(t) t.HourlyValues)
                ' The new total carries no flat, only the room and month of the first entry.
                results.Add(New HourlyComponent(Nothing, room, month, componentSummation.SumKey, hour24Valuess, 1))
            Next
        End Sub

        Public Shared Function GetTotals() As ComponentSummation()
            Return New ComponentSummation() {GetTotal2(), GetTotal3(), GetTotal4()}
        End Function

        Public Shared Function GetTotal2() As ComponentSummation
            Dim total2 As New ComponentSummation()
            total2.SumKey = Component.Key.CL_TOTAL2_SENSIBLE
            total2.KeysToSum = {
                    Component.Key.CL_ROOFS, Component.Key.CL_SKYLITE_SOLAR, Component.Key.CL_SKYLITE_CONVECTIVE,
                    Component.Key.CL_SKYLITE_SOLAR, Component.Key.CL_PARTITIONS, Component.Key.CL_WALLS,
                    Component.Key.CL_GLASS_SOLAR, Component.Key.CL_INFILT, Component.Key.CL_GLASS_CONVECTIVE,
                    Component.Key.CL_LIGHTS_CONVECTIVE, Component.Key.CL_LIGHTS_RADIANT, Component.Key.CL_PEOPLE_CONVECTIVE,
                    Component.Key.CL_PEOPLE_RADIANT, Component.Key.CL_MISCEL_CONVECTIVE, Component.Key.CL_MISCEL_RADIANT
            }
            Return total2
        End Function

        Public Shared Function GetTotal3() As ComponentSummation
            Dim total3 As New ComponentSummation()
            total3.SumKey = Component.Key.CL_TOTAL3_LATENT
            total3.KeysToSum = {Component.Key.HG_PEOPLE_LATENT, Component.Key.HG_MISCEL_LATENT, Component.Key.HG_INFILT_LATENT}
            Return total3
        End Function

        Public Shared Function GetTotal4() As ComponentSummation
            Dim total4 As New ComponentSummation()
            total4.SumKey = Component.Key.CL_TOTAL4_COIL
            ' This total depends on the outputs of GetTotal2 and GetTotal3, so it must run after
            ' them.
            total4.KeysToSum = {Component.Key.CL_TOTAL2_SENSIBLE, Component.Key.CL_TOTAL3_LATENT, Component.Key.CL_VENTIL, Component.Key.HG_VENTIL_LATENT}
            Return total4
        End Function
    End Class
End Namespace
