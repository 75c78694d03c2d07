' Declares the four events that pnlIncomer must expose to satisfy its IHasToolSet and
' IRaisesGenericEvent contracts, each typed with the delegate that the interface defines.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Localization
Imports VelmeMex.Physics
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Render

Namespace UI
	Partial Public Class pnlIncomer
		Inherits System.Windows.Forms.UserControl
		Implements IDistributionControl, IDataChanger, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions

		''' <summary>
		''' The delegate type must match the interface's handler type exactly, or the Implements
		''' clause will not compile.
		''' </summary>
		Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
		Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
		''' <summary>
		''' This is the only event here for IRaisesGenericEvent; the other three implement
		''' IHasToolSet.
		''' </summary>
		Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
		Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

#Region "Properties"

#End Region

	End Class
End Namespace
