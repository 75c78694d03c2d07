' Exercises heating projects end to end through a shared test bed: saving, reopening and locking
' project files, rejecting files that are not projects, and loading sample and special-case files.
' It also covers importing buildings and driving the start page and project tree in the user
' interface. ClassInitialize builds the test bed once, and TestInitialize calls
' Abbreviations.TestInitialize before each test, so every test reuses the same main form and
' current project through TestBed.Current. A saved project keeps its file locked, so tests that
' save the shared project unlock it afterwards; otherwise a later save or open in another test
' would meet that lock. Modal windows raised while opening files are closed by a timer helper, so
' a reported failure does not block the run.
Imports System.IO
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.TSystem
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Piping
Imports VelmeMex.Projects
Imports VelmeMex.Tests
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

<TestClass()>
Public Class Projects
    ''' <summary>
    ''' Runs once before any test in the class; the test bed it builds supplies the main form and
    ''' current project that every test below reads through TestBed.Current.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Initialize(tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub

    ''' <summary>
    ''' Runs before every test, so whatever Abbreviations.TestInitialize prepares is redone for each
    ''' test, whatever order the framework chooses.
    ''' </summary>
    <TestInitialize()>
    Public Sub TestInitialize()
        Abbreviations.TestInitialize()
    End Sub

    <TestMethod> Public Sub ProjectNeedsUpdate_If_Version_Is_1_0_0_0()
        Assert.IsTrue(TestBed.Current.mainForm.Project.ProjectNeedsUpgrade(New System.Version(1, 0)))
    End Sub

    <TestMethod> Public Sub TemplateLoadsSuccessfully()
        ' Passes as long as building a project from a name and an empty second argument throws
        ' nothing; the instance is not inspected afterwards.
        Dim project_without_name_or_file = New HeatingProject("my new project", "")
    End Sub

    <TestMethod> Public Sub NewProjectIsSavedSuccessfully()
        ' GetTempFileName creates an empty file and returns its path, so Save writes over an
        ' existing file here rather than creating a new one.
        Dim CrtProjectSavePath = Path.GetTempFileName
        Try
            Dim success = TestBed.Current.project.Save(CrtProjectSavePath)
            Assert.AreEqual(Project.SaveProjectResult.Ok, success)
        Finally
            TestBed.Current.project.Unlock()
            System.IO.File.Delete(CrtProjectSavePath)
        End Try
    End Sub

    <TestMethod> Public Sub SavedProjectOpensBack()
        ' A fresh GUID name in the temp folder keeps each run from colliding with a file left
        ' behind, or still locked, by an earlier run.
        Dim file = Path.Combine(Path.GetTempPath, System.Guid.NewGuid.ToString & ".heatingproj")
        Dim saved = CType(TestBed.Current.project, HeatingProject)
        Assert.AreEqual(Project.SaveProjectResult.Ok, saved.Save(file))
        ' Save leaves the file locked (see ProjectAlreadyOpen_IsFileLocked); unlocking first lets
        ' the reopen below return Ok instead of FileLocked.
        saved.Unlock()
        ' Abort is never Ok, so the assertion below only passes once OpenProject has written its
        ' own outcome into this variable.
        Dim result = Project.OpenProjectResult.Abort
        Dim opened = CType(TestBed.Current.OpenProject(file, result), HeatingProject)
        Assert.AreEqual(Project.OpenProjectResult.Ok, result)
        ' The round trip is checked by counts only: manifolds and floors must survive save and
        ' reopen, but their contents are not compared.
        Assert.AreEqual(saved.Manifolds.Count, opened.Manifolds.Count)
        Assert.AreEqual(saved.Building.Floors.Count, opened.Building.Floors.Count)
    End Sub

    ''' <summary>
    ''' A text file named like a project is reported, and the main form keeps its project.
    ''' </summary>
    <TestMethod> Public Sub TextFileWithProjectExtension_IsNotShown()
        Dim file = Path.Combine(Path.GetTempPath, System.Guid.NewGuid.ToString & ".heatingproj")
        ' Plain text under the project extension, so the open path has to reject it by its
        ' content, since the name alone looks valid.
        System.IO.File.WriteAllText(file, "not a project")
        ' The reference is kept so AreSame below proves the main form still holds this very
        ' object, not merely an equal project.
        Dim shown = TestBed.Current.mainForm.Project
        ' The failure is reported in a modal window; CloseMessageBoxes dismisses it so OpenProject
        ' can return and the test does not hang.
        CloseMessageBoxes(Sub() FormsApplication.Current.OpenProject(file))
        Assert.AreSame(shown, TestBed.Current.mainForm.Project)
    End Sub

    ''' <summary>
    ''' A project file that is already open (saved, so locked) opens again as FileLocked.
    ''' </summary>
    <TestMethod> Public Sub ProjectAlreadyOpen_IsFileLocked()
        Dim file = Path.Combine(Path.GetTempPath, System.Guid.NewGuid.ToString & ".heatingproj")
        Dim saved = CType(TestBed.Current.project, HeatingProject)
        ' The file stays locked after Save, and Unlock is called only after the second open,
        ' because that lock is what the open must detect.
        Assert.AreEqual(Project.SaveProjectResult.Ok, saved.Save(file))
        ' Abort differs from FileLocked, so a result the constructor never wrote fails the
        ' assertion instead of passing.
        Dim result = Project.OpenProjectResult.Abort
        CloseMessageBoxes(Sub()
                              ' The constructor reports its outcome through result; any modal
                              ' notice it raises is closed by the surrounding helper.
                              Dim again As New HeatingProject(file, result)
                          End Sub)
        ' Unlocking comes before the Assert so that a failed assertion still leaves the shared
        ' project unlocked for later tests.
        saved.Unlock()
        Assert.AreEqual(Project.OpenProjectResult.FileLocked, result)
    End Sub

    ''' <summary>
    ''' The start page's settings: the report settings tab the program puts in front shows its own
    ''' page, and only that page shows.
    ''' </summary>
    <TestMethod> Public Sub SettingsFirstTab_ShowsItsOwnPage()
        ' The panel is hosted in a shown form because Control.Visible reports False for any
        ' control whose parent chain is not displayed, which would make both visibility checks
        ' meaningless.
        Using host As New Form
            Dim start As New VelmeMex.Applications.WindowsForms.HeatingDesign.pnlStartPage With {.Dock = DockStyle.Fill}
            host.Controls.Add(start)
            host.Show()
            start.ShowSettings()
            ' Controls.Find with searchAllChildren True searches nested containers; indexing (0)
            ' throws if no control has that name, which fails the test.
            Dim tabs = CType(start.Controls.Find("TabSettingsGroups", True)(0), TabControl)
            Assert.IsTrue(tabs.SelectedTab.Visible)
            ' Together with the previous check, exactly one visible page means the selected page
            ' shows and every other page is hidden.
            Assert.AreEqual(1, tabs.TabPages.Cast(Of TabPage)().Count(Function(p) p.Visible))
        End Using
    End Sub

    <TestMethod> Public Sub StartPage_LicenseAgreementOpens()
        ShowStartPageView("EULA")
    End Sub

    <TestMethod> Public Sub StartPage_AboutOpens()
        ShowStartPageView("AboutTool")
    End Sub

    ''' <summary>
    ''' Chooses a view of the start page, as its ribbon option does.
    ''' </summary>
    Private Shared Sub ShowStartPageView(key As String)
        ' The panel is created without a host form; the test passes when switching to the
        ' requested view throws nothing.
        Dim start As New VelmeMex.Applications.WindowsForms.HeatingDesign.pnlStartPage
        ' The event arguments are built as the option button would send them, with an empty list
        ' as the third argument; key selects the view.
        start.UpdateMyToolset(key, New VelmeMex.WindowsForms.Toolsets.OptionButtonChangedEventArgs(start.ToolSet, True, New List(Of String)))
    End Sub

    ''' <summary>
    ''' Closes the message boxes that action shows.
    ''' </summary>
    Private Shared Sub CloseMessageBoxes(action As Action)
        ' A Windows Forms timer ticks through the UI thread's message loop, and a modal window
        ' runs its own loop, so ticks keep arriving while action is blocked inside ShowDialog.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            ' Each tick closes every open form whose Modal is True, which ends its ShowDialog
            ' call; ToList copies the forms first because closing one changes OpenForms while it
            ' is being enumerated.
            AddHandler timer.Tick, Sub() System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            timer.Start()
            ' When action returns, Using disposes the timer and stops further ticks; if action
            ' never enters a message loop, the timer never ticks at all.
            action()
        End Using
    End Sub

    <TestMethod> Public Sub ProjectDefaultValues()
        ' The project held by the test bed must start with four manifolds; DirectCast throws if
        ' that project is not a HeatingProject.
        Assert.AreEqual(4, DirectCast(TestBed.Current.project, HeatingProject).Manifolds.Count)
    End Sub

    <TestMethod> Public Sub OpenSampleProjects()
        Dim ProjectDirectory = New DirectoryInfo(
            Path.Combine(TestBed.ExecutingFolder.FullName, "sample_projects"))
        Dim FileInfos = ProjectDirectory.GetFiles("*.heatingproj").ToList()
        ' Guards against a missing or emptied sample folder: with no files, the loop below would
        ' pass without opening anything.
        Assert.IsTrue(FileInfos.Count >= 3)
        For Each file In FileInfos
            Dim index = FileInfos.IndexOf(file)
            Console.Write($"Opening {file.Name}...")
            ' UnknownFilePath is not Ok, so the assertion further down only passes once the
            ' constructor has written its own outcome.
            Dim result = Project.OpenProjectResult.UnknownFilePath
            Dim prj = New HeatingProject(file.FullName, result)
            ' Weather data is ensured before the project is handed to the main form and its ribbon
            ' tabs are clicked.
            prj.EnsureWeatherDataExists()
            VelmeMex.Tests.Abbreviations.frm.SetProjectForUnitTests(prj)
            ' Clicking every project ribbon tab opens each panel against the loaded project, so a
            ' panel that throws on this file fails the test.
            VelmeMex.Tests.Abbreviations.frm.ProjectRibbonTabs.ForEach(Sub(tab) VelmeMex.Tests.Abbreviations.frm.ClickRibbonTab(tab.Key))
            Console.WriteLine($"{result.ToString}")
            Assert.AreEqual(Project.OpenProjectResult.Ok, result)
            ' Rooms counted through the building must match the project's Rooms() result for every
            ' sample file, not just the first.
            Assert.AreEqual(prj.Building.Rooms.Count, prj.Rooms().Count)
        Next
    End Sub

    <TestMethod> Public Sub ProjectThatContainsBadPipeRoutes()
        ' The file sits in a Failing folder, yet the test requires it to open with Ok: bad stored
        ' pipe routes must not stop the load.
        Dim file = Path.Combine(TestBed.ExecutingFolder.FullName, "TestProjects", "Failing", "bad-pipe-routes.heatingproj")
        Dim result = Project.OpenProjectResult.UnknownFilePath
        Dim loadedProject = New HeatingProject(file, result)
        Assert.AreEqual(Project.OpenProjectResult.Ok, result)
    End Sub

    <TestMethod> Public Sub CirculatorPumps_StillLoadSuccessfully_AfterMovingThemIntoPiping()
        Dim file = Path.Combine(TestBed.ExecutingFolder.FullName, "TestProjects", "circulator-pump.heatingproj")
        Dim result = Project.OpenProjectResult.UnknownFilePath
        Dim loadedProject = New HeatingProject(file, result)
        ' The file must yield exactly one element of type Piping.Elements.Pump among the
        ' building's elements after loading.
        Assert.AreEqual(1, loadedProject.Building.Elements.OfType(Of VelmeMex.Piping.Elements.Pump)().Count)
    End Sub

#Region "GUI-tests"

    <TestMethod> Public Sub HeatingProjectDefaultTree()
        VelmeMex.Tests.Abbreviations.Reset()
        VelmeMex.Tests.Abbreviations.ClickRibbonTabGeneral()
        Dim ctrl = VelmeMex.Tests.Abbreviations.frm.FocusedPanel
        Dim tree = TestBed.Current.AssertThat(ctrl).GetTreeViewTester("ProjectTree")
        ' Trimming both sides lets the expected literal and the tester's rendering differ only in
        ' leading or trailing whitespace.
        Dim actual = tree.GetTextualRepresentation.Trim
        ' L receives both trees and its result is the text compared; in each, a child line starts
        ' with ├─ or └─, and each deeper level adds a two-character prefix of │ or blanks.
        Dim expected = SimpleLocalization.L(NewProjectTreeEnglish, NewProjectTreeGreek).Trim
        Assert.AreEqual(expected, actual)
    End Sub

    ''' <summary>
    ''' Passes when assigning each flattened node in turn as SelectedNode throws nothing; nothing is
    ''' asserted about what each node shows.
    ''' </summary>
    <TestMethod> Public Sub ClickAllProjectTreeNodes()
        VelmeMex.Tests.Abbreviations.Reset()
        Dim frm = TestBed.Current.mainForm
        frm.ClickRibbonTab("TabGeneral")
        Dim p = frm.FocusedPanel
        Dim tree = TestBed.Current.AssertThat(p).GetTreeViewTester("")
        Dim nodes = tree.GetAllNodesFlattened
        nodes.ForEach(Sub(n) tree.TreeViewControl.SelectedNode = n)
    End Sub

    ''' <summary>
    ''' Expected English rendering of the new project's tree. A doubled quote in this literal stands
    ''' for one quote character, and continuation lines start at column zero because any indentation
    ''' would become part of the text.
    ''' </summary>
    Private Shared ReadOnly Property NewProjectTreeEnglish As String
        Get
            Return "Project general data
Project Engineers
Units of measurement
Climate data
Flats (properties)
Hydronic settings
├─Rigid piping systems
│ ├─Copper pipe - solderd fittings
│ ├─Steel pipe - threaded fittings
│ └─Multilayer pipe PEX - pressed fittings
├─Flexible piping systems
│ └─PEX pipe
└─Εύκαμπτοι αεραγωγοί
  └─Αεραγωγός από Σπιράλ αλουμινίου
Radiator settings
FCUs Settings
Miscellaneous. Settings
UFH settings
├─Μοκέτα
├─Πλακάκια κολλητά
├─Μάρμαρο με λάσπη
└─Ξύλινο παρκέ κολλητό
Project BIM libraries
├─Hydronic Heat Emitters
│ ├─Radiators
│ │ ├─VOGEL UND NOOT , STANDARD , H=1800mm
│ │ ├─Buderus , Logatrend VCM-Profil , Type 22 H=900 mm
│ │ ├─Buderus , Logatrend VCM-Profil , Type 22 H=600 mm
│ │ ├─Buderus , Logatrend VCM-Plan , Type 22 H=900 mm
│ │ ├─Buderus , Logatrend VCM-Plan , Type 22 H=600 mm
│ │ ├─Buderus , Logatrend VC-Profil , Type 22 H=900 mm
│ │ ├─Buderus , Logatrend VC-Profil , Type 22 H=600 mm
│ │ ├─Buderus , Logatrend VC-Plan , Type 22 H=900 mm
│ │ ├─Buderus , Logatrend VC-Plan , Type 22 H=600 mm
│ │ ├─Buderus , Logatrend C-Profil , Type 22 H=600 mm
│ │ ├─Buderus , Logatrend C-Plan , Type 22 H=900 mm
│ │ ├─Buderus , Logatrend C-Profil , Type 22 H=900 mm
│ │ └─Buderus , Logatrend C-Plan , Type 22 H=600 mm
│ ├─Fan Coil Units (FCU)
│ │ ├─CLIMAVENETA , i-LIFE2 SLIM , i-LIFE2 SLIM DLIU
│ │ ├─CLIMAVENETA , i-LIFE2 SLIM , i-LIFE2 SLIM DLMV
│ │ ├─AERMEC , FCX 2-pipe systems , FCX_A
│ │ └─GALLETTI , ESTRO FC with plenum box
│ └─DHW boilers
│   ├─CORDIVARI , BOLLY , BOLLY 2FIT
│   └─REFLEX , Serires S , Single coil hot water heater
├─Hydronic Heat Generators
│ ├─Air-to-water heat pumps
│ │ ├─HITACHI , YUTAKI M
│ │ └─HITACHI , YUTAKI S80
│ ├─Floor-standing boilers
│ │ ├─TASSO , T
│ │ └─DE DIETRICH , GT300
│ └─Wall-hung boilers
│   └─UNICAL , ALKON R
├─Direct Expansion Air-Conditioners
│ ├─Direct expansion (DX) Split Air-conditioners
│ │ ├─Daikin , Split Air-Conditioner with wall mounted unit FTXC-D + RXC-D
│ │ └─Mitsubishi , Split Air-conditioner MSZ-AY series
│ ├─Direct expansion (DX) air-condition Outdoor units
│ │ └─Daikin , Air-conditioner outdoor unit RXC-D
│ └─Direct expansion (DX) air-condition Indoor units
│   └─Daikin , Wall mounted air-conditioner indoor unit FTXC-D
├─Boiler Room
│ ├─Expansion tanks
│ │ └─ZILMET , CAL - PRO
│ ├─Circulator pumps
│ │ ├─WILO , Stratos Threaded
│ │ └─WILO , TOP-S Threaded
│ ├─Buffer tanks
│ │ └─SICCtech , English family name
│ ├─Preassembled boiler room manifolds
│ │ └─Giacomini , R586 , R586SEP
│ └─Custom made manifolds
│   ├─Polypropylene , Custom made  manifolds , Polypropylene tube DN80,  Primary ports 2""F left side, Secondary ports 1"" downwards
│   └─Polypropylene , Custom made  manifolds , polypropylene tube DN80, primary ports 2""F left side, secondary ports 1"" downwards
├─Piping
│ ├─Preassembled apartement manifolds
│ │ ├─Giacomini , R553 , R553FK 1"" Base 18
│ │ ├─UPONOR , ST , ST
│ │ ├─UPONOR , ST , ST LS
│ │ └─REHAU , HKV , HKV-D
│ ├─Rigid pipes
│ │ ├─EN 1057 , Copper pipe heavy type (ΕΝ 1057)
│ │ ├─aquatherm , Green pipe , Faser
│ │ ├─DIN 2440 , Steel pipe DIN 2440
│ │ └─Comap , MultiSKIN4 MSS
│ └─Flexible pipes
│   ├─COMAP , Betapex , Betapex-retube Natural
│   ├─InterPlast , COMO FLOOR Pex MD
│   ├─REHAU , RAUTHERM , RAUTHERM
│   └─Uponor , Comfort , Comfort
├─Ducted Units
│ ├─Flexible air-ducts
│ │ └─ALNOR , Flexible aluminium duct reinforced with steel wire
│ └─Air diffusers
│   ├─AIR GRILLES , Στόμια γραμμικά (liner diffusers) , LF201 fixed blades with 12 mm pitch
│   └─AIR GRILLES , Στόμια γραμμικά (liner diffusers) , LF201 fixed blades with 12 mm pitch
└─UFH dry type
  └─UFH plates without screed
    └─Kaminotechniki , KamFloor , 0.6x0.6
Pipe Accessories
├─Radiactor accessories
│ ├─One pipe system
│ │ ├─Heimeier, E-Z Angle type, Thermostatc Valve for bathroom radiators - angle type - single-pipe system 
│ │ ├─Heimeier, E-Z Straight type, Thermostatc Valve for bathroom radiators - straight type - single-pipe system 
│ │ ├─Giacomini, R436, Radiator connection system - single-pipe systems - thermostatic valve - floor connection 
│ │ ├─Giacomini, R436M, Radiator connection system - single-pipe systems - thermostatic valve -wall connection 
│ │ ├─Heimeier, Vekolux Angle, Radiator double connection angle valve -drain-off facility - single-pipe system - radiator G3/4"" male thread
│ │ └─Heimeier, Vekolux Straight, Radiator double connection straight valve -drain-off facility - single-pipe system - radiator G3/4"" male thread
│ ├─Two pipe system
│ │ ├─Heimeier, Duolux 50 Angle type, Radiator connection system - two pipe systems - axis valve - wall connection 
│ │ ├─Heimeier, E-Z Angle type, Thermostatc Valve for bathroom radiators - angle type - two-pipe system 
│ │ ├─Heimeier, E-Z Straight type, Thermostatc Valve for bathroom radiators - straight type - two-pipe system 
│ │ ├─Giacomini, R438, Radiator valve for twin pipe system - micrometric unit with thermostatic option - connection from floor
│ │ ├─Heimeier, Vekolux Angle, Radiator double connection Angle valve - drain-off facility - two-pipe system - radiator connection G3/4"" male thread
│ │ └─Heimeier, Vekolux Straight, Radiator double connection Straight valve - drain-off facility - two-pipe system - radiator connection G3/4"" male thread
│ └─Misc
│   ├─Heimeier, Mikrotherm Angle, Manual Radiator Angle Valve with preseting and thermostatic option
│   ├─Heimeier, Mikrotherm Straight, Manual Radiator Straight Valve with preseting and thermostatic option
│   ├─Giacomini, R468, Thermostatic head
│   ├─Heimeier, Regulux Angle, Radiator angle lockshield valve
│   └─Heimeier, Regulux Staight, Radiator straight lockshield valve
├─Pipe fittings
│ ├─Steel pipe - Threaded fittings
│ │ ├─Comap, Comap 8241, Reducer male-female
│ │ ├─Viega, Model 3090, Elbow 90° female
│ │ ├─Viega, Model 3120, Elbow 45° female
│ │ ├─Viega, Model 3130, Tee-piece female
│ │ ├─Viega, Model 3180, Cross-piece female
│ │ ├─Viega, Model 3240, Reducing coupling female
│ │ ├─Viega, Model 3241, Reducer male-female
│ │ ├─Viega, Model 3270, Coupling female
│ │ ├─Viega, Model 3280, Coupling male-male
│ │ └─Viega, Model 3301, Cap female
│ ├─Steel pipe - Pressed fittings
│ ├─Copper pipe - Soldered fittings
│ │ ├─Viega, Model 94270G, Adapter soldered - screw female 
│ │ ├─Viega, Viega Model 94243G, Adapter soldered - screw male 
│ │ ├─Viega, Viega Model 95002A, Elbow soldered 90° Female
│ │ ├─Viega, Viega Model 95041, Elbow soldered 45° Female
│ │ ├─Viega, Viega Model 95130, Tee-Piece soldered
│ │ ├─Viega, Viega Model 95240, Reducer solderedFemale
│ │ ├─Viega, Viega Model 95270, Coupling soldered Female
│ │ └─Viega, Viega Model 95301, End  cap soldered Female
│ ├─Copper pipe - Pressed fittings
│ ├─Stainless pipe - Pressed fittings
│ ├─Polypropylne pipe PP-R - Welded fittings
│ ├─Multilayer pipe PEX - Pressed fittings
│ │ ├─Viega, Raxofix Model 5311, Adapter screw Press/Thread Male
│ │ ├─Viega, Raxofix Model 5312, Adapter screw Press/Thread Female
│ │ ├─Viega, Raxofix Model 5315, Reducer Press/Press
│ │ ├─Viega, Raxofix Model 5315, Coupling Press/Press
│ │ ├─Viega, Raxofix Model 5316, Elbow 90° Press/Press
│ │ ├─Viega, Raxofix Model 5318, Tee-piece Press/Press/Press
│ │ ├─Viega, Raxofix Model 5326, Elbow 45° Press/Press
│ │ └─Viega, Raxofix Model 5356, End Cap copper press Female
│ ├─Glued PVC
│ ├─Polypropylene push-fit
│ ├─Flexible copper pipe
│ ├─PEX pipe
│ ├─ALUPEX pipe
│ ├─Flexible air-duct - aluminium spiral
│ └─Misc
└─Misc
  ├─Danfoss, Danfoss , Compression fitting for steel/copper pipes - male thread
  ├─Giacomini, R178, Compression fitting for steel/copper pipes - female thread
  └─Giacomini, R179, Compression fitting for plastic pipes - female thread"
        End Get
    End Property

    ''' <summary>
    ''' Greek-language rendering of the same tree, with the same drawing characters and quote
    ''' escaping; only one of the two texts is compared in a given run, so they need not match line
    ''' for line.
    ''' </summary>
    Private Shared ReadOnly Property NewProjectTreeGreek As String
        Get
            Return "Γενικά στοιχεία Εργου
Μηχανικοί  Έργου
Μονάδες Mέτρησης
Κλιματικά δεδομένα
Διαμερίσματα (ιδιοκτησίες)
Υδρονικές ρυθμίσεις
├─Ευθύγραμμα συστήματα σωλήνωσης
│ ├─Χαλκοσωλήνας ΕΝ 1057, Κολλητά εξαρτήματα
│ ├─Χαλυβδοσωλήνας - Βιδωτά εξαρτήματα
│ └─Πολυστρωματική σωλήνα PEX - Πρεσαριστά εξαρτήματα 1
├─Εύκαμπτα συστήματα σωλήνωσης
│ └─PEX σωλήνας
└─Εύκαμπτοι αεραγωγοί
  └─Αεραγωγός από Σπιράλ αλουμινίου
Ρυθμίσεις θ. σωμάτων
Ρυθμίσεις FCUs
Πρόσθετες ρυθμίσεις
Ρυθμίσεις UFH
├─Μοκέτα
├─Πλακάκια κολλητά
├─Μάρμαρο με λάσπη
└─Ξύλινο παρκέ κολλητό
Βιβλιοθήκες BIM έργου
├─Υδρονικοί εκπομποί θερμότητας
│ ├─Θερμαντικά σώματα
│ │ ├─VOGEL UND NOOT , STANDARD , H=1800mm
│ │ ├─Buderus , Logatrend VCM-Profil , Τύπος 22 H=900 mm
│ │ ├─Buderus , Logatrend VCM-Profil , Τύπος 22 H=600 mm
│ │ ├─Buderus , Logatrend VCM-Plan , Τύπος 22 H=900 mm
│ │ ├─Buderus , Logatrend VCM-Plan , Τύπος 22 H=600 mm
│ │ ├─Buderus , Logatrend VC-Profil , Τύπος 22 H=900 mm
│ │ ├─Buderus , Logatrend VC-Profil , Τύπος 22 H=600 mm
│ │ ├─Buderus , Logatrend VC-Plan , Τύπος 22 H=900 mm
│ │ ├─Buderus , Logatrend VC-Plan , Τύπος 22 H=600 mm
│ │ ├─Buderus , Logatrend C-Profil , Τύπος 22 H=600 mm
│ │ ├─Buderus , Logatrend C-Plan , Τύπος 22 H=900 mm
│ │ ├─Buderus , Logatrend C-Profil , Τύπος 22 H=900 mm
│ │ └─Buderus , Logatrend C-Plan , Τύπος 22 H=600 mm
│ ├─Μονάδες Ανεμιστήρα-Στοιχείου (FCU)
│ │ ├─CLIMAVENETA , i-LIFE2 SLIM , i-LIFE2 SLIM DLIU
│ │ ├─CLIMAVENETA , i-LIFE2 SLIM , i-LIFE2 SLIM DLMV
│ │ ├─AERMEC , FCX 2-pipe systems , FCX_A
│ │ └─GALLETTI , ESTRO FC με κουτι Plenum 
│ └─Παρασκευαστήρες ΖΝΧ
│   ├─CORDIVARI , BOLLY , Θερμαντήρας ζεστού νερού με δύο στοιχεία
│   └─REFLEX , Serires S , Θερμαντήρας ζεστού νερού με ένα στοιχείο
├─Υδρονικές γεννήτριες θερμότητας
│ ├─Αντλίες θερμότητας αέρα-νερού
│ │ ├─HITACHI , YUTAKI M
│ │ └─HITACHI , YUTAKI S80
│ ├─Επιδαπέδιοι Λέβητες
│ │ ├─TASSO , T
│ │ └─DE DIETRICH , GT300
│ └─Επιτοίχιοι λέβητες
│   └─UNICAL , ALKON R
├─Κλιματιστικά απευθείας εκτόνωσης (DX)
│ ├─Διαιρούμενα κλιματιστικά απευθείας εκτόνωσης (DX)
│ │ ├─Daikin , Διαιρούμενο (Split)  κλιματιστικό με επίτοιχη μονάδα FTXC-D + RXC-D
│ │ └─Mitsubishi , Διαιρούμενο κλιματιστιό (Split)  σειράς MSZ-AY
│ ├─Εξωτερικές μονάδες κλιματιστικών απευθείας εκτόνωσης (DX)
│ │ └─Daikin , Εξωτερική μονάδα κλιματιστικού απευθείας εκτόνωσης RXC-D
│ └─Εσωτερικές μονάδες κλιματιστικών απευθείας εκτόνωσης (DX)
│   └─Daikin , Επιτοίχια εσωτερική μονάδα κλιματιστικού FTXC-D
├─Λεβητοστάσιο
│ ├─Δοχεία διαστολής
│ │ └─ZILMET , CAL - PRO
│ ├─Αντλίες κυκλοφορητές
│ │ ├─WILO , Stratos Βιδωτές
│ │ └─WILO , TOP-S Βιδωτές
│ ├─Δοχεία αδρανείας
│ │ ├─Assos , Δοχεία δρανείας χωρίς εναλλάκτες,, Buffer 0Α
│ │ ├─SICCtech , Αναρτημένα Δοχεία αδράνείας για θέρμανση και ψύξη , Pmax=6 bar , 218GP
│ │ ├─SICCtech , Δοχεία αποθήκευσης για συστήματα ψύξης, 218G EXTRA, Pmax = 6 bar
│ │ └─Assos , Δοχεία δρανείας χωρίς εναλλάκτες, Buffer 0B
│ ├─Προσυναρμολογημένοι συλλέκτες λεβητοστασίου
│ │ └─Giacomini , R586 , Ονομα Οικογένειας
│ └─Συλλέκτες κατά παραγγελία
│   ├─Polypropylene , Συλλέκτες κατά παραγγελία, σωλήνας πολυπροπυλενίου DN80,  Πρωτεύουσες θύρες F2"" αριστερη πλευρά , Δευτερεύουσες θύρες F1"" προς τα κάτω
│   └─Polypropylene , Συλλέκτες κατά παραγγελία, σωλήνας πολυπροπυλενίου DN80,  Πρωτεύουσες θύρες F2"" αριστερη πλευρά , Δευτερεύουσες θύρες F1"" προς τα πάνω
├─Σωληνωσεις
│ ├─Προσυναρμολογημένοι συλλέκτες διαμερίσματος
│ │ ├─Giacomini , R553 , R553FK 1"" Base 18
│ │ ├─UPONOR , ST , ST
│ │ ├─UPONOR , ST , ST LS
│ │ └─REHAU , HKV , HKV
│ ├─Ευθύγραμμοι σωλήνες
│ │ ├─EN 1057 , Χαλκ/νας βαρέως τύπου (ΕΝ 1057)
│ │ ├─aquatherm , Green pipe , Aquatherm Faser πράσινος
│ │ ├─DIN 2440 , Χαλυβδοσωλήν με ραφή DIN 2440
│ │ └─Comap , MultiSKIN4 MSS
│ └─Eύκαμπτοι σωλήνες
│   ├─COMAP , Betapex , BETAPEX-RETUBE NATURAL
│   ├─InterPlast , Ονομα Οικογένειας
│   ├─REHAU , RAUTHERM , RAUTHERM S
│   └─Uponor , Comfort , Comfort Pipe PLUS
├─Καναλάτες Μονάδες
│ ├─Eύκαμπτοι αεραγωγοί
│ │ └─ALNOR , Εύκαμπτος αεραγωγός αλουμινίου ενισχυμένος με χαλυβδινο συρμα
│ └─Στόμια αέρα
│   ├─AIR GRILLES , Στόμια γραμμικά (liner diffusers) , LF201 γραμμικά με σταθερά πτερύγια με βήμα 12 mm, με plenum
│   └─AIR GRILLES , Στόμια σχισμής (slot diffusers) , SL-851-L μιάς σχισμής πλάτους 1"", με plenum τύπου Ω
└─UFH ξηρής δόμησης
  └─Πλάκες UFH  ξηρής δόμησης
    └─Kaminotechniki , KamFloor , 0.6x0.6
Εξαρτήματα σωλήνων
├─Εξαρτήματα θ. σωμάτων
│ ├─Μονοσωλήνιο σύστημα
│ │ ├─Heimeier, E-Z Angle type, Θερμοστατική βαλβίδα για θ.σώματα λουτρού - γωνιακή - μονο-σωλήνιο σύστημα
│ │ ├─Heimeier, E-Z Straight type, Θερμοστατική βαλβίδα για θ.σώματα λουτρού - ισια - μονο-σωλήνιο σύστημα
│ │ ├─Giacomini, R436, Σύστημα σύνδεσης θ.σώματος - μονο-σωλήνιο σύστημα - γωνιακή βαλβίδα - σύνδεση από δάπεδο
│ │ ├─Giacomini, R436M, Σύστημα σύνδεσης θ.σώματος - μονο-σωλήνιο σύστημα - γωνιακή βαλβίδα - σύνδεση από τοίχο
│ │ ├─Heimeier, Vekolux Angle, Διπλή γωνιακή βαλβίδα θ.σώματος - δυνατότητα εκκένωσης - μονο-σωλήνιο σύστημα - σύνδεση θ.σώματος G3/4"" αρ.σπείρωμα
│ │ └─Heimeier, Vekolux Straight, Διπλή ίσια βαλβίδα θ.σώματος - δυνατότητα εκκένωσης - μονο-σωλήνιο σύστημα - σύνδεση θ.σώματος G3/4"" αρ.σπείρωμα
│ ├─Δισωλήνιο σύστημα
│ │ ├─Heimeier, Duolux 50 Angle type, Σετ σύνδεσης θ.σώματος - δι-σωλήνιο σύστημα- γωνιακή βαλβίδα - σύνδεση από δάπεδο
│ │ ├─Heimeier, E-Z Angle type, Θερμοστατική βαλβίδα για θ.σώματα λουτρού - γωνιακή - δι-σωλήνιο σύστημα
│ │ ├─Heimeier, E-Z Straight type, Θερμοστατική βαλβίδα για θ.σώματα λουτρού - ισια - δι-σωλήνιο σύστημα
│ │ ├─Giacomini, R438, Βαλβίδα θ.σώματος για δισωλήνιο σύστημα - μικρομετρική μονάδα για θερμοστατική κεφαλή - σύνδεση από δάπεδο
│ │ ├─Heimeier, Vekolux Angle, Διπλή γωνιακή βαλβίδα θ.σώματος - δυνατότητα αποχέτευσης - δι-σωλήνιο σύστημα - σύνδεση θ.σώματος G3/4"" αρ.σπείρωμα
│ │ └─Heimeier, Vekolux Straight, Διπλή ίσια βαλβίδα θ.σώματος - δυνατότητα αποχέτευσης - δι-σωλήνιο σύστημα - σύνδεση θ.σώματος G3/4"" αρ.σπείρωμα
│ └─Διάφορα
│   ├─Heimeier, Mikrotherm Angle, Γωνιακή βαλβίδα θ.σώματος - μικρομετρική ρύθμιση - δυνατότητα θερμοστατικής κεφαλής 
│   ├─Heimeier, Mikrotherm Straight, Ισια βαλβίδα θ.σώματος - μικρομετρική ρύθμιση - δυνατότητα θερμοστατικής κεφαλής
│   ├─Giacomini, R468, Θερμοστατική κεφαλή
│   ├─Heimeier, Regulux Angle, Γωνιακή ρυθμιστική βαλβίδα θερμαντικού σώματος
│   └─Heimeier, Regulux Staight, Ισια ρυθμιστική βαλβίδα θερμαντικού σώματος
├─Εξαρτήματα σύνδεσης
│ ├─Χαλυβδοσωλήνας - Βιδωτά εξαρτήματα
│ │ ├─Comap, Comap 8241, Μαστός εξάγωνος συστολικός Αρσενικός-Θηλυκό
│ │ ├─Viega, Model 3090, Γωνία 90° Θηλυκό
│ │ ├─Viega, Model 3120, Γωνία 45° Θηλυκό
│ │ ├─Viega, Model 3130, Ταφ Θηλυκό
│ │ ├─Viega, Model 3180, Σταυρός Θηλυκό
│ │ ├─Viega, Model 3240, Συστολή Θηλυκό
│ │ ├─Viega, Model 3241, Μαστός εξάγωνος συστολικός Αρσενικός-Θηλυκό
│ │ ├─Viega, Model 3270, Μούφα Θηλυκό
│ │ ├─Viega, Model 3280, Μαστός εξάγωνος Αρσενικός-Αρσενικός
│ │ └─Viega, Model 3301, Τάπα θηλυκή
│ ├─Χαλυβδοσωλήνας - Πρεσαριστά εξαρτήματα
│ ├─Χαλκοσωλήνας - Κολητά εξαρτήματα
│ │ ├─Viega, Model 94270G, Μαστός κολλητός - σπείρωμα θηλυκό
│ │ ├─Viega, Viega Model 94243G, Μαστός κολλητός - σπείρωμα αρσενικό
│ │ ├─Viega, Viega Model 95002A, Γωνία κολλητή 90° θηλυκή
│ │ ├─Viega, Viega Model 95041, Γωνία κολλητή 45° θηλυκή
│ │ ├─Viega, Viega Model 95130, Ταφ κολλητό Θηλυκό
│ │ ├─Viega, Viega Model 95240, Συστολή κολλητή θηλυκή
│ │ ├─Viega, Viega Model 95270, Μαστός κολλητός θηλυκός
│ │ └─Viega, Viega Model 95301, Τάπα κολλητή θηλυκή
│ ├─Χαλκοσωλήνας - Πρεσαριστά εξαρτήματα
│ ├─Ανοξείδωτος σωλήνας - Πρεσαριστά εξαρτήματα
│ ├─Σωλήνας πολυπροπυλένιου PP-R - θερμοκολητά εξαρτήματα
│ ├─Πολυστρωματική σωλήνα PEX - Πρεσαριστά εξαρτήματα
│ │ ├─Viega, Raxofix Model 5311, Μαστός πρεσαριστός / σπείρωμα αρσενικό
│ │ ├─Viega, Raxofix Model 5312, Μαστός πρεσαριστός / σπείρωμα θηλυκό
│ │ ├─Viega, Raxofix Model 5315, Συστολή πρεσαριστή/πρεσαριστή
│ │ ├─Viega, Raxofix Model 5315, Μούφα πρεσαριστή/πρεσαριστή
│ │ ├─Viega, Raxofix Model 5316, Γωνία 90° πρεσαριστή/πρεσαριστή
│ │ ├─Viega, Raxofix Model 5318, Ταφ πρεσαριστό / πρεσαριστό / πρεσαριστό
│ │ ├─Viega, Raxofix Model 5326, Γωνία 45° πρεσαριστή / πρεσαριστή
│ │ └─Viega, Raxofix Model 5356, Τάπα πρεσαριστή θηλυκό
│ ├─Κολλητό PVC
│ ├─Πολυπροπυλένιο push-fit
│ ├─Εύκαμπτος Χαλκοσωλήνας
│ ├─PEX σωλήνας
│ ├─ALUPEX σωλήνας
│ ├─Εύκαμπτος αεραγωγός από σπιράλ αλουμινίου
│ └─Διάφορα
└─Διάφορα
  ├─Danfoss, Danfoss , Συμπιεστό εξάρτημα για χαλκοσωλήνες και σιδηροσωλήνες - σπείρωμα αρσενικό
  ├─Giacomini, R178, Συμπιεστό εξάρτημα για χαλκοσωλήνες και σιδηροσωλήνες - σπείρωμα θηλυκό
  └─Giacomini, R179, Συμπιεστό εξάρτημα για σωλήνες PEX - σπείρωμα θηλυκό"
        End Get
    End Property

#End Region

    <TestMethod> Public Sub OpenIFC()
        ' Each .ifc file found in IFCFiles is imported into its own new project; the test passes
        ' when no import throws, and an empty folder passes without importing anything.
        Dim ProjectDirectory = New DirectoryInfo(Path.Combine(TestBed.ExecutingFolder.FullName, "IFCFiles"))
        Dim ifcFiles = ProjectDirectory.GetFiles("*.ifc").ToList
        For Each ifcFile In ifcFiles
            ' CType throws if the running application is not a FormsApplication;
            ' GetNewProject(False) gives each file its own project instance to import into.
            Dim prj = CType(Application.Current, FormsApplication).GetNewProject(False)
            prj.ImportFrom(ifcFile.FullName)
        Next
    End Sub

    <TestMethod> Public Sub ImportBuildingFromPlumbing()
        Dim file1 = Path.Combine(TestBed.ExecutingFolder.FullName, "TestProjects", "flats-rooms.plumbproj")
        ' A standalone building with its own Units receives the import, so nothing is written into
        ' the shared project's building.
        Dim building = New Building With {.Units = New VelmeMex.Units}
        Dim xtools = New HeatingExtraTools(Abbreviations.prjh)
        ' The importer gets its flat manager from tools built on Abbreviations.prjh; imported
        ' rooms are then checked for an assigned flat.
        Dim importer = New BuildingImporter(building, xtools.GetFlatManager())
        importer.ImportFromFile(file1)
        ' The sample file must produce 3 flats and 6 rooms, with every room linked to a flat.
        Assert.AreEqual(3, building.Flats.Count)
        Assert.AreEqual(6, building.Rooms.Count)
        Assert.IsTrue(building.Rooms.All(Function(r) r.Flat IsNot Nothing))
        ' Flats are checked by index in file order; the room lists below hold 3 + 2 + 1 rooms,
        ' which sums to the 6 asserted above.
        Dim f1 = building.Flats(0)
        Assert.AreEqual("Γκαρσονιέρα", f1.Name)
        Dim f3 = building.Flats(2)
        Assert.AreEqual("Οικογενειακό", f3.Name)
        Dim f2 = building.Flats(1)
        Assert.AreEqual("Ρετιρέ", f2.Name)
        Dim s1 = String.Join(", ", f3.GetRooms().Select(Function(r) r.Name))
        Dim s2 = String.Join(", ", f1.GetRooms().Select(Function(r) r.Name))
        Dim s3 = String.Join(", ", f2.GetRooms().Select(Function(r) r.Name))
        Assert.AreEqual("Δωμάτιο 1, Δωμάτιο 2, Δωμάτιο 3", s1)
        Assert.AreEqual("Δωμάτιο 4, Δωμάτιο 5", s2)
        Assert.AreEqual("Δωμάτιο 6", s3)
    End Sub
End Class
