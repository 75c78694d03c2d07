Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo

Namespace UI
Partial Public Class pnlBlockDiagram
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl, IDataChanger, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions

End Class
End Namespace
