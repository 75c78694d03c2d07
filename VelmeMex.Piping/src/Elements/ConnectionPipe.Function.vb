' Reports a fixed piping-catalog constant as the Function of a ConnectionPipe, a linear element.
Imports VelmeMex.GeometryExtensions
Imports VelmeMex.Math.Util
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Elements
  Partial Public Class ConnectionPipe
    Inherits Architectural.Elements.LinearElement

    ''' <summary>
    ''' Gets the function of the <see cref = "ConnectionPipe" /> piping element.</summary>
    <System.ComponentModel.Browsable(False)>
    Public Overrides ReadOnly Property [Function] As String
      Get
        ' Every ConnectionPipe instance returns this same catalog value, whatever its state.
        Return Architectural.Catalogs.ElementFunctions.Piping.Connection.ConnectionPipe
      End Get
    End Property
  End Class
End Namespace
