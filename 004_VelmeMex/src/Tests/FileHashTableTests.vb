Imports Microsoft.VisualStudio.TestTools.UnitTesting
Namespace Tests
''' <summary>
''' No test methods are declared, so MSTest discovers and runs nothing from this class.
''' </summary>
<TestClass>
Public Class FileHashTableTests


End Class

End Namespace
