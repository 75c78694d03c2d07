Namespace Elements

    ''' <summary>
    ''' Pipe of a heating installation: the piping pipe segment between two heating elements. It
    ''' knows the heating elements it may join, such as underfloor circuits.
    ''' </summary>
    Public Class ConnectionPipe
        Inherits Piping.Elements.ConnectionPipe

        ''' <summary>
        ''' For the serializer, which fills the fields afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(name As String, pLine As Geometry.Polyline, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, floor As Architectural.Elements.Floor)
            MyBase.New(name, pLine, fromElement, toElement, floor)
        End Sub

        Public Sub New(name As String, fromP As Geometry.Point, toP As Geometry.Point, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, floor As Architectural.Elements.Floor)
            MyBase.New(name, fromP, toP, fromElement, toElement, floor)
        End Sub

        Public Sub New(name As String, pLine As Geometry.Polyline, floor As Architectural.Elements.Floor)
            MyBase.New(name, pLine, floor)
        End Sub

        ''' <summary>
        ''' True when either end of the pipe is an underfloor heating circuit: such a pipe is the
        ''' circuit's own tube running to its manifold.
        ''' </summary>
        Public Overrides ReadOnly Property ConnectsUnderFloorCircuit As Boolean
            Get
                Return TypeOf FromElement Is UnderfloorCircuit OrElse TypeOf ToElement Is UnderfloorCircuit
            End Get
        End Property

    End Class

End Namespace
