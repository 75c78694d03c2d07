' Exposes a TreeView and its selected node name, plus a parameterless checkpoint event.
Imports System.Windows.Forms

Public Interface ISetsHistoryCheckPoints

    Event SetHistoryCheckPoint()

    ReadOnly Property PanelTree_SelectedNodeName As String
    ReadOnly Property PanelTree As System.Windows.Forms.TreeView

End Interface
