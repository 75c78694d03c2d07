''' <summary>
''' Polymorfic interface that when implemented by a class it causes the interface handle the Node shape by drawing a red line instead 
''' of moving the all node.
''' </summary>
Public Interface IPanelWithVdraw
    ''' <summary>
    ''' Implementers end the current VD action when the host calls this.
    ''' </summary>
    Sub EndVDAction()
End Interface
