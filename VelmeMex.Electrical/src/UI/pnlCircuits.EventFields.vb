' Holds the panel's event-bound fields and its DataChanged event, which fulfils the IDataChanger
' contract.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Partial Class pnlCircuits
    Inherits System.Windows.Forms.UserControl
    Implements IDistributionControl
    Implements IDataChanger
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions

#Region " Properties "

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object to one moves its Handles-bound
    ''' methods from the old object to the new one, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents _pnlDistribution As pnlDistribution
    Private WithEvents _xCircuits As XGrid
    Private WithEvents _Controls As XControlList
    Private WithEvents _toolSet As Toolset

#End Region

#Region " Interfaces "

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

#End Region

End Class
End Namespace
