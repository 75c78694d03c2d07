' Hosts a pricing-items sub-panel and a suppliers sub-panel, both built from the project's product
' prices, and acts as their single face to the host application. Commands from the host go to both
' sub-panels, except undo and redo, which reload both sub-panels from the project. Data-change and
' generic events from either sub-panel are re-raised from this panel unchanged. The BOQ and LOM
' view tools choose which of two item lists from the project's material surveyor feeds the items
' sub-panel.
Imports VelmeMex.Documents
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Pricing.UI

Public Class pnlQuantitiesWithPrices
    Implements IReceivesActions, IHasHelp, IHasToolSet, ILocalizable, IDataChanger, IRaisesGenericEvent

    ''' <summary>
    ''' Set to True by SubPanel_DataChanged whenever either sub-panel reports a change.
    ''' </summary>
    Private _libraryOutOfDate As Boolean = False

    Private WithEvents _Controls As XControlList

    Private _Project As IProjectWithQuantityEstimationAndPricing

    Private WithEvents _MyToolSet As Toolset
    Private WithEvents _xGrid As XGrid

    Private WithEvents _pnlPricingItems As pnlPricingItems
    Private WithEvents _pnlSuppliers As pnlSuppliers


    Private _HelpTopic As String = "project-bill-of-quantities"

    ''' <summary>
    ''' Shared by the suppliers sub-panel and the combined toolset, so all of their tools sit on the
    ''' same ribbon tab.
    ''' </summary>
    Private _RibbonTabKey As String = "TabQuantities"

    Private _PricingManager As Manager

    ''' <summary>
    ''' Boolean flag to indicate whether items are in the BOQ or LOM format
    ''' </summary>
    Private _IsBrief As Boolean = True

    Public Sub New(p As IProjectWithQuantityEstimationAndPricing)


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Project = p
        ' Localization and fonts are applied before the sub-panels are created.
        _Controls = New XControlList(Me, "Products\" & Me.Name, False)
        _Controls.Localize(Global.VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' InitializeComponent must already have run, because the sub-panels are placed into
        ' designer-created placeholders.
        _pnlSuppliers = New pnlSuppliers(Me._RibbonTabKey, p.ProductPrices)
        Me.SuppliersPlaceholder.Controls.Add(_pnlSuppliers)
        _pnlSuppliers.Dock = DockStyle.Fill
        AddHandler _pnlSuppliers.DataChanged, AddressOf SubPanel_DataChanged
        AddHandler _pnlSuppliers.GenericEvent, AddressOf SubPanel_GenericEvent

        _pnlPricingItems = New pnlPricingItems(_Project.ProductPrices)
        Me.ItemsPlaceholder.Controls.Add(_pnlPricingItems)
        _pnlPricingItems.Dock = DockStyle.Fill
        _pnlPricingItems.BringToFront()
        AddHandler _pnlPricingItems.DataChanged, AddressOf SubPanel_DataChanged
        AddHandler _pnlPricingItems.GenericEvent, AddressOf SubPanel_GenericEvent

    End Sub
    ''' <summary>
    ''' The command is matched case-insensitively. Other commands go to the suppliers panel first,
    ''' then the items panel. The function returns True whatever either sub-panel does.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            ' An undo or redo changes the project's data underneath the grids, so both sub-panels
            ' are rebuilt from the project.
            Case "afterundo", "afterredo"  'make the changes due to the undo and redo actions
                SetItemsDatasource()
            Case Else
                _pnlSuppliers.Action(cmd, arg)
                _pnlPricingItems.Action(cmd, arg)
        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is built on first access and then cached in _MyToolSet. It joins the
            ' items panel's ribbon groups with the suppliers panel's groups under the localized
            ' "Quantities" title.
            If _MyToolSet Is Nothing Then
                Dim lst As New List(Of Toolsets.RibbonGroup)
                lst.AddRange(_pnlPricingItems.ToolSet.RibbonGroups)
                lst.AddRange(_pnlSuppliers.ToolSet.RibbonGroups)
                _MyToolSet = Toolsets.Toolset.GetToolset(_RibbonTabKey, _Controls.GetString("Quantities"), "", lst.ToArray)
                _MyToolSet.RibbonGroups.AddRange(_pnlSuppliers.ToolSet.RibbonGroups)
            End If
            Return _MyToolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Going through the ToolSet property creates the toolset if it does not exist yet. Keys
        ' other than ViewBOQ and ViewLOM only update the tool state.
        ToolSet.UpdateToolState(ToolKey, e)
        If ToolKey = "ViewBOQ" Then
            _IsBrief = True
            SetItemsDatasource()
        ElseIf ToolKey = "ViewLOM" Then
            _IsBrief = False
            SetItemsDatasource()
        End If
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize

    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property


    ''' <summary>
    ''' Sets the datasource for the grid. If Brief is True, this is the BOQ, otherwise it is LOM
    ''' </summary>
    Private Sub SetItemsDatasource()
        Dim lst As ExtendedList(Of QuantityEstimation.Item)
        ' For example, after ViewLOM sets _IsBrief to False, GetLOM's list is sent to the items
        ' panel. _IsBrief starts as True, so BOQ is the default.
        If _IsBrief Then
            lst = _Project.GetMaterialSurveyor.GetBOQ
        Else
            lst = _Project.GetMaterialSurveyor.GetLOM
        End If

        _pnlPricingItems.UpdateDatasource(lst)
        ' The suppliers panel is reset to the project's current product prices on every refresh,
        ' not just when the item list changes.
        _pnlSuppliers.SetdataSource(_Project.ProductPrices)
    End Sub

    Private Sub SubPanel_DataChanged(cmd As Undo.Command, sender As Object)
        _libraryOutOfDate = True
        ' The original command and sender are passed on, so listeners see the sub-panel as the
        ' source of the change.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub SubPanel_GenericEvent(sender As Object, name As String, ByRef arg As Object)
        ' arg stays ByRef through the re-raise, so a value a handler puts in arg reaches the
        ' sub-panel that raised the event.
        RaiseEvent GenericEvent(sender, name, arg)
    End Sub

    Private Sub pnlQuantitiesWithPrices_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    End Sub

    Public Event DataChanged(cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset


    Public Event GenericEvent(sender As Object, name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
End Class
End Namespace
