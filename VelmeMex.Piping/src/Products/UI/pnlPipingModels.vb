Imports VelmeMex.Products.UI

Namespace Products.UI

    ''' <summary>
    ''' The models panel of the piping product families (pipes, accessories, manifolds, pumps):
    ''' the common product models grid.
    ''' </summary>
    Public Class pnlPipingModels
        Inherits pnlProductModels

        Public Sub New(ByVal parent As IProductsContainer)
            MyBase.New(parent)
        End Sub

    End Class

End Namespace
