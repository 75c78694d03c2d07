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
    ''' The test bed's ControlTester (059's VelmeMex.Tests) on a control, for the panel members that the
    ''' test bed drives. The product does not build on the tests, so it is made by name, and only
    ''' under unit tests, where VelmeMex.Tests lies beside the test assembly.
    ''' </summary>
    Public Shared Function NewControlTester(control As Control) As Object
        Return Activator.CreateInstance(ControlTesterType, control)
    End Function

    ''' <summary>
    ''' Calls one of the ControlTester's Shared methods (as NewControlTester, by name).
    ''' </summary>
    Public Shared Function CallControlTester(method As String, ParamArray args As Object()) As Object
        Try
            Return ControlTesterType.InvokeMember(method, System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static, Nothing, Nothing, args)
        Catch ex As System.Reflection.TargetInvocationException
            ' The caller sees the tester's own exception (a disabled menu item, ...), as from a direct call.
            System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    Private Shared ReadOnly Property ControlTesterType As Type
        Get
            TSystem.UnitTestsUtil.EnsureInUnitTests()
            Return Type.GetType("VelmeMex.Tests.ControlTester, VelmeMex.Tests", True)
        End Get
    End Property
End Class
End Namespace
