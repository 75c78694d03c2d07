' Unit tests for Hourly24Values, an array of hourly doubles. The tests cover construction with no
' value, with a fill value, and with a fill value plus a per-hour multiplier array, and
' hour-by-hour summing of several instances.
Imports System.Linq
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Heating
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.TSystem
Imports VelmeMex.Tests

<TestClass()> Public Class HourlyValuesTests

    <TestMethod()> Public Sub Empty()
        Dim h As New Hourly24Values
        Assert.IsTrue(h.Array.All(Function(i) i = 0))
    End Sub
    <TestMethod()> Public Sub InitialValue()
        Dim h As New Hourly24Values(70)
        Assert.IsTrue(h.Array.All(Function(i) i = 70))
    End Sub
    <TestMethod()> Public Sub Multiplied()
        ' With base 1 and the multipliers 1 to 24 from GetMultiplierArray, hour i is expected to
        ' hold i + 1, so hour 0 holds 1 and hour 23 holds 24.
        Dim h As New Hourly24Values(1, GetMultiplierArray)
        For i = 0 To 23
            VelmeMex.Tests.Util.AssertDoublesAreEqual(i + 1, h.Array(i), 0.001)
        Next
    End Sub

    <TestMethod()> Public Sub Summed()
        Dim h1 As New Hourly24Values(1)
        Dim h2 As New Hourly24Values(2)
        Dim h3 As New Hourly24Values(3)
        ' Sum is expected to add the instances hour by hour: 1 + 2 + 3 gives 6 in every hour,
        ' checked to within 0.00001.
        Dim h As Hourly24Values = Hourly24Values.Sum(h1, h2, h3)
        Dim hours = h.Array
        Assert.IsTrue(hours.All(Function(i) i.EqualTo(6, 0.00001)))
    End Sub

    <TestMethod()> Public Sub SummedAlt()
        Dim h1 As New Hourly24Values(997)
        Dim h2 As New Hourly24Values(2)
        Dim h3 As New Hourly24Values(1)
        ' Uneven inputs check the same hourly addition: 997 + 2 + 1 must give 1000 in each hour.
        Dim h As Hourly24Values = Hourly24Values.Sum(h1, h2, h3)
        Dim hours = h.Array
        Assert.IsTrue(hours.All(Function(i) i.EqualTo(1000, 0.00001)))
    End Sub

    Private Function GetMultiplierArray() As Double()
        Dim multipliers(0 To 23) As Double
        For i As Integer = 0 To 23
            multipliers(i) = i + 1
        Next
        Return multipliers
    End Function

End Class
