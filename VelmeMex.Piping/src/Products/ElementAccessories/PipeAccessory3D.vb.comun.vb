Imports VelmeMex.Geometry

Namespace Products.ElementAccessories
	Partial Public Class PipeAccessory

		''' <summary>
		''' Otra Fase: desplazar el accesorio
		''' </summary>
		''' <param name="DisplacementVector">Vector director de movimiento</param>
		''' <remarks></remarks>
		Public Sub Displace(DisplacementVector As Line)
		End Sub

		''' <summary>
		''' Leaves geometry as it is; placement comes from the matrix set in ConnectInletOn.
		''' </summary>
		Public Sub UpdateGeometry(Optional args As Object = Nothing)
		End Sub

	End Class
End Namespace
