' The panel edits a valve's table of KV values by turns, together with the flow and pressure-drop
' ranges used to chart it. The pairs are shown in a grid, and each KV is plotted as a straight
' line on logarithmic axes in a VectorDraw control. Data arrives through the CurrentModel or
' ValveKVs setters, which store the ValveKVs object, lock or unlock the controls and call Update.
' Update binds the object to the controls, fills the range boxes and unit combos under the
' lChangeByCode guard, and redraws the chart. User edits return either as Command objects raised
' through DataChanged, or as direct writes to the ValveKVs object followed by Update.
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Undo
Imports VectorDraw.Professional.Control
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Geometry
Imports Infragistics.Win
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.vdObjects

Namespace Products.UI

Public Class pnlValveKVs
    Implements VelmeMex.Products.UI.IModelSpecificPanel
    Implements IDataChanger
    Implements ILocalizable
    Implements IPanelWithVdraw
    Implements IHasHelp

    ''' <summary>
    ''' Tool strip created in InitializeVDraw once the VectorDraw document exists, and docked at the
    ''' top of the graph's parent.
    ''' </summary>
    Private toolVD As ToolStrip

    Private _units As Units
    ''' <summary>
    ''' The object every control edits; Update and UpdateChart exit early while it is Nothing.
    ''' </summary>
    Private _valveKVs As ValveKVs

    Private _currentTable As VelmeMex.Products.ModelTable
    Private _currentModel As VelmeMex.Products.Model

    ''' <summary>
    ''' Owner whose ValveKVs property ClipboardPaste replaces through an undoable change; it must be
    ''' set before pasting, because the paste reads its current value as the old value.
    ''' </summary>
    Private _currentIHasValveKVs As IHasValveKVs

    Public Property CurrentIHasValveKVs As IHasValveKVs
        Get
            Return Me._currentIHasValveKVs
        End Get
        Set(value As IHasValveKVs)
            Me._currentIHasValveKVs = value
        End Set
    End Property

    ''' <summary>
    ''' The optional locked argument only affects the setter: it is passed to LockControls and
    ''' selects GridMode.Initial instead of Management, then Update rebinds every control to the new
    ''' object.
    ''' </summary>
    Public Property ValveKVs(Optional ByVal locked As Boolean = False) As ValveKVs
        Get
            Return Me._valveKVs
        End Get
        Set(ByVal value As ValveKVs)
            Me._valveKVs = value
            VelmeMex.Applications.WindowsForms.Controls.LockControls(Me, locked, True, Nothing)
            Me._xGridKVTurns.Mode = If(locked, GridMode.Initial, GridMode.Management)
            Me.Update()
        End Set
    End Property


#Region " Public properties "


    ''' <summary>
    ''' Set by Update while it writes values into the boxes and combos, so their change handlers
    ''' ignore those programmatic changes; without it they would write back into _valveKVs and call
    ''' Update again from inside Update.
    ''' </summary>
    Private lChangeByCode As Boolean = False

    Private WithEvents _xControls As XControlList
    Private WithEvents _xGridKVTurns As XGrid

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

#End Region


#Region " Constructors "
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="Units"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Units As Units)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Fonts.SetFont(Me, True)

        Me._xControls = New XControlList(Me, Me.Name, False)
        Me._xControls.Localize(Applications.Application.Current.Language)

        ' Grid with the Turns and KV columns; InitiateGridKV is registered as the callback that
        ' shapes its layout.
        Me._xGridKVTurns = New XGrid(Me.GridKV, GridMode.Management, Applications.Application.Current.Language, Me._xControls.ResourceManager, {"Turns", "KV"}, 1)
        Me._xGridKVTurns.SetInitiateGridMethod(AddressOf Me.InitiateGridKV)

        ' Add any initialization after the InitializeComponent() call.
        Me._units = Units

        Me.ComboGUnit.Items.Clear()
        ' Each combo entry carries the enum value in ItemData as an integer, which Update and the
        ' unit-change handler compare with GUnit and PDUnit.
        ComboBox.FillComboFromEnum(Me.ComboGUnit, Units.CircuitWaterFlowRate.m3_per_h, -1000)
        Me.ComboPDUnit.Items.Clear()
        ComboBox.FillComboFromEnum(Me.ComboPDUnit, Units.WaterPressureDrop.mmH2O, -1000)


        Me.SplitContainer.Panel2Collapsed = False

        ' Evaluated once at construction, so the developer group appears only if a debugger was
        ' attached and the panel was enabled at that moment.
        Me.GroupDeveloper.Visible = System.Diagnostics.Debugger.IsAttached AndAlso Me.Enabled

        Applications.WindowsForms.VdInit.SetGlobalProperties(Me.VDGraph)
    End Sub

    ''' <summary>
    ''' Runs when the VectorDraw document is initialized; until then ActiveDocument is Nothing and
    ''' every chart call is skipped.
    ''' </summary>
    Private Sub InitializeVDraw(vdDoc As vdDocument) Handles VDGraph.InitializeDocument
        If vdDoc Is Nothing Then Exit Sub
        ' Create and initialize VdControls
        toolVD = Applications.WindowsForms.ToolsHandler.GetVDrawToolStrip(vdDoc, Nothing)
        Me.VDGraph.Parent.Controls.Add(toolVD)
        toolVD.Dock = DockStyle.Top
        Me.VDGraph.BringToFront()

        Me.VDGraph.ActiveDocument.EnableAutoGripOn = False
        Me.VDGraph.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Me.VDGraph.ActiveDocument.ShowUCSAxis = False


        Me.VDGraph.SetCustomMousePointer(New Cursor(Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon()))
    End Sub

    ''' <summary>
    ''' The Exists check creates the TurnsList value list only once per layout, so re-initializing
    ''' the grid adds no duplicate list; the Turns column is then limited to the drop-down values
    ''' 0.25 through 5.
    ''' </summary>
    Private Sub InitiateGridKV(layout As UltraGridLayout)
        layout.CaptionVisible = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 2
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.RowIndex

        If (Not layout.ValueLists.Exists("TurnsList")) Then
            Dim TurnList As ValueList = layout.ValueLists.Add("TurnsList")
            TurnList.ValueListItems.Add(0.25)
            TurnList.ValueListItems.Add(0.5)
            TurnList.ValueListItems.Add(0.75)
            TurnList.ValueListItems.Add(1)
            TurnList.ValueListItems.Add(1.5)
            TurnList.ValueListItems.Add(2)
            TurnList.ValueListItems.Add(2.5)
            TurnList.ValueListItems.Add(3)
            TurnList.ValueListItems.Add(4)
            TurnList.ValueListItems.Add(5)
        End If

        layout.Bands(0).Columns("Turns").Header.Appearance.ImageHAlign = HAlign.Center
        layout.Bands(0).Columns("Turns").Header.Appearance.ImageVAlign = VAlign.Middle
        layout.Bands(0).Columns("Turns").Style = ColumnStyle.DropDownList
        layout.Bands(0).Columns("Turns").ValueList = layout.ValueLists("TurnsList")

        layout.Bands(0).Columns("KV").Header.Appearance.TextHAlign = HAlign.Center
        layout.Bands(0).Columns("KV").Header.Appearance.TextVAlign = VAlign.Middle
    End Sub

#End Region


#Region " Public methods and properties "


    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' The axis group captions append the unit description of the current GUnit and PDUnit, so they
    ''' are rebuilt only while a ValveKVs object is set; the developer and copy/paste captions are
    ''' fixed English text.
    ''' </summary>
    Public Overloads Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        Me._xControls.Localize(Language)

        If Not Me._valveKVs Is Nothing Then
            Me.groupFlowAxis.Text = _Strings("groupFlowAxis") & " (G)  " & Units.UnitConverter.GetUnitDescription(Me._valveKVs.GUnit, True)
            Me.groupPressureAxis.Text = _Strings("groupPressureAxis") & " (Δp) " & Units.UnitConverter.GetUnitDescription(Me._valveKVs.PDUnit, True)
        End If

        Me.GroupDeveloper.Text = "Developer Text"

        Me.ButtonCopy.Text = "Copy"
        Me.ButtonPaste.Text = "Paste"
    End Sub

    ''' <summary>
    ''' Returns an empty string while _xControls has not been created; otherwise the resource string
    ''' is merged with any parameters.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If Not Me._xControls Is Nothing Then
                Return Me._xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub SetGridCaption(ByVal Title As String)
        Me.GridKV.Text = Title
    End Sub

    ''' <summary>
    ''' Gives the KVTurnsPair bound to the active grid row, or Nothing when no row is active.
    ''' </summary>
    Public ReadOnly Property SelectedKV As ValveKVs.KVTurnsPair
        Get

            If Me.GridKV.ActiveRow Is Nothing Then
                Return Nothing
            Else
                Dim obj As ValveKVs.KVTurnsPair
                obj = Me.GridKV.ActiveRow.ListObject
                Return obj
            End If

        End Get
    End Property


    ''' <summary>
    ''' Setting the orientation also resets the splitter, to 500 for vertical and 250 for
    ''' horizontal.
    ''' </summary>
    Public Property Orientation As Orientation
        Get
            Return Me.SplitContainer.Orientation
        End Get
        Set(value As Orientation)
            Me.SplitContainer.Orientation = value
            If value = Windows.Forms.Orientation.Vertical Then
                Me.SplitContainer.SplitterDistance = 500
            Else
                Me.SplitContainer.SplitterDistance = 250
            End If
        End Set
    End Property


    ''' <summary>
    ''' The setter only stores the table; unlike CurrentModel it neither rebinds the controls nor
    ''' calls Update.
    ''' </summary>
    Public Property CurrentModelTable(Optional ByVal locked As Boolean = False) As VelmeMex.Products.ModelTable Implements VelmeMex.Products.UI.IModelSpecificPanel.CurrentModelTable
        Get
            Return Me._currentTable
        End Get
        Set(ByVal value As VelmeMex.Products.ModelTable)
            Me._currentTable = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast fails with InvalidCastException for any model that is not a ManifoldModel. If the
    ''' model's table does not implement IHasValveKVs, the previous _valveKVs stays bound.
    ''' </summary>
    Public Property CurrentModel(Optional ByVal locked As Boolean = False) As VelmeMex.Products.Model Implements VelmeMex.Products.UI.IModelSpecificPanel.CurrentModel
        Get
            Return Me._currentModel
        End Get
        Set(value As VelmeMex.Products.Model)
            Me._currentModel = DirectCast(value, ManifoldModel)
            Me._currentTable = Me._currentModel.Table
            If TypeOf (Me._currentTable) Is IHasValveKVs Then
                Me._valveKVs = CType(Me._currentTable, IHasValveKVs).ValveKVs
            End If
            Applications.WindowsForms.Controls.LockControls(Me, locked, True, Nothing)
            Me._xGridKVTurns.Mode = If(locked, GridMode.Initial, GridMode.Management)

            Me.Update()
        End Set
    End Property


    ''' <summary>
    ''' Stores the units and relocalizes; the axis captions still take their units from the ValveKVs
    ''' object.
    ''' </summary>
    Public Sub UpdateUnits(ByVal Units As Units) Implements VelmeMex.Products.UI.IModelSpecificPanel.UpdateUnits
        Me._units = Units
        Me.Localize(Applications.Application.Current.Language)
    End Sub


    ''' <summary>
    ''' Order matters: the controls and grid are bound first, then the range boxes and combos are
    ''' written with the guard on, then captions and the chart are refreshed. The chart step runs
    ''' only once the VectorDraw document exists.
    ''' </summary>
    Public Sub Update() Implements VelmeMex.Products.UI.IModelSpecificPanel.Update

        If Me._valveKVs Is Nothing Then Exit Sub

        Me.Localize(Applications.Application.Current.Language)

        Me._xControls.SetDatasource(Me._valveKVs, "ValveKVs")
        Me._xGridKVTurns.Datasource = Me._valveKVs.KVTurns
        Me.lChangeByCode = True

        ' The control values are Decimal, so the Double ranges are converted on the way in and
        ' back to Double in the ValueChanged handler.
        Me.textQmin_lit_per_h.Value = CType(Me._valveKVs.Gmin, Decimal)
        Me.textQmax_lit_per_h.Value = CType(Me._valveKVs.Gmax, Decimal)
        Me.textDpmin_mmWS.Value = CType(Me._valveKVs.PDmin, Decimal)
        Me.textDpmax_mmWS.Value = CType(Me._valveKVs.PDmax, Decimal)

        Dim Item As ComboBoxItem
        ' Selects the entry whose ItemData equals the stored unit; if none matches, the current
        ' selection is left as it was.
        For Each Item In Me.ComboGUnit.Items
            If CInt(Item.ItemData) = Me._valveKVs.GUnit Then
                Me.ComboGUnit.SelectedItem = Item
                Exit For
            End If
        Next

        For Each Item In Me.ComboPDUnit.Items
            If CInt(Item.ItemData) = Me._valveKVs.PDUnit Then
                Me.ComboPDUnit.SelectedItem = Item
                Exit For
            End If
        Next

        Me.lChangeByCode = False
        ' Paste availability is re-evaluated on every Update, including the one after a copy.
        ButtonPaste.Enabled = ClipboardCanPaste()

        Me.groupFlowAxis.Text = _Strings("groupFlowAxis") & " (G)  " & Units.UnitConverter.GetUnitDescription(Me._valveKVs.GUnit, True)
        Me.groupPressureAxis.Text = _Strings("groupPressureAxis") & " (Δp) " & Units.UnitConverter.GetUnitDescription(Me._valveKVs.PDUnit, True)

        If Me.VDGraph.ActiveDocument IsNot Nothing Then Me.UpdateChart()

    End Sub

    Public ReadOnly Property Title() As String Implements VelmeMex.Products.UI.IModelSpecificPanel.Title
        Get
            Return Me._Strings("Title")
        End Get
    End Property

    Public ReadOnly Property Icon() As String Implements VelmeMex.Products.UI.IModelSpecificPanel.Icon
        Get
            Return "Common\rotate_valve_16.png"
        End Get
    End Property

    Public ReadOnly Property HasNavigator() As Boolean Implements VelmeMex.Products.UI.IModelSpecificPanel.HasNavigator
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Cancels any running VectorDraw command and toggles mouse capture on and off so the control
    ''' releases the mouse; any exception is swallowed so callers never see a failure here.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            If Me.VDGraph.ActiveDocument IsNot Nothing Then
                Me.VDGraph.ActiveDocument.CommandAction.Cancel()
                Me.VDGraph.ActiveDocument.ActionControl.Capture = True
                Me.VDGraph.ActiveDocument.ActionControl.Capture = False
            End If

        Catch ex As Exception
            ' Ignore any errors.
        End Try
    End Sub


#End Region


#Region " Friend and private methods and properties "


    ''' <summary>
    ''' True only with a debugger attached, the panel enabled, and clipboard data stored under the
    ''' type name ValveKVs, the key ClipboardCopy writes; any exception yields False.
    ''' </summary>
    Private Function ClipboardCanPaste() As Boolean

        Try
            Return Debugger.IsAttached AndAlso Me.Enabled AndAlso _
                    VelmeMex.WindowsForms.Util.ClipboardContainsData(GetType(ValveKVs).Name)

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Serializes the current object to the clipboard under its type name, then calls Update so the
    ''' paste button reflects the new clipboard contents.
    ''' </summary>
    Private Sub ClipboardCopy(lcut As Boolean)

        If Debugger.IsAttached AndAlso Me.Enabled Then

            Me._xmlClipSerializer.SendToClipboard(Me._valveKVs.GetType.Name, Me._valveKVs)
            Update()
        End If

    End Sub


    ''' <summary>
    ''' The DataChanged command records the pasted object as the new value and the owner's current
    ''' ValveKVs as the old one. It is raised before the local field is replaced, and nothing
    ''' happens if the clipboard yields no object.
    ''' </summary>
    Private Sub ClipboardPaste()

        Dim NewValveKVs As ValveKVs = Me._xmlClipSerializer.GetObjectFromClipboard(Of ValveKVs)(GetType(ValveKVs).Name)

        If Not NewValveKVs Is Nothing Then
            Dim cmd As New Command(New UndoableChange(Me.CurrentIHasValveKVs, "ValveKVs", NewValveKVs, Me.CurrentIHasValveKVs.ValveKVs, Nothing, ""), "", Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)
            Me._valveKVs = NewValveKVs

            Me.Update()
        End If

    End Sub


    ''' <summary>
    ''' Entities are removed before the Nothing check, so with no data the drawing is left empty
    ''' instead of showing a stale chart.
    ''' </summary>
    Private Sub UpdateChart()
        If Me.VDGraph.ActiveDocument Is Nothing Then Exit Sub

        Me.VDGraph.ActiveDocument.Model.Entities.RemoveAll()

        'Updating cannot be done if data are not Entered
        If Me._valveKVs Is Nothing Then Exit Sub

        'Creating Chart in VD
        Dim Chart As New Charts.xChart()

        Dim Xtitle As String = "Flow (G) " & Units.GetUnitDescription(Me._valveKVs.GUnit, True)
        Dim Ytitle As String = "Pressure drop (Δp) " & Units.GetUnitDescription(Me._valveKVs.PDUnit, True)

        ' Axes span Gmin to Gmax and PDmin to PDmax in the display units, with flow labels
        ' formatted N0 and pressure labels N1.
        Dim Laxes As New LogAxes(200, 200, Xtitle, Me._valveKVs.Gmin, Me._valveKVs.Gmax, 10, "N0", Ytitle, Me._valveKVs.PDmin, Me._valveKVs.PDmax, 10, "N1", Nothing, 0.0F, 2.5, 5.0, 3.0, True)

        Chart.Axes = Laxes

        'Draw paths that represents constant KV
        For Each KVTurns As ValveKVs.KVTurnsPair In Me._valveKVs.KVTurns

            ' Pressure limits are converted to mmH2O for the valve formulas. The flows returned
            ' are converted from m3/h to the display unit, whatever the local variable names
            ' suggest.
            Dim PDmin_kPa As Double = Units.UnitConverter.Convert(Me._valveKVs.PDmin, Me._valveKVs.PDUnit, Units.WaterPressureDrop.mmH2O)
            Dim PDMax_kpa As Double = Units.UnitConverter.Convert(Me._valveKVs.PDmax, Me._valveKVs.PDUnit, Units.WaterPressureDrop.mmH2O)

            Dim Gmin_mh3 As Double = Products.ValveKVs.FindValve_G_lit_h(KVTurns.KV, PDmin_kPa)
            Dim Gmax_mh3 As Double = Products.ValveKVs.FindValve_G_lit_h(KVTurns.KV, PDMax_kpa)

            Dim Gmin As Double = Units.UnitConverter.Convert(Gmin_mh3, Units.CircuitWaterFlowRate.m3_per_h, Me._valveKVs.GUnit)
            Dim Gmax As Double = Units.UnitConverter.Convert(Gmax_mh3, Units.CircuitWaterFlowRate.m3_per_h, Me._valveKVs.GUnit)

            Dim pMin As Point
            Dim pMax As Point

            'Proper lines with legal results
            If Gmin > Me._valveKVs.Gmin Then
                pMin = New Geometry.Point(Gmin, Me._valveKVs.PDmin, 0, -1, -1)
            Else
                Gmin_mh3 = Units.UnitConverter.Convert(Me._valveKVs.Gmin, Me._valveKVs.GUnit, Units.CircuitWaterFlowRate.m3_per_h)
                PDmin_kPa = Products.ValveKVs.FindValve_PD_kPa(KVTurns.KV, Gmin_mh3)
                Dim PDmin As Double = Units.UnitConverter.Convert(PDmin_kPa, Units.WaterPressureDrop.mmH2O, Me._valveKVs.PDUnit)
                pMin = New Geometry.Point(Me._valveKVs.Gmin, PDmin, 0, -1, -1)
            End If

            ' Same clipping on the high side: a computed flow at or above Gmax is replaced by the
            ' point on the Gmax edge with its matching pressure drop.
            If Gmax < Me._valveKVs.Gmax Then
                pMax = New Geometry.Point(Gmax, Me._valveKVs.PDmax, 0, -1, -1)
            Else
                Gmax_mh3 = Units.UnitConverter.Convert(Me._valveKVs.Gmax, Me._valveKVs.GUnit, Units.CircuitWaterFlowRate.m3_per_h)
                PDMax_kpa = Products.ValveKVs.FindValve_PD_kPa(KVTurns.KV, Gmax_mh3)
                Dim PDmax As Double = Units.UnitConverter.Convert(PDMax_kpa, Units.WaterPressureDrop.mmH2O, Me._valveKVs.PDUnit)
                pMax = New Geometry.Point(Me._valveKVs.Gmax, PDmax, 0, -1, -1)
            End If


            ' Each KV line is a red solid segment labelled with its turns value.
            Dim Polyline As New Charts.Polyline(Chart, New Geometry.Polyline(New Geometry.Point() {pMin, pMax}), False, KVTurns.Turns.ToString(), Color.Red, Drawings.Constants.LineTypes.SolidLine, 0, Charts.Element.FillPatterns.None, Nothing, 255)
            Polyline.ShowLabelOnChart = True

            Chart.Elements.Add(Polyline)
        Next

        ' The chart is drawn into a document wrapping VDGraph, then the view is fitted with
        ' ZoomExtents and scaled by 1.05 to leave a small margin.
        Dim doc As New Drawings.Document(Me.VDGraph)
        Chart.Draw(doc, Nothing)


        Me.VDGraph.ActiveDocument.EnableAutoGripOn = False
        Me.VDGraph.ActiveDocument.SnapMode = False
        Me.VDGraph.ActiveDocument.ZoomExtents()

        Me.VDGraph.ActiveDocument.GridMode = False
        Me.VDGraph.ActiveDocument.ZoomScale(1.05)
        Me.VDGraph.ActiveDocument.ShowUCSAxis = False

        Me.VDGraph.Redraw()
    End Sub


    ''' <summary>
    ''' When the panel is shown again, captions and chart are refreshed.
    ''' </summary>
    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

        If Me.Visible Then
            Me.Localize(Applications.Application.Current.Language)
            Me.UpdateChart()
        End If

    End Sub


    ''' <summary>
    ''' Edits made through bound controls are forwarded as commands and the chart is redrawn right
    ''' away.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Command) Handles _xControls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        Me.UpdateChart()
    End Sub


    ''' <summary>
    ''' Grid row edits follow the same path: the command is passed on through DataChanged and the
    ''' chart is redrawn.
    ''' </summary>
    Private Sub _xGridKVTurns_ChangedData(sender As XControl, cmd As Command) Handles _xGridKVTurns.ChangedData
        RaiseEvent DataChanged(cmd, sender)
        Me.UpdateChart()
    End Sub

#Region " XML serialization "

    ''' <summary>
    ''' Shared by copy and paste so both use the same serialization and clipboard key.
    ''' </summary>
    Private ReadOnly _xmlClipSerializer As New ClipboardSerializer(Nothing)

    Private Sub ButtonCopy_Click(sender As Object, e As EventArgs) Handles ButtonCopy.Click

        ClipboardCopy(False)

    End Sub

    Private Sub ButtonPaste_Click(sender As Object, e As EventArgs) Handles ButtonPaste.Click

        ClipboardPaste()

    End Sub

#End Region


    Public ReadOnly Property HelpTopic As String = "/model-properties/kv-turns-table" Implements IHasHelp.HelpTopic


    ''' <summary>
    ''' Ignored while Update writes the boxes. Otherwise the sender's value is written straight into
    ''' the matching range field, without raising DataChanged, and Update redraws the chart.
    ''' </summary>
    Private Sub textQmin_lit_per_h_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textQmin_lit_per_h.ValueChanged, textQmax_lit_per_h.ValueChanged, _
                                                                                                            textDpmin_mmWS.ValueChanged, _
                                                                                                            textDpmax_mmWS.ValueChanged

        'Check if change was done by User or by program. If programmed do not record any change to construct the table. Manage the properties from the code
        If Me.lChangeByCode Then Exit Sub

        If sender Is Me.textQmin_lit_per_h Then
            Me._valveKVs.Gmin = CType(Me.textQmin_lit_per_h.Value, Double)
        ElseIf sender Is Me.textQmax_lit_per_h Then
            Me._valveKVs.Gmax = CType(Me.textQmax_lit_per_h.Value, Double)
        ElseIf sender Is Me.textDpmin_mmWS Then
            Me._valveKVs.PDmin = CType(Me.textDpmin_mmWS.Value, Double)
        ElseIf sender Is Me.textDpmax_mmWS Then
            Me._valveKVs.PDmax = CType(Me.textDpmax_mmWS.Value, Double)
        End If

        Me.Update()


    End Sub

    ''' <summary>
    ''' On a unit change, the existing min and max are converted from the old unit to the new one,
    ''' so the axes keep the same physical range. For example, a flow range of 1 to 2 in m3/h
    ''' becomes 1000 to 2000 if the new unit is litres per hour.
    ''' </summary>
    Private Sub ComboGUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboGUnit.SelectedIndexChanged, ComboPDUnit.SelectedIndexChanged

        If Me.lChangeByCode OrElse Me._valveKVs Is Nothing Then Exit Sub
        Dim UnitOld As Integer

        If sender Is Me.ComboGUnit Then


            UnitOld = Me._valveKVs.GUnit
            Me._valveKVs.GUnit = CInt(DirectCast(Me.ComboGUnit.SelectedItem, ComboBoxItem).ItemData)

            Me._valveKVs.Gmin = Units.UnitConverter.Convert(Me._valveKVs.Gmin, UnitOld, Me._valveKVs.GUnit)
            Me._valveKVs.Gmax = Units.UnitConverter.Convert(Me._valveKVs.Gmax, UnitOld, Me._valveKVs.GUnit)


        ElseIf sender Is Me.ComboPDUnit Then

            UnitOld = Me._valveKVs.PDUnit
            Me._valveKVs.PDUnit = CInt(DirectCast(Me.ComboPDUnit.SelectedItem, ComboBoxItem).ItemData)

            Me._valveKVs.PDmin = Units.UnitConverter.Convert(Me._valveKVs.PDmin, UnitOld, Me._valveKVs.PDUnit)
            Me._valveKVs.PDmax = Units.UnitConverter.Convert(Me._valveKVs.PDmax, UnitOld, Me._valveKVs.PDUnit)

        End If

        Me.Update()
    End Sub


#End Region

End Class
End Namespace
