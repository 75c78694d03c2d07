' A line tagged with the building element it came from, so snapped points can trace their source.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.ThermalBridges

Public Class SnapLine
    Inherits Line

    Public Element As Element

    Public Sub New(element As Element, line As Line)
        MyBase.New(line)
        Me.Element = element
    End Sub

End Class

End Namespace
