' MSTest test class that declares a single LoadResources test method.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.IO

<TestClass()> Public Class ResourceTests
    <TestMethod()> Public Sub LoadResources()
    End Sub
End Class
