' Makes node flattening available from the VelmeMex.WindowsForms namespace by forwarding to the
' UltraTree helper's stack-based walk.
Imports VelmeMex.WindowsForms.Infragistics
Imports Infragistics.Win.UltraWinTree

Namespace Global.VelmeMex.WindowsForms
Public Module UltraTreeExtensions
    Public Function FlattenNodes(ByVal tree As Global.Infragistics.Win.UltraWinTree.UltraTree) As IEnumerable(Of UltraTreeNode)
        Return Infragistics.UltraTree.GetAllNodesFlattened(tree)
    End Function
End Module
End Namespace
