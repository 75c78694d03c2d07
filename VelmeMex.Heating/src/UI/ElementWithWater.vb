' Holds the name, type, model, pipe length and water volume of one element. The constructor takes
' pipe length before volume, the reverse of the property order, and passes both numbers through
' TSystem.Double.Round with 2 before storing them.
Imports VelmeMex.TSystem
Namespace UI
Public Class ElementWithWater
    Public Property Name As String = ""
    Public Property ElementType As String = ""
    Public Property ModelName As String = ""
    Public Property Volume As Decimal = 0
    Public Property PipeLength As Decimal = 0

    Public Sub New(Name As String, ElementType As String, ModelName As String, PipeLength As Double, Volume As Double)
        Me.Name = Name
        Me.ElementType = ElementType
        Me.ModelName = ModelName
        Me.Volume = TSystem.Double.Round(Volume, 2)
        Me.PipeLength = TSystem.Double.Round(PipeLength, 2)
    End Sub
End Class
End Namespace
