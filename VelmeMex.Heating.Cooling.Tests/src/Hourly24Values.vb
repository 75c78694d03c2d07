' Checks that multiplying the sample hourly values by 2 gives 2.2 in the first hour, within 0.001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

<TestClass()>
Public Class Hourly24Values

    <TestMethod()>
    Public Sub Multiplication()
        Dim item = Cooling.Hourly24Values.Sample
        Dim doubled = item.MultiplyWith(2)
        VelmeMex.Tests.Util.AssertDoublesAreEqual(2.2, doubled.Array(0), 0.001)
    End Sub

End Class
