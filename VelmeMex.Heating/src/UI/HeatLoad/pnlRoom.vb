Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Calc
Imports VelmeMex.Localization
Imports VelmeMex.Projects

Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Undo

Namespace UI.HeatLoad
Partial Public Class pnlRoom
    Inherits UserControl
    Implements IDataChanger, IReceivesActions, IHasHelp

#Region " Events "

    ''' <summary>
    ''' Declared through the IDataChanger interface, so hosts that only hold that interface can
    ''' subscribe to it.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    ''' <summary>
    ''' Ereignis, das ausgelöst wird, wenn auf dem Panel ein Item fokussiert wird.
    ''' </summary>
    Public Event ItemFocused As ItemFocusedEventHandler

    ''' <summary>
    ''' Event, that is raised, when the selection changed at the DIN4701 tab page
    ''' </summary>
    Public Event SurfacesSelectionChanged As SurfacesSelectionChangedEventHandler

    ''' <summary>
    ''' Event, that is raised, when the selection changed at the thermal bridges tab page
    ''' </summary>
    Public Event ThermalBridgesSelectionChanged As ThermalBridgesSelectionChangedEventHandler

#End Region

#Region "Properties"
    Private _focusedItem As Object

#End Region

#Region "Members"
    Private project As HeatingProject
    Private room As Room

#End Region

End Class
End Namespace
