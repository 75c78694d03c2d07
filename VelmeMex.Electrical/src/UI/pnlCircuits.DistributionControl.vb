' A user control, hosted by a pnlDistribution parent, that shows the circuits and busbar elements
' of the active distribution board in a slave grid, next to an auxiliary grid of the user's
' favourite cable types. The constructor builds the user feeder and cable libraries, configures
' the grid, wires both context menus and fixes the area widths. UpdateControls rebinds the grid
' from CircuitGroups while _ChangeByCode is raised, restores or defaults the selection, then
' refreshes the combo boxes, tools, controls and tree nodes. Calculate recomputes the active board
' and then relies on UpdateControls before raising DataChanged. The Can* methods gate clipboard
' and output commands on tree focus, the active selection and the clipboard format.
Imports VelmeMex.Data.Connection
Imports VelmeMex.Drawings.Blocks
Imports VelmeMex.Drawings.DrawingTools
Imports VelmeMex.Drawings.VectorDrawControls
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Math.Statistics
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionCollection
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.PrdDbEntities
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace UI
  Partial Public Class pnlCircuits
    Inherits UserControl
    Implements IDistributionControl
    Implements IHasToolSet
    Implements IDataChanger
    Implements WindowsForms.ILocalizable
    Implements WindowsForms.IRaisesGenericEvent
    Implements WindowsForms.IReceivesActions

#Region "Controls"
#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Indicates whether a grid update is a result of internal programming steps or of user actions
    ''' </summary>
    Private _ChangeByCode As Boolean = False


#End Region

#Region "Properties"
    Public ReadOnly Property HelpTopic As String = "circuits" Implements IDistributionControl.HelpTopic
    Public ReadOnly Property HasControlsArea As Boolean = True Implements IDistributionControl.HasControlsArea
    Public ReadOnly Property HasVectorDrawingArea As Boolean = True Implements IDistributionControl.HasVectorDrawingArea
    Public ReadOnly Property HasPicturesArea As Boolean = True Implements IDistributionControl.HasPicturesArea
    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth
#End Region

#Region "Construction and Destruction"
    ''' <summary>
    ''' Requires the parent panel and an active project whose root node has at least one sub-board,
    ''' because the initial grid datasource is built from the first one.
    ''' </summary>
    Public Sub New(ParentControl As pnlDistribution)


      InitializeComponent()

      'Set the user's local Feeder Library
      _UserFeeders = New Feeders(VelmeMex.Libraries.LibraryType.User, Nothing)
      ' User feeder favourites are resolved against the shared feeder library before the control
      ' uses them.
      _UserFeeders.ResolveFavorites(Feeders.SharedLib)


      'Assign Parent Control
      _pnlDistribution = ParentControl

      'Add controls and titles
      _Controls = New WindowsForms.XControlList(Me, $"electrical\{Me.Name}", False)

      'Imposed by code
      _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
      WindowsForms.Fonts.SetFont(Me, True)

      '==========	 Construct the Circuits Grid	==========
      '=====================================================
      _xCircuits = New WindowsForms.XGrid(GridCircuits, WindowsForms.Infragistics.Grids.GridMode.Slave, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, GridCircuitsVisibleColumns, 2)
      With _xCircuits
        .SetInitiateGridMethod(AddressOf InitiateGridCircuits)
        .AllowRowReorder = True
        .SetGridDraGropHandler(AddressOf GridCircuits_DragDrop)
        ' Until a board is selected, the grid is bound to an empty group based on the incomer
        ' circuit of the first sub-board found recursively from the project root.
        .Datasource = CircuitGroupRow.EmptyGroup(ActiveProject.PPCNode.GetSubPinakesRecursive().Item(0).IncomerCircuit)
      End With
      WindowsForms.Infragistics.Grids.SetDBGridColorsAndStyles(Me.GridCircuits.DisplayLayout)
      ' Columns are auto-sized over all rows in the band so that the initial layout fits its
      ' content.
      Me.GridCircuits.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand, True)
      SetIcons()
      Dim UserCableTypes As New ExtendedList(Of CableType)
      Dim _UserCables As New Cables(VelmeMex.Libraries.LibraryType.User)
      _UserCables.ResolveFavorites(Cables.SharedLib)
      For Each Favorite In _UserCables.Favorites
        ' Favourites whose Reference is Nothing are skipped, so the auxiliary grid lists only
        ' cable types that were resolved.
        If Not Favorite.Reference Is Nothing Then
          UserCableTypes.Add(Favorite.Reference)
        End If
      Next
      ' The auxiliary grid lists cable types in ascending order of Designation.
      UserCableTypes.Sort("Designation", System.ComponentModel.ListSortDirection.Ascending)
      Me.DBGrid2Aux.DataSource = UserCableTypes


      'Set Context Menu Events
      For Each item As System.Windows.Forms.ToolStripItem In Me.ContextMenuCircuits.Items
        ' The exact type is compared, so separators and any class derived from ToolStripMenuItem
        ' get no handler. Both menus share cmnuItem_Click.
        If item.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
          AddHandler CType(item, System.Windows.Forms.ToolStripMenuItem).Click, AddressOf Me.cmnuItem_Click
        End If
      Next
      For Each item As System.Windows.Forms.ToolStripItem In Me.ContextMenuCables.Items
        If item.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
          AddHandler CType(item, System.Windows.Forms.ToolStripMenuItem).Click, AddressOf Me.cmnuItem_Click
        End If
      Next

      ' PicturesAreaWidth is not assigned here and keeps its default of 0.
      ControlAreaWidth = 1070
      VectorDrawingAreaWidth = 200
    End Sub

#End Region


    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
      Get
        ' The control counts as active whenever it is visible.
        Return Visible
      End Get
    End Property


    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
      ' Cut is allowed in exactly the same cases as Copy.
      Return CanCopy()
    End Function

    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
      ' With the tree focused, the copy targets the active board. Otherwise it needs an active
      ' circuit or a busbar other than the main one, so the main busbar alone gives False.
      If _pnlDistribution.myTree.Focused Then
        Return (_pnlDistribution.ActivePinakas IsNot Nothing)
      Else
        If ActiveCircuit IsNot Nothing Then
          Return True
        ElseIf ActiveBusBar IsNot Nothing AndAlso Not ActiveBusBar.IsMainBusBar Then
          Return True
        Else
          Return False
        End If
      End If

    End Function

    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
      Try
        ' Select Case True takes the first clipboard format that matches, in the listed order. Any
        ' exception, for instance when no busbar is active in the busbar case, yields False.
        Select Case True
          Case WindowsForms.Util.ClipboardContainsData("DistributionNodeData")
            ' Node data can be pasted onto the active board from the focused tree, or whenever a
            ' transformer is active.
            Return (_pnlDistribution.myTree.Focused AndAlso _pnlDistribution.ActivePinakas IsNot Nothing) OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
          Case WindowsForms.Util.ClipboardContainsData("ElectricalBusBarData")
            ' Busbar data can be pasted only into the grid side, and only while the main busbar is
            ' active.
            Return (_pnlDistribution.myTree.Focused = False AndAlso ActiveBusBar.IsMainBusBar)
          Case WindowsForms.Util.ClipboardContainsData("ElectricalCircuitData")
            Return (_pnlDistribution.myTree.Focused = False)
          Case Else
            Return False
        End Select
      Catch ex As Exception
        Return False
      End Try
    End Function

    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
      ' Printing, like PDF output, is offered only when the running application is the electrical
      ' design one.
      Return (VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign)
    End Function

    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
      Return (VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign)
    End Function


    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
      Return False
    End Function

    Public Sub Calculate() Implements IDistributionControl.Calculate
      ' Does nothing without an active board.
      If ActivePinakas Is Nothing Then Exit Sub
      With ActivePinakas
        ' The kW and incomer cable are computed before the low-voltage DU totals, and the controls
        ' are refreshed before listeners are notified.
        .CalculatekWAndIncomerCable(True)
        .CalculateLowVoltagePinakesDUTotal()
      End With
      UpdateControls()

      RaiseEvent DataChanged(Nothing, Me)
    End Sub

    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
      If ActivePinakas IsNot Nothing Then
        ' The current selection is captured before the datasource is replaced, so it can be
        ' restored afterwards.
        Dim selectedElement As BusbarElement = ActiveBusBarElement
        Dim SelectedElements As List(Of BusbarElement) = ActiveAndSelectedBusBarElement
        ' Loads are shared across the three phases before rebinding, so the grid shows the current
        ' phase values.
        ActivePinakas.ShareLoadsToThreePhases()
        GridCircuits.BeginUpdate()
        ' The flag marks the rebinding as a change made by code rather than by the user, and is
        ' cleared right after.
        _ChangeByCode = True
        _xCircuits.Datasource = CircuitGroups(Nothing)
        _ChangeByCode = False
        SelectBusBarElement(selectedElement, SelectedElements)

        ' If nothing could be reselected, the first circuit is selected, or the main busbar when
        ' the board has no circuits.
        If ActiveAndSelectedBusBarElement.Count = 0 Then
          If ActivePinakas.AllCircuits.Count > 0 Then
            SelectBusBarElement(ActivePinakas.AllCircuits.Item(0), Nothing)
          Else
            SelectBusBarElement(ActivePinakas.MainBusbar, Nothing)
          End If
        End If
        GridCircuits.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.AllRowsInBand, True)
        ' BeginUpdate and EndUpdate enclose the rebinding, reselection and resizing so that the
        ' grid repaints once.
        GridCircuits.EndUpdate()

        FillComboBoxes()
        EnableDisableTools()
        EnableDisableControls()
        UpdateActiveNodeAndParentNodesInMytree()

        ' The Circuits and BusBars control groups are refreshed only when there is something of
        ' that kind to show.
        If ActiveAndSelectedCircuits.Count > 0 Then
          _Controls.Update("Circuits")
        End If
        If ActiveBusBar IsNot Nothing Then
          _Controls.Update("BusBars")
        End If
      End If
    End Sub

    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
      _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
      Get
        ' The resource files are looked up by the control's Name, the same key used for the
        ' control list path.
        Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
      End Get
    End Property

  End Class
End Namespace
