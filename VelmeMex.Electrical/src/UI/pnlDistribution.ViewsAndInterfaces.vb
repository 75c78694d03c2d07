' Picks and hosts the sub-panel shown beside the drawing in the distribution panel control, based
' on what is tagged on the selected tree node and which view-mode option is checked. Each
' sub-panel is created only when first requested. It is docked into the first split panel, stored
' in a dictionary keyed by its type name, and wired to this control's handlers, and later requests
' return that same instance. SetView resolves the panel, updates splitter positions, stores it as
' the active interface, sets the drawing's context menu, and asks the panel to refresh before the
' tools are re-enabled. Other read-only members expose tree-selection checks, toolset states and
' the VectorDraw document, which comes from a separate source during unit tests.
Imports System.ComponentModel
Imports System.Drawing.Printing

Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Data
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Elements.Extensions
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Geometry
Imports VelmeMex.Physics
Imports VelmeMex.Projects
Imports VelmeMex.Tests
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets

Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace UI
Partial Public Class pnlDistribution
    Inherits System.Windows.Forms.UserControl

#Region "Ηλεκτρολογική Εγκατάσταση"
#End Region

    ''' <summary>
    ''' Does nothing when no tree node is selected; otherwise every branch ends with a non-null
    ''' panel, and the node data panel is the fallback for anything not matched.
    ''' </summary>
    Public Sub SetView()
        If MyTree.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim MakeActive As IDistributionControl = Nothing
        ' The checks compare exact runtime types with Is, so a subclass of these types is not
        ' matched here and reaches the final Else, which also gives the node data panel.
        If MyTree.SelectedNode.Tag Is Nothing OrElse MyTree.SelectedNode.Tag.GetType Is GetType(DistributionNode) OrElse MyTree.SelectedNode.Tag.GetType Is GetType(VelmeMex.Architectural.Elements.Floor) Then
            MakeActive = NodeDataInterface
        ElseIf MyTree.SelectedNode.Tag.GetType Is GetType(LoadCriticality.LoadCriticalities) Then
            ' A load-criticality node gets the absorbed power panel only in the electrical design
            ' application, and its category is assigned before the panel's UpdateControls runs
            ' further down.
            If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then
                AbsorbedPowerInterface.ActiveSupplyCategory = MyTree.SelectedNode.Tag
                MakeActive = AbsorbedPowerInterface
            Else
                MakeActive = NodeDataInterface
            End If
        ElseIf MyTree.SelectedNode.Tag.GetType Is GetType(Pinakas) Then
            ' For a Pinakas node the panel depends on the checked option of the
            ' "DistributionViewMode" group; if none is checked or its Tag is Nothing, MakeActive
            ' stays Nothing and the fallback below applies.
            Dim OptTOption As OptionButton = ToolSet.GetCheckedOptionTool("DistributionViewMode")
            If OptTOption Is Nothing OrElse OptTOption.Tag Is Nothing Then
            Else
                ' The key is lowercased with the invariant culture, so the tool keys match these
                ' cases whatever their capitalisation; an unrecognised key also leaves MakeActive
                ' as Nothing.
                Dim k As String = OptTOption.Key.ToLowerInvariant
                Select Case k
                    Case "distributionviewgraphic"
                        MakeActive = GraphicInterface
                    Case "distributionviewpanels"
                        MakeActive = NodeDataInterface
                    Case "distributionviewcircuits"
                        MakeActive = CircuitsInterface
                    Case "distributionviewincomer"
                        MakeActive = IncomerInterface
                    Case "distributionviewblockdiagram"
                        MakeActive = BlockDiagram
                    Case "distributionviewriser"
                        MakeActive = Riser
                    Case "distributionviewdimensions"   '|x|Πίνακας διαστάσεων & θέσεων
                        MakeActive = DimensionsInterface
                    Case "distributionviewshortcircuit"
                        MakeActive = ShortCircuitInterface
                    Case "distributionviewvoltagedrop"
                        MakeActive = PinakasVoltageDropInterface
                    Case "distributionviewselectivity"
                        MakeActive = PinakasSelectivityInterface
                    Case "distributionviewboq"
                        MakeActive = PinakasBOQInterface
                    Case "distributionviewlom"          '|x|Πίνακας υλικών
                        MakeActive = PinakasLOMInterface
                End Select
            End If
            If MakeActive Is Nothing Then
                MakeActive = NodeDataInterface
            End If
        Else
            MakeActive = NodeDataInterface
        End If
        ' The splitter update receives the newly chosen panel while ActiveInterface still holds
        ' the previous one.
        UpdatedSplitterPositions(MakeActive)
        ActiveInterface = MakeActive
        ' Only the dimensions panel supplies a context menu for the drawing; any other view clears
        ' it, so the dimensions menu does not stay on the drawing after switching away.
        If TypeOf MakeActive Is pnlPinakasDimensions Then
            VD.ContextMenuStrip = CType(MakeActive, pnlPinakasDimensions).cmnuVDraw
        Else
            VD.ContextMenuStrip = Nothing
        End If
        ' The panel refreshes only after it has become the active interface, and tool enabling
        ' comes last so it sees the new active panel.
        MakeActive.UpdateControls()
        EnableDisableTools()
    End Sub
    ''' <summary>
    ''' Get the active interface as IReceivesActions
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ActiveIReceivesActions As IReceivesActions
        Get
            ' Both this and the next property return the same object; only the declared type
            ' differs.
            Return ActiveInterface
        End Get
    End Property
    ''' <summary>
    ''' Get the active interface as IDistributionControl
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ActiveIDistributionControl As IDistributionControl
        Get
            Return ActiveInterface
        End Get
    End Property
    Public ReadOnly Property IsPPCNodeActive As Boolean
        Get
            ' Reference comparison, so this is true only when the active node is the project's PPC
            ' node object itself.
            Return Me.ActiveNode IsNot Nothing AndAlso (Project.PPCNode Is Me.ActiveNode)
        End Get
    End Property
    Public ReadOnly Property IsMVGeneratorNodeActive As Boolean
        Get
            ' This and the following three checks compare the selected node's Tag by reference
            ' with a project collection, so they are true only when the group node itself is
            ' selected, not an item beneath it.
            Return MyTree.SelectedNode IsNot Nothing AndAlso MyTree.SelectedNode.Tag IsNot Nothing AndAlso Project.MVGenerators Is MyTree.SelectedNode.Tag
        End Get
    End Property
    Public ReadOnly Property IsEmergencyPowerNodeActive As Boolean
        Get
            Return MyTree.SelectedNode IsNot Nothing AndAlso MyTree.SelectedNode.Tag IsNot Nothing AndAlso Project.EmergencyPowerSources Is MyTree.SelectedNode.Tag
        End Get
    End Property
    Public ReadOnly Property IsUninterruptedPowerNodeActive As Boolean
        Get
            Return MyTree.SelectedNode IsNot Nothing AndAlso MyTree.SelectedNode.Tag IsNot Nothing AndAlso Project.UninterruptedPowerSources Is MyTree.SelectedNode.Tag
        End Get
    End Property
    Public ReadOnly Property IsSolarPowerPowerNodeActive As Boolean
        Get
            Return MyTree.SelectedNode IsNot Nothing AndAlso MyTree.SelectedNode.Tag IsNot Nothing AndAlso Project.SolarPowerSources Is MyTree.SelectedNode.Tag
        End Get
    End Property

    ''' <summary>
    ''' Get or Set Material in this node. When Set also activates this material.
    ''' </summary>
    Public Property ActiveMaterial As SwitchgearMaterial
        Get
            ' Returns Nothing when there is no image strip or no active picture; otherwise the
            ' material is read back from the picture box's Tag.
            If ImageStrip Is Nothing OrElse ImageStrip.ActivePictureBox Is Nothing Then
                Return Nothing
            End If
            Return CType(ImageStrip.ActivePictureBox.Tag, SwitchgearMaterial)
        End Get
        Set(ByVal value As SwitchgearMaterial)
            ' A material that has no picture box in the strip is silently ignored, leaving the
            ' current selection unchanged.
            If ImageStrip Is Nothing OrElse ImageStrip.GetPictureBox(value) Is Nothing Then
                Exit Property
            End If
            ImageStrip.ActivePictureBox = ImageStrip.GetPictureBox(value)
        End Set
    End Property

    Public ReadOnly Property ShowBusbars As Boolean
        Get
            ' Read from the toolset on every call, so it always reflects the current toggle state;
            ' the same holds for AutoCalculate.
            Return ToolSet.StateTool("ToggleBusbars").Checked
        End Get
    End Property
    Public ReadOnly Property AutoCalculate As Boolean
        Get
            Return ToolSet.StateTool("AutoCalculate").Checked
        End Get
    End Property

    Public Sub LoadMyTree(Optional ByVal SelectedNodeTag As Object = Nothing)
        ' With no tag given, the current selection's tag is passed on so the reloaded tree can
        ' reselect the same item; an explicit tag takes precedence.
        If SelectedNodeTag Is Nothing AndAlso MyTree.SelectedNode IsNot Nothing Then
            SelectedNodeTag = MyTree.SelectedNode.Tag
        End If
        Forms.LoadPanelTree(MyTree, Project, PanelView, SelectedNodeTag, False, False, False, False, True, True, False)
    End Sub

    Public Sub ShowRestrictionsMessage(ByVal RestrictionReached As RestrictionTypes)
        ' The message text comes from the control's localized string indexer; a restriction type
        ' not listed leaves it empty while the box is still shown.
        Dim message As String = ""
        Select Case RestrictionReached
            Case RestrictionTypes.Nodes
                message = Me("MaxPanelsPerProject")
            Case RestrictionTypes.Circuits
                message = Me("MaxCircuitsPerProject")
            Case RestrictionTypes.Inverters
                message = Me("MaxInvertersPerProject")
        End Select
        MessageBox.Show(message, Me("RestrictionTitle"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private ReadOnly Property Document As VectorDraw.Professional.vdObjects.vdDocument
        Get
            ' Under unit tests this reads dc's document rather than the VectorDraw control;
            ' VdDocument below uses its own cached test document instead.
            If VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then
                Return dc.Document
            Else
                Return VD.ActiveDocument
            End If
        End Get
    End Property

    Public ReadOnly Property frmLSM As frmLibSelectMaterial
        Get
            ' The selection form is created once on first access and the same instance is reused
            ' afterwards.
            If _frmLSM Is Nothing Then
                _frmLSM = New frmLibSelectMaterial
            End If
            Return _frmLSM
        End Get
    End Property

    Friend Sub VdPrint()
        ' The dialog is limited to page 1 of 1 with no selection or print-to-file option, since
        ' the drawing is printed as a single sheet.
        Dim dlg As New PrintDialog
        dlg.AllowCurrentPage = True
        dlg.AllowSomePages = True
        dlg.AllowPrintToFile = False
        dlg.AllowSelection = False
        dlg.PrinterSettings.MaximumPage = 1
        dlg.PrinterSettings.MinimumPage = 1
        dlg.PrinterSettings.PrintRange = PrintRange.AllPages
        dlg.PrinterSettings.FromPage = 1
        dlg.PrinterSettings.ToPage = 1
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Landscape and the chosen printer are set before PrintExtents sets the print area to
            ' the drawing extents, and only then is the job sent.
            VD.LayOut.Printer.LandScape = True
            VD.LayOut.Printer.PrinterName = dlg.PrinterSettings.PrinterName
            VD.LayOut.Printer.PrintExtents()
            VD.LayOut.Printer.PrintOut()
        End If
    End Sub

    Public Sub SetVdCursor(ByVal cursor As CursorType)
        VD.SetCursor(cursor)
    End Sub

    Friend ReadOnly Property VdDocument As VectorDraw.Professional.vdObjects.vdDocument
        Get
            ' Outside unit tests this returns Nothing until the VectorDraw control exists.
            If Not VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then
                If VD Is Nothing Then
                    Return Nothing
                Else
                    Return VD.ActiveDocument
                End If
            Else
                ' In unit tests a standalone document component is created on first access and its
                ' document is cached for later calls.
                If unitTestsDocument Is Nothing Then
                    Dim component As New VectorDraw.Professional.Components.vdDocumentComponent
                    unitTestsDocument = component.Document
                End If
                Return unitTestsDocument
            End If
        End Get
    End Property

    ''' <summary>
    ''' Registers a sub-panel: it is added hidden and fills the first split panel, so it stays
    ''' invisible until shown as the active view. The Dictionary Add throws on a duplicate type
    ''' name, so each panel type may be initialised only once; the getters below ensure this by
    ''' checking ContainsKey first. The casts require every panel to implement IDataChanger,
    ''' IHasToolSet and IRaisesGenericEvent, otherwise an InvalidCastException is thrown.
    ''' </summary>
    Private Sub InitiateIDistributionInterface(ByVal inst As IDistributionControl)
        Dim ctrl As Control = CType(inst, Control)
        ctrl.Visible = False
        SplitPanelsAndVDraw.Panel1.Controls.Add(ctrl)
        ctrl.Dock = DockStyle.Fill
        _Interfaces.Add(inst.GetType.Name, inst)
        ' The panel takes this control's background colour so it blends in when shown.
        ctrl.BackColor = Me.BackColor
        ' Data changes, toolset requests and generic events from any sub-panel are routed to the
        ' shared SubPanels_ handlers of this control.
        AddHandler CType(inst, IDataChanger).DataChanged, AddressOf SubPanels_DataChanged
        AddHandler CType(inst, IHasToolSet).UpdateVisualisedToolset, AddressOf SubPanels_UpdateVisualisedToolset
        AddHandler CType(inst, IHasToolSet).FocusRibbonTab, AddressOf SubPanels_FocusRibbonTab
        AddHandler CType(inst, IHasToolSet).GetTool, AddressOf SubPanels_GetTool
        AddHandler CType(inst, IRaisesGenericEvent).GenericEvent, AddressOf SubPanels_GenericEvent
    End Sub

    ''' <summary>
    ''' Each panel getter follows the same pattern: look up by type name, or construct with this
    ''' control as owner, register it, and return the new instance.
    ''' </summary>
    Private ReadOnly Property CircuitsInterface As pnlCircuits
        Get
            If _Interfaces.ContainsKey(GetType(pnlCircuits).Name) Then
                Return CType(_Interfaces(GetType(pnlCircuits).Name), pnlCircuits)
            Else
                Dim pnl As New pnlCircuits(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Selectivity panel for Pinakas nodes, created on first request.
    ''' </summary>
    Private ReadOnly Property PinakasSelectivityInterface As pnlPinakasSelectivity
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasSelectivity).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasSelectivity).Name), pnlPinakasSelectivity)
            Else
                Dim pnl As New pnlPinakasSelectivity(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    Private ReadOnly Property IncomerInterface As pnlIncomer
        Get
            If _Interfaces.ContainsKey(GetType(pnlIncomer).Name) Then
                Return CType(_Interfaces(GetType(pnlIncomer).Name), pnlIncomer)
            Else
                Dim pnl As New pnlIncomer(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Block diagram panel, created on first request.
    ''' </summary>
    Private ReadOnly Property BlockDiagram As pnlBlockDiagram
        Get
            If _Interfaces.ContainsKey(GetType(pnlBlockDiagram).Name) Then
                Return CType(_Interfaces(GetType(pnlBlockDiagram).Name), pnlBlockDiagram)
            Else
                Dim pnl As New pnlBlockDiagram(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    Private ReadOnly Property Riser As pnlRiser
        Get
            If _Interfaces.ContainsKey(GetType(pnlRiser).Name) Then
                Return CType(_Interfaces(GetType(pnlRiser).Name), pnlRiser)
            Else
                Dim pnl As New pnlRiser(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Single-line diagram panel, shown when the graphic view mode is checked.
    ''' </summary>
    Private ReadOnly Property GraphicInterface As pnlSinglelineDiagram
        Get
            If _Interfaces.ContainsKey(GetType(pnlSinglelineDiagram).Name) Then
                Return CType(_Interfaces(GetType(pnlSinglelineDiagram).Name), pnlSinglelineDiagram)
            Else
                Dim pnl As New pnlSinglelineDiagram(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Dimensions panel; SetView also takes its cmnuVDraw menu for the drawing.
    ''' </summary>
    Private ReadOnly Property DimensionsInterface As pnlPinakasDimensions
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasDimensions).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasDimensions).Name), pnlPinakasDimensions)
            Else
                Dim pnl As New pnlPinakasDimensions(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    Private ReadOnly Property ShortCircuitInterface As pnlPinakasShortCircuit
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasShortCircuit).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasShortCircuit).Name), pnlPinakasShortCircuit)
            Else
                Dim pnl As New pnlPinakasShortCircuit(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Node data panel, the fallback view in SetView, so it is usually the first panel created.
    ''' </summary>
    Private ReadOnly Property NodeDataInterface As pnlNodeData
        Get
            If _Interfaces.ContainsKey(GetType(pnlNodeData).Name) Then
                Return CType(_Interfaces(GetType(pnlNodeData).Name), pnlNodeData)
            Else
                Dim pnl As New pnlNodeData(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Absorbed power panel; its ActiveSupplyCategory is set by SetView before activation.
    ''' </summary>
    Private ReadOnly Property AbsorbedPowerInterface As pnlAbsorbedPower
        Get
            If _Interfaces.ContainsKey(GetType(pnlAbsorbedPower).Name) Then
                Return CType(_Interfaces(GetType(pnlAbsorbedPower).Name), pnlAbsorbedPower)
            Else
                Dim pnl As New pnlAbsorbedPower(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    Private ReadOnly Property PinakasVoltageDropInterface As pnlPinakasVoltageDrop
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasVoltageDrop).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasVoltageDrop).Name), pnlPinakasVoltageDrop)
            Else
                Dim pnl As New pnlPinakasVoltageDrop(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' BOQ panel for Pinakas nodes, created on first request.
    ''' </summary>
    Private ReadOnly Property PinakasBOQInterface As pnlPinakasBOQ
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasBOQ).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasBOQ).Name), pnlPinakasBOQ)
            Else
                Dim pnl As New pnlPinakasBOQ(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Materials list panel, the last view-mode case in SetView, created and registered on first
    ''' request like the others.
    ''' </summary>
    Private ReadOnly Property PinakasLOMInterface As pnlPinakasLOM
        Get
            If _Interfaces.ContainsKey(GetType(pnlPinakasLOM).Name) Then
                Return CType(_Interfaces(GetType(pnlPinakasLOM).Name), pnlPinakasLOM)
            Else
                Dim pnl As New pnlPinakasLOM(Me)
                InitiateIDistributionInterface(pnl)
                Return pnl
            End If
        End Get
    End Property

End Class
End Namespace
