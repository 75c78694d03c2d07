Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
    ''' <summary>
    ''' An infinite value clamps to the schema's bounds, also when it is the initial value.
    ''' </summary>
    <TestClass>
    Public Class TDoubles

        <TestMethod>
        Public Sub InitialInfinityClampsToMax()
            Dim d As New TDouble(Double.PositiveInfinity, Min:=0, Max:=10)
            Assert.AreEqual(10.0, d.Value)
        End Sub

    End Class
End Namespace
