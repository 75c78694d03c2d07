Imports VelmeMex.WindowsForms
Imports XCONTROLS = VelmeMex.WindowsForms.XControls


Namespace UI
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlLocation
	Inherits System.Windows.Forms.UserControl
	Implements IReceivesActions, ILocalizable, Undo.IDataChanger, IRaisesGenericEvent

#Region "Fields"

	''' <summary>
	''' Designer-generated container for non-visual components. Keep the name, since
	''' designer-generated code refers to it.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Declared as the implementation of Undo.IDataChanger.DataChanged, so listeners that reach the
	''' panel only through that interface still receive it. Raising it while no handler is attached
	''' does nothing.
	''' </summary>
	Public Event DataChanged As Undo.IDataChanger.DataChangedEventHandler Implements Undo.IDataChanger.DataChanged
    ''' <summary>
    ''' Declared as the implementation of IRaisesGenericEvent.GenericEvent, so listeners that reach
    ''' the panel only through that interface still receive it.
    ''' </summary>
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

	''' <summary>
	''' Its sole purpose is to temporary hold the units that have been
	''' passed to it via the Set_Units() function.
	''' </summary>
	''' <remarks></remarks>
	Private _Units As Units

    ''' <summary>
    ''' Its sole purpose is to temporary hold the _Location that has been
    ''' passed to it via the Set_Data() function.
    ''' </summary>
    ''' <remarks></remarks>
    Private _Location As Location
    Private _Country As Country
    ''' <summary>
    ''' System.Drawing.Region wraps a native GDI+ handle and implements IDisposable. Code that
    ''' assigns a region here also decides who disposes it. Assigning a new region does not release
    ''' the previous one.
    ''' </summary>
    Private _Region As System.Drawing.Region

	''' <summary>
	''' Unlike _xGridWeather and _xGridRadiation, these three grids are not declared WithEvents, so
	''' no Handles clause can bind to them. Any of their events has to be attached with AddHandler
	''' and detached with RemoveHandler.
	''' </summary>
	Private _xGridToAir, _xGridTeAir, _xGridSHGF As XGrid

#End Region

End Class
End Namespace
