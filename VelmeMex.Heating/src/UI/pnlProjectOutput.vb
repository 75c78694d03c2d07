' Builds a checkable tree of report sections for a heating project and turns the checked ones into
' one PDF or RTF document. Each report leaf keeps in its Tag a factory that creates its section
' only at production time, so the tree itself reads little project data. Checks are restored from
' the project's saved chapter selection on every rebuild. A user check cascades to descendants and
' is sent as one undoable Command through DataChanged. Production refreshes heat loads, then fills
' the shared Document in tree order and hands it to a converter. The _CheckByCode flag must
' surround every programmatic check change so AfterCheck neither cascades nor raises commands.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Licensing
Imports VelmeMex.Products
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports HeatingReports = VelmeMex.Heating.Reports
Imports CoolingReports = VelmeMex.Heating.Cooling.Reports
Imports ProductReports = VelmeMex.Heating.Products.Reports
Imports PipingReports = VelmeMex.Piping.Products.Reports
Imports WeatherReports = VelmeMex.WeatherFiles.Reports

Namespace UI
''' <summary>
''' The reports tab: a tree of the project's report sections in ten parts, to check and produce
''' as one PDF or RTF document. The checked nodes are kept in the project's report settings
''' (ChapterSelection, by node name). Reload rebuilds the tree, e.g. after a change of the heat
''' load standard, which decides the heat-loss sections.
''' </summary>
Partial Public Class pnlProjectOutput
    Implements IDataChanger, IReceivesActions, IHasHelp, IHasToolSet, ILocalizable

#Region "Events"
    ''' <summary>
    ''' Raised with a Command: from AfterCheck for the new selection, and from Produce when surfaces
    ''' are rediscovered.
    ''' </summary>
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    ''' <summary>
    ''' Raised from the VisibleChanged handler after the produce buttons are enabled or disabled.
    ''' </summary>
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
#End Region

#Region "Fields"
    ''' <summary>
    ''' Set once in the constructor; the section factories read it when invoked, so they see the
    ''' project data as it is at production time.
    ''' </summary>
    Private ReadOnly _Project As HeatingProject
    ''' <summary>
    ''' One Document for the panel's lifetime; UpdateDocumentSections clears and refills its
    ''' sections on each production.
    ''' </summary>
    Private ReadOnly _Document As Document
    ''' <summary>
    ''' Stays Nothing until the ToolSet getter first builds it, then is reused.
    ''' </summary>
    Private _ToolSet As Toolset
    ''' <summary>
    ''' Stops ReportsTree_AfterCheck from cascading and raising commands while code sets checks.
    ''' </summary>
    Private _CheckByCode As Boolean = False

    ''' <summary>
    ''' Chooses the converter in Produce.
    ''' </summary>
    Private Enum FileType
        PDF
        RTF
    End Enum
#End Region

    ''' <summary>
    ''' LoadReportsTree runs last because it immediately reads the project's settings and saved
    ''' selection, so _Project must already be set.
    ''' </summary>
    Public Sub New(project As HeatingProject)
        InitializeComponent()
        _Project = project
        ' The document title is localized only here; Localize rebuilds the tree but not this
        ' title.
        _Document = New Document(L("Project", "Μελέτη"), Template.Reports(), "VelmeMex")
        ' A 32-bit colour depth keeps the alpha channel of the PNG icons.
        Dim images As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        ' The keys "Folder" and "Report" are the ImageKey values set by FolderNode and
        ' SectionNode.
        images.Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
        images.Images.Add("Report", Imaging.Utils.GetImage("Common\technical_document_16x16.png"))
        ReportsTree.ImageList = images
        Treeview.SetTreeViewTheme(ReportsTree)
        LoadReportsTree()
    End Sub

    ''' <summary>
    ''' Returns the English or the Greek text according to the current language, so every tree
    ''' rebuild picks up a language change.
    ''' </summary>
    Private Shared Function L(en As String, gr As String) As String
        Return SimpleLocalization.L(en, gr)
    End Function

#Region "Reports tree"
    ''' <summary>
    ''' Rebuilds the tree with new sections and sets the checks from the saved selection.
    ''' </summary>
    Public Sub LoadReportsTree()
        ' Set before the nodes are rebuilt so that the check-restoring loop below does not cascade
        ' or raise a Command for each node.
        _CheckByCode = True
        ReportsTree.BeginUpdate()
        ReportsTree.Nodes.Clear()
        ReportsTree.CheckBoxes = True
        Dim root = FolderNode("Folder-Root", L("Project", "Μελέτη"))
        ReportsTree.Nodes.Add(root)
        ' The engineers' full names are joined with ", ", e.g. two engineers give "A, B", and no
        ' engineers give an empty string; like all factories this runs only when the document is
        ' produced.
        root.Nodes.Add(SectionNode("Cover", L("Cover", "Εξώφυλλο"), Function() Cover.Default_(_Document, _Project.Name, _Project.Description, _Project.ReportSettings.Office, String.Join(", ", _Project.Engineers.Select(Function(e) e.FullName)), _Project.ReportSettings.DateToString, "", _Project.ReportSettings.LogoFileName)))
        root.Nodes.Add(SectionNode("TOC", L("Table of contents", "Πίνακας περιεχομένων"), Function() New TOC(L("Table of contents", "Πίνακας περιεχομένων"))))
        root.Nodes.Add(SectionNode("ProjectData", L("Project Data", "Δεδομένα Μελέτης"), Function() New HeatingReports.ProjectData(_Document, _Project)))
        ' Part 1 depends on the language and on the heat load standard, so it is built in its own
        ' method.
        root.Nodes.Add(GetHeatLossesNodes())
        root.Nodes.Add(GetUnderfloorNodes())
        root.Nodes.Add(GetFolder("Folder-OnepipeCalculations", L("Part 3, Circuit Hydronic calculations, Balancing", "Μέρος 3, Υδραυλικός υπολογισμός κυκλωμάτων, Εξισορρόπηση"),
                                 SectionNode("OnePipeCircuits", L("List of hydronic circuits list per manifold", "Κατάσταση υδρονικών κυκλωμάτων ανά συλλέκτη"), Function() New HeatingReports.OnePipeCircuits(_Document, _Project)),
                                 SectionNode("OnePipeCalculations", L("Hydronic circuit analytical calculation sheet", "Φύλλο αναλυτικού υπολογισμού υδρονικού κυκλώματος"), Function() New HeatingReports.OnePipeCalculations(_Document, _Project))))
        root.Nodes.Add(GetFolder("Folder-Riser", L("Part 4, Riser Hydronic calculations", "Μέρος 4, Υδραυλικοί υπολογισμοί κατακόρυφου"),
                                 SectionNode("ListOfPipeBranches", L("List of pipe branches", "Κατάσταση με κλάδους σωλήνων"), Function() New HeatingReports.ListOfPipeBranches(_Document, _Project)),
                                 SectionNode("LocalResistancesPerBranch", L("Local resistances and Pressure Drop per pipe-branch", "Τοπικές αντιστάσεις και Πτώση Πίεσης ανά κλάδο σωλήνα"), Function() New HeatingReports.LocalResistancesPerBranch(_Document, _Project)),
                                 SectionNode("ListOfBranchesSourceToEmitter", L("Branch losses from source to emitter", "Απώλειες κλάδων από πηγή έως εκπομπό"), Function() New HeatingReports.ListOfBranchesSourceToEmitter(_Document, _Project))))
        root.Nodes.Add(GetFolder("Folder-BOQ", L("Part 5, Bill of Quantities", "Μέρος 5, Προμετρήσεις  "),
                                 SectionNode("BOQBrief", L("Project bill of quantities", "Συνοπτική προμέτρηση υλικών έργου"), Function() New HeatingReports.BOQBrief(_Document, _Project)),
                                 SectionNode("BOQAnalytical", L("Project list of materials", "Αναλυτική προμέτρηση υλικών έργου"), Function() New HeatingReports.BOQAnalytical(_Document, _Project)),
                                 SectionNode("BOQBriefWithPictures", L("Project bill of quantities with pictures", "Συνοπτική προμέτρηση υλικών έργου με εικόνες"), Function() New HeatingReports.BOQBriefWithPictures(_Document, _Project))))
        root.Nodes.Add(GetEquipmentNodes())
        root.Nodes.Add(GetPipeAccessoriesNodes())
        root.Nodes.Add(GetRadiatorAccessoriesNodes())
        root.Nodes.Add(GetVariousAccessoriesNode())
        root.Nodes.Add(GetClimatisationNodes())
        ' Expanding before EndUpdate keeps the whole rebuild to a single redraw.
        ReportsTree.ExpandAll()
        ReportsTree.EndUpdate()
        ' Every node, folders included, is checked only if its name is in the saved selection.
        ' Saved names with no matching node are ignored here and stay saved until the next user
        ' check replaces the whole selection.
        For Each node In Treeview.GetAllNodes(ReportsTree)
            node.Checked = _Project.ReportSettings.ChapterSelection.Contains(node.Name)
        Next
        _CheckByCode = False
    End Sub

    Private Function GetHeatLossesNodes() As TreeNode
        ' Only EN12831 is tested; every other standard gets the DIN4701 sections.
        Dim isEN12831 = _Project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
        Dim nodes As New List(Of TreeNode)
        ' The Greek technical description of the heating installation has no English text.
        If Application.Current.Language.Equals("Greek", StringComparison.OrdinalIgnoreCase) Then
            nodes.Add(SectionNode("TexnikhPerigrafh", "Τεχνική περιγραφή συστήματος θέρμανσης", Function() New HeatingReports.TexnikhPerigrafh(_Document, _Project)))
        End If
        nodes.Add(SectionNode("ConMaterials", L("List of Construction materials of a project", "Κατάσταση Δομικών Υλικών Εργου"), Function() New HeatingReports.ConMaterials(_Document, _Project)))
        ' ToList inside the factory takes the construction types as they are at production time.
        nodes.Add(SectionNode("ConTypes", L("List of Construction Types of a project", "Κατάσταση Δομικών Στοιχείων Εργου"), Function() New HeatingReports.ConTypes(_Document, _Project.Building.ConstructionTypes.ToList, _Project)))
        nodes.Add(SectionNode("ConTypesDetails", L("Construction type calculation sheet", "Φύλλο υπολογισμού Δομικού Στοιχείου"), Function() New HeatingReports.ConTypesDetails(_Document, _Project.Building.ConstructionTypes.ToList, New VectorDraw.Professional.vdObjects.vdDocument(), _Project)))
        nodes.Add(SectionNode("Openings", L("Openings", "Ανοίγματα"), Function() New HeatingReports.Openings(_Document, _Project)))
        ' The two standards use different node keys. A saved check on HeatLossesListDIN4701 finds
        ' no node after a switch to EN12831, so that section is left out. Switching back restores
        ' the check, because the name is still in the selection unless the user changed a check in
        ' between.
        If isEN12831 Then
            nodes.Add(SectionNode("HeatLossesListEN12831", L("Heat Losses List per apartment", "Κατάσταση Θερμικών Απωλειών ανά Διαμέρισμα"), Function() New HeatingReports.HeatLossesListEN12831(_Document, _Project)))
            nodes.Add(SectionNode("CalculationSheetEN12831", L("Room Heat Load calculation report acc. to EN12831", "Φύλλα υπολογισμού θερμικού φορτίου χώρων κατά EN12831"), Function() New HeatingReports.HeatLoad.CalculationSheetEN12831(_Document, _Project)))
        Else
            nodes.Add(SectionNode("HeatLossesListDIN4701", L("Heat Losses List per apartment", "Κατάσταση Θερμικών Απωλειών ανά Διαμέρισμα"), Function() New HeatingReports.HeatLossesListDIN4701(_Document, _Project)))
            nodes.Add(SectionNode("HeatLossesDetailsDIN4701", L("Room Heat Load calculation report acc. to DIN4701", "Φύλλα υπολογισμού θερμικού φορτίου χώρων κατά DIN4701"), Function() New HeatingReports.HeatLossesDetailsDIN4701(_Document, _Project)))
        End If
        nodes.Add(SectionNode("ThermalBridges", L("Thermal bridges", "Θερμογέφυρες υπόμνημα"), Function() New HeatingReports.ThermalBridges(_Document, _Project)))
        ' The collected nodes are passed as the ParamArray of GetFolder.
        Return GetFolder("Folder-HeatLosses", L("Part 1, Heat losses", "Μέρος 1, Θερμικές απώλειες"), nodes.ToArray)
    End Function

    Private Function GetUnderfloorNodes() As TreeNode
        Return GetFolder("Folder-Underfloor", L("Part 2, Underfloor Heating calculations", "Μέρος 2, Υπολογισμοί ενδοδαπέδιας θέρμανσης"),
                         SectionNode("FloorHeatRooms", L("List of underfloor circuits per room", "Κατάσταση με ενδοδαπέδια κυκλώματα ανά δωμάτιο"), Function() New HeatingReports.FloorHeatRooms(_Document, _Project)),
                         SectionNode("FloorHeatFlats", L("List of underfloor circuits per flat ", "Κατάσταση ενδοδαπέδιων κυκλωμάτων ανά Διαμέρισμα"), Function() New HeatingReports.FloorHeatFlats(_Document, _Project)),
                         SectionNode("FloorHeatCalculations", L("Underfloor circuit calculation sheet", "Φύλλο υπολογισμού ενδοδαπέδιου κυκλώματος"), Function() New HeatingReports.FloorHeatCalculations(_Document, _Project)))
    End Function

    ''' <summary>
    ''' The rigid and flexible pipe nodes use the same report class and differ only in the category
    ''' of tables they pass.
    ''' </summary>
    Private Function GetEquipmentNodes() As TreeNode
        Return GetFolder("Folder-Equipment", L("Part 6, Heating Equipment", "Μέρος 6, Εξοπλισμός Θέρμανσης"),
                         SectionNode("RadiatorsList", L("Radiators family data sheet", "Φύλλο δεδομένων οικογένειας Θερμαντικών σωμάτων"), Function() New ProductReports.RadiatorsList(_Document, Tables(Categories.Panel), _Project.ReportSettings.Office, _Project.Name)),
                         SectionNode("FCUsList", L("Fan coil units family data Sheet", "Φύλλο δεδομένων οικογένειας Μονάδων Ανεμιστήρα-Στοιχείου"), Function() New ProductReports.FCUsList(_Document, Tables(Categories.FCU), _Project.ReportSettings.Office, _Project.Name)),
                         SectionNode("HeatPumpsList", L("Heat Pumps family data sheet", "Φύλλο δεδομένων οικογένειας Αντλιών Θερμότητας"), Function() New ProductReports.HeatPumpsList(_Document, Tables(Categories.HeatPump), _Project.ReportSettings.Office, _Project.Name)),
                         SectionNode("RigidPipesList", L("Rigid Pipes family data sheet ", "Φύλλο δεδομένων οικογένειας Ευθύγραμμων Σωλήνων"), Function() New PipingReports.PipesList(_Document, Tables(Categories.RigidPipe), _Project.ReportSettings.Office, _Project.Name)),
                         SectionNode("FlexiblePipesList", L("Flexible Pipes family data sheet ", "Φύλλο δεδομένων οικογένειας Ευκαμπτων Σωλήνων"), Function() New PipingReports.PipesList(_Document, Tables(Categories.FlexiblePipe), _Project.ReportSettings.Office, _Project.Name)))
    End Function

    ''' <summary>
    ''' A Nothing result from GetProductTables becomes an empty list, so a report receives an empty
    ''' table list rather than Nothing.
    ''' </summary>
    Private Function Tables(category As Categories) As IList(Of ModelTable)
        Dim result = _Project.GetProductTables(category)
        Return If(result Is Nothing, New List(Of ModelTable), result.ToList)
    End Function

    ''' <summary>
    ''' One node per piping system of the project, with the fitting families it uses.
    ''' </summary>
    Private Function GetPipeAccessoriesNodes() As TreeNode
        Dim nodes As New List(Of TreeNode)
        Dim index = 0
        ' The node keys are 1-based positions: the first system is "PipeAccessories-1". Reordering
        ' or removing systems moves a saved check onto whichever system now holds that position.
        For Each ps In _Project.PipeSettings.PipingSystems
            Dim system = ps
            ' Each compatible fitting type is mapped to its fitting family, nulls are dropped, and
            ' Distinct lists a family used for several types only once. This runs when the tree is
            ' built, so fitting changes show only after a reload.
            Dim families = system.CompatibleFittingTypes.Select(Function(t) system.FittingFamily(t)).Where(Function(f) f IsNot Nothing).Distinct.Cast(Of ModelTable).ToList
            index += 1
            nodes.Add(AccessoriesNode($"PipeAccessories-{index}", system.Name, families))
        Next
        Return GetFolder("Folder-PipeAccessories", L("Part 7, Pipe Accessories", "Μέρος 7, Εξαρτήματα σωλήνων"), nodes.ToArray)
    End Function

    ''' <summary>
    ''' The accessory families of the radiator settings: those of the single-pipe system, of the
    ''' two-pipe system, and the others.
    ''' </summary>
    Private Function GetRadiatorAccessoriesNodes() As TreeNode
        ' The models are read once and shared by the prefix lambda and the "others" query.
        Dim models = RadiatorAccessoryModels()
        ' Takes the tables of properties whose names start with the prefix, drops null tables, and
        ' removes duplicates.
        Dim families = Function(prefix As String) models.Where(Function(m) m.Key.StartsWith(prefix)).Select(Function(m) m.Value.Table).Where(Function(t) t IsNot Nothing).Distinct.ToList
        ' Takes the tables of properties that match neither prefix. A table reached by both a
        ' prefixed and an unprefixed property appears in both lists.
        Dim others = models.Where(Function(m) Not m.Key.StartsWith("SinglePipeSystem") AndAlso Not m.Key.StartsWith("TwoPipeSystem")).Select(Function(m) m.Value.Table).Where(Function(t) t IsNot Nothing).Distinct.ToList
        Return GetFolder("Folder-RadiatorAccessories", L("Part 8, Radiator Accessories", "Μέρος 8, Εξαρτήματα θερμαντικών σωμάτων"),
                         AccessoriesNode("RadiatorAccessories-OnePipe", L("One-pipe system", "Μονοσωλήνιο σύστημα"), families("SinglePipeSystem")),
                         AccessoriesNode("RadiatorAccessories-TwoPipe", L("Two-pipe system", "Δισωλήνιο σύστημα"), families("TwoPipeSystem")),
                         AccessoriesNode("RadiatorAccessories-Misc", L("Miscelaneous", "Διάφορα"), others))
    End Function

    ''' <summary>
    ''' Uses reflection to pair each readable, non-indexed public property whose type is Model or
    ''' derives from it with its name, and drops pairs whose value is Nothing. It runs twice per
    ''' rebuild, once for Part 8 and once for Part 9.
    ''' </summary>
    Private Function RadiatorAccessoryModels() As List(Of KeyValuePair(Of String, Model))
        Dim settings = _Project.RadiatorSettings
        Return settings.GetType.GetProperties().
            Where(Function(p) GetType(Model).IsAssignableFrom(p.PropertyType) AndAlso p.CanRead AndAlso p.GetIndexParameters.Length = 0).
            Select(Function(p) New KeyValuePair(Of String, Model)(p.Name, CType(p.GetValue(settings), Model))).
            Where(Function(kv) kv.Value IsNot Nothing).ToList
    End Function

    ''' <summary>
    ''' The project's accessory families that no piping system and no radiator setting uses.
    ''' </summary>
    Private Function GetVariousAccessoriesNode() As TreeNode
        ' Gathers every table that Parts 7 and 8 can list, using the same selections, so Part 9
        ' shows only the remainder.
        Dim used As New HashSet(Of ModelTable)
        For Each ps In _Project.PipeSettings.PipingSystems
            Dim system = ps
            For Each t In system.CompatibleFittingTypes.Select(Function(ft) system.FittingFamily(ft)).Where(Function(f) f IsNot Nothing)
                used.Add(t)
            Next
        Next
        For Each m In RadiatorAccessoryModels()
            If m.Value.Table IsNot Nothing Then used.Add(m.Value.Table)
        Next
        ' Keeps the project's accessory tables that are not in the used set, compared by the
        ' HashSet's default equality.
        Dim various = _Project.PipeAccessories.Cast(Of ModelTable).Where(Function(t) Not used.Contains(t)).ToList
        ' Part 9 is a single report node, not a folder, even though its key starts with "Folder-".
        ' It carries a factory, so it is produced when checked.
        Return AccessoriesNode("Folder-VariousAccessories", L("Part 9, Various Accessories", "Μέρος 9, Εξαρτήματα διάφορα"), various)
    End Function

    ''' <summary>
    ''' The node text shows the family count, e.g. a system named "Heating" with three families
    ''' becomes "Heating (3)", while the report title keeps the plain title. With no families the
    ''' node still shows "(0)" and still yields a section when checked.
    ''' </summary>
    Private Function AccessoriesNode(key As String, title As String, families As IList(Of ModelTable)) As TreeNode
        Return SectionNode(key, $"{title} ({families.Count})",
                           Function() New PipingReports.PipeAccessoriesList(_Document, families, _Project.ReportSettings.Office, _Project.Name) With {.Title = title})
    End Function

    Private Function GetClimatisationNodes() As TreeNode
        Dim nodes As New List(Of TreeNode)
        ' The three weather sections exist only when the project has a location; otherwise their
        ' saved checks match no node and those sections are not produced.
        If _Project.Location IsNot Nothing Then
            nodes.Add(SectionNode("SolarHeatGainFactors", L("Weather file, Solar Heat Gain Factore (SHGF)", "Αρχείο καιρού, Συντελεστές ηλιακού θερμικού κέρδους (SHGF)"), Function() New WeatherReports.SolarHeatGainFactors(_Document, _Project.Location, _Project.CoolingSettings.SimulationMonths, _Project.Units, _Project.Name)))
            nodes.Add(SectionNode("OutsideAirConditions", L("Weather file, Outside air conditions", "Αρχείο καιρού, Συνθήκες εξωτερικού αέρα"), Function() New WeatherReports.OutsideAirConditions(_Document, _Project.Location, _Project.CoolingSettings.SimulationMonths, _Project.Units, _Project.Name)))
            nodes.Add(SectionNode("SolarAirTemperatures", L("Weather file, Solar-air temperatures (Te)", "Αρχείο καιρού, Ισοδύναμες θερμοκρασίες αέρα (Te)"), Function() New WeatherReports.SolarAirTemperatures(_Document, _Project.Location, _Project.CoolingSettings.SimulationMonths, _Project.Units, _Project.Name)))
        End If
        nodes.Add(SectionNode("TimeSchedules", L("Project Time Schedules", "Χρονο-προγράμματα Έργου"), Function() New CoolingReports.TimeSchedules(_Document, _Project)))
        nodes.Add(SectionNode("ExternalShades", L("External shades", "Τύποι εξωτερικών σκιάστρων"), Function() New CoolingReports.ExternalShades(_Document, _Project)))
        nodes.Add(SectionNode("ExternalLoads", L("External loads", "Εξωτερικά φορτία"), Function() New CoolingReports.ExternalLoads(_Document, _Project)))
        nodes.Add(SectionNode("InternalLoads", L("Internal Loads", "Εσωτερικά φορτία"), Function() New CoolingReports.InternalLoads(_Document, _Project, _Project.Building.Flats.ToList)))
        nodes.Add(SectionNode("AirLoads", L("Air loads", "Φορτία αέρα"), Function() New CoolingReports.AirLoads(_Document, _Project, _Project.Flats)))
        nodes.Add(SectionNode("ZoneSummary", L("Zone Thermal/Cooling Load Summary Tables", "Πίνακες Συγκεντρωτικών Στοιχείων Θερμικών/Ψυκτικών Φορτίων Ζωνών"), Function() New CoolingReports.ZoneSummary(_Document, _Project)))
        nodes.Add(SectionNode("CoolingLoadProfiles", L("Cooling load profile - Peak analysis", "Προφίλ ψυκτικού φορτίου (cooling  load profile) - Ανάλυση κορυφής"), Function() New CoolingReports.CoolingLoadProfiles(_Document, _Project, _Project.Building.Flats.ToList)))
        nodes.Add(SectionNode("ZoneAndRoomsPeaks", L("Peak coil cooling load", "Κορυφές ψυκτικών φορτίων χώρου"), Function() New CoolingReports.ZoneAndRoomsPeaks(_Document, _Project, _Project.Flats, Cooling.AshraeCalculationExtensions.CoolingLoadType.CoilLoad)))
        nodes.Add(SectionNode("HeatGainsAndCoolingLoads", L("Room Heat gains and Cooling loads -Hour analysis", "Θερμικά κέρδη και Ψυκτικά φορτία Δωματίου-Ωριαία ανάλυση"), Function() New CoolingReports.HeatGainsAndCoolingLoads(_Document, _Project, _Project.Rooms, _Project.CoolingSettings.SimulationMonths)))
        Return GetFolder("Folder-Climatisation", L("Part 10, Climatisation", "Μέρος 10, Κλιματισμός"), nodes.ToArray)
    End Function

    ''' <summary>
    ''' A folder has no Tag, so UpdateDocumentSections skips it even when it is checked.
    ''' </summary>
    Private Shared Function FolderNode(key As String, text As String) As TreeNode
        Return New TreeNode(text) With {.Name = key, .ImageKey = "Folder", .SelectedImageKey = "Folder"}
    End Function

    ''' <summary>
    ''' The ParamArray accepts either listed nodes or an array, as GetHeatLossesNodes passes.
    ''' </summary>
    Private Shared Function GetFolder(key As String, text As String, ParamArray children As TreeNode()) As TreeNode
        Dim node = FolderNode(key, text)
        node.Nodes.AddRange(children)
        Return node
    End Function

    ''' <summary>
    ''' The node's name is the key kept in the saved selection. The section is made only when the
    ''' document is produced, so the tree opens also when a section's data (e.g. the weather
    ''' file) is not there yet.
    ''' </summary>
    Private Shared Function SectionNode(key As String, text As String, create As Func(Of Section)) As TreeNode
        ' UpdateDocumentSections recognises report nodes by this Func(Of Section) in the Tag.
        Return New TreeNode(text) With {.Name = key, .Tag = create, .ImageKey = "Report", .SelectedImageKey = "Report"}
    End Function

    ''' <summary>
    ''' A check by the user checks or unchecks the whole branch, and the new selection replaces
    ''' the saved one as one undoable command.
    ''' </summary>
    Private Sub ReportsTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles ReportsTree.AfterCheck
        ' Ignores checks made by LoadReportsTree and by the cascade below.
        If _CheckByCode Then Return
        _CheckByCode = True
        ' Walks all nodes and keeps those whose parent chain reaches the clicked node; e.g.
        ' checking the Part 4 folder checks its three sections. Ancestors are not touched, so
        ' unchecking one section leaves its folder checked.
        For Each child In Treeview.GetAllNodes(ReportsTree).Where(Function(n) IsDescendantOf(n, e.Node))
            child.Checked = e.Node.Checked
        Next
        _CheckByCode = False

        ' The selection is not changed here: the Command removes every saved name and then adds
        ' the name of each checked node, folders included, so it replaces the whole list. Undoing
        ' it restores the previous names, and "afterundo" then reloads the tree to match them.
        Dim selection = _Project.ReportSettings.ChapterSelection
        Dim changes As New List(Of UndoableChange)
        ' ToList takes a snapshot of the current names before the remove changes are built against
        ' the live list.
        changes.AddRange(selection.Cast(Of Object).ToList.Select(Function(c) UndoableChange.RemoveFromList(c, CType(selection, IList), Nothing, "", -1)))
        changes.AddRange(Treeview.GetAllNodes(ReportsTree).Where(Function(n) n.Checked).Select(Function(n) UndoableChange.AddToList(n.Name, CType(selection, IList), Nothing, "", -1)))
        RaiseEvent DataChanged(New Command(changes, "ReportSelection"), Me)
    End Sub

    Private Shared Function IsDescendantOf(node As TreeNode, ancestor As TreeNode) As Boolean
        Dim p = node.Parent
        While p IsNot Nothing
            If p Is ancestor Then Return True
            p = p.Parent
        End While
        Return False
    End Function
#End Region

#Region "Production"
    ''' <summary>
    ''' The heat loads are brought up to date first, as the heat load tab does when it is activated.
    ''' </summary>
    Private Sub Produce(fileType As FileType)
        ' Surfaces are rediscovered only when they are out of date. The resulting command goes out
        ' through DataChanged, and CalculateHeatLoad is passed along as a callback.
        If _Project.SurfacesAreOutOfDate Then
            Dim cmd = _Project.RediscoverSurfaces(AddressOf _Project.CalculateHeatLoad)
            If cmd IsNot Nothing Then RaiseEvent DataChanged(cmd, Me)
        End If
        ' Heat loads are calculated on every production, whether or not a rediscovery happened.
        _Project.CalculateHeatLoad()
        UpdateDocumentSections()
        ' No checked report node means no sections. Checking only folder nodes therefore also ends
        ' here without producing a file.
        If Not _Document.Sections.Any Then
            MessageBox.Show(L("Check at least one report.", "Επιλέξτε τουλάχιστον ένα τεύχος."), L("Reports", "Τεύχη"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Only the PDF path passes the licence's watermark text.
        If fileType = FileType.PDF Then
            PDFConverter.ProduceAndShow(_Document, "", License.Instance.WatermarkText1)
        Else
            RTFConverter.ProduceAndShow(_Document, "")
        End If
    End Sub

    ''' <summary>
    ''' The document gets the checked sections in tree order.
    ''' </summary>
    Private Sub UpdateDocumentSections()
        ' Cleared first so that repeated productions do not accumulate sections.
        _Document.Sections.Clear()
        For Each node In Treeview.GetAllNodes(ReportsTree).Where(Function(n) n.Checked AndAlso TypeOf n.Tag Is Func(Of Section))
            ' Each production invokes the factory again, so a new Section is built from the
            ' current project data.
            Dim s = CType(node.Tag, Func(Of Section)).Invoke()
            ' With both-sides printing every section is forced to an even page count, so the next
            ' section starts on a new sheet.
            s.ForceEvenPageCount = _Project.ReportSettings.BothSidesPrinting
            _Document.Sections.Add(s)
        Next
        ' The licence flags are applied again on each production, so a licence change takes effect
        ' on the next document.
        _Document.IsPrintRestricted = Not License.Instance.Restrictions.CanPrint
        _Document.IsWatermarked = License.Instance.Restrictions.WatermarkedReports
    End Sub
#End Region

#Region "Actions"
    ''' <summary>
    ''' Matching is case-insensitive, e.g. "ProducePDF" matches "producepdf". Unknown commands
    ''' return False and all handled ones return True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            ' After an undo or redo the saved selection can differ from the tree's checks, so the
            ' tree is rebuilt to match it.
            Case "reload", "afterundo", "afterredo"
                LoadReportsTree()
            Case "producepdf"
                Produce(FileType.PDF)
            Case "producertf"
                Produce(FileType.RTF)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' No keystrokes are handled by this panel.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
#End Region

#Region "ToolSet"
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built on first access and cached. The button keys Reload, ProducePDF and ProduceRTF
            ' are, once lower-cased, the commands that Action handles.
            If _ToolSet Is Nothing Then
                Dim group As New RibbonGroup("GroupReports", L("Reports", "Τεύχη"))
                group.AddTool(New Button("Reload", L("Reload", "Ανανέωση"), L("Rebuilds the reports tree", "Ξαναφτιάχνει το δέντρο τευχών"), "Common\refresh_16.png", "Common\refresh_32.png", Tool.ToolSize.Large))
                group.AddTool(New Button("ProducePDF", "PDF", L("Produces the checked reports as PDF", "Παράγει τα επιλεγμένα τεύχη σε PDF"), "Common\pdf_16.png", "Common\pdf_32.png", Tool.ToolSize.Large))
                group.AddTool(New Button("ProduceRTF", "RTF", L("Produces the checked reports as RTF", "Παράγει τα επιλεγμένα τεύχη σε RTF"), "Common\rtf_16.png", "Common\rtf_32.png", Tool.ToolSize.Large))
                _ToolSet = Toolset.GetToolset("TabReports", L("Reports", "Τεύχη"), New List(Of RibbonGroup) From {group})
            End If
            Return _ToolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Going through the property creates the toolset if it does not exist yet.
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub
#End Region

#Region "Help and localization"
    Public ReadOnly Property HelpTopic As String = "project/reports" Implements IHasHelp.HelpTopic

    ''' <summary>
    ''' Rebuilding re-evaluates L for every node text. It also adds or removes the Greek-only
    ''' technical description, depending on the language now in effect.
    ''' </summary>
    Public Sub Localize(language As String) Implements ILocalizable.Localize
        LoadReportsTree()
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' The resource files are looked up by the control's Name.
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Printing and RTF follow the licence each time the tab is shown.
    ''' </summary>
    Private Sub pnlProjectOutput_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Only the transition to visible is handled; hiding the tab changes nothing.
        If Not Visible Then Return
        ' PDF and RTF are both governed by the same CanPrint restriction.
        ToolSet.EnableTool("ProducePDF", License.Instance.Restrictions.CanPrint)
        ToolSet.EnableTool("ProduceRTF", License.Instance.Restrictions.CanPrint)
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

End Class
End Namespace
