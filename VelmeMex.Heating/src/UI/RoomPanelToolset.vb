' Builds the ribbon toolset for a room panel. It combines four groups under one tab: a month and
' load-type group, an add/subtract row group that can carry an extra sync button, a clipboard
' group and an export group. The month list comes from the project given to the constructor, so
' that project's cooling settings must be set before GetToolSet runs.
Imports VelmeMex.Heating.Cooling.AshraeCalculationExtensions
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Public Class RoomPanelToolset
    ''' <summary>
    ''' Set once by the constructor and read only for its cooling settings, which feed the month
    ''' combo.
    ''' </summary>
    Private project As HeatingProject
    Public Sub New(project As HeatingProject)
        Me.project = project
    End Sub
    ''' <summary>
    ''' The groups appear in list order: month, rows, clipboard, export. The sync button is added to
    ''' the row group only when the caller asks for it.
    ''' </summary>
    Public Function GetToolSet(panelName As String, Optional addSyncWithHeatLoadButton As Boolean = False) As Toolset

        Dim monthRibbonGroup As RibbonGroup = GetMonthAndLoadTypeRibbonGroup()

        Dim row As RibbonGroup = RibbonGroups.GetAddAndSubtractRowGroup(VelmeMex.Applications.Application.Current.Language, panelName)
        If addSyncWithHeatLoadButton Then
            Dim caption = SimpleLocalization.L("Deletes all rows and adds one row with the calcualted results from heat load",
                                               "Σβήνει όλες τις γραμμές και φέρνει τις υπολογισμένες τιμές από το θερμικό φορτίο")
            row.Tools.Add(New Button("SyncWithHeatLoad",
                                     SimpleLocalization.L("Sync with heat load", "Συγχρονισμός με θερμικό φορτίο"), caption,
                                     "common\table_refresh_32.png",
                                     "common\table_refresh_32.png",
                                     CType(3, Tool.ToolSize), "", True, True))
        End If

        Dim clipboard As RibbonGroup = RibbonGroups.GetClipboardGroup(VelmeMex.Applications.Application.Current.Language, True, True, False, True)
        Dim exportRibbonGroup As RibbonGroup = RibbonGroups.GetLibraryExportGroup(VelmeMex.Applications.Application.Current.Language, Nothing, False, False, False) ' do not show libraries
        ' All groups go under the "TabCoolingLoad" key with an empty caption.
        Return Toolset.GetToolset("TabCoolingLoad", String.Empty, New List(Of RibbonGroup) From {monthRibbonGroup, row, clipboard, exportRibbonGroup})

    End Function
    Private Function GetMonthAndLoadTypeRibbonGroup() As RibbonGroup
        Dim result As New RibbonGroup("GroupMonthAndLoadType",
                                      SimpleLocalization.L("Month", "Μήνας"))
        ' Vertical layout stacks the month combo above the load-type combo.
        result.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Vertical
        ' Each simulation month becomes one item, with the month as its value and the localized
        ' month name as its text. An empty month list leaves the dropdown with no items.
        Dim comboMonths As List(Of ComboboxItem) = project.CoolingSettings.SimulationMonths.Select(Function(m) New ComboboxItem(m, Base.GetMonthName21(m, VelmeMex.Applications.Application.Current.Language), "")).ToList()
        Dim comboBox As New Combobox("ComboMonth", Combobox.ComboboxStyle.DropDownList, comboMonths, 100)
        comboBox.Value = project.CoolingSettings.SimulationPeriodReferenceMonth

        Dim comboTypes As New Combobox("ComboLoadType", Combobox.ComboboxStyle.DropDownList, 100)
        comboTypes.Items.Add(New ComboboxItem(CoolingLoadType.SpaceLoad, SimpleLocalization.L("Space Load", "Φορτίο Χώρου"), ""))
        comboTypes.Items.Add(New ComboboxItem(CoolingLoadType.CoilLoad, SimpleLocalization.L("Coil Load", "Φορτίο Στοιχείου"), ""))
        ' Space Load is preselected, so the hidden combo still holds a value.
        comboTypes.Value = CoolingLoadType.SpaceLoad
        comboTypes.Visible = False ' not yet implemented
        result.Tools.AddRange(New Tool() {comboBox, comboTypes})
        Return result
    End Function
End Class
End Namespace
