' Checks the Reports tab's tree in the shared test bed's main form. No two nodes may share a name,
' folders can be checked and unchecked, and after Reload the tree names only the heat loss
' standard chosen. Its whole text must also match an expected tree, given in English and in Greek.
' Tests marked Ignore are skipped by the runner: one opens a test project, and the others build a
' document from a few report sections and write it as a PDF file.
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Heating
Imports VelmeMex.Heating.CentralHeating
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Projects
Imports VelmeMex.Tests
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdObjects
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

<TestClass()>
Public Class Reports

    <ClassInitialize()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        ' Runs once before the class's tests; each test then works on the test bed's main form and
        ' project.
        TestBed.Initialize(tc, True)
    End Sub

    ''' <summary>
    ''' Expected Greek tree in the layout GetTreeTextualRepresentation gives: one node per line,
    ''' children under the ├─ and └─ branches, with │ carrying a parent's line down. Spaces inside
    ''' the text, those at line ends included, are compared as they are; only the ends of the whole
    ''' text are trimmed.
    ''' </summary>
    Dim reportsTreeExpectedGreekText As String = "
Μελέτη
├─Εξώφυλλο
├─Πίνακας περιεχομένων
├─Δεδομένα Μελέτης
├─Μέρος 1, Θερμικές απώλειες
│ ├─Τεχνική περιγραφή συστήματος θέρμανσης
│ ├─Κατάσταση Δομικών Υλικών Εργου
│ ├─Κατάσταση Δομικών Στοιχείων Εργου
│ ├─Φύλλο υπολογισμού Δομικού Στοιχείου
│ ├─Ανοίγματα
│ ├─Κατάσταση Θερμικών Απωλειών ανά Διαμέρισμα
│ ├─Φύλλα υπολογισμού θερμικού φορτίου χώρων κατά EN12831
│ └─Θερμογέφυρες υπόμνημα
├─Μέρος 2, Υπολογισμοί ενδοδαπέδιας θέρμανσης
│ ├─Κατάσταση με ενδοδαπέδια κυκλώματα ανά δωμάτιο
│ ├─Κατάσταση ενδοδαπέδιων κυκλωμάτων ανά Διαμέρισμα
│ └─Φύλλο υπολογισμού ενδοδαπέδιου κυκλώματος
├─Μέρος 3, Υδραυλικός υπολογισμός κυκλωμάτων, Εξισορρόπηση
│ ├─Κατάσταση υδρονικών κυκλωμάτων ανά συλλέκτη
│ └─Φύλλο αναλυτικού υπολογισμού υδρονικού κυκλώματος
├─Μέρος 4, Υδραυλικοί υπολογισμοί κατακόρυφου
│ ├─Κατάσταση με κλάδους σωλήνων
│ ├─Τοπικές αντιστάσεις και Πτώση Πίεσης ανά κλάδο σωλήνα
│ └─Απώλειες κλάδων από πηγή έως εκπομπό
├─Μέρος 5, Προμετρήσεις  
│ ├─Συνοπτική προμέτρηση υλικών έργου
│ ├─Αναλυτική προμέτρηση υλικών έργου
│ └─Συνοπτική προμέτρηση υλικών έργου με εικόνες
├─Μέρος 6, Εξοπλισμός Θέρμανσης
│ ├─Φύλλο δεδομένων οικογένειας Θερμαντικών σωμάτων
│ ├─Φύλλο δεδομένων οικογένειας Μονάδων Ανεμιστήρα-Στοιχείου
│ ├─Φύλλο δεδομένων οικογένειας Αντλιών Θερμότητας
│ ├─Φύλλο δεδομένων οικογένειας Ευθύγραμμων Σωλήνων
│ └─Φύλλο δεδομένων οικογένειας Ευκαμπτων Σωλήνων
├─Μέρος 7, Εξαρτήματα σωλήνων
│ ├─Χαλυβδοσωλήνας - Βιδωτά εξαρτήματα (10)
│ ├─Χαλκοσωλήνας - Κολητά εξαρτήματα (8)
│ ├─Πολυστρωματική σωλήνα PEX - Πρεσαριστά εξαρτήματα (8)
│ ├─PEX σωλήνας (0)
│ └─Εύκαμπτος αεραγωγός από σπιράλ αλουμινίου (0)
├─Μέρος 8, Εξαρτήματα θερμαντικών σωμάτων
│ ├─Μονοσωλήνιο σύστημα (6)
│ ├─Δισωλήνιο σύστημα (6)
│ └─Διάφορα (5)
├─Μέρος 9, Εξαρτήματα διάφορα (3)
└─Μέρος 10, Κλιματισμός
  ├─Αρχείο καιρού, Συντελεστές ηλιακού θερμικού κέρδους (SHGF)
  ├─Αρχείο καιρού, Συνθήκες εξωτερικού αέρα
  ├─Αρχείο καιρού, Ισοδύναμες θερμοκρασίες αέρα (Te)
  ├─Χρονο-προγράμματα Έργου
  ├─Τύποι εξωτερικών σκιάστρων
  ├─Εξωτερικά φορτία
  ├─Εσωτερικά φορτία
  ├─Φορτία αέρα
  ├─Πίνακες Συγκεντρωτικών Στοιχείων Θερμικών/Ψυκτικών Φορτίων Ζωνών
  ├─Προφίλ ψυκτικού φορτίου (cooling  load profile) - Ανάλυση κορυφής
  ├─Κορυφές ψυκτικών φορτίων χώρου
  └─Θερμικά κέρδη και Ψυκτικά φορτία Δωματίου-Ωριαία ανάλυση"

    ''' <summary>
    ''' English counterpart of the Greek tree, in the same layout; the bracketed counts such as (10)
    ''' are part of the node text and must match too.
    ''' </summary>
    Dim reportsTreeExpectedEnglishText As String = "
Project
├─Cover
├─Table of contents
├─Project Data
├─Part 1, Heat losses
│ ├─List of Construction materials of a project
│ ├─List of Construction Types of a project
│ ├─Construction type calculation sheet
│ ├─Openings
│ ├─Heat Losses List per apartment
│ ├─Room Heat Load calculation report acc. to EN12831
│ └─Thermal bridges
├─Part 2, Underfloor Heating calculations
│ ├─List of underfloor circuits per room
│ ├─List of underfloor circuits per flat 
│ └─Underfloor circuit calculation sheet
├─Part 3, Circuit Hydronic calculations, Balancing
│ ├─List of hydronic circuits list per manifold
│ └─Hydronic circuit analytical calculation sheet
├─Part 4, Riser Hydronic calculations
│ ├─List of pipe branches
│ ├─Local resistances and Pressure Drop per pipe-branch
│ └─Branch losses from source to emitter
├─Part 5, Bill of Quantities
│ ├─Project bill of quantities
│ ├─Project list of materials
│ └─Project bill of quantities with pictures
├─Part 6, Heating Equipment
│ ├─Radiators family data sheet
│ ├─Fan coil units family data Sheet
│ ├─Heat Pumps family data sheet
│ ├─Rigid Pipes family data sheet 
│ └─Flexible Pipes family data sheet 
├─Part 7, Pipe Accessories
│ ├─Steel pipe - Threaded fittings (10)
│ ├─Copper pipe - Soldered fittings (8)
│ ├─Multilayer pipe PEX - Pressed fittings (8)
│ ├─PEX pipe (0)
│ └─Flexible air-duct - aluminium spiral (0)
├─Part 8, Radiator Accessories
│ ├─One-pipe system (6)
│ ├─Two-pipe system (6)
│ └─Miscelaneous (5)
├─Part 9, Various Accessories (3)
└─Part 10, Climatisation
  ├─Weather file, Solar Heat Gain Factore (SHGF)
  ├─Weather file, Outside air conditions
  ├─Weather file, Solar-air temperatures (Te)
  ├─Project Time Schedules
  ├─External shades
  ├─External loads
  ├─Internal Loads
  ├─Air loads
  ├─Zone Thermal/Cooling Load Summary Tables
  ├─Cooling load profile - Peak analysis
  ├─Peak coil cooling load
  └─Room Heat gains and Cooling loads -Hour analysis"

    <TestMethod()>
    Public Sub NoDuplicateNameNodes()
        VelmeMex.Tests.Abbreviations.ClickRibbonTab("TabReports")
        Dim nodes As List(Of TreeNode) = VelmeMex.Tests.Abbreviations.GetTreeViewTester("ReportsTree").FlattenNodes
        ' Node names, not their texts, are checked, taken from every node of the flattened tree.
        Dim names As List(Of String) = (From n As TreeNode In nodes Select n.Name).ToList()
        ' Grouping by name and keeping groups of more than one gives each repeated name once; for
        ' example, the names A, B, A give only A.
        Dim duplicateNames As List(Of String) = (From n As String In names
                                                 Group By n
                                                 Into g = Group
                                                 Where g.Count > 1
                                                 Select n).ToList
        Assert.IsFalse(duplicateNames.Any)
    End Sub

    <TestMethod()>
    Public Sub CheckUncheckNodes()
        VelmeMex.Tests.Abbreviations.ClickRibbonTab("TabReports")

        'Reports tree nodes
        Dim nodes As List(Of TreeNode) = VelmeMex.Tests.Abbreviations.GetTreeViewTester("ReportsTree").FlattenNodes
        ' The node names are gathered here but not used by the steps below.
        Dim names As List(Of String) = (From n As TreeNode In nodes Select n.Name).ToList()

        Dim treeTester As VelmeMex.Tests.TreeViewTester = VelmeMex.Tests.Abbreviations.GetTreeViewTester("ReportsTree")
        ' Each folder is checked and then unchecked through its node name; nothing is asserted
        ' beyond these calls not throwing.
        treeTester.CheckNode("Folder-OnepipeCalculations")
        treeTester.UncheckNode("Folder-OnepipeCalculations")
        treeTester.CheckNode("Folder-RadiatorAccessories")
        treeTester.UncheckNode("Folder-RadiatorAccessories")
    End Sub

    <Ignore()>
    <TestMethod()>
    Public Sub BugToBeInvestigated()
        Dim filename As String = GetTestProjectFilename("pelnonex")
        Dim prjh As HeatingProject = New VelmeMex.Heating.HeatingProject(filename, HeatingProject.OpenProjectResult.Ok)
        Dim frm As frmProjectMain = VelmeMex.Tests.Abbreviations.frm
        frm.SetProjectForUnitTests(prjh)
        VelmeMex.Tests.Abbreviations.ClickRibbonTabGeneral()
    End Sub

    <TestMethod()>
    Public Sub ReloadReportsTreeAfterChangeOfStandard()
        VelmeMex.Tests.Abbreviations.Reset()
        VelmeMex.Tests.Abbreviations.ClickRibbonTab("TabReports")

        ' The standard is set, then Reload is clicked, and the tree's text must name only the
        ' standard chosen.
        Abbreviations.prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("Reload")
        Dim reportsTree As String = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("")
        Assert.IsTrue(reportsTree.Contains("DIN4701"))
        Assert.IsFalse(reportsTree.Contains("EN12831"))

        ' Switching to EN12831 must drop every DIN4701 entry from the reloaded tree.
        Abbreviations.prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("Reload")
        reportsTree = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("")
        Assert.IsFalse(reportsTree.Contains("DIN4701"))
        Assert.IsTrue(reportsTree.Contains("EN12831"))

        ' Going back to DIN4701 shows that the switch works both ways, not only away from the
        ' first standard.
        Abbreviations.prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.DIN4701
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("Reload")
        reportsTree = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("")
        Assert.IsTrue(reportsTree.Contains("DIN4701"))
        Assert.IsFalse(reportsTree.Contains("EN12831"))
    End Sub

    <TestMethod()>
    Public Sub AssertReportsTreeNodes()
        VelmeMex.Tests.Abbreviations.Reset()
        VelmeMex.Tests.Abbreviations.ClickRibbonTab("TabReports")
        ' The tree is rebuilt with EN12831, since both expected trees list the EN12831 calculation
        ' sheet.
        Dim rebuildReports = Sub()
                                 Abbreviations.prjh.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831
                                 VelmeMex.Tests.Abbreviations.ClickRibbonButton("Reload")
                             End Sub

        rebuildReports.Invoke()

        Dim actual As String = VelmeMex.Tests.Abbreviations.GetTreeTextualRepresentation("")
        ' The expected text is what SimpleLocalization.L returns when given both trees, English
        ' first.
        Dim expected As String = SimpleLocalization.L(reportsTreeExpectedEnglishText, reportsTreeExpectedGreekText).Trim
        ' Both sides are trimmed, so the line break that opens each literal and any trailing break
        ' from the tree do not count.
        Assert.AreEqual(expected.Trim, actual.Trim)
    End Sub

    Private Function GetTestProjectFilename(ByVal filenameWithoutExtension As String) As String
        ' For example, "pelnonex" becomes "<executing
        ' folder>\Tests\projects\pelnonex.heatproj".
        Return Path.Combine(TestProjectsFolder, $"{filenameWithoutExtension}.heatproj")
    End Function

    Private ReadOnly Property TestProjectsFolder As String
        Get
            ' Built from the test bed's executing folder each time it is read.
            Return Path.Combine(TestBed.ExecutingFolder.FullName, "Tests\projects")
        End Get
    End Property

    <Ignore>
    <TestMethod>
    Public Sub InvestigateTocEntryExtraSpace()
        ' The document is built from the reports template, and sections are then added in the
        ' order they appear in it: cover, table of contents, and three heating report sections for
        ' the shared project.
        Dim doc As New Documents.Document("test pdf creator", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.MinValue, "", True)
        'Section Cover-------------------------------------------------------------------------
        doc.Sections.Add(Documents.Cover.Default_(doc,
                                                            "Αυτός είναι ο τίτλος του εξωφύλλου",
                                                            "Και αυτός είναι ο υπότιτλος",
                                                            "", "", "", "", "",
                                                            Documents.Section.PageOrientations.Portrait,
                                                            Documents.Section.PaperSizes.A4))

        'Section table of contents-------------------------------------------------------------
        doc.Sections.Add(Documents.TOC.Default_(doc, "Πίναξ περιεχομένων", 3))

        'Section Type of Constructions-------------------------------------------------------
        doc.Sections.Add(New Heating.Reports.ConTypes(doc, Abbreviations.prjh.Building.ConstructionTypes.ToList, Abbreviations.prjh))

        'Section Construction Materials table-------------------------------------------------
        doc.Sections.Add(New Heating.Reports.ConMaterials(doc, Abbreviations.prjh))

        'Section Openings table-------------------------------------------------
        doc.Sections.Add(New Heating.Reports.Openings(doc, Abbreviations.prjh))

        ' The even page count is set once all sections are added and before the document is
        ' converted.
        doc.ForceEvenPageCount = True

        Dim pdfConverter As New Documents.PDFConverter("", Documents.PDFConverter.Modes.Normal, Documents.PdfAType.None)
        Dim newFilename As String = "c:\temp\test-new.pdf"
        ' The document is converted and written as a PDF to a fixed file, overwriting any earlier
        ' run's output.
        pdfConverter.WritePdf(doc, newFilename)
    End Sub

    <Ignore()>
    <TestMethod()>
    Public Sub InvestigateNewPdfCreatorRowMinimumHeight()
        Dim doc As New Documents.Document("test pdf creator", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.MinValue, "", True)
        Dim section As New Documents.Section("test section", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4, -1.0F)
        doc.Sections.Add(section)
        Dim table As New Documents.Table(18, 1)
        table.AddCell("text", Nothing, Nothing, Documents.Style.HorizontalAlignments.NotSet, Documents.Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F, Documents.Table.Cell.TextOrientations.Horizontal, -1.0F)
        ' The single table row is given a minimum height of 5 before the table goes into the
        ' section.
        table.LastRow.MinimumHeight = 5
        section.Content.Add(table)
        Dim pdfConverter As New Documents.PDFConverter("", Documents.PDFConverter.Modes.Normal, Documents.PdfAType.None)
        Dim newFilename As String = "c:\temp\test-new.pdf"
        pdfConverter.WritePdf(doc, newFilename)
    End Sub

    <Ignore()>
    <TestMethod()>
    Public Sub InvestigateEmptyRowInTOC()
        Dim doc As New Documents.Document("test pdf creator", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.MinValue, "", True)

        'Setup building
        Architectural.Tests.Abbreviations.AddRoom(Point.Zero(), 10, 10, "test")
        doc.Sections.Add(Documents.TOC.Default_(doc, "Πίναξ περιεχομένων", 3))

        ' The room added above gives the EN12831 calculation sheet a room to report on.
        Dim rep As New Heating.Reports.HeatLoad.CalculationSheetEN12831(doc, Abbreviations.prjh, Nothing)
        doc.Sections.Add(rep)
        Dim pdfConverter As New Documents.PDFConverter("", Documents.PDFConverter.Modes.Normal, Documents.PdfAType.None)
        Dim newFilename As String = "c:\temp\test-new.pdf"
        pdfConverter.WritePdf(doc, newFilename)
    End Sub

End Class
