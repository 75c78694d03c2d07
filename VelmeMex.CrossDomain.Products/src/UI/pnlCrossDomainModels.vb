Imports VelmeMex.Products.UI

Namespace UI

    ''' <summary>
    ''' The models panel of the cross-domain product families (buffer tanks, DHW boilers, gas
    ''' boilers): the common product models grid.
    ''' </summary>
    Public Class pnlCrossDomainModels
        Inherits pnlProductModels

        Public Sub New(ByVal parent As IProductsContainer)
            MyBase.New(parent)
        End Sub

    End Class

End Namespace
