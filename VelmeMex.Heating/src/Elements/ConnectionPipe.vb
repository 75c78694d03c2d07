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

        ''' <summary>
        ''' The heat generator the pipe starts at, or Nothing when its start is another element.
        ''' </summary>
        Public ReadOnly Property FromHeatGenerator As HeatGenerator
            Get
                Return TryCast(FromElement, HeatGenerator)
            End Get
        End Property

        ''' <summary>
        ''' The heat generator the pipe ends at, or Nothing when its end is another element.
        ''' </summary>
        Public ReadOnly Property ToHeatGenerator As HeatGenerator
            Get
                Return TryCast(ToElement, HeatGenerator)
            End Get
        End Property

        ''' <summary>
        ''' The underfloor circuit the pipe starts at, or Nothing when its start is another element.
        ''' </summary>
        Public ReadOnly Property FromUnderfloorCircuit As UnderfloorCircuit
            Get
                Return TryCast(FromElement, UnderfloorCircuit)
            End Get
        End Property

        ''' <summary>
        ''' The underfloor circuit the pipe ends at, or Nothing when its end is another element.
        ''' </summary>
        Public ReadOnly Property ToUnderfloorCircuit As UnderfloorCircuit
            Get
                Return TryCast(ToElement, UnderfloorCircuit)
            End Get
        End Property

        ''' <summary>
        ''' The buffer tank the pipe starts at, or Nothing when its start is another element.
        ''' </summary>
        Public ReadOnly Property FromBufferTank As BufferTank
            Get
                Return TryCast(FromElement, BufferTank)
            End Get
        End Property

        ''' <summary>
        ''' The buffer tank the pipe ends at, or Nothing when its end is another element.
        ''' </summary>
        Public ReadOnly Property ToBufferTank As BufferTank
            Get
                Return TryCast(ToElement, BufferTank)
            End Get
        End Property

        ''' <summary>
        ''' The air diffuser the pipe starts at, or Nothing when its start is another element.
        ''' </summary>
        Public ReadOnly Property FromAirDiffuser As AirDiffuser
            Get
                Return TryCast(FromElement, AirDiffuser)
            End Get
        End Property

        ''' <summary>
        ''' The air diffuser the pipe ends at, or Nothing when its end is another element.
        ''' </summary>
        Public ReadOnly Property ToAirDiffuser As AirDiffuser
            Get
                Return TryCast(ToElement, AirDiffuser)
            End Get
        End Property

        ''' <summary>
        ''' The fan coil unit the pipe starts at, or Nothing when its start is another element.
        ''' </summary>
        Public ReadOnly Property FromFanCoilUnit As FanCoilUnit
            Get
                Return TryCast(FromElement, FanCoilUnit)
            End Get
        End Property

        ''' <summary>
        ''' The fan coil unit the pipe ends at, or Nothing when its end is another element.
        ''' </summary>
        Public ReadOnly Property ToFanCoilUnit As FanCoilUnit
            Get
                Return TryCast(ToElement, FanCoilUnit)
            End Get
        End Property

        ''' <summary>
        ''' The underfloor circuit at either end of the pipe, the start first; Nothing when neither end is one.
        ''' </summary>
        Public ReadOnly Property UnderfloorCircuit As UnderfloorCircuit
            Get
                Return If(FromUnderfloorCircuit, ToUnderfloorCircuit)
            End Get
        End Property

    End Class

End Namespace
