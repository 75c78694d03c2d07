' An MSTest test class for Favorite that currently defines no tests.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass>
Public Class Favorite_Tests

End Class
End Namespace
