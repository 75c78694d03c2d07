' Contracts for projects that support quantity estimation: the base one supplies a material
' surveyor over quantity-estimation items, and the derived one adds the project's product
' quotation for pricing.
Option Strict On
Imports VelmeMex.Products.Pricing
Imports VelmeMex.Products.Estimation
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.QuantityEstimation

Namespace Pricing

    Public Interface IProjectWithQuantityEstimation

        Function GetMaterialSurveyor() As Surveyor(Of QuantityEstimation.Item)

    End Interface

    Public Interface IProjectWithQuantityEstimationAndPricing
        Inherits IProjectWithQuantityEstimation

        ReadOnly Property ProductPrices() As ProjectQuotation
    End Interface



End Namespace
