' Holds one electrical design project: the building model, the distribution tree under PPCNode,
' the power-source lists, the project copies of product tables, and the settings and report data.
' Every constructor first wires back-references and the source-removal handlers. The constructors
' then fill the instance from a template or a project file and run Initialize, which hands the
' electrical settings to each part and adds any missing defaults. UpgradeProjectFile moves an
' older file through the schema steps in ascending order. Each step either edits the XML or
' deserializes a project, changes it and saves it. The query members rebuild their results by
' walking the tree on every call.
Imports System.Xml
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Models
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Reflection
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WeatherFiles
Imports VelmeMex.WindowsForms

''' <summary>
''' One instance serves the building, units, products and climate-data interfaces. Shared tooling
''' can drive it through any of those contracts, and several of them share the same Units property.
''' </summary>
Public Class ElectricalProject
    Inherits Project
    Implements IProjectWithBuilding, IProjectWithUnits, IProjectWithProducts, IProjectWithClimateData


#Region "Variables"

#Region "Inherited Objects"
    ''' <summary>Project's data including Name </summary>
    'Inherited


    ''' <summary>Report's Settings (Formats, texts etc..)</summary>
    ''' <remarks>Inherit variable in Project Class</remarks>
    'Inherited ReportSettings As New Settings

#End Region

#Region "These are defined here and appear on the Properties Tab in Microsoft Visual Studio"



    ''' <summary>Units of Project (Unit system, etc)</summary>
    Private _Units As New Units

    ''' <summary>Engineers participating in the project</summary>
    Private _Engineers As New TList(Of Engineer)

    ''' <summary>Building of Project</summary>
    Private _Building As New Building

    ''' <summary>
    ''' Default Electrical Settings per building
    ''' </summary>
    Private _ElectricalSettings As New Settings

    ''' <summary>
    ''' Default Electrical Riser Settings per building
    ''' </summary>
    Private _ElectricalRiserSettings As New Electrical.ElectricalRiserSettings

    ''' <summary>
    ''' Default Surge Protection Settings per Project.
    ''' </summary>
    Private _SurgeProtectionSettings As New Electrical.SurgeProtectionSettings

    ''' <summary>
    ''' List of load kinds like for example Toilets, Elevator e.t.c
    ''' </summary>
    Private _LoadKinds As New TList(Of LoadKind)

    ''' <summary>Place absorbed power tables</summary>
    Private _AbsorbedPower As New Electrical.AbsorbedPower

    ''' <summary>
    ''' Top node of building
    ''' </summary>
    Private _PPCNode As New DistributionNode

    ''' <summary>Medium voltage generators</summary>
    Private _MVGenerators As New TList(Of MVGenerator)

    ''' <summary>
    ''' Emergency Power Sources
    ''' </summary>
    Private _EmergencyPowerSources As New TList(Of Generator)

    ''' <summary>
    ''' Uninterrupted Power Sources
    ''' </summary>
    Private _UninterruptedPowerSources As New TList(Of UPS)

    ''' <summary>
    ''' Solar Power Sources
    ''' </summary>
    Private _SolarPowerSources As New TList(Of Inverter)

    ''' <summary>
    ''' Electrical Installations Inspection Protocols
    ''' </summary>
    Private _InspectionProtocol As New InspectionProtocol

    ''' <summary>
    ''' Both start as fresh objects and can be replaced wholesale through their property setters.
    ''' Only the HD384-aware constructor writes to YDE here, setting its Version before Initialize
    ''' runs.
    ''' </summary>
    Private _YDE As New YDE
    Private _YDKE As New YDKE

    ''' <summary>
    ''' Στοιχεια Ηλεκτρολόγου
    ''' </summary>
    Private _Electrician As New Electrician

    ''' <summary>
    ''' Προεπιστασμένες τιμές που έχει ορίσει ο χρήστης
    ''' </summary>
    Private _DefaultValues As New DefaultValues

    ''' <summary>
    ''' Η Έκθεση Παράδοσης με έργο custom σχέδιο, ο Νέος Εκδότης, αποτελεί αναφορά άλλου τύπου και χρησιμοποιείτα διαφορετικό απο όλες τις άλλες αναφορές (Εκθέσεων ηλεκτρολόγου, όχι παράδοσης, αυτοψίας, ελέγχου ΔΕΗ, Αλλαγης ισχύς κλπ κλπ) 
    ''' </summary>
    Private _OtherReports As New ReportsData

    ''' <summary>
    ''' Defines the reports Data
    ''' </summary>
    ''' <remarks></remarks>
    Private _ReportsData As New TList(Of FormData)

    ''' <summary>
    ''' Tool's settings of Project
    ''' </summary>
    Private _ToolSettings As New ToolSettings

    ''' <summary>
    ''' Drawings's settings of Project
    ''' </summary>
    Private _Drawings As New DrawingsFolder("Drawings")

    ''' <summary>
    ''' Maps a string key to a price. It is exposed only through the read-only SymbolUnitPrices
    ''' property, so callers can change its entries but cannot swap the dictionary itself.
    ''' </summary>
    Private _SymbolUnitPrices As New TDictionary(Of String, Double)

    ''' <summary>
    ''' Stored as an integer wrapper starting at 1. The MaximumUValuesSource property casts it to
    ''' the enum on read and back to an integer on write.
    ''' </summary>
    Private _MaximumUValuesSource As New TInteger(1)

    Private _MaximumUValuesDefinedByUser As New MaximumUValuesDefinedByUser

    ''' <summary>Climate Zone for usage on Open projects. Also used during opening old projects (1.0.1.4 and up to remove unwanted climate dependencies)</summary>
    ''' <remarks></remarks>
    Private _Location As New Location

    ''' <summary>
    ''' Built in a field initializer with a reference to this project. VB runs that initializer
    ''' after the base constructor and before the constructor body, so the manager receives the
    ''' instance before any template or file has filled it.
    ''' </summary>
    Private _LibrariesManager As New ProjectLibrariesManager(Me)

    ''' <summary>
    ''' These eight lists hold the project's own product tables. GetProductTables maps each product
    ''' category to one of them, and EnsureRequiredItemsExist tops them up from the application
    ''' libraries during Initialize.
    ''' </summary>
    Private _Transformers As New TList(Of TransformerTable)
    Private _DieselGeneratorSets As New TList(Of DieselGeneratorTable)
    Private _UninteruptedPowerSupplies As New TList(Of UPSTable)
    Private _ElectricMotors As New TList(Of ElectricMotorTable)
    Private _PVModules As New TList(Of PVModuleTable)
    Private _PVInverters As New TList(Of PVInverterTable)
    Private _Batteries As New TList(Of BatteryTable)
    Private _Luminaires As New TList(Of LuminaireTable)

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Create A blank Project
    ''' </summary>
    ''' <remarks>This constructor is used only for deserialization through Json file. SW Developers must not use it for creating projects</remarks>
    Public Sub New()
        ' The parameterless constructor only sets back-references and hooks the removal events. It
        ' neither opens a template nor calls Initialize, so code that deserializes a project this
        ' way must call Initialize itself, as the upgrade steps do.
        _AbsorbedPower.Project = Me
        InspectionProtocol.Project = Me
        ' All three list events end in Sources_RemovedItem. The handlers are attached once per
        ' constructor, so each list raises into this instance only.
        AddHandler _MVGenerators.RemovedItem, AddressOf MVGenerator_RemovedItem
        AddHandler _EmergencyPowerSources.RemovedItem, AddressOf EmergencyPowerSources_RemovedItem
        AddHandler _UninterruptedPowerSources.RemovedItem, AddressOf UninterruptedPowerSources_RemovedItem

    End Sub
    ''' <summary>
    ''' Builds a new project for a given electrical standard from a template. Afterwards it
    ''' overrides several settings, stamps the current dates, and recalculates the first board's
    ''' load and incomer cable.
    ''' </summary>
    Public Sub New(NewProjectName As String, Standard As ElectricalStandard, Optional templateFile As String = "")
        MyBase.New()
        _AbsorbedPower.Project = Me
        InspectionProtocol.Project = Me
        AddHandler _MVGenerators.RemovedItem, AddressOf MVGenerator_RemovedItem
        AddHandler _EmergencyPowerSources.RemovedItem, AddressOf EmergencyPowerSources_RemovedItem
        AddHandler _UninterruptedPowerSources.RemovedItem, AddressOf UninterruptedPowerSources_RemovedItem

        Dim result As OpenProjectResult
        ' IO.File.Exists returns False for an empty path, so the default "" falls through to the
        ' overload that needs no file name.
        If IO.File.Exists(templateFile) Then
            OpenProjectTemplate(NewProjectName, templateFile, Me, result)
        Else
            OpenProjectTemplate(NewProjectName, Me, result)
        End If

        'Ορισμός που ελέγχεται από το  HD384
        YDE.Version = YDE.YDEVersion.YDE2021

        'Λογικά είναι true αλλά αν το ελέξουμε αρχίζει να το φτιάχνει :-)
        ElectricalSettings.SocketsMCBMinInEquals16ACheck = True

        'Γενική απόφαση 
        ElectricalSettings.MVStandard = MediumVoltageStandard.IEC60502_2 '1.0.2 και μετα

        ' The default report settings are copied over ReportSettings after the template has
        ' loaded. Anything the template held in its report settings is therefore replaced by the
        ' application defaults.
        Dim defaultSettings = VelmeMex.Reports.Settings.Load()
        'Copy the Reports Settings into the Project
        CopyUtil.Copy(defaultSettings, Me.ReportSettings)


        ' Takes the first board of the tree the template produced. If the template yields no
        ' boards, the index fails, so every template must contain at least one board.
        Dim firstpinakas = PPCNode.GetSubPinakesRecursive()(0)

        'This is not saved directly to the file, need to enter here
        Me.ElectricalSettings.Standard = Standard

        ' Each case writes the same standard-specific grouping object to both the first board's
        ' incomer cable and the project default, so new circuits and the incomer start consistent.
        ' A Standard value outside these four cases leaves both groupings as the template had
        ' them.
        Select Case ElectricalSettings.Standard
            Case ElectricalStandard.HD384

                'In order for pinakas.Cable.Grouping to be HD384 and pinakas.InernalCircuit to be Iec we need:
                firstpinakas.IncomerCircuit.Cable.Grouping = GroupingHD384.LowVoltageGrouping
                ElectricalSettings.DefaultGrouping = GroupingHD384.LowVoltageGrouping

            Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364

                'In order for pinakas.Cable.Grouping to be Iec and pinakas.InernalCircuit to be Iec
                firstpinakas.IncomerCircuit.Cable.Grouping = GroupingIEC60364.LowVoltageGrouping
                ElectricalSettings.DefaultGrouping = GroupingIEC60364.LowVoltageGrouping

            Case ElectricalStandard.BS7671

                'In order for pinakas.Cable.Grouping to be Iec and pinakas.InernalCircuit to be Iec
                firstpinakas.IncomerCircuit.Cable.Grouping = GroupingBS7671.LowVoltageGrouping
                ElectricalSettings.DefaultGrouping = GroupingBS7671.LowVoltageGrouping

        End Select

        ' Every constructor that loads content forces this view flag off, whatever the template or
        ' file contained.
        Building.ViewSettings.ThermalBridges3D = False

        ' Initialize must come before the dates and the cable calculation. It links settings,
        ' sources and the tree, and the calculation on the next lines relies on those links.
        Initialize()
        SetCurrentDates()

        ' Runs last, so the calculation uses the chosen standard's grouping and the fully
        ' initialized settings.
        firstpinakas.CalculatekWAndIncomerCable(True)

    End Sub
    ''' <summary>
    ''' Like the standard-specific constructor, but keeps the template's own standard, groupings and
    ''' report settings. It also skips the recalculation of the first board.
    ''' </summary>
    Public Sub New(NewProjectName As String, Optional templateFile As String = "")
        MyBase.New()
        _AbsorbedPower.Project = Me
        InspectionProtocol.Project = Me
        AddHandler _MVGenerators.RemovedItem, AddressOf MVGenerator_RemovedItem
        AddHandler _EmergencyPowerSources.RemovedItem, AddressOf EmergencyPowerSources_RemovedItem
        AddHandler _UninterruptedPowerSources.RemovedItem, AddressOf UninterruptedPowerSources_RemovedItem

        Dim result As OpenProjectResult
        If IO.File.Exists(templateFile) Then
            OpenProjectTemplate(NewProjectName, templateFile, Me, result)
        Else
            OpenProjectTemplate(NewProjectName, Me, result)
        End If


        'Η μόνιμη απόφαση!
        Building.ViewSettings.ThermalBridges3D = False

        ' Initialize runs before SetCurrentDates so the dates are stamped on the floors and boards
        ' that now exist.
        Initialize()
        SetCurrentDates()

    End Sub
    ''' <summary>
    ''' Create a project incomming from file
    ''' </summary>
    ''' <param name="ProjectFileName"></param>
    ''' <remarks></remarks>
    Public Sub New(ProjectFileName As String, ByRef OpenResult As OpenProjectResult)
        ' Opens an existing project file into this instance and reports the outcome through the
        ' ByRef OpenResult. SetCurrentDates is not called, so the creation, revision and history
        ' dates stored in the file are kept.
        MyBase.New()
        _AbsorbedPower.Project = Me
        InspectionProtocol.Project = Me
        AddHandler _MVGenerators.RemovedItem, AddressOf MVGenerator_RemovedItem
        AddHandler _EmergencyPowerSources.RemovedItem, AddressOf EmergencyPowerSources_RemovedItem
        AddHandler _UninterruptedPowerSources.RemovedItem, AddressOf UninterruptedPowerSources_RemovedItem

        OpenProject(ProjectFileName, Me, OpenResult)


        'Η μόνιμη απόφαση
        Building.ViewSettings.ThermalBridges3D = False

        Initialize()
    End Sub

#End Region


    ''' <summary>
    ''' Brings a freshly loaded project into a working state. It proceeds in this order: back-links
    ''' for settings and tables, settings handed to every transformer and source, PV boards
    ''' re-parented, default load criticalities added, required product tables ensured, logo and
    ''' units filled in, and finally Validate. Every loading path runs it, including the upgrade
    ''' steps that deserialize a project.
    ''' </summary>
    Private Sub Initialize()

        ElectricalSettings.Initialize(Me)
        AbsorbedPower.Initialize(Me)
        InspectionProtocol.Initialize(Me)


        Dim Transformer As Transformer
        ' The transformers are found by walking the whole tree, so transformers nested below any
        ' board receive the current _ElectricalSettings object too.
        For Each Transformer In PPCNode.GetTransformersRecursive()
            Transformer.SetElectricalSettings(_ElectricalSettings)
        Next

        'MVGenerators
        Dim MVGen As MVGenerator
        ' The three source lists each receive the same settings object. Inverters are handled
        ' separately below because they also carry internal boards and PV strings.
        For Each MVGen In _MVGenerators
            MVGen.Initialize(_ElectricalSettings)
        Next

        'EmergencyPowerSources
        For Each Gen In _EmergencyPowerSources
            Gen.Initialize(_ElectricalSettings)
        Next

        'UninterruptedPowerSources
        For Each UPS In _UninterruptedPowerSources
            UPS.Initialize(_ElectricalSettings)
        Next

        'SolarPowerSources
        For Each inv As Inverter In _SolarPowerSources
            inv.Initialize(_ElectricalSettings)
            inv.InternalPinakas.SetParent(inv)
            inv.SubNodes.OfType(Of Elements.MPPT).ToList.ForEach(Sub(mppt As Elements.MPPT)
                                                                     mppt.InternalPinakas.SetParent(mppt)
                                                                 End Sub)
            For Each pvs In inv.GetPVStrings
                pvs.InitializeProject(Me)
            Next

        Next
        ' ToList materializes the matches before ForEach runs, so the lambda never iterates
        ' Building.Elements directly.
        Building.Elements.OfType(Of Elements.PVArray_Symbol).ToList.ForEach(Sub(e As Elements.PVArray_Symbol)
                                                                                e.InitializeProject(Me)
                                                                            End Sub)

        'SolarPowerSources
        Building.Elements.OfType(Of PVStringFloorPlan).ToList.ForEach(Sub(pvs)
                                                                          pvs.Project = Me
                                                                      End Sub)

        ' The distribution tree is initialized after the sources. Anything in the tree that refers
        ' to a generator, UPS or inverter then finds it already set up.
        PPCNode.Initialize(ElectricalSettings)

        ' The three blocks guarantee one entry per criticality level. Each missing entry is
        ' inserted at index 0, so later inserts land in front. For example, starting from an empty
        ' list: after Critical it is [Critical], after Essential it is [Essential, Critical], and
        ' after Normal it is [Normal, Essential, Critical]. Existing entries are never duplicated
        ' or renamed.
        Dim Critical = _AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Critical_Loads)
        If Critical.Count = 0 Then
            Dim LoadCriticality As New LoadCriticality
            LoadCriticality.Criticality = LoadCriticality.LoadCriticalities.Critical_Loads
            LoadCriticality.Name = "Critical loads"
            _AbsorbedPower.LoadCriticalities.Insert(0, LoadCriticality)
        End If

        Dim Secondary = _AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Essential_Loads)
        If Secondary.Count = 0 Then
            Dim LoadCriticality As New LoadCriticality
            LoadCriticality.Criticality = LoadCriticality.LoadCriticalities.Essential_Loads
            LoadCriticality.Name = "Essential loads"
            _AbsorbedPower.LoadCriticalities.Insert(0, LoadCriticality)
        End If

        Dim Normal = _AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)
        If Normal.Count = 0 Then
            Dim LoadCriticality As New LoadCriticality
            LoadCriticality.Criticality = LoadCriticality.LoadCriticalities.Normal_Loads
            LoadCriticality.Name = "Normal loads"
            _AbsorbedPower.LoadCriticalities.Insert(0, LoadCriticality)
        End If

        ' This step needs Manager.Instance to be set, because it reads the application product
        ' libraries when a table category is empty.
        EnsureRequiredItemsExist()

        ' The default logo is loaded only when none is set, so a logo from the template, the file
        ' or the copied report settings is kept.
        If ReportSettings.Logo Is Nothing Then
            ReportSettings.Logo = Imaging.Utils.GetImage($"common\DefaultFormLogo.png")
        End If

        ' Building and project now share one Units object. Replacing the project's Units later
        ' through the property does not reassign this link.
        Building.Units = _Units

        Validate()

    End Sub
    ''' <summary>
    ''' Runs at the end of every Initialize. Its only check discards floor-plan PV strings that have
    ''' no model, so later code such as GetBuildingElectricalSymbols can read pvs.Model without a
    ''' null check.
    ''' </summary>
    Private Sub Validate()

        RemovePvStringsWithoutModel()

    End Sub
    Private Sub RemovePvStringsWithoutModel()
        ' The matches are copied into a list first, so RemoveRange does not change
        ' Building.Elements while the query is still enumerating it.
        Dim pvStrings = Building.Elements.OfType(Of PVStringFloorPlan).Where(Function(pvs) pvs.Model Is Nothing).ToList
        Building.Elements.RemoveRange(pvStrings)
    End Sub

    ''' <summary>
    ''' Stamps the current time on the project, the report settings, every floor and every board.
    ''' Only the two new-project constructors call it, so opening a file never overwrites stored
    ''' dates.
    ''' </summary>
    Private Sub SetCurrentDates()
        ' Each DateTime.Now call reads the clock separately, so the stamps may differ by a few
        ' ticks.
        CreationDate = DateTime.Now
        _RevisionDate.Value = DateTime.Now


        ReportSettings.CustomDate = DateTime.Now

        For Each Floor In Building.Floors
            Floor.ModificationHistory.Created = DateTime.Now
            Floor.ModificationHistory.Modified = DateTime.Now
        Next


        For Each Pinakas In PPCNode.GetSubPinakesRecursive
            Pinakas.ModificationHistory.Created = DateTime.Now
            Pinakas.ModificationHistory.Modified = DateTime.Now
        Next

        ' In the "M/yyyy" format the month has no leading zero, and the slash is replaced by the
        ' current culture's date separator. The handover and inspection numbers therefore read as
        ' month, separator and four-digit year.
        OtherReports.HandoverNo = DateTime.Now.ToString("M/yyyy")
        InspectionProtocol.No = DateTime.Now.ToString("M/yyyy")

    End Sub

    ''' <summary>
    ''' Collects one message for each switchgear material or circuit cable that points to a missing
    ''' or dummy library entry. For every board it checks the incomer first and then each busbar
    ''' element recursively. In each message, "@" becomes the element name and "#" becomes the
    ''' board's short name. For example, "@ on #" for element C1 on board P1 gives "C1 on P1".
    ''' </summary>
    Public Function GetMissingLibObjects(MaterialMsg As String, CableMsg As String) As List(Of String)
        Dim collection As New List(Of String)
        For Each Pinakas In _PPCNode.GetSubPinakesRecursive
            collection.AddRange(GetBusBarElementError(Pinakas.IncomerCircuit, MaterialMsg, CableMsg))
            For Each c In Pinakas.MainBusbar.GetBusBarElementsRecursive
                collection.AddRange(GetBusBarElementError(c, MaterialMsg, CableMsg))
            Next
        Next
        Return collection
    End Function

    ''' <summary>
    ''' Produces one message per offending material, so an element with two dummy materials yields
    ''' two material messages. Each circuit adds at most one cable message, however many of its
    ''' cables are dummies.
    ''' </summary>
    Private Function GetBusBarElementError(BusBarElement As BusBarElement, MaterialMsg As String, CableMsg As String) As List(Of String)
        Dim collection As New List(Of String)
        For Each Mat As SwitchgearMaterial In BusBarElement.Materials
            ' The dummy entries are compared by reference to the shared library instances, so a
            ' different object with the same data is not treated as a dummy.
            If (Mat.LibMaterial Is Nothing OrElse Mat.LibMaterial Is Libraries.SwitchgearMaterials.SharedLib.LowVoltageDummy) OrElse Mat.LibMaterial Is Libraries.SwitchgearMaterials.SharedLib.MediumVoltageDummy Then
                collection.Add(MaterialMsg.Replace("@", BusBarElement.Name).Replace("#", BusBarElement.Pinakas.ShortName))
            End If
        Next
        ' Only circuits carry cables. Other busbar elements are checked for materials alone.
        Dim Circuit As Circuit = TryCast(BusBarElement, Circuit)
        If Circuit IsNot Nothing Then
            ' The main cable counts when its library cable is marked dummy. The PEN and motor
            ' cables count only when their stored GUID is also set, so an unused PEN or motor slot
            ' never raises a message.
            If (Circuit.Cable.libCable IsNot Nothing AndAlso Circuit.Cable.libCable.IsDummy) OrElse
               (Circuit.Cable.Grouping.libCablePEN IsNot Nothing AndAlso Circuit.Cable.Grouping.libCablePENGUID <> Guid.Empty AndAlso Circuit.Cable.Grouping.libCablePEN.IsDummy) OrElse
               (Circuit.Cable.Grouping.libCableMotor IsNot Nothing AndAlso Circuit.Cable.Grouping.libCableMotorGUID <> Guid.Empty AndAlso Circuit.Cable.Grouping.libCableMotor.IsDummy) Then
                collection.Add(CableMsg.Replace("@", BusBarElement.Name).Replace("#", BusBarElement.Pinakas.ShortName))
            End If
        End If
        Return collection
    End Function

    ''' <summary>
    ''' Handles a source (MV Generator, Generator, UPS) removal.
    ''' Γραφει μια σήμανση στο (Pinakas)SubNodes(ΓΙΑ τα τροφοδοτούμενα) ή στο (TomeasConsumptionPlace)ElectricalInstallation(στα τροφοδοτικά)
    ''' </summary>
    ''' <param name="item">The source removed</param>
    ''' <remarks></remarks>
    Private Sub Sources_RemovedItem(item As Source)
        'Note: Για την ώρα αυτή η μεθοδος δεν είναι απαραίτητη.
        'Αυτό που πρέπει να γίνει είναι να γράφει μια τιμή στο (Pinakas)SubNodes και στο PlaceOfConsumption.ElectricalInstallation ώστε να ξέρουμε ότι υπάρχει πρόβλημα
        ' και εμφανίστει στο Validation το μήνυμα
        '  ΔΕΝ μπορουμε να το κάνουμε αυτό γιατί τα Switchboards και τα ElectricalInstallation σβήνουν πριν συμβεί αυτό το event.
    End Sub

    ''' <summary>
    ''' Adapts the typed RemovedItem signature of the MVGenerators list to the shared Source
    ''' handler. The two handlers below do the same for emergency generators and UPS units.
    ''' </summary>
    Private Sub MVGenerator_RemovedItem(sender As IList(Of MVGenerator), item As MVGenerator)
        Sources_RemovedItem(item)
    End Sub

    Private Sub EmergencyPowerSources_RemovedItem(sender As IList(Of Generator), item As Generator)
        Sources_RemovedItem(item)
    End Sub

    Private Sub UninterruptedPowerSources_RemovedItem(sender As IList(Of UPS), item As UPS)
        Sources_RemovedItem(item)
    End Sub


#Region "Properties to Serialize"


    Public ReadOnly Property DefaultValues As DefaultValues
        Get
            Return _DefaultValues
        End Get
    End Property
    Public ReadOnly Property OtherReports As Installations.ReportsData
        Get
            Return _OtherReports
        End Get
    End Property

    Public ReadOnly Property Engineers As TList(Of Engineer)
        Get
            Return _Engineers

        End Get
    End Property
    ''' <summary>The electrical settings, which the building model's electrical parts depend on.</summary>
    Public ReadOnly Property DomainSpecificData As Object Implements IProjectWithBuilding.DomainSpecificData
        Get
            Return Me.ElectricalSettings
        End Get
    End Property

    Public ReadOnly Property Building As Building Implements IProjectWithBuilding.Building
        Get
            Return _Building
        End Get
    End Property

    Public ReadOnly Property ToolSettings As ToolSettings
        Get
            Return _ToolSettings
        End Get
    End Property

    ''' <summary>
    ''' The setter only swaps the field. Nothing here reruns Initialize, so transformers, sources
    ''' and the tree that were initialized with the previous object are not given the new one.
    ''' </summary>
    Public Property ElectricalSettings As Settings
        Get
            Return _ElectricalSettings
        End Get
        Set(value As Settings)
            _ElectricalSettings = value
        End Set
    End Property

    Public Property ElectricalRiserSettings As ElectricalRiserSettings
        Get
            Return _ElectricalRiserSettings
        End Get
        Set(value As ElectricalRiserSettings)
            _ElectricalRiserSettings = value
        End Set
    End Property
    Public Property SurgeProtectionSettings As SurgeProtectionSettings
        Get
            Return _SurgeProtectionSettings
        End Get
        Set(value As SurgeProtectionSettings)
            _SurgeProtectionSettings = value
        End Set
    End Property
    ''' <summary>
    ''' Produces a short label for the project. When the running application's Id is 20 it is the
    ''' YDE category name for the current category index; otherwise it is the standard's enum name.
    ''' </summary>
    Public Overrides ReadOnly Property ExtraData As String
        Get
            If VelmeMex.Applications.Application.Current.Id = 20 Then
                Return Installations.YDE.GetCategoryIndexName(YDE.CategoryIndex, 0)
            Else
                Return ElectricalSettings.Standard.ToString
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns summary values only when the application Id is 20; otherwise Nothing. The main fuse
    ''' and supply cable come from the first main low-voltage board, but the first main
    ''' medium-voltage board overrides both when one exists. For example, a board with 3 phases and
    ''' InIncomer 63.4 gives "3x63 A", because N0 rounds to whole units and adds group separators.
    ''' </summary>
    Public Overrides ReadOnly Property ExtraInfo As Dictionary(Of String, String)
        Get
            If VelmeMex.Applications.Application.Current.Id = 20 Then
                ' Index 0 requires at least one low-voltage board to be reachable from PPCNode; an
                ' empty result fails here.
                Dim mainLVPinakas = Me.GetMainLowVoltagePinakes(Me.PPCNode)(0)
                Dim StrMainFuse = $"{mainLVPinakas.Phases }x{mainLVPinakas.InIncomer:N0} A"
                Dim strCable = mainLVPinakas.IncomerCircuit.Cable.Form
                Dim MVPinakas As Pinakas = Nothing
                If Me.GetMainMediumVoltagePinakes(Me.PPCNode).Count > 0 Then
                    MVPinakas = Me.GetMainMediumVoltagePinakes(Me.PPCNode)(0)
                    strCable = MVPinakas.IncomerCircuit.Cable.Form
                    StrMainFuse = $"{MVPinakas.Phases }x{MVPinakas.InIncomer:N0} A"
                End If
                Dim info As New Dictionary(Of String, String)
                info.Add("YDEVersion", $"{_YDE.VersionName}")
                info.Add("Category", $"{_YDE.EHECategoryShortName} - {_YDE.EHESubCategoryCode}")
                info.Add("NextCheckDate", $"{_InspectionProtocol.ReInspectionFinalDateToString}")

                info.Add("MainFuse", StrMainFuse)
                info.Add("SupplyCable", strCable)
                info.Add("Standard", ElectricalSettings.Standard.ToString)
                Return info
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Properties for serialization
    ''' </summary>
    <Obsolete("This method is deprecated as of project version 1.0.1.1. Ιt was replaced by ElectricalProject.AbsorbedPower.LoadCriticalities")>
    Public Property LoadKinds As TList(Of LoadKind)
        Get
            Return _LoadKinds
        End Get
        Set(value As TList(Of LoadKind))
            _LoadKinds = value
        End Set
    End Property
    ''' <summary>Place absorbed power tables</summary>
    Public Property AbsorbedPower As Electrical.AbsorbedPower
        Get
            Return _AbsorbedPower
        End Get
        Set(value As Electrical.AbsorbedPower)
            _AbsorbedPower = value
        End Set
    End Property
    ''' <summary>
    ''' Top distribution node of the project
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PPCNode As DistributionNode
        Get
            Return _PPCNode
        End Get
        Set(value As DistributionNode)
            _PPCNode = value
        End Set
    End Property


    Public ReadOnly Property MVGenerators As ExtendedList(Of MVGenerator)
        Get
            Return _MVGenerators
        End Get
    End Property
    Public ReadOnly Property EmergencyPowerSources As ExtendedList(Of Generator)
        Get
            Return _EmergencyPowerSources
        End Get
    End Property
    Public ReadOnly Property UninterruptedPowerSources As ExtendedList(Of UPS)
        Get
            Return _UninterruptedPowerSources
        End Get
    End Property
    Public ReadOnly Property SolarPowerSources As ExtendedList(Of Inverter)
        Get
            Return _SolarPowerSources
        End Get
    End Property

    ''' <summary>
    ''' Electriacal Installation Inspection Protocol Data
    ''' </summary>
    ''' <returns></returns>
    Public Property InspectionProtocol As Installations.InspectionProtocol
        Get
            Return _InspectionProtocol
        End Get
        Set(value As Installations.InspectionProtocol)
            _InspectionProtocol = value
        End Set
    End Property


    Public Property YDE As YDE
        Get
            Return _YDE
        End Get
        Set(value As YDE)
            _YDE = value
        End Set
    End Property
    Public Property YDKE As YDKE
        Get
            Return _YDKE
        End Get
        Set(value As YDKE)
            _YDKE = value
        End Set
    End Property

    Public Property Electrician As Electrician
        Get
            Return _Electrician
        End Get
        Set(value As Electrician)
            _Electrician = value
        End Set
    End Property
    Public ReadOnly Property ReportsData As IList(Of FormData)
        Get
            Return _ReportsData
        End Get
    End Property
    Public ReadOnly Property Drawings As DrawingsFolder
        Get
            Return _Drawings
        End Get
    End Property
    ''' <summary>
    ''' Does a linear scan by exact name and returns the first match, or Nothing when no entry has
    ''' that name.
    ''' </summary>
    Public Function GetReportData(Name As String) As FormData
        For Each rd In _ReportsData
            If rd.Name = Name Then
                Return rd
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Replaces by name: the first existing entry with the same name is removed, and the new one is
    ''' appended. Replacing an entry therefore moves it to the end of the list.
    ''' </summary>
    Public Sub AddReportData(d As FormData)
        Dim r = GetReportData(d.Name)
        If r IsNot Nothing Then
            _ReportsData.Remove(r)
        End If
        _ReportsData.Add(d)
    End Sub
    ''' <summary>
    ''' The list of all materials and cables of the project. Recalculated with every call.
    ''' </summary>
    Public ReadOnly Property BillOfQuantity As ExtendedList(Of EstimateOfQuantities.Item)
        Get
            ' EOQ is rebuilt from scratch on every read. Two reads return separate objects, and
            ' each read walks the whole project again.
            Return EOQ.GetBOQ
        End Get
    End Property

    ''' <summary>
    ''' The list of all materials (not cables) of the project. Recalculated with every call.
    ''' </summary>
    Public ReadOnly Property ListOfMaterials As List(Of EstimateOfQuantities.Item)
        Get
            Return EOQ.GetLOM
        End Get
    End Property

    ''' <summary>
    ''' Items are collected in this order: all boards, then each inverter with its PV strings
    ''' and DC panel cables, then emergency generators, then UPS units, then transformers.
    ''' </summary>
    Private ReadOnly Property EOQ As EstimateOfQuantities
        Get
            ' The exact type test means only nodes whose runtime type is MPPT itself are visited.
            ' Within an inverter, the DC panel cables are added once, on the first MPPT found, so
            ' an inverter with several MPPTs does not count its panel cables twice. An inverter
            ' with no MPPT adds none of its panel cables.
            Dim result As New EstimateOfQuantities

            'Add materials and cables from Pinakes
            For Each pin In PPCNode.GetSubPinakesRecursive
                ' Boards are visited in the order GetSubPinakesRecursive returns them, and that
                ' order carries through to the bill of quantities.
                result.AddRange(pin.GetEstimateOfQuantities(False))
            Next

            For Each inverter In SolarPowerSources

                result.AddRange(inverter.GetEstimateOfQuantitiesItem)


                'MpptS
                Dim dcPanelCablesAdded As Boolean = False
                For Each node In inverter.SubNodes
                    If node.GetType Is GetType(Electrical.Elements.MPPT) Then
                        Dim mppt = DirectCast(node, Electrical.Elements.MPPT)
                        'Add PVStrings
                        For Each pvs As PVString In mppt.SubNodes
                            If TypeOf pvs Is PVString Then
                                result.AddRange(pvs.GetEstimateOfQuantitiesItem)
                            End If
                        Next

                        'Add PVArrayBoxes Materials and PVSTrings Cables
                        If Not dcPanelCablesAdded Then
                            dcPanelCablesAdded = True
                            ' The cables come from every circuit under each internal DC panel's
                            ' main busbar, including nested busbars, because GetCircuitsRecursive
                            ' descends through them.
                            For Each panel In inverter.GetInternalDCPanel
                                For Each c In panel.MainBusbar.GetCircuitsRecursive
                                    result.AddRange(c.Cable.GetEstimateOfQuantitiesItem)
                                Next
                            Next
                        End If
                    End If
                Next

            Next

            ' The lists are copied with ToList before ForEach, so the lambdas iterate over
            ' snapshots.
            EmergencyPowerSources.ToList.
                ForEach(Sub(gen)
                            result.AddRange(gen.GetEstimateOfQuantitiesItem)
                        End Sub)
            UninterruptedPowerSources.ToList.
                ForEach(Sub(ups)
                            result.AddRange(ups.GetEstimateOfQuantitiesItem)
                        End Sub)
            PPCNode.GetTransformersRecursive.ToList.
                ForEach(Sub(trafo)
                            result.AddRange(trafo.GetEstimateOfQuantitiesItem)
                        End Sub)

            Return result
        End Get
    End Property
    ''' <summary>
    ''' List of all PVStrings circuits
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property GetPVStrings As ExtendedList(Of Elements.PVString)
        Get
            Dim PVSTrings As New ExtendedList(Of Elements.PVString)
            For Each inverter In SolarPowerSources
                For Each node In inverter.SubNodes
                    If node.GetType Is GetType(Elements.MPPT) Then
                        Dim mppt = DirectCast(node, Elements.MPPT)
                        For Each pvs As Elements.PVString In mppt.SubNodes
                            If TypeOf pvs Is Elements.PVString Then
                                PVSTrings.Add(pvs)
                            End If
                        Next
                    End If
                Next
            Next

            Return PVSTrings

        End Get
    End Property
    ''' <summary>
    ''' List of all PVBatteries
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property GetPVBatteries As ExtendedList(Of Battery)
        Get
            ' Only batteries attached directly under an inverter are found; batteries nested
            ' deeper, for example under an MPPT, are not included. OfType also accepts subclasses
            ' of Battery.
            Dim Batteries As New ExtendedList(Of Battery)
            For Each inverter In SolarPowerSources
                Batteries.AddRange(inverter.SubNodes.OfType(Of Battery))
            Next

            Return Batteries

        End Get
    End Property
    Public ReadOnly Property GetBuildingCableLines As ExtendedList(Of CableLine)
        Get
            ' Each read wraps a fresh list around the matching elements. Adding to or removing
            ' from the returned list does not change Building.Elements. The same holds for the
            ' other GetBuilding members below.
            Return New ExtendedList(Of CableLine)(Building.Elements.OfType(Of CableLine))
        End Get
    End Property

    Public ReadOnly Property GetBuildingPVStringsFloorPlan As ExtendedList(Of PVStringFloorPlan)
        Get
            Return New ExtendedList(Of PVStringFloorPlan)(Building.Elements.OfType(Of PVStringFloorPlan))
        End Get
    End Property
    ''' <summary>
    ''' Returns the building's electrical symbols. When the flag is set, it also adds generated
    ''' entries: one per PV module of each floor-plan PV string, one per inverter symbol and one per
    ''' battery symbol. These entries are created here and are never added to the building.
    ''' </summary>
    Public Function GetBuildingElectricalSymbols(Optional addPVModulesFronPVStringFloorPlan As Boolean = False) As ExtendedList(Of ESymbol)
        Dim eSymbols As New ExtendedList(Of ESymbol)(Building.Elements.OfType(Of ESymbol))

        If addPVModulesFronPVStringFloorPlan Then
            For Each pvs In GetBuildingPVStringsFloorPlan
                ' A single ESymbol is created per PV string and added NoOfPVModules times. For
                ' example, a string of 12 modules rated 400 adds 12 references to one object, each
                ' with Power 400, and a change to one of them shows in all 12. A count of zero or
                ' less adds nothing.
                Dim PVModule As New ESymbol
                PVModule.LibSymbol = Electrical.Libraries.Symbols.SharedLib.GetSymbol("PVM1001")
                ' Reads pvs.Model without a null check. Validate removes model-less floor-plan
                ' strings during Initialize, so this holds for strings present since then.
                PVModule.Power = pvs.Model.P_MPP_STC
                PVModule.Room = pvs.Room
                For i = 1 To pvs.NoOfPVModules
                    eSymbols.Add(PVModule)
                Next
            Next
            For Each inv In GetBuildingInverterSymbols
                Dim Inverter As New ESymbol
                Inverter.LibSymbol = Electrical.Libraries.Symbols.SharedLib.GetSymbol("INV1001")
                ' With the N2 format, a Smax of 5 appears as "5.00 kVA". Power is set to 0 and the
                ' row is flagged separate, so these entries add no load to power totals.
                Inverter.Name = $"Αντιστροφέας {inv.Name} {inv.Smax:N2} kVA"
                Inverter.Power = 0
                Inverter.Room = inv.Room
                Inverter.SeparateRowFlag = True
                eSymbols.Add(Inverter)
            Next
            For Each bat In GetBuildingBatterySymbols
                Dim Battery As New ESymbol
                Battery.LibSymbol = Electrical.Libraries.Symbols.SharedLib.GetSymbol("BAT1001")
                Battery.Name = $"Μπαταρία {bat.Name} {bat.Capacity:N2} kWh"
                Battery.Power = 0
                Battery.Room = bat.Room
                Battery.SeparateRowFlag = True
                eSymbols.Add(Battery)
            Next
        End If

        Return eSymbols


    End Function

    Public ReadOnly Property GetBuildingPVArrays As ExtendedList(Of PVArray_Symbol)
        Get
            Return New ExtendedList(Of PVArray_Symbol)(Building.Elements.OfType(Of PVArray_Symbol))

        End Get
    End Property
    Public ReadOnly Property GetBuildingInverterSymbols As ExtendedList(Of Inverter_Symbol)
        Get
            Return New ExtendedList(Of Inverter_Symbol)(Building.Elements.OfType(Of Inverter_Symbol))

        End Get
    End Property
    Public ReadOnly Property GetBuildingBatterySymbols As ExtendedList(Of Battery_Symbol)
        Get
            Return New ExtendedList(Of Battery_Symbol)(Building.Elements.OfType(Of Battery_Symbol))

        End Get
    End Property
#End Region

    ''' <summary>
    ''' The setter assigns the field and then lets Units update view units across the project.
    ''' Building.Units keeps the object Initialize gave it until Initialize runs again.
    ''' </summary>
    Public Property Units As Units Implements IProjectWithUnits.Units, IProjectWithClimateData.Units, IProjectWithProducts.Units
        Get
            Return _Units
        End Get
        Set
            _Units = value
            Units.UpdateObjectViewUnits(Me)
        End Set
    End Property


#Region "Electrical Properties And Functions"


    ''' <summary>
    ''' Maps each leaf board to its low-voltage root node and removes duplicates, keeping first-seen
    ''' order. For example, leaves A and B under root R1 and leaf C under root R2 give [R1, R2]. The
    ''' duplicate check is a linear Contains, so the cost grows with the number of leaves times the
    ''' number of roots.
    ''' </summary>
    Public Function GetLowVoltageRootNodes() As IList(Of Elements.DistributionNode)
        Dim collection As New List(Of DistributionNode)
        For Each Pinakas In GetPinakesWithoutChildren(PPCNode)
            Dim rNode = Pinakas.GetMyLowVoltageRootNode
            If collection.Contains(rNode) = False Then
                collection.Add(rNode)
            End If
        Next
        Return collection
    End Function

#Region "Products common section "
    Public ReadOnly Property ProjectLibrariesManager As VelmeMex.Products.ProjectLibrariesManager Implements IProjectWithProducts.ProjectLibrariesManager
        Get
            Return _LibrariesManager
        End Get
    End Property
    Public ReadOnly Property Transformers As ExtendedList(Of TransformerTable)
        Get
            Return _Transformers
        End Get
    End Property
    Public ReadOnly Property DieselGeneratorSets As ExtendedList(Of DieselGeneratorTable)
        Get
            Return _DieselGeneratorSets
        End Get
    End Property
    Public ReadOnly Property UninteruptedPowerSupplies As ExtendedList(Of UPSTable)
        Get
            Return _UninteruptedPowerSupplies
        End Get
    End Property
    Public ReadOnly Property ElectricMotors As ExtendedList(Of ElectricMotorTable)
        Get
            Return _ElectricMotors
        End Get
    End Property
    Public ReadOnly Property PVModules As ExtendedList(Of PVModuleTable)
        Get
            Return _PVModules
        End Get
    End Property
    Public ReadOnly Property PVInverters As ExtendedList(Of PVInverterTable)
        Get
            Return _PVInverters
        End Get
    End Property
    Public ReadOnly Property Batteries As ExtendedList(Of BatteryTable)
        Get
            Return _Batteries
        End Get
    End Property
    Public ReadOnly Property Luminaires As ExtendedList(Of LuminaireTable)
        Get
            Return _Luminaires
        End Get
    End Property

    ''' <summary>
    ''' Builds the category-to-list map on every call and returns the project's own list, not a
    ''' copy, so callers that add to the result change the project. A category outside these eight
    ''' makes the dictionary indexer throw KeyNotFoundException.
    ''' </summary>
    Public Function GetProductTables(category As Categories) As IEnumerable(Of ModelTable) Implements IProjectWithProducts.GetProductTables
        Dim result As New Dictionary(Of Categories, IEnumerable(Of ModelTable))
        result.Add(Categories.Transformers, Transformers)
        result.Add(Categories.DieselGeneratorSets, DieselGeneratorSets)
        result.Add(Categories.UninteruptedPowerSupplies, UninteruptedPowerSupplies)
        result.Add(Categories.ElectricMotors, ElectricMotors)
        result.Add(Categories.PVModules, PVModules)
        result.Add(Categories.PVInverters, PVInverters)
        result.Add(Categories.Batteries, Batteries)
        result.Add(Categories.Luminaires, Luminaires)
        Return result(category)
    End Function

    ''' <summary>
    ''' Returns every product reference in the project that points to the given table, compared by
    ''' reference. It gathers them from board incomer loads, circuit loads, tree nodes that expose
    ''' product references, MV generators, emergency generators, UPS units, inverters and building
    ''' elements, in that order. Removing or replacing a table can use this to find what still
    ''' depends on it.
    ''' </summary>
    Public Function TableUsages(table As ModelTable) As List(Of IProductReference)
        Dim result As New List(Of IProductReference)

        'Switchgear
        For Each Pinakas In _PPCNode.GetSubPinakesRecursive
            ' The incomer is checked on its own because GetCircuitsRecursive on the main busbar
            ' covers only the circuits hanging from the bar.
            If Pinakas.IncomerCircuit IsNot Nothing AndAlso Pinakas.IncomerCircuit.Load IsNot Nothing Then
                For Each PR In Pinakas.IncomerCircuit.Load.GetProductReferences
                    If table Is PR.ProductTable Then
                        result.Add(PR)
                    End If
                Next
            End If
            For Each circuit In Pinakas.MainBusbar.GetCircuitsRecursive
                If circuit.Load IsNot Nothing Then
                    For Each PR In circuit.Load.GetProductReferences
                        If table Is PR.ProductTable Then
                            result.Add(PR)
                        End If
                    Next
                End If
            Next
        Next

        'Transformers
        For Each DistributionNode In PPCNode.GetSubNodesRecursive
            If TypeOf DistributionNode Is IHasProductReferences Then
                Dim p = DirectCast(DistributionNode, IHasProductReferences)
                For Each PR In p.GetProductReferences
                    If table Is PR.ProductTable Then
                        result.Add(PR)
                    End If
                Next
            End If
        Next

        'MVGenerators
        For Each dc In MVGenerators
            For Each PR In dc.GetProductReferences()
                If table Is PR.ProductTable Then
                    result.Add(PR)
                End If
            Next
        Next

        'EmergencyPowerSources
        For Each dc In EmergencyPowerSources
            For Each PR In dc.GetProductReferences()
                If table Is PR.ProductTable Then
                    result.Add(PR)
                End If
            Next
        Next

        'UninterruptedPowerSources
        For Each dc In UninterruptedPowerSources
            For Each PR In dc.GetProductReferences()
                If table Is PR.ProductTable Then
                    result.Add(PR)
                End If
            Next
        Next

        For Each Inverter In SolarPowerSources
            For Each PR In Inverter.GetProductReferences()
                If table Is PR.ProductTable Then
                    result.Add(PR)
                End If
            Next
        Next

        'Symbols
        For Each e In _Building.Elements
            If TypeOf (e) Is IHasProductReferences Then
                For Each pr In DirectCast(e, IHasProductReferences).GetProductReferences
                    If table Is pr.ProductTable Then
                        result.Add(pr)
                    End If
                Next
            End If
        Next

        Return result

    End Function

#End Region

    ''' <summary>
    ''' Searches depth-first and stops at the first low-voltage board on each branch; that board's
    ''' descendants are not searched. For example, with PPC → MV board M → transformer → LV board L1
    ''' → LV board L2, the result is [L1]. If n is itself a low-voltage board, it is returned alone.
    ''' </summary>
    Public Shared Function GetMainLowVoltagePinakes(n As DistributionNode) As IList(Of Pinakas)
        Dim pin = TryCast(n, Pinakas)
        If pin IsNot Nothing AndAlso pin.NodeVoltageType = NodeTypeID.LowVoltage Then
            Return New List(Of Pinakas) From {pin}
        Else
            Dim collection As New List(Of Pinakas)
            For Each subNode In n.SubNodes
                collection.AddRange(GetMainLowVoltagePinakes(subNode))
            Next
            Return collection
        End If
    End Function

    ''' <summary>
    ''' Mirrors the low-voltage search. For the tree PPC → M → transformer → L1, the result is [M],
    ''' and nothing below M is examined.
    ''' </summary>
    Public Shared Function GetMainMediumVoltagePinakes(n As DistributionNode) As IList(Of Pinakas)
        Dim pin = TryCast(n, Pinakas)
        If pin IsNot Nothing AndAlso pin.NodeVoltageType = NodeTypeID.MediumVoltage Then
            Return New List(Of Pinakas) From {pin}
        Else
            Dim collection As New List(Of Pinakas)
            For Each subNode In n.SubNodes
                collection.AddRange(GetMainMediumVoltagePinakes(subNode))
            Next
            Return collection
        End If
    End Function

    ''' <summary>
    ''' A board counts as a leaf only when it has no subnodes of any kind, so a board feeding only a
    ''' transformer is not included.
    ''' </summary>
    Public Shared Function GetPinakesWithoutChildren(PPCNode As DistributionNode) As IList(Of Pinakas)
        Dim collection As New List(Of Pinakas)
        For Each pin In PPCNode.GetSubPinakesRecursive
            If pin.SubNodes.Count = 0 Then
                collection.Add(pin)
            End If
        Next
        Return collection
    End Function

    ''' <summary>
    ''' Boards with no upstream board are skipped, and each parent appears once, in the order its
    ''' first child appears in source.
    ''' </summary>
    Public Shared Function GetUniqueParentPinakes(source As IList(Of Pinakas)) As List(Of Pinakas)
        Dim collection As New List(Of Pinakas)
        For Each pin In source
            Dim parent = pin.GetUpStreamPinakas
            If parent IsNot Nothing AndAlso Not collection.Contains(parent) Then
                collection.Add(parent)
            End If
        Next
        Return collection
    End Function

#End Region

#Region "Project file upgrade"

    Public Overrides Function ProjectNeedsUpgrade(version As Version) As Boolean Implements IProjectWithProducts.ProjectNeedsUpgrade
        If version < New Version(1, 0, 1, 5) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function UpgradeProjectFile(projectFile As String, Optional ByRef errors As String = "") As Boolean
        Dim result As Boolean = True
        Try
            Dim doc As New XmlDocument
            doc.Load(projectFile)
            Dim versionNode As XmlNode = doc.SelectSingleNode(".//SchemaVersion")
            Dim fileVersion As New Version(0, 0, 0, 0)
            If versionNode IsNot Nothing Then
                ' New Version throws on text that is not a valid version. The exception is caught
                ' below and reported through errors.
                fileVersion = New Version(versionNode.InnerText)
            Else
                versionNode = doc.CreateNode(XmlNodeType.Element, "", "SchemaVersion", "")
                versionNode.InnerText = fileVersion.ToString
                doc.DocumentElement.AppendChild(versionNode)
            End If

            If fileVersion < New Version(1, 0, 0, 5) Then
                result = ApplyVersion_1_0_0_5_Changes(doc, errors)
                If result Then
                    versionNode.InnerText = New Version(1, 0, 0, 5).ToString
                    XMLUtil.SaveXMLDocumentWithDefaultSettings(projectFile, doc)
                End If
            End If
            If fileVersion < New Version(1, 0, 0, 9) Then result = ApplyVersion_1_0_0_9_Changes_OnXML(projectFile, errors)
            If result AndAlso fileVersion < New Version(1, 0, 1, 2) Then result = ApplyVersion_1_0_1_2_Changes(projectFile, errors)
            If result AndAlso fileVersion < New Version(1, 0, 1, 3) Then result = ApplyVersion_1_0_1_3_Changes(projectFile, errors)
            If result AndAlso fileVersion < New Version(1, 0, 1, 4) Then result = ApplyVersion_1_0_1_4_Changes_OnXML(projectFile, errors)
            If result AndAlso fileVersion < New Version(1, 0, 1, 5) Then result = ApplyVersion_1_0_1_5_Changes(projectFile, errors)
        Catch ex As Exception
            result = False
            If errors <> "" Then errors = errors & vbCrLf
            errors &= ex.Message
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Renames the type attribute values of several settings classes, renames the PrintSettings
    ''' element to ReportSettings, and moves four child entries from DrawingSettings into it. The
    ''' DWG export version is carried over as DrawingsDefaultFileType, and DrawingSettings is then
    ''' removed. It works only on the in-memory document; the caller decides whether to save.
    ''' </summary>
    Private Function ApplyVersion_1_0_0_5_Changes(doc As XmlDocument, errors As String) As Boolean
        Dim result As Boolean = True
        ' Matches every element anywhere in the document whose type attribute equals the old name,
        ' so nested occurrences are renamed too.
        Dim nodes As XmlNodeList = doc.SelectNodes("//*[@type='PrintSettings']")
        For Each node As XmlNode In nodes
            node.Attributes("type").Value = "Reports.Settings"
        Next

        nodes = doc.SelectNodes("//*[@type='Printing.Settings']")
        For Each node As XmlNode In nodes
            node.Attributes("type").Value = "Drawings.Printing.Settings"
        Next

        nodes = doc.SelectNodes("//*[@type='Printing.FormFile']")
        For Each node As XmlNode In nodes
            node.Attributes("type").Value = "Drawings.Printing.FormFile"
        Next

        ' Only the first PrintSettings element is migrated. When there is none, the
        ' DrawingSettings block is left untouched.
        Dim printSettings As XmlNode = doc.SelectSingleNode(".//PrintSettings")
        If printSettings IsNot Nothing Then
            XMLUtil.RenameNode(printSettings, "ReportSettings")
            Dim drawingSettings As XmlNode = doc.SelectSingleNode(".//DrawingSettings")
            If drawingSettings IsNot Nothing Then
                Dim child As XmlNode = drawingSettings.SelectSingleNode(".//Designer")
                If child IsNot Nothing Then
                    ' Deep clones are appended because the source node still belongs to
                    ' DrawingSettings, which is removed once all children have been copied.
                    printSettings.AppendChild(child.CloneNode(True))
                End If
                child = drawingSettings.SelectSingleNode(".//Office")
                If child IsNot Nothing Then
                    printSettings.AppendChild(child.CloneNode(True))
                End If
                child = drawingSettings.SelectSingleNode(".//Client")
                If child IsNot Nothing Then
                    printSettings.AppendChild(child.CloneNode(True))
                End If
                child = drawingSettings.SelectSingleNode(".//FormsLogo")
                If child IsNot Nothing Then
                    printSettings.AppendChild(child.CloneNode(True))
                End If
                child = drawingSettings.SelectSingleNode(".//ExportDWGVersion")
                If child IsNot Nothing Then
                    Dim fileType As XmlNode = doc.CreateElement("DrawingsDefaultFileType")
                    fileType.InnerText = child.InnerText
                    printSettings.AppendChild(fileType)
                End If
                drawingSettings.ParentNode.RemoveChild(drawingSettings)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Upgrades by deserializing the whole file, initializing it, telling the user in Greek or
    ''' English, recalculating every board's incomer and circuit cables, and then saving with schema
    ''' 1.0.0.9. Unlock is called after Save on the deserialized instance.
    ''' </summary>
    Private Function ApplyVersion_1_0_0_9_Changes(projectFile As String, errors As String) As Boolean
        Dim deserializer As New XMLDeserializer(Nothing, True)
        Dim upgradedProject = DirectCast(deserializer.DeserializeFromXml(projectFile, ""), ElectricalProject)
        If upgradedProject Is Nothing Then
            Return False
        Else
            upgradedProject.Building.ViewSettings.ThermalBridges3D = False
            upgradedProject.Initialize()
            ' The language name is lower-cased with the invariant culture, so any casing of
            ' "greek" selects the Greek message.
            If VelmeMex.Applications.Application.Current.Language.ToLowerInvariant = "greek" Then
                MsgBox("Στην Εκδοση 16 έχουν προστεθεί πολλές νέες δυνατότητες." & vbCrLf & "Ετσι τα έργα που έχουν δημιουργηθεί με προηγούμενη έκδοση χρειάζονται αναβάθμιση" & vbCrLf & vbCrLf & "Το έργο '" & upgradedProject.Code & "' θα αναβαθμιστεί αυτόματα.", MsgBoxStyle.Information, "ElectricalDesign Version 16, Αυτόματη Αναβάθμιση έργου")
            Else
                MsgBox("The application's cable library is newer than the project. Project is being updated to comply with the new library.", MsgBoxStyle.Information, "Project upgrade")
            End If
            For Each pin In upgradedProject.PPCNode.GetSubPinakesRecursive
                pin.IncomerCircuit.Cable.CalculateCable(True, False)
                For Each circuit In pin.AllCircuits
                    circuit.Cable.CalculateCable(True, False)
                Next
            Next
            upgradedProject.SchemaVersion = New Version(1, 0, 0, 9).ToString
            upgradedProject.Save(projectFile)
            upgradedProject.Unlock()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Repoints each cable grouping whose cable GUID is missing from the new cable library. It
    ''' finds the old library entry with that GUID and looks in the new library for an entry with
    ''' the same CableType, Poles and mm2. For example, an old entry with Poles 5 and mm2 2.5 maps
    ''' to the first new entry holding exactly those texts, because XPath compares them as strings,
    ''' so "2.50" would not match "2.5". References with no old entry or no match are left
    ''' unchanged. The file is always saved and the result is always True.
    ''' </summary>
    Private Function ApplyVersion_1_0_0_9_Changes_OnXML(projectFile As String, errors As String) As Boolean
        Dim doc As New XmlDocument
        doc.Load(projectFile)
        Dim oldLibFile As String = VelmeMex.Applications.Application.Current.Folders.StartupPath("libraries\cables_old.lib")
        Dim newLibFile As String = VelmeMex.Applications.Application.Current.Folders.StartupPath("libraries\cables.lib")
        Dim oldLib As New XmlDocument
        oldLib.Load(oldLibFile)
        Dim newLib As New XmlDocument
        newLib.Load(newLibFile)
        Dim groupings As XmlNodeList = doc.SelectNodes("//Grouping")
        For Each grouping As XmlNode In groupings
            ' Each Grouping is expected to contain a libCableGUID child. Without one, the
            ' InnerText read throws, and UpgradeProjectFile turns that into a False result.
            Dim cableGuidNode As XmlNode = grouping.SelectSingleNode("./libCableGUID")
            Dim cableGuid As String = cableGuidNode.InnerText
            Dim newCable As XmlNode = newLib.SelectSingleNode("//*[guid=""" & cableGuid & """]")
            If newCable Is Nothing Then
                Dim oldCable As XmlNode = oldLib.SelectSingleNode("//*[guid=""" & cableGuid & """]")
                If oldCable Is Nothing Then
                    Continue For
                End If
                Dim cableType As String = oldCable.SelectSingleNode("./CableType").InnerText
                Dim poles As String = oldCable.SelectSingleNode("./Poles").InnerText
                Dim mm2 As String = oldCable.SelectSingleNode("./mm2").InnerText
                Dim replacement As XmlNode = newLib.SelectSingleNode("//*[CableType=""" & cableType & """ and Poles=""" & poles & """ and mm2=""" & mm2 & """ ]")
                If replacement Is Nothing Then
                    Continue For
                End If
                Dim replacementGuid As String = replacement.SelectSingleNode("./guid").InnerText
                cableGuidNode.InnerText = replacementGuid
            End If
        Next
        XMLUtil.SaveXMLDocumentWithDefaultSettings(projectFile, doc)
        Return True
    End Function

    ''' <summary>
    ''' Deserializes and initializes the project, then clears the materials of every extra incomer
    ''' fed through a single change-over switch. It shows progress per board and saves with schema
    ''' 1.0.1.2.
    ''' </summary>
    Private Function ApplyVersion_1_0_1_2_Changes(projectFile As String, errors As String) As Boolean
        Dim deserializer As New XMLDeserializer(Nothing, True)
        Dim upgradedProject = DirectCast(deserializer.DeserializeFromXml(projectFile, ""), ElectricalProject)
        upgradedProject.Building.ViewSettings.ThermalBridges3D = False
        upgradedProject.Initialize()
        Dim progressForm As New WaitForm("Project Upgrade", "", WaitForm.WaitImages.Wait, 0)
        progressForm.Show()
        Dim pinakes = upgradedProject.PPCNode.GetSubPinakesRecursive
        Dim counter As Integer = 1
        For Each pin In pinakes
            For Each incomer In pin.ExtraIncomerCircuits
                If incomer.Load.FeedingSource.ConnectionMode = Source.SouceConnectionModes.OneChangeOverSwitch Then
                    incomer.Materials.Clear()
                End If
            Next
            ' The percentage is rounded by CInt. With 3 boards it reads 33, 67 and 100 (100·1/3 ≈
            ' 33.3 and 100·2/3 ≈ 66.7). With no boards the loop never runs, so nothing divides by
            ' zero.
            progressForm.UpdateMessage("Project Upgrade", "Updating switchboard " & pin.ShortName, CInt(100 * counter / pinakes.Count), -1)
            counter += 1
        Next
        progressForm.UpdateMessage("Project Upgrade", "Saving file please wait.", 100, -1)
        upgradedProject.SchemaVersion = New Version(1, 0, 1, 2).ToString
        upgradedProject.Save(projectFile)
        upgradedProject.Unlock()
        progressForm.Close()
        Return True
    End Function

    ''' <summary>
    ''' Reorganizes busbars so that elements listed after a coupler belong to that coupler, for
    ''' every board's main busbar. It then saves with schema 1.0.1.3.
    ''' </summary>
    Private Function ApplyVersion_1_0_1_3_Changes(projectFile As String, errors As String) As Boolean
        Dim deserializer As New XMLDeserializer(Nothing, True)
        Dim upgradedProject = DirectCast(deserializer.DeserializeFromXml(projectFile, ""), ElectricalProject)
        upgradedProject.Building.ViewSettings.ThermalBridges3D = False
        upgradedProject.Initialize()
        Dim progressForm As New WaitForm("Project Upgrade", "", WaitForm.WaitImages.Wait, 0)
        progressForm.Show()
        Dim pinakes = upgradedProject.PPCNode.GetSubPinakesRecursive
        For Each pin In pinakes
            FixCouplers_1_0_1_3(pin.MainBusbar)
        Next
        progressForm.UpdateMessage("Project Upgrade", "Saving file please wait.", 100, -1)
        upgradedProject.SchemaVersion = New Version(1, 0, 1, 3).ToString
        upgradedProject.Save(projectFile)
        upgradedProject.Unlock()
        progressForm.Close()
        Return True
    End Function

    ''' <summary>
    ''' Finds the first coupler busbar in the list and moves every element after it into that
    ''' coupler, appended in their original order. It then repeats the same step inside the coupler.
    ''' For example, [C1, K, C2, C3] with K a coupler becomes [C1, K], and K gains C2 and C3 after
    ''' its own elements. Busbars before the coupler that are not couplers are neither moved nor
    ''' searched.
    ''' </summary>
    Private Sub FixCouplers_1_0_1_3(BarToFix As BusBar)
        Dim coupler As BusBar = Nothing
        Dim elementsToMove As New List(Of BusBarElement)
        For Each element In BarToFix.BusBarElements
            If coupler IsNot Nothing Then
                ' The elements are gathered first and moved afterwards because BusBarElements
                ' cannot change while the For Each is enumerating it.
                elementsToMove.Add(element)
            Else
                coupler = TryCast(element, BusBar)
                If coupler IsNot Nothing AndAlso Not coupler.IsCoupler Then
                    coupler = Nothing
                End If
            End If
        Next
        If coupler IsNot Nothing Then
            For Each element In elementsToMove
                BarToFix.BusBarElements.Remove(element)
                coupler.BusBarElements.Add(element)
            Next
            FixCouplers_1_0_1_3(coupler)
        End If
    End Sub

    Private Function ApplyVersion_1_0_1_4_Changes_OnXML(projectFile As String, errors As String) As Boolean
        Dim text As String = IO.File.ReadAllText(projectFile)
        text = text.Replace("Electrical.Elements.PVGroup", "Electrical.Elements.PVString")
        text = text.Replace("Electrical.Elements.PVArrayBox", "Electrical.Elements.MPPT")
        IO.File.WriteAllText(projectFile, text)
        Return True
    End Function

    Public ReadOnly Property SymbolUnitPrices As TDictionary(Of String, Double)
        Get
            Return _SymbolUnitPrices
        End Get
    End Property

    ''' <summary>
    ''' Gives each product reference in an old file a model held in one of the project's own tables.
    ''' Along the way it copies into the project every library table those models come from, plus
    ''' fixed default tables for generators, motors, UPS units and luminaires. It then assigns
    ''' models to inverter symbols, motor circuits, transformers, MV generators, emergency
    ''' generators, UPS units and inverters, and saves with schema 1.0.1.5.
    ''' </summary>
    Private Function ApplyVersion_1_0_1_5_Changes(projectFile As String, errors As String) As Boolean
        Dim deserializer As New XMLDeserializer(Nothing, True)
        Dim upgradedProject = DirectCast(deserializer.DeserializeFromXml(projectFile, ""), ElectricalProject)

        ' The product manager singleton is replaced before any library lookup, so the lookups
        ' below use the electrical catalogue in the current language. The new instance stays in
        ' place after this method returns.
        Manager.SetInstance(New ManagerElectrical(VelmeMex.Applications.Application.Current.Language))
        Dim productsManager As Manager = Manager.Instance

        ' Returns the project table whose GUID matches the library table's, or else a copy of the
        ' library table added to the project. The copy is given the library table's GUID and the
        ' GUIDs of its models in index order, so later GUID lookups against the project find the
        ' same identities.
        Dim addTable = Function(libTable As ModelTable, category As Categories) As ModelTable
                           Dim projectTables = upgradedProject.GetProductTables(category)
                           Dim existing = projectTables.ToList.Find(Function(item) item.guid.Equals(libTable.guid))
                           If existing IsNot Nothing Then
                               Return existing
                           Else
                               Dim copy = CopyUtil.GetCopy(libTable)
                               copy.guid = libTable.guid
                               For i = 0 To libTable.Models.Count - 1
                                   copy.Models(i).guid = libTable.Models(i).guid
                               Next
                               Select Case category
                                   Case Categories.Transformers
                                       upgradedProject.Transformers.Add(DirectCast(copy, TransformerTable))
                                   Case Categories.DieselGeneratorSets
                                       upgradedProject.DieselGeneratorSets.Add(DirectCast(copy, DieselGeneratorTable))
                                   Case Categories.UninteruptedPowerSupplies
                                       upgradedProject.UninteruptedPowerSupplies.Add(DirectCast(copy, UPSTable))
                                   Case Categories.ElectricMotors
                                       upgradedProject.ElectricMotors.Add(DirectCast(copy, ElectricMotorTable))
                                   Case Categories.PVModules
                                       upgradedProject.PVModules.Add(DirectCast(copy, PVModuleTable))
                                   Case Categories.PVInverters
                                       upgradedProject.PVInverters.Add(DirectCast(copy, PVInverterTable))
                                   Case Categories.Luminaires
                                       upgradedProject.Luminaires.Add(DirectCast(copy, LuminaireTable))
                               End Select
                               Return copy
                           End If
                       End Function

        ' Looks the model up in this order: the GUID stored in the named field (read by reflection
        ' as a TString), falling back to the default GUID when the field is empty. It tries that
        ' GUID in the application library, then in the obsolete library, and then tries the
        ' default GUID in the application library. A model that is found has its table brought
        ' into the project, and the model is returned from the project's copy, not from the
        ' library. When nothing is found, the result is Nothing.
        Dim getModel = Function(defaultGuid As String, propertyName As String, Obj As Object, category As Categories) As Model
                           Dim modelGuid As String = defaultGuid
                           Dim fieldValue As Object = PropertiesUtil.GetFieldValue(propertyName, Obj, True)
                           If fieldValue IsNot Nothing Then modelGuid = DirectCast(fieldValue, TString).Value
                           Dim cachedLibrary As ProductsLibrary = productsManager.GetCachedLibrary(category, VelmeMex.Libraries.LibraryType.Application)
                           Dim oldLibrary As ProductsLibrary = productsManager.GetCachedLibrary(category, VelmeMex.Libraries.LibraryType.Obsolete)
                           Dim foundModel As Model = cachedLibrary.GetModel(modelGuid)
                           If foundModel Is Nothing Then foundModel = oldLibrary.GetModel(modelGuid)
                           If foundModel Is Nothing Then foundModel = cachedLibrary.GetModel(defaultGuid)
                           If foundModel IsNot Nothing Then
                               Dim table As ModelTable = addTable(foundModel.Table, category)
                               Return table.GetModel(foundModel.guid)
                           Else
                               Return Nothing
                           End If
                       End Function

        ' The return values are discarded. These calls run only so that the tables holding the
        ' default transformer, PV module and inverter models are present in the project.
        getModel("a23bc91c-195a-48c8-8f24-9d388842127a", "ElectricalSettings._DefaultLibTransfomerDetailGUID", upgradedProject, Categories.Transformers)
        getModel("56776b75-6b8a-4ea8-9415-758a687fa157", "ElectricalSettings._DefaultLibLowVoltTransfomerDetailGUID", upgradedProject, Categories.Transformers)
        getModel("4e21244d-15c4-4dd1-9a2d-97f3c2c32f3a", "ElectricalSettings._DefaultlibPVModuleModelGUID", upgradedProject, Categories.PVModules)
        getModel("d876cfc4-e476-4d4a-b27c-dff48b9080b0", "ElectricalSettings._DefaultlibInverterModelGUID", upgradedProject, Categories.PVInverters)

        ' Two generator tables are brought in by fixed model GUIDs. The motor and luminaire steps
        ' take the first model of the first library table. Each step needs the lookup to succeed,
        ' because libModel.Table is read without a null check.
        Dim productsLibrary As ProductsLibrary = productsManager.GetCachedLibrary(Categories.DieselGeneratorSets, VelmeMex.Libraries.LibraryType.Application)
        Dim libModel As Model = productsLibrary.GetModel("12c31793-edf6-4a39-affc-fe7011fc58ca")
        addTable(libModel.Table, Categories.DieselGeneratorSets)
        libModel = productsLibrary.GetModel("a52d3c89-9de2-4abb-a4d5-7a10f790960c")
        addTable(libModel.Table, Categories.DieselGeneratorSets)

        productsLibrary = productsManager.GetCachedLibrary(Categories.ElectricMotors, VelmeMex.Libraries.LibraryType.Application)
        libModel = productsLibrary.Tables(0).Models(0)
        addTable(libModel.Table, Categories.ElectricMotors)

        productsLibrary = productsManager.GetCachedLibrary(Categories.UninteruptedPowerSupplies, VelmeMex.Libraries.LibraryType.Application)
        libModel = productsLibrary.GetModel("40eb587a-765f-4b72-b089-4ea326b60259")
        addTable(libModel.Table, Categories.UninteruptedPowerSupplies)

        productsLibrary = productsManager.GetCachedLibrary(Categories.Luminaires, VelmeMex.Libraries.LibraryType.Application)
        libModel = productsLibrary.Tables(0).Models(0)
        addTable(libModel.Table, Categories.Luminaires)

        For Each element In upgradedProject.Building.Elements
            Select Case True
                Case TypeOf element Is Inverter_Symbol
                    Dim inverterSymbol = DirectCast(element, Inverter_Symbol)
                    inverterSymbol.Model = DirectCast(getModel("d876cfc4-e476-4d4a-b27c-dff48b9080b0", "_ModelGUID", inverterSymbol, Categories.PVInverters), PVInverterModel)
            End Select
        Next

        ' Each motor load gets a model. The default GUID comes from the project's default motor
        ' model, so that setting must already hold a model here.
        For Each pin In upgradedProject.PPCNode.GetSubPinakesRecursive
            For Each circuit In pin.MainBusbar.GetCircuitsRecursive
                If circuit.Load IsNot Nothing Then
                    If circuit.Load.LoadType = LoadTypes.Motor Then
                        circuit.Load.MotorModel = DirectCast(getModel(upgradedProject.ElectricalSettings.DefaultElectricMororModel.guid.ToString, "_libMotorDetailGUID", circuit, Categories.ElectricMotors), ElectricMotorModel)
                    End If
                End If
            Next
        Next

        ' Only transformers anywhere in the distribution tree are handled; other node types fall
        ' through the Select Case untouched.
        For Each node In upgradedProject.PPCNode.GetSubNodesRecursive
            Select Case True
                Case TypeOf node Is Transformer
                    Dim trafo = DirectCast(node, Transformer)
                    trafo.Model = DirectCast(getModel("a23bc91c-195a-48c8-8f24-9d388842127a", "_libTransofrmerDetailGUID", trafo, Categories.Transformers), TransformerModel)
            End Select
        Next

        For Each mvGen In upgradedProject.MVGenerators
            mvGen.Model = DirectCast(getModel("a52d3c89-9de2-4abb-a4d5-7a10f790960c", "_libGeneratorGUID", mvGen, Categories.DieselGeneratorSets), DieselGeneratorModel)
        Next

        For Each gen In upgradedProject.EmergencyPowerSources
            gen.Model = DirectCast(getModel("12c31793-edf6-4a39-affc-fe7011fc58ca", "_libGeneratorGUID", gen, Categories.DieselGeneratorSets), DieselGeneratorModel)
        Next

        For Each upsItem In upgradedProject.UninterruptedPowerSources
            upsItem.Model = DirectCast(getModel("40eb587a-765f-4b72-b089-4ea326b60259", "_libUPSGUID", upsItem, Categories.UninteruptedPowerSupplies), UPSModel)
        Next

        For Each inv In upgradedProject.SolarPowerSources
            inv.setModel(DirectCast(getModel("d876cfc4-e476-4d4a-b27c-dff48b9080b0", "_libInverterModelGUID", inv, Categories.PVInverters), PVInverterModel))
        Next

        upgradedProject.SchemaVersion = New Version(1, 0, 1, 5).ToString
        upgradedProject.Save(projectFile)
        upgradedProject.Unlock()
        Return True
    End Function

#End Region

#Region "Required items"

    ''' <summary>
    ''' The order matters. The first call guarantees that every product category has at least one
    ''' table, and the later calls rely on that: EnsurePVSettingsHaveBeenSet reads the first table
    ''' of the PV module, inverter and battery lists.
    ''' </summary>
    Private Sub EnsureRequiredItemsExist()
        EnsureAtLeastOneDefaultTableForEachProductCategory()
        EnsureBothTrafoTablesExist()
        EnsureBothGeneratorTablesExist()
        EnsureBothElectricMotorTablesExist()
        EnsurePVSettingsHaveBeenSet()
    End Sub

    ''' <summary>
    ''' Fills each missing PV default with the first model of the first project table. First throws
    ''' when a list or table is empty, so those tables must be non-empty by this point.
    ''' </summary>
    Private Sub EnsurePVSettingsHaveBeenSet()
        If _ElectricalSettings.PVModuleModel Is Nothing Then
            _ElectricalSettings.PVModuleModel = DirectCast(PVModules.First.Models.First, PVModuleModel)
        End If
        If _ElectricalSettings.DefaultPVInverterModel Is Nothing Then
            _ElectricalSettings.DefaultPVInverterModel = DirectCast(PVInverters.First.Models.First, PVInverterModel)
        End If
        If _ElectricalSettings.DefaultBatteryModel Is Nothing Then
            _ElectricalSettings.DefaultBatteryModel = DirectCast(Batteries.First.Models.First, BatteryModel)
        End If
    End Sub

    ''' <summary>
    ''' For each category the manager lists: if the project holds no table, the application
    ''' library's first table object is added to the project list itself; no copy is made here.
    ''' Then, when the settings have no default table for the category name, the project's first
    ''' table becomes the default.
    ''' </summary>
    Private Sub EnsureAtLeastOneDefaultTableForEachProductCategory()
        For Each category In Manager.Instance.ProductCategories
            ' The non-generic IList cast gives access to Add on the project's own list, so the
            ' table added below lands in the project.
            Dim tables = CType(GetProductTables(category), IList)
            Dim defaultTable As ModelTable
            If tables.Count = 0 Then
                Dim library As ProductsLibrary = Manager.Instance.GetCachedLibrary(category, VelmeMex.Libraries.LibraryType.Application, New Units)
                tables.Add(library.Tables(0))
            End If
            defaultTable = ElectricalSettings.GetDefaultTable(category.ToString)
            If defaultTable Is Nothing Then
                ElectricalSettings.SetAsDefault(category.ToString, CType(tables(0), ModelTable))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts transformer tables with V1 above 1 as high-voltage and those at or below 1 as
    ''' low-voltage. For example, V1 15 counts as high, and V1 0.4 or exactly 1 counts as low. When
    ''' a kind is missing, the first library table of that kind is added; when the library has none,
    ''' nothing is added.
    ''' </summary>
    Private Sub EnsureBothTrafoTablesExist()
        Dim lowVoltageExists As Boolean = False
        Dim highVoltageExists As Boolean = False
        Transformers.ToList.ForEach(Sub(t As TransformerTable)
                                        If t.V1 > 1 Then highVoltageExists = True
                                        If t.V1 <= 1 Then lowVoltageExists = True
                                    End Sub)
        If lowVoltageExists And highVoltageExists Then Return
        Dim libTables = Manager.Instance.GetCachedLibrary(Categories.Transformers, VelmeMex.Libraries.LibraryType.Application, New Units).Tables
        If Not highVoltageExists Then
            Dim table = libTables.ToList.FirstOrDefault(Function(t) DirectCast(t, TransformerTable).V1 > 1)
            If table IsNot Nothing Then Transformers.Add(DirectCast(table, TransformerTable))
        End If
        If Not lowVoltageExists Then
            Dim table = libTables.ToList.FirstOrDefault(Function(t) DirectCast(t, TransformerTable).V1 <= 1)
            If table IsNot Nothing Then Transformers.Add(DirectCast(table, TransformerTable))
        End If
    End Sub

    ''' <summary>
    ''' The split is at a RatedVoltage of 1000: 1000 itself counts as low voltage, 1001 as medium.
    ''' Each missing kind gets the first matching library table.
    ''' </summary>
    Private Sub EnsureBothGeneratorTablesExist()
        Dim lowVoltageExists As Boolean = False
        Dim mediumVoltageExists As Boolean = False
        DieselGeneratorSets.ToList.ForEach(Sub(t As DieselGeneratorTable)
                                               If t.RatedVoltage > 1000 Then mediumVoltageExists = True
                                               If t.RatedVoltage <= 1000 Then lowVoltageExists = True
                                           End Sub)
        If lowVoltageExists And mediumVoltageExists Then Return
        Dim libTables = Manager.Instance.GetCachedLibrary(Categories.DieselGeneratorSets, VelmeMex.Libraries.LibraryType.Application, New Units).Tables
        If Not mediumVoltageExists Then
            Dim table = libTables.ToList.FirstOrDefault(Function(t) DirectCast(t, DieselGeneratorTable).RatedVoltage > 1000)
            If table IsNot Nothing Then DieselGeneratorSets.Add(DirectCast(table, DieselGeneratorTable))
        End If
        If Not lowVoltageExists Then
            Dim table = libTables.ToList.FirstOrDefault(Function(t) DirectCast(t, DieselGeneratorTable).RatedVoltage <= 1000)
            If table IsNot Nothing Then DieselGeneratorSets.Add(DirectCast(table, DieselGeneratorTable))
        End If
    End Sub

    ''' <summary>
    ''' Only two exact pairs count: 1 phase at 230 and 3 phases at 400. A table with 3 phases at 230
    ''' satisfies neither. First throws InvalidOperationException when the library has no matching
    ''' table, so the library must hold both pairs.
    ''' </summary>
    Private Sub EnsureBothElectricMotorTablesExist()
        Dim singlePhaseExists As Boolean = False
        Dim threePhaseExists As Boolean = False
        Dim motorTables = GetProductTables(Categories.ElectricMotors).ToList
        motorTables.ForEach(Sub(t As ModelTable)
                                Dim motorTable = DirectCast(t, ElectricMotorTable)
                                If motorTable.Phases = 1 And motorTable.RatedVoltage = 230 Then singlePhaseExists = True
                                If motorTable.Phases = 3 And motorTable.RatedVoltage = 400 Then threePhaseExists = True
                            End Sub)
        If singlePhaseExists AndAlso threePhaseExists Then Return
        Dim libTables = Manager.Instance.GetCachedLibrary(Categories.ElectricMotors, VelmeMex.Libraries.LibraryType.Application, New Units).Tables
        If Not singlePhaseExists Then
            Dim table = libTables.Where(Function(t) DirectCast(t, ElectricMotorTable).Phases = 1 And DirectCast(t, ElectricMotorTable).RatedVoltage = 230).First
            If table IsNot Nothing Then ElectricMotors.Add(DirectCast(table, ElectricMotorTable))
        End If
        If Not threePhaseExists Then
            Dim table = libTables.Where(Function(t) DirectCast(t, ElectricMotorTable).Phases = 3 And DirectCast(t, ElectricMotorTable).RatedVoltage = 400).First
            If table IsNot Nothing Then ElectricMotors.Add(DirectCast(table, ElectricMotorTable))
        End If
    End Sub

#End Region

#Region "Building"

    Public Sub ClearAllElements()
        Building.ClearAllElements()
    End Sub

    Public Function GetNewFloor(name As String, elevation As Double) As Floor Implements IProjectWithBuilding.GetNewFloor
        Return New Floor(name, elevation, Building)
    End Function

#End Region

#Region "NationalStandard"
    ''' <summary>
    ''' The getter always returns the same library standard, and the setter ignores its value.
    ''' Climate-data code that reads the standard gets this one regardless of what it assigned.
    ''' </summary>
    Public Property NationalStandard As NationalStandards.NationalStandard Implements IProjectWithClimateData.NationalStandard
        Get
            Return NationalStandards.Libraries.NationalStandards.TOTEE20701_1_2017
        End Get
        Set
            'Nothing to do (Initial form just use it for to be compatible with weather files library)
            'we cant set Electrical project Standard from ElectricalForm
        End Set
    End Property

    Public Property Location As Location Implements IProjectWithClimateData.Location
        Get
            Return _Location
        End Get
        Set
            _Location = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when either the standard or the location is missing; otherwise the standard
    ''' decides the zone for the location.
    ''' </summary>
    Public ReadOnly Property ClimateZone As ClimateZone
        Get
            If NationalStandard IsNot Nothing AndAlso Location IsNot Nothing Then
                Return NationalStandard.EffectiveClimateZoneOfLocation(Location)
            End If
            Return Nothing
        End Get
    End Property

    Public Property MaximumUValuesSource As MaximumUValuesDefinedByUser.MaximumUValuesSource Implements IProjectWithClimateData.MaximumUValuesSource
        Get
            Return CType(_MaximumUValuesSource.Value, MaximumUValuesDefinedByUser.MaximumUValuesSource)
        End Get
        Set(value As MaximumUValuesDefinedByUser.MaximumUValuesSource)
            _MaximumUValuesSource.Value = CInt(value)
        End Set
    End Property
    ''' <summary>
    ''' Maximum U Values are defined by user
    ''' </summary>
    Public ReadOnly Property MaximumUValuesDefinedByUser As MaximumUValuesDefinedByUser Implements IProjectWithClimateData.MaximumUValuesDefinedByUser
        Get
            Return _MaximumUValuesDefinedByUser
        End Get
    End Property
#End Region

#Region "Reports"

    ''' <summary>
    ''' An auto-property initialized with a fresh ReportContent for each project instance.
    ''' </summary>
    Public Property ElectricalInstallationStudy As New ReportContent

#End Region

#Region "Trying to fix Problems"

    ''' <summary>
    ''' Removes unnecessary data for validation
    ''' </summary>
    Private Sub TryFix()

        'remove circuits with zero absorbed power
        Dim listPinakas = PPCNode.GetSubNodesRecursiveAlphabeticallySorted.OfType(Of Pinakas).ToList
        ' Circuits are gathered across boards sorted alphabetically, but the order does not affect
        ' which circuits are removed.
        Dim allcircuits = listPinakas.SelectMany(Function(p) p.AllCircuits).ToList

        Dim emptyCircuitguid As New List(Of String) From
                {
                    "d6c5c8af-0a67-4745-8ee3-2e061ab00d86", "2eb22fa7-e629-43bf-93ac-99c3464b60e7", "3305ff25-b4d6-45fd-bdd0-965ff3cadd6b",
                    "19d1a7f4-3843-4063-8a50-8620d8beb48b", "6200b157-f530-45fe-b310-3527f3460c44", "99208f04-17fe-4339-a150-6db25046f622"
                }
        ' GUIDs are compared as lower-case strings, so the fixed list must be written in lower
        ' case to match.
        Dim emptyCircuits = allcircuits.
            Where(Function(c) emptyCircuitguid.Contains(c.guid.ToString.ToLowerInvariant)).ToList

        ' The matches were materialized with ToList, so removing them from their busbars does not
        ' disturb the query that found them.
        For Each c In emptyCircuits
            c.ParentBusBar.BusBarElements.Remove(c)
        Next

        Dim eSymbols = Building.Elements.OfType(Of ESymbol).Where(Function(s) s.Circuit IsNot Nothing AndAlso emptyCircuits.Contains(s.Circuit)).ToList
        eSymbols.ForEach(Sub(s) s.Circuit = Nothing)

        Dim cableLines = Building.Elements.OfType(Of CableLine).Where(Function(s) s.Circuit IsNot Nothing AndAlso emptyCircuits.Contains(s.Circuit)).ToList
        cableLines.ForEach(Sub(c) c.Circuit = Nothing)

    End Sub
    ''' <summary>
    ''' Picks the report date by ReportSettings.ReportsDateType: Current gives the time now, None
    ''' gives Nothing, and Custom gives the stored custom date. The map is rebuilt on each call, so
    ''' Current is always fresh. Any other enum value makes the dictionary lookup throw
    ''' KeyNotFoundException.
    ''' </summary>
    Public Function GetReportsDate() As Nullable(Of Date)
        Dim Dates As New Dictionary(Of ReportsDate, Nullable(Of Date))
        Dates.Add(ReportsDate.Current, DateTime.Now)
        Dates.Add(ReportsDate.None, Nothing)
        Dates.Add(ReportsDate.Custom, ReportSettings.CustomDate)
        Return Dates(ReportSettings.ReportsDateType)
    End Function
#End Region

End Class
