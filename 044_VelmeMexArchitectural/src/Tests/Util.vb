Namespace Tests
''' <summary>
''' Switches the tools read while they run under unit tests.
''' </summary>
Public Class Util
    ''' <summary>
    ''' Set by the test bed before it simulates a mouse-up of a view action (pan, zoom). The next
    ''' Tools.Util.IsInViewAction call returns True once and clears it; GetCurrentPoint reports no
    ''' point while it is set.
    ''' </summary>
    Public Shared Property MustSimulateViewAction As Boolean = False

    ''' <summary>
    ''' Fails unless the two values differ by at most delta.
    ''' </summary>
    Public Shared Sub AssertDoublesAreEqual(expected As Double, actual As Double, delta As Double)
        Microsoft.VisualStudio.TestTools.UnitTesting.Assert.AreEqual(expected, actual, delta)
    End Sub
End Class
End Namespace
