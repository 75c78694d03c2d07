Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products.Sketches.Accessories

Namespace Products.ElementAccessories
	Partial Public Class PipeAccessory

		Protected _Direction As New Line

		Public ReadOnly Property Angle As Double
			Get
				Return _Direction.Angle
			End Get
		End Property

		''' <summary>
		''' Degrees, in 15° steps. ConnectInletOn negates it and adds 180° when InvertDirection is
		''' set.
		''' </summary>
		Protected _RotationOnAxis As New TDouble(0, "°", "N1", Decimal.MinValue, Decimal.MaxValue, 15D, "", "", True, "Cat_General")

		''' <summary>
		''' Valor de rotación relativo a la dirección del elemento al que se conecta
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property RotationOnAxis As Double
			Get
				Return _RotationOnAxis.Value
			End Get
			Set
                _RotationOnAxis.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Swaps the roles of Port1 and Port2 in sizing and placement: when set, Port2 is the
        ''' inlet.
        ''' </summary>
        Protected _InvertDirection As New TBoolean(False, True, "", "", "Cat_General")

        ''' <summary>
        ''' En los accesorios 1W puede dar la vuelta 
        ''' </summary>
        ''' <returns></returns>
        Public Property InvertDirection As Boolean
            Get
                Return _InvertDirection.Value
            End Get
            Set
                _InvertDirection.Value = Value
            End Set
        End Property

		''' <summary>
		''' Identificar si el accesorio fue creado por el usuario
		''' </summary>
		Protected _CreatedByUser As New TBoolean(True)

		''' <summary>
		''' Defaults to True.
		''' </summary>
		Public Property CreatedByUser As Boolean
			Get
				Return _CreatedByUser.Value
			End Get
			Set
				_CreatedByUser.Value = Value
			End Set
		End Property

	End Class

End Namespace
