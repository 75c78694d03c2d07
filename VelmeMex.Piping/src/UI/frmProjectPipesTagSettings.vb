' Dialog for editing a piping project's pipe-route tag settings. The constructor binds the
' project's PipeSettings to the form's controls through an XControlList and fills a grid with the
' project's pipe routes. Each edit made through a bound control is re-raised as DataChanged with
' its command, and then every control is refreshed, including the colour button and sample label,
' which are set by hand. A separate button recomputes tag insertion points for every route, and OK
' runs the callback passed in at construction.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Tools
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI
Public Class frmProjectPipesTagSettings
    Implements IDataChanger
    Implements ILocalizable
    ''' <summary>
    ''' Holds the bound controls. Its ControlChangedData event drives DataChanged and the refresh,
    ''' and it also supplies the localized strings and grid translations.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private _Project As IProjectWithPiping
    Private _xGridPipes As XGrid
    ''' <summary>
    ''' Callback run by the OK button.
    ''' </summary>
    Private afterCalculate As Action
    ''' <summary>
    ''' Default property, so Me("key") returns the merged localized string. It returns an empty
    ''' string when _Controls is still Nothing or the lookup yields Nothing.
    ''' </summary>
    Default Friend ReadOnly Property _strings(p1 As String, ParamArray param As String()) As String
        Get
            Dim vals As String = _Controls?.GetMergedString(p1, param)
            Return If(vals, "")
        End Get
    End Property
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    ''' <summary>
    ''' The order matters: _Project must be set before SetDatasource reads PipeSettings, and
    ''' _Controls must exist before Localize, InitializeGrids (which uses its Translations) and
    ''' UpdateControls.
    ''' </summary>
    Public Sub New(project As IProjectWithPiping, afterCalculate As System.Action)
        ' This call is required by the designer.
        InitializeComponent()
        VelmeMex.WindowsForms.Fonts.SetFont(Me, )
        ' Add any initialization after the InitializeComponent() call.
        _Project = project
        Me.afterCalculate = afterCalculate
        SetIcons()
        _Controls = New XControlList(Me, $"Heating\{Me.Name}")
        _Controls.SetDatasource(_Project.PipeSettings, "PipeSettings")
        Me.Localize(Applications.Application.Current.Language)
        InitializeGrids()
        UpdateControls()
    End Sub
    Private Sub InitializeGrids()
        ' Takes a list snapshot of the routes, so the grid and the count in its caption both
        ' reflect the routes present when the form opened.
        Dim pipeRoutes = CType((From x In _Project.PipeRoutes Select x).ToList, Global.System.Collections.Generic.IEnumerable(Of Elements.PipeRoute))
        ' Only the columns named in GridPipesVisibleColumns are shown, and the layout settings
        ' come from InitiateGrids.
        _xGridPipes = New XGrid(Me.GridPipes, GridMode.Standard, Applications.Application.Current.Language, _Controls.Translations, Me.Name, GridPipesVisibleColumns)
        _xGridPipes.SetInitiateGridMethod(AddressOf InitiateGrids)
        _xGridPipes.CurrentUnits = _Project.Units.GetUnitDescriptions()
        _xGridPipes.Datasource = pipeRoutes
        GridPipes.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, AutoResizeColumnWidthOptions.AllOptions)
        ' Caption is the localized title followed by the route count; for example, 12 routes gives
        ' "<title> (12)".
        GridPipes.Text = $"{Me("GridPipes_Text")} ({pipeRoutes.Count})"
        AddGridGroups()
    End Sub
    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("drawings\attribute_16.png", -1)
        Me.Help_Button.Image = Imaging.Utils.GetImage("common\Help_Circle_Blue_16x16.png")
        Me.Button_InitializePipeTags.Image = Imaging.Utils.GetImage("drawings\attribute_16.png")
    End Sub
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
        Me.Text = Me("Title")
    End Sub
    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property
    ''' <summary>
    ''' Adds numbered row selectors that count only the rows passing the filter. Deletion is
    ''' blocked, a header click selects the column, the grid shows a single band, and headers get
    ''' three text lines.
    ''' </summary>
    Private Sub InitiateGrids(layout As Global.Infragistics.Win.UltraWinGrid.UltraGridLayout)
        With layout
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = Global.Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.SequentialWhenFilteredIn
            .Override.AllowDelete = DefaultableBoolean.False
            .Override.HeaderClickAction = Global.Infragistics.Win.UltraWinGrid.HeaderClickAction.Select

            .AutoFitStyle = Global.Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .MaxBandDepth = 1
            .Bands(0).ColHeaderLines = 3
        End With
    End Sub
    Private ReadOnly Property GridPipesVisibleColumns As String()
        Get
            Return {"Name", "Floor.Name", "Node1Name", "Node2Name", "Length", "IsAnyPipeTagVisible", "TagPoint", "TagTextHeight", "TagTextAngleDeg", "TagText"}
        End Get
    End Property
    ''' <summary>
    ''' Existing groups are cleared first, so repeated calls don't duplicate them. For each triple,
    ''' A is the group key and also its translation key under the lowercased language, B is its
    ''' columns and C is its colour.
    ''' </summary>
    Private Sub AddGridGroups()
        ClearGroups(GridPipes.DisplayLayout)
        For Each tprop In Me.GridPipesGroupProperties
            AddGroup(GridPipes.DisplayLayout, tprop.A, _Controls.Translations(Applications.Application.Current.Language.ToLowerInvariant())(tprop.A), tprop.B, tprop.C, Nothing)
        Next
    End Sub
    ''' <summary>
    ''' Two header groups whose columns together match GridPipesVisibleColumns: route identification
    ''' in yellow and tag properties in light yellow.
    ''' </summary>
    Public ReadOnly Property GridPipesGroupProperties As List(Of Triple(Of String, String(), Color))
        Get
            Dim groupProperties As New List(Of Triple(Of String, String(), Color))
            groupProperties.Add(New Triple(Of String, String(), Color)("GridGroupPipeRoutes", New String() {"Name", "Floor.Name", "Node1Name", "Node2Name", "Length"}, Color.Yellow))
            groupProperties.Add(New Triple(Of String, String(), Color)("GridGroupTagProperties", New String() {"IsAnyPipeTagVisible", "TagPoint", "TagTextHeight", "TagTextAngleDeg", "TagText"}, Color.LightYellow))
            Return groupProperties
        End Get
    End Property
    ''' <summary>
    ''' These controls are not bound through _Controls, so they are set here from the settings. The
    ''' tag group is shown only when the tag mode is ToAllPipeRoutes.
    ''' </summary>
    Private Sub UpdateUnBoundControls()
        Me.Button_TextColor.BackColor = _Project.PipeSettings.TagTextColor
        Me.GroupTagProperties.Visible = _Project.PipeSettings.PipeRouteTagEnum = PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
        ' Sample text is built from fixed example parts in the order name, material/diameter,
        ' length, joined by ", ". For example, with name and length enabled it becomes "R01,
        ' Lολ=12.2 m", and with none enabled the label is empty.
        Dim sText As New List(Of String)
        If _Project.PipeSettings.AddPipeRouteNameToPipeTag Then sText.Add("R01")
        If _Project.PipeSettings.AddMaterialAndDiameterToPipeTag Then sText.Add("PEX ⌀20x2.0 mm")
        If _Project.PipeSettings.AddLengthToPipeTag Then sText.Add("Lολ=12.2 m")
        Me.LabelSample.Text = String.Join(", ", sText)
    End Sub
    Private Sub UpdateControls()
        _Controls.Update("")
        UpdateUnBoundControls()
    End Sub
    ''' <summary>
    ''' Refreshes after raising the event, so the label, colour and group visibility follow the
    ''' changed setting.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateControls()
    End Sub
    Private Sub Button_TextColor_Click(sender As Object, e As EventArgs) Handles Button_TextColor.Click
        ' The dialog opens at the button's current colour. Only OK updates the button and
        ' TagTextColor; cancelling leaves both unchanged.
        Using colorDialog As New ColorDialog With {.Color = DirectCast(sender, Button).BackColor}
            If colorDialog.ShowDialog() = DialogResult.OK Then
                DirectCast(sender, Button).BackColor = colorDialog.Color
                Dim vcmds As New List(Of UndoableChange)
                Select Case True
                    Case sender Is Me.Button_TextColor
                        _Project.PipeSettings.TagTextColor = colorDialog.Color
                End Select
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Runs only after a Yes confirmation. Each route gets a new PipeTagInitializer built from the
    ''' current settings, and its pipes are fetched with fluid Undefined.
    ''' </summary>
    Private Sub Button_InitializePipeTags_Click(sender As Object, e As EventArgs) Handles Button_InitializePipeTags.Click
        Dim msg As String = SimpleLocalization.L("Re-calculate the insertion point of each branch-pipe tag ?", "Να ξανα-υπολογίσω το σημείο εσαγωγής της ετικέτας κάθε κλάδου ?")
        Dim cap As String = SimpleLocalization.L("Tags position on project pipe-branches", "Θέση ετικετών στους κλάδους του έργου")
        If MsgBox(msg, MsgBoxStyle.Exclamation + vbYesNo, cap) = MsgBoxResult.No Then Exit Sub
        For Each pipe In _Project.PipeRoutes
            Dim pipeTagInitialize As New PipeTagInitializer(_Project.PipeSettings)
            pipeTagInitialize.InitializePipeRouteTag(pipe.GetPipes(Elements.PipeRunningFluid.Undefined))
        Next
        ' Tells the user to press Apply to see the recalculated tags.
        Dim msgEN As String = $"The tags have been calculated{vbNewLine}Click button 'Apply' to see the tags"
        Dim msgGR As String = $"Οι ετικέτες υπολογίστηκαν{vbNewLine}Κλικ στο κουμπί 'Εφαρμογή' για να δείτε τις ετικέτες"
        MsgBox(SimpleLocalization.L(msgEN, msgGR), MsgBoxStyle.Information, cap)
    End Sub
    ''' <summary>
    ''' Opens the help page with the system's default handler for the address.
    ''' </summary>
    Private Sub Help_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Help_Button.Click
        Dim link = "https://www.help.example/el/support/help/heatingdesign/project/buildingmodel/project_pipes_tag_settings"
        System.Diagnostics.Process.Start(link)
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        afterCalculate.Invoke()
    End Sub
    ''' <summary>
    ''' Closes the form. Settings already written to PipeSettings by the bound controls or the
    ''' colour button are not reverted here.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
End Class
End Namespace
