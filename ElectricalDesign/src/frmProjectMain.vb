' Main window of the electrical application. Its constructor creates the
' ElectricalDesignApplication, registers it as the current application, initializes it, installs
' the electrical product manager for its language and links the application back to this form
' before running the base initialization. ProjectRibbonTabs names each tab's panel by a type name,
' and CreatePanel turns the same type names into panels built around the open electrical project,
' so the two lists must stay in step. The form also hands out the project's drawings on request
' and starts the conversion wizard for legacy project databases.
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.UI
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Libraries
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Diagnostics
Imports VelmeMex.Localization
Imports VelmeMex.Projects.ProjectConversion

Public Class frmProjectMain
    Inherits MainForms.frmProjectMain


    Public Sub New()
        InitializeComponent()
        Text = "ElectricalDesign"
        Dim app = New ElectricalDesignApplication()
        ' Registered before anything reads Application.Current, which ProjectRibbonTabs and
        ' ConvertProjects do.
        Application.SetInstance(app)
        app.Initialize()
        Products.Manager.SetInstance(New Electrical.Products.ManagerElectrical(app.Language))
        ' Set before Initialize(True) so code run during initialization can reach this form
        ' through the application's MainForm.
        app.MainForm = Me
        Initialize(True)
    End Sub

    Public Overrides Function ProjectRibbonTabs() As List(Of VelmeMex.WindowsForms.Toolsets.RibbonTab)
        ' The string table is loaded again on each call rather than cached.
        Dim strings As LocalizedStrings = New LocalizedStrings($"ElectricalDesign\base_{Application.Current.Language}")
        Dim ribbonTabs As List(Of RibbonTab) = New List(Of RibbonTab)()
        ' The drawing editor tab is offered only while a debugger is attached.
        If Debugger.IsAttached Then ribbonTabs.Add(New RibbonTab("TabDrawingEditor", strings.LocalizedString("TabDrawingEditor"), GetType(Architectural.UI.pnlDrawings).Name))
        ribbonTabs.Add(New RibbonTab("TabInspectionProtocol", strings.LocalizedString("TabInspectionProtocol"), GetType(Electrical.Installations.UI.pnlInspectionProtocol).Name))
        ribbonTabs.Add(New RibbonTab("TabReports", strings.LocalizedString("TabReports"), GetType(Electrical.UI.pnlProjectOutput).Name))
        ribbonTabs.Add(New RibbonTab("TabModel", strings.LocalizedString("TabBuildingModel"), GetType(Architectural.UI.pnlBuildingModel).Name))
        ' The cast assumes the open project is an ElectricalProject; any other project type throws
        ' InvalidCastException here.
        Dim project = CType(_Project, Electrical.ElectricalProject)
        Dim s = project.ElectricalSettings.Standard.ToString()
        ' ELOT60364 gets a Greek label. Every other standard shows its enum name, e.g. "IEC60364".
        If project.ElectricalSettings.Standard = Electrical.ElectricalStandard.ELOT60364 Then s = "ΕΛΟΤ 60364"
        ' The caption joins the localized tab text and the standard, so an IEC60364 project shows
        ' its localized text followed by ", IEC60364".
        ribbonTabs.Add(New RibbonTab("TabElectricalDistribution", $"{strings.LocalizedString("TabElectricalDistribution")}, {s}", GetType(Electrical.UI.pnlDistribution).Name))
        ribbonTabs.Add(New RibbonTab("TabGeneral", strings.LocalizedString("TabGeneralData"), GetType(Electrical.UI.pnlElectricalGeneral).Name))
        Return ribbonTabs
    End Function

    Protected Overrides Function CreatePanel(key As String, Project As VelmeMex.Projects.Project, ContainerPanel As System.Windows.Forms.Panel) As System.Windows.Forms.Control
        Dim ctrl As System.Windows.Forms.Control = Nothing
        Dim Project2 = CType(Project, Electrical.ElectricalProject)
        ' Keys with no matching case return Nothing.
        Select Case key
            Case GetType(VelmeMex.Applications.MainForms.pnlStartPage).Name
                ctrl = New pnlStartPage()
            Case GetType(Architectural.UI.pnlBuildingModel).Name
                ' Each building model and drawings panel gets its own ElectricalTools instance for
                ' the project.
                ctrl = New Architectural.UI.pnlBuildingModel(Project2.Building, Nothing, ContainerPanel, New Electrical.Tools.ElectricalTools(Project2))
            Case GetType(Architectural.UI.pnlDrawings).Name
                ctrl = New Architectural.UI.pnlDrawings(Project2.Drawings, New Electrical.Tools.ElectricalTools(Project2))
            Case GetType(Electrical.UI.pnlElectricalGeneral).Name
                ctrl = New Electrical.UI.pnlElectricalGeneral(Project2)
            Case GetType(Electrical.UI.pnlDistribution).Name
                ctrl = New Electrical.UI.pnlDistribution(Project2)
            Case GetType(Electrical.UI.pnlProjectOutput).Name
                ctrl = New Electrical.UI.pnlProjectOutput(Project2)
            Case GetType(Electrical.Installations.UI.pnlInspectionProtocol).Name
                ctrl = New Electrical.Installations.UI.pnlInspectionProtocol(Project2)
        End Select
        Return ctrl
    End Function

    Protected Overrides Sub AppSpecificGenericEventHandler(sender As Object, cmd As String, ByRef arg As Object)
        ' The command is lowercased before matching, so "GetProjectDrawings" also matches; arg is
        ' ByRef and carries the drawings back to the caller.
        Select Case cmd.ToLowerInvariant
            Case "getprojectdrawings"
                arg = CType(_Project, Electrical.ElectricalProject).Drawings
        End Select
    End Sub

    Protected Overrides Sub ConvertProjects(Optional mdbfile As String = "")
        Dim initdir = IO.Path.GetDirectoryName(MainForms.FormsApplication.Current.VB6DefaultProjectsFile)
        Select Case mdbfile
            ' Only an empty argument opens the file dialog; a given file path skips it.
            Case ""
                mdbfile = Dialogs.SelectFile(Strings("SelectDBFile"), initdir,
                            "DB Files (*sdf *.mdb, *.tsb, *.ts)|*sdf;*.mdb;*.tsb;*.tsl",
                            "")
        End Select
        ' Trim makes a cancelled dialog or a whitespace-only path end the conversion before a
        ' converter is created.
        If mdbfile.Trim = "" Then Exit Sub
        ' The converter writes projects using the current application's file extension.
        Dim converter = New Electrical.ProjectConverter(mdbfile, Application.Current.FileExtension)
        Dim frm = New frmProjectConversionWizard(converter, Application.Current.Language, MainForms.FormsApplication.Current.RecentProjects, False)
        frm.ShowDialog()
    End Sub

End Class
