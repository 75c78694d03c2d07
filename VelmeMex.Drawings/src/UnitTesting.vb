''' <summary>
''' An empty class that declares no members and holds no code.
''' </summary>
Public Class UnitTesting
End Class
