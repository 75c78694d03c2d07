Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel

Namespace UI
''' <summary>
''' The node data view of the distribution tab: the data of the node selected in the tree (board,
''' transformer, generator, UPS, inverter, battery, PV string, source) bound to the panel's
''' controls, or, for the supply node, a supply category or a floor, the grid of the boards under
''' it (and for solar nodes the grid of the PV strings).
''' </summary>
Partial Public Class pnlNodeData

#Region "Active elements"
    Protected ReadOnly Property _ES As Settings
        Get
            Return _pnlDistribution.Project.ElectricalSettings
        End Get
    End Property
    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property
    Private ReadOnly Property ActiveNode As DistributionNode
        Get
            Return _pnlDistribution.ActiveNode
        End Get
    End Property
    Private ReadOnly Property ActivePinakas As Pinakas
        Get
            Return _pnlDistribution.ActivePinakas
        End Get
    End Property
    Private ReadOnly Property ActiveTransformer As Transformer
        Get
            Return _pnlDistribution.ActiveTransformer
        End Get
    End Property
    Private ReadOnly Property ActiveGenerator As Generator
        Get
            Return _pnlDistribution.ActiveGenerator
        End Get
    End Property
    Private ReadOnly Property ActiveMVGenerator As MVGenerator
        Get
            Return _pnlDistribution.ActiveMVGenerator
        End Get
    End Property
    Private ReadOnly Property ActiveUPS As UPS
        Get
            Return _pnlDistribution.ActiveUPS
        End Get
    End Property
    Private ReadOnly Property ActiveInverter As Inverter
        Get
            Return _pnlDistribution.ActiveInverter
        End Get
    End Property
    Private ReadOnly Property ActiveBattery As Battery
        Get
            Return _pnlDistribution.ActiveBattery
        End Get
    End Property
    Private ReadOnly Property ActivePVString As PVString
        Get
            Return _pnlDistribution.ActivePVString
        End Get
    End Property
    ''' <summary>The DC board of the active MPPT, when a PV node is shown.</summary>
    Private ReadOnly Property ActiveMPPTDCPanel As Pinakas
        Get
            Return _pnlDistribution.ActiveMPPTDCPanel
        End Get
    End Property
    Private ReadOnly Property ActiveMaterial As SwitchgearMaterial
        Get
            Return _pnlDistribution.ActiveMaterial
        End Get
    End Property

    ''' <summary>Localised strings of the panel, as Me("Key").</summary>
    Default Protected ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            Return _Strings(p1, param)
        End Get
    End Property
#End Region

#Region "IDistributionControl"
    Public ReadOnly Property HelpTopic As String = "node_data" Implements IDistributionControl.HelpTopic
    Public ReadOnly Property HasControlsArea As Boolean = True Implements IDistributionControl.HasControlsArea
    Public ReadOnly Property HasVectorDrawingArea As Boolean = True Implements IDistributionControl.HasVectorDrawingArea
    Public ReadOnly Property HasPicturesArea As Boolean = True Implements IDistributionControl.HasPicturesArea
    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth

    ''' <summary>The panel counts as active exactly while it is visible.</summary>
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            Return Visible
        End Get
    End Property

    ''' <summary>
    ''' Binds the active node and its parts to the controls, fills the combo boxes and the grids,
    ''' sets which groups and tools show and draws the node. Selection changes made here do not
    ''' raise undo commands (_lChangeByCode).
    ''' </summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        _lChangeByCode = True
        Try
            If ActiveNode IsNot Nothing Then _Controls.SetDatasource(ActiveNode, "Base")
            If ActivePinakas IsNot Nothing Then
                _Controls.SetDatasource(ActivePinakas, "Pinakes")
                _Controls.SetDatasource(ActivePinakas, "Pinakas")
            End If
            If _pnlDistribution.ActiveSource IsNot Nothing Then UpdateComboWithPinakes(_pnlDistribution.ActiveSource)
            If _pnlDistribution.ActiveSource IsNot Nothing Then _Controls.SetDatasource(_pnlDistribution.ActiveSource, "Source")
            If ActiveTransformer IsNot Nothing Then _Controls.SetDatasource(ActiveTransformer, "Trafo")
            If ActiveGenerator IsNot Nothing Then _Controls.SetDatasource(ActiveGenerator, "Generators")
            If ActiveMVGenerator IsNot Nothing Then _Controls.SetDatasource(ActiveMVGenerator, "MVGenerators")
            If ActiveUPS IsNot Nothing Then _Controls.SetDatasource(ActiveUPS, "UPSs")
            If ActiveInverter IsNot Nothing Then _Controls.SetDatasource(ActiveInverter, "Inverters")
            If ActiveBattery IsNot Nothing Then _Controls.SetDatasource(ActiveBattery, "Batteries")
            If _pnlDistribution.ActiveMPPT IsNot Nothing Then _Controls.SetDatasource(_pnlDistribution.ActiveMPPT, "MPPT")
            If ActivePVString IsNot Nothing Then _Controls.SetDatasource(ActivePVString, "PVModules")

            FillComboBoxes()
            _Controls.Update("")

            ' The boards under the selected node, for the grid shown on the supply, category and
            ' floor nodes; the PV strings of the inverter or MPPT for solar nodes, of every inverter
            ' for the solar power node.
            Dim boards As New ExtendedList(Of Pinakas)
            If ActiveNode IsNot Nothing Then
                boards.AddRange(ActiveNode.GetSubPinakesRecursive())
            Else
                boards.AddRange(ActiveProject.PPCNode.GetSubPinakesRecursive())
            End If
            _xGridPanels.Datasource = boards
            If ActiveInverter IsNot Nothing Then
                _xGridPVStrings.Datasource = ActiveInverter.GetPVStrings()
            ElseIf _pnlDistribution.ActiveMPPT IsNot Nothing Then
                _xGridPVStrings.Datasource = New ExtendedList(Of PVString)(_pnlDistribution.ActiveMPPT.SubNodes.OfType(Of PVString))
            Else
                _xGridPVStrings.Datasource = ActiveProject.GetPVStrings
            End If

            ' A board shows the materials of its incomer in the picture strip, where the material
            ' tools find the active one, so the strip is filled before the tools are set.
            If ActivePinakas IsNot Nothing AndAlso ActiveBattery Is Nothing AndAlso ActivePVString Is Nothing AndAlso _pnlDistribution.ActiveSource Is Nothing Then
                _pnlDistribution.UpdateBusbarElementPhotos(ActivePinakas.IncomerCircuit)
            End If
            EnableDisableControls()
            EnableDisableTools()

            If ActiveBattery IsNot Nothing Then
                UpdateBatteryDrawingAndPicture(ActiveBattery)
            ElseIf ActivePVString IsNot Nothing Then
                UpdatePVStringDrawingAndPicture(ActivePVString)
            ElseIf _pnlDistribution.ActiveSource IsNot Nothing Then
                UpdateSourceDrawingAndPicture(_pnlDistribution.ActiveSource)
            End If
        Finally
            _lChangeByCode = False
        End Try
    End Sub
#End Region

#Region "Undo / Redo"
    ''' <summary>
    ''' After a command, its undo or its redo: the board is recalculated when the command asks
    ''' for it, the material active before (undo) or after it (any other cmd) is selected again,
    ''' and the controls, drawing and tree are refreshed.
    ''' </summary>
    Private Sub HandleUndoRedo(cmd As String, arg As Object)
        Dim ec = TryCast(arg, Tools.ElementCommand)
        If ActivePinakas IsNot Nothing AndAlso ec IsNot Nothing AndAlso ec.RecalculatePinakas Then
            ActivePinakas.CalculatekWAndIncomerCable(True)
            ActivePinakas.CalculateLowVoltagePinakesDUTotal()
        End If
        If ec IsNot Nothing Then
            If String.Equals(cmd, "afterundo", StringComparison.OrdinalIgnoreCase) Then
                If ec.ActiveMaterialBeforeExecution IsNot Nothing Then _pnlDistribution.ActiveMaterial = ec.ActiveMaterialBeforeExecution
            ElseIf ec.ActiveMaterialAfterExecution IsNot Nothing Then
                _pnlDistribution.ActiveMaterial = ec.ActiveMaterialAfterExecution
            End If
        End If
        If ActivePinakas IsNot Nothing Then
            If ec IsNot Nothing AndAlso ec.ReloadMaterials Then ActivePinakas.CalculateMaterials()
            _pnlDistribution.UpdateCircuitDrawing(ActivePinakas.IncomerCircuit)
            _pnlDistribution.UpdateBusbarElementPhotos(ActivePinakas.IncomerCircuit)
        End If
        UpdateControls()
        If ActiveNode IsNot Nothing Then _pnlDistribution.UpdateTreeNodeInfo(ActiveNode)
    End Sub

    ''' <summary>The library material a board material stands for, as a feeder keeps it.</summary>
    Private Shared Function NewMaterial(m As SwitchgearMaterial) As Libraries.Material
        Return m.LibMaterial
    End Function
#End Region

#Region "IHasToolSet, ILocalizable, IReceivesActions"
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Every state change re-raises the whole toolset.
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    ''' <summary>The panel has no shortcuts of its own; the host's shortcuts apply.</summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
#End Region

End Class
End Namespace
