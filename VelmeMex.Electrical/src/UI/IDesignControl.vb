Namespace UI
    ''' <summary>
    ''' A panel whose left side holds controls (grids, fields). The host collapses that side when
    ''' HasControlsArea is False and keeps its width in ControlAreaWidth.
    ''' </summary>
    Public Interface IHasControlsArea
        ReadOnly Property HasControlsArea As Boolean
        ''' <summary>
        ''' True while the panel is the one the user works in (the implementers answer Visible).
        ''' </summary>
        ReadOnly Property IsControlActive As Boolean
        Property ControlAreaWidth As Integer
    End Interface

    ''' <summary>
    ''' A panel that draws into the host's VectorDraw area.
    ''' </summary>
    Public Interface IHasVectorDrawingArea
        ReadOnly Property HasVectorDrawingArea As Boolean
        Property VectorDrawingAreaWidth As Integer
    End Interface

    ''' <summary>
    ''' A panel that shows pictures (switchgear images) next to its controls.
    ''' </summary>
    Public Interface IHasPicturesArea
        ReadOnly Property HasPicturesArea As Boolean
        Property PicturesAreaWidth As Integer
    End Interface

    ''' <summary>
    ''' The three areas a distribution panel can ask the host to show: controls, drawing and
    ''' pictures. The host's splitters follow these flags (pnlDistribution.UpdatedSplitterPositions).
    ''' </summary>
    Public Interface IDrawingAreaUC
        Inherits IHasControlsArea, IHasVectorDrawingArea, IHasPicturesArea
    End Interface

    ''' <summary>
    ''' What the host's clipboard and output tools may do with the panel. Each answer depends only
    ''' on the panel's current state; the host enables Cut, Copy, Paste, Print, PDF and DWG from it.
    ''' </summary>
    Public Interface ICommandReceiver
        Function CanCut() As Boolean
        Function CanCopy() As Boolean
        Function CanPaste() As Boolean
        Function CanPrint() As Boolean
        Function CanProducePDF() As Boolean
        Function CanProduceDWG() As Boolean
    End Interface

    ''' <summary>
    ''' A design panel: its areas, the commands it accepts, its help page, and the two calls the
    ''' host makes after a change, UpdateControls (show the data again) and Calculate.
    ''' </summary>
    Public Interface IDesignControl
        Inherits IDrawingAreaUC, ICommandReceiver
        ''' <summary>The help page of the panel, relative to its host's help path.</summary>
        ReadOnly Property HelpTopic As String
        Sub UpdateControls()
        Sub Calculate()
    End Interface

    ''' <summary>
    ''' A panel that draws the geometry and mechanical units of the building and sets its own icons.
    ''' </summary>
    Public Interface IReceivesGeometryAndMechanical
        ReadOnly Property Units As VelmeMex.Units
        Sub SetIcons()
    End Interface

    ''' <summary>
    ''' A panel that shows busbar elements (circuits and busbars of a board), so that the busbar
    ''' tools act on the active one and on the selected ones.
    ''' </summary>
    Public Interface IHasBusBar
        ReadOnly Property ActiveBusBarElement As Elements.BusbarElement
        ReadOnly Property SelectedBusBarElement As List(Of Elements.BusbarElement)
    End Interface
End Namespace
