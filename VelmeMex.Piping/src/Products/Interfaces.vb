' Declares small product capabilities: a predicate over accessory tables, holding valve KVs, and
' listing connection property names.
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Products
Public Interface IPipeAccessoryFamilyFilter
      Function Match(item as PipeAccessoryTable) As Boolean
End Interface

Public Interface IHasValveKVs
   Property ValveKVs() As ValveKVs
End Interface
Public Interface IModelWithConnections
    ReadOnly Property ConnectionProperties As String()
End Interface

End Namespace
