Namespace Tests
''' <summary>
''' The tests' Util: in the test assembly it stands before the product's Tests.Util (Util.vb, the
''' switch the tools read).
''' </summary>
Public Class Util
    ''' <summary>
    ''' Fails unless the two values differ by at most delta.
    ''' </summary>
    Public Shared Sub AssertDoublesAreEqual(expected As Double, actual As Double, delta As Double)
        Microsoft.VisualStudio.TestTools.UnitTesting.Assert.AreEqual(expected, actual, delta)
    End Sub
End Class
End Namespace
