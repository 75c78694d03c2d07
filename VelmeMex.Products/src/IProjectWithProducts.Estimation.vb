' Interfaces through which objects hand out the product families and models they reference, and
' name the model properties that hold DN-unit values.
Option Strict On
Imports VelmeMex.QuantityEstimation

Public Interface IHasProductReferences
    Function GetProductReferences() As IList(Of IProductReference)
End Interface

Public Interface IModelsWithDN_Units
    ReadOnly Property DN_Unit_Properties() As String()
End Interface

Public Interface IProductReference
    Property ProductTable() As Products.ModelTable
    Property ProductModel() As Products.Model
End Interface
