' Edits a heating project's floor-heating settings through data-bound controls, a grid of pipe
' size to radius rows, three color buttons and two line type pickers. The constructor works in a
' fixed order: it creates the control list, stores the project, settings and units, localizes,
' fills the combos, binds both settings objects and only then builds the grid. Every edit leaves
' the panel through DataChanged with an undo Command. The buttons build and execute their own
' Command with UpdateControls as its callback, so the unbound controls repaint whenever that
' Command applies its changes.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Heating.UI

Namespace UI
Public Class pnlFloorHeatingSettings
    Implements IDataChanger, IHasHelp, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions
    Private WithEvents _xControls As VelmeMex.WindowsForms.XControlList
    Private WithEvents _toolset As Toolset
    Private _mt As VelmeMex.Applications.WindowsForms.MinimizeTrees
    Private _Project As VelmeMex.Heating.HeatingProject
    Private _FHeatSettings As VelmeMex.Heating.FloorHeatingSettings
    Private _Units As Units
    Public Event DataChanged(ByVal chg As Undo.Command, ByVal d As Object) Implements Undo.IDataChanger.DataChanged
    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab(ByVal Tabname As String) Implements IHasToolSet.FocusRibbonTab
    Private _HelpTopic As String = "project/parameters/floor-heating-settings"

    Public ReadOnly Property HelpTopic() As String Implements VelmeMex.WindowsForms.IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Private WithEvents xGrid As XGrid

    ''' <summary>
    ''' Yields an empty string while _xControls is still Nothing, so it is safe to call before the
    ''' constructor has created the control list.
    ''' </summary>
    Private ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub New(ByVal project As HeatingProject, ByVal FHeatSettings As FloorHeatingSettings, ByVal Units As Units)
        ' This call is required by the designer.
        InitializeComponent()
        Fonts.SetFont(Me, True)

        ' Add any initialization after the InitializeComponent() call.
        Me._xControls = New VelmeMex.WindowsForms.XControlList(Me, String.Format("Heating\{0}", Me.Name), False)
        _Project = project
        _FHeatSettings = FHeatSettings
        _Units = Units
        ' Runs after _Units is assigned, because Localize reads the project units to build unit
        ' descriptions and to relabel the unit captions.
        Localize(VelmeMex.Applications.Application.Current.Language)
        SetIcons()
        FillCombos()
        ' Two sources are registered under separate keys, so one panel can bind to both the
        ' general heating settings and the floor-heating settings.
        _xControls.SetDatasource(project.HeatingSettings, "Heating")
        _xControls.SetDatasource(_FHeatSettings, "FloorHeating")
        ' The grid is built only after binding, and UpdateControls then sets its visibility from
        ' DrawFillet.
        InitiateGrid()

        UpdateControls()
    End Sub

    Private Sub InitiateGrid()
        ' An empty list is seeded with unit-dependent defaults by changing the settings directly,
        ' so this step creates no undo Command and raises no DataChanged.
        If _FHeatSettings.PlineDNRads.Count = 0 Then _FHeatSettings.PlineDNRads.AddRange(FloorHeatingSettings.PipeDNToPLineRad.GetDefaults(_Units))
        xGrid = New XGrid(GridPipeDNRads, GridMode.Edit, VelmeMex.Applications.Application.Current.Language, _xControls.Translations, Me.Name, New String() {"DNString", "Radius"})
        xGrid.Datasource = _FHeatSettings.PlineDNRads
        ' This passes True to GetUnitDescriptions, whereas Localize passes False for the other
        ' controls.
        xGrid.CurrentUnits = _Units.GetUnitDescriptions(True)
        xGrid.LockColumns(New String() {"DNString"}, True)
        xGrid.Localize(VelmeMex.Applications.Application.Current.Language)
        Me.GridPipeDNRads.DisplayLayout.Bands(0).ColHeaderLines = 2
        GridPipeDNRads.Text = _strings("GridPipeDNRads_Title")
    End Sub

    Private Sub FillCombos()
        ' Both style combos receive the same list, and each combo is cleared first so a repeated
        ' call does not duplicate the entries.
        Dim AvailableLineTypes As List(Of String) = Drawings.General.LineTypes

        With cbProjectFloorHeating_Return_Pline_Style
            .Items.Clear()
            .Items.AddRange(AvailableLineTypes.ToArray)
        End With
        With cbProjectFloorHeating_Supply_Pline_Style
            .Items.Clear()
            .Items.AddRange(AvailableLineTypes.ToArray)
        End With
    End Sub

    Private Sub SetIcons()
    End Sub

    Private Sub UpdateUnBoundControls()
    End Sub

    ''' <summary>
    ''' The argument is ignored. The optional Object parameter lets this method serve as the Command
    ''' callback and also be called with False after bound edits.
    ''' </summary>
    Sub UpdateControls(Optional ByVal arg As Object = Nothing)
        _xControls.Update("")
        ' The radius grid is shown only when fillets are drawn, so turning DrawFillet off hides it
        ' but keeps its rows.
        GridPipeDNRads.Visible = _FHeatSettings.DrawFillet
        ' The single-color panel appears only when the circuit color mode is SingleColor.
        pnlCOLOR_MODE_INDEX1.Visible = (_FHeatSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.SingleColor)
        ' The color buttons are not bound, so their back colors are copied from the settings here,
        ' which also repaints them after an undo or redo through the Command callback.
        btnColor_Perimeter.BackColor = _FHeatSettings.ColorPerimeter
        btnColor_Return_Pipe.BackColor = _FHeatSettings.ColorReturnLine
        btnColor_Supply_Pipe.BackColor = _FHeatSettings.ColorSupplyLine

        UpdateUnBoundControls()
    End Sub

    Public Sub Localize(ByVal Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _xControls.Localize(Language)
        ' Unit descriptions are refreshed here so that the bound controls display values in the
        ' project's current units.
        _xControls.CurrentUnits = _Units.GetUnitDescriptions(False)
        UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)

        _xControls.Update("")
    End Sub

    ''' <summary>
    ''' The project's settings keep this panel while the project is open, so it takes the project's
    ''' units again each time it is shown: they may have changed meanwhile.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then Localize(VelmeMex.Applications.Application.Current.Language)
    End Sub

    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Every command is reported as handled, and none changes anything.
    ''' </summary>
    Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Return True
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    Public ReadOnly Property ToolSet() As Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is created on first access and then reused.
            If _toolset Is Nothing Then
                _toolset = Toolset.GetToolset("TabGeneral", _strings("TabGeneral"), "")
            End If
            Return _toolset
        End Get
    End Property

    Public Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolset.UpdateToolState(ToolKey, e)
    End Sub

    ''' <summary>
    ''' After the change is forwarded, the panel refreshes so that dependent visibility follows at
    ''' once; for example, ticking DrawFillet reveals the grid.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Command) Handles _xControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls(False)
    End Sub

    ''' <summary>
    ''' Grid edits are only forwarded, because no other control here depends on the radius rows.
    ''' </summary>
    Private Sub xGrid_ChangedData(ByVal sender As XControl, ByVal cmd As VelmeMex.Undo.Command) Handles xGrid.ChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnColor_Perimeter.Click, btnColor_Return_Pipe.Click, btnColor_Supply_Pipe.Click

        Dim oForm As New ColorDialog
        ' The dialog opens on the color the clicked button currently shows.
        oForm.Color = CType(sender, Button).BackColor

        If oForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The button is recolored immediately, and Execute below writes the same color into
            ' the settings.
            CType(sender, Button).BackColor = oForm.Color

            Dim changes As New List(Of UndoableChange)
            ' Select Case True runs the first case whose sender comparison holds, which maps each
            ' button to the property it controls.
            Select Case True
                Case sender Is btnColor_Perimeter
                    changes.Add(New UndoableChange(_FHeatSettings, "ColorPerimeter", oForm.Color))
                Case sender Is btnColor_Return_Pipe
                    changes.Add(New UndoableChange(_FHeatSettings, "ColorReturnLine", oForm.Color))
                Case sender Is btnColor_Supply_Pipe
                    changes.Add(New UndoableChange(_FHeatSettings, "ColorSupplyLine", oForm.Color))
            End Select
            ' Executing the Command here applies the change, and raising DataChanged afterwards
            ' lets the host record the Command for undo.
            Dim cmd As New Command(changes, _strings("Msg_SelectedColor"), AddressOf UpdateControls)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
        End If
    End Sub

    'Change Line Types of polylines
    Private Sub buttonSelectLineType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonSelectSupplyLine.Click, buttonSelectReturnLine.Click
        ' This starts as the clicked line's current type, so the dialog opens with that type
        ' preselected.
        Dim stOld As String = ""
        Select Case True
            Case sender Is buttonSelectSupplyLine
                stOld = _FHeatSettings.SupplyLine_LineType
            Case sender Is buttonSelectReturnLine
                stOld = _FHeatSettings.ReturnLine_LineType
        End Select


        ' A throwaway VectorDraw document only supplies the dialog with a document and is disposed
        ' at the end of the method.
        Dim vdD As New VectorDraw.Professional.Components.vdDocumentComponent
        Dim frm As VectorDraw.Professional.Dialogs.GetLineTypeDialog = VectorDraw.Professional.Dialogs.GetLineTypeDialog.Show(
                vdD.Document,
                Me,
                stOld,
                True)

        ' If the dialog is cancelled, no Command is created and the settings stay as they were.
        If frm.DialogResult = DialogResult.OK Then
            ' stOld is reused here to hold the newly chosen line type name.
            stOld = frm.finalSelected
            Dim lstChanges As New List(Of UndoableChange)
            Select Case True
                Case sender Is buttonSelectReturnLine
                    lstChanges.Add(New UndoableChange(_FHeatSettings, "ReturnLine_LineType", stOld))
                Case sender Is buttonSelectSupplyLine
                    lstChanges.Add(New UndoableChange(_FHeatSettings, "SupplyLine_LineType", stOld))
            End Select

            Dim cmd As New Command(lstChanges, _strings("Msg_SelectedLineType"), AddressOf UpdateControls)
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            ' This extra Update makes the bound controls show the new line type after the Command
            ' has run.
            _xControls.Update("")
        End If
        vdD.Dispose()
    End Sub

End Class
End Namespace
