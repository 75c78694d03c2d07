' Sets up the heating application's main project window. Its constructor registers the application
' object and the heating product manager before the shared main form initializes.
' ProjectRibbonTabs lists the project tabs by panel type name, and CreatePanel builds the matching
' panel for a HeatingProject, so both must use the same names. AppSpecificGenericEventHandler
' answers string commands, and GetSaveAsFileTypes puts the native project format ahead of the IFC
' formats.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Heating
Imports VelmeMex.Heating.UI
Imports VelmeMex.Projects
Imports VelmeMex.TSystem.IO
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Public Class frmProjectMain
	Inherits VelmeMex.Applications.MainForms.frmProjectMain

	''' <summary>
	''' The product manager is created from the language of the just-initialized application. The
	''' form is attached as MainForm before MyBase.Initialize(True) runs.
	''' </summary>
	Public Sub New()
		'this call is required by the Windows Form Designer.
		InitializeComponent()
		Me.Text = "HeatingDesign"

		'Add any initialization after the InitializeComponent() call.
		Dim w = New HeatingDesign.Application()
		Applications.Application.SetInstance(w)
		w.Initialize()
		Products.Manager.SetInstance(New Heating.Products.ManagerHeating(w.Language))

		w.MainForm = Me
		MyBase.Initialize(True)
	End Sub

	Protected Overrides Sub ConvertProjects(Optional mdbfile As String = "")
	End Sub

	Protected Overrides Sub AppSpecificGenericEventHandler(sender As Object, cmd As String, ByRef arg As Object)
		' Commands are lowered with the invariant culture, so matching ignores case. Unmatched
		' commands leave arg untouched.
		Select Case cmd.ToLowerInvariant()
			Case "getprojectdrawings"
				' The drawings go back through the ByRef arg. The cast requires the open project
				' to be a HeatingProject.
				arg = CType(_Project, HeatingProject).Drawings
			Case "appspecificdebugaction"
				' Looks for the single container control whose name contains pnlBuildingModel and
				' that accepts actions. SingleOrDefault yields Nothing when there is none and
				' throws if several match.
				Dim receiver = Me.PanelContainer.Controls.Cast(Of Control).Where(Function(c) c.Name.Contains("pnlBuildingModel")).OfType(Of IReceivesActions).SingleOrDefault()
				If (receiver Is Nothing) Then
				Else
					' The original command text, not the lowered one, is forwarded together with
					' arg.
					receiver.Action(cmd, arg)
				End If
			Case Else
		End Select

	End Sub

	''' <summary>
	''' Tabs are returned in Add order, unlike the library form, which reverses its list. The
	''' cooling load tab is added only when the license includes that module.
	''' </summary>
	Public Overrides Function ProjectRibbonTabs() As List(Of RibbonTab)
		Dim lst As New List(Of RibbonTab)
		lst.Add(New RibbonTab("TabReports", Applications.MainForms.FormsApplication.Current.AppStrings("TabReports"), GetType(pnlProjectOutput).Name))
		lst.Add(New RibbonTab("TabQuantities", Applications.MainForms.FormsApplication.Current.AppStrings("TabQuantities"), GetType(pnlQuantities).Name))
		lst.Add(New RibbonTab("TabHydronicNetwork", Applications.MainForms.FormsApplication.Current.AppStrings("TabHydronicNetwork"), GetType(Piping.UI.pnlHydronicNetwork).Name))
		lst.Add(New RibbonTab("TabRiser", Applications.MainForms.FormsApplication.Current.AppStrings("TabRiser"), GetType(Piping.UI.pnlRiser).Name))
		If Licensing.Utils.HasCoolingLoadsModule Then
			lst.Add(New RibbonTab("TabCoolingLoad", L("Cooling load", "Κλιματισμός"), GetType(CoolingLoad.pnlCoolingLoad).Name))
		End If
		lst.Add(New RibbonTab("TabHeatLoad", L("Heat load", "Θερμικό φορτίο"), GetType(HeatLoad.pnlHeatLoad).Name))
		lst.Add(New RibbonTab("TabModel", Applications.MainForms.FormsApplication.Current.AppStrings("TabModel"), GetType(Architectural.UI.pnlBuildingModel).Name))
		lst.Add(New RibbonTab("TabBuildingEnvelope", Applications.MainForms.FormsApplication.Current.AppStrings("TabBuildingElements"), GetType(Architectural.UI.pnlBuildingEnvelope).Name))
		lst.Add(New RibbonTab("TabGeneral", Applications.MainForms.FormsApplication.Current.AppStrings("TabGeneral"), GetType(pnlHeatingGeneral).Name))
		Return lst
	End Function

	Protected Overrides Function CreatePanel(key As String, Project As Project, ContainerPanel As Panel) As Control
		' The base Project is cast once so every panel gets the heating-specific model. A project
		' of another type fails the cast here.
		Dim proj = CType(Project, HeatingProject)
		Dim ctrl As Control = Nothing
		Select Case key
			Case GetType(pnlHeatingGeneral).Name
				ctrl = New pnlHeatingGeneral(proj)

			Case GetType(pnlStartPage).Name, GetType(pnlStartPage).Name
				ctrl = New pnlStartPage()

			Case GetType(Architectural.UI.pnlBuildingEnvelope).Name
				' Each building panel gets its own new HeatingExtraTools wrapping the same
				' project.
				ctrl = New Architectural.UI.pnlBuildingEnvelope(proj.Building, proj.Units, New Heating.Tools.HeatingExtraTools(proj))

			Case GetType(CoolingLoad.pnlCoolingLoad).Name
				ctrl = New CoolingLoad.pnlCoolingLoad(proj)

			Case GetType(HeatLoad.pnlHeatLoad).Name
				ctrl = New HeatLoad.pnlHeatLoad(proj)

			Case GetType(Architectural.UI.pnlBuildingModel).Name
				' The model panel is the only one that also receives ContainerPanel.
				ctrl = New Architectural.UI.pnlBuildingModel(proj.Building, proj.Units, ContainerPanel, New Heating.Tools.HeatingExtraTools(proj))

			Case GetType(Piping.UI.pnlRiser).Name
				ctrl = New Piping.UI.pnlRiser(proj)

			Case GetType(Piping.UI.pnlHydronicNetwork).Name
				ctrl = New Piping.UI.pnlHydronicNetwork(proj)

			Case GetType(pnlQuantities).Name
				ctrl = New pnlQuantities(proj)

			Case GetType(pnlProjectOutput).Name
				ctrl = New pnlProjectOutput(proj)

			Case GetType(Architectural.UI.pnlDrawings).Name
				' Drawings are shown from the project's own drawing collection.
				ctrl = New Architectural.UI.pnlDrawings(proj.Drawings, New Heating.Tools.HeatingExtraTools(proj))

		End Select

		' Nothing is returned when the key matches no Case.
		Return ctrl
	End Function

	Protected Overrides Function GetSaveAsFileTypes() As IEnumerable(Of FileType)
		' The IFC types are fetched first and the HeatingDesign type is inserted at index 0, so
		' the native heatingproj format heads the Save As list.
		Dim lst As List(Of FileType) = FileType.GetAllIfc().ToList()
		lst.Insert(0, New FileType(L("HeatingDesign file", "Αρχείο HeatingDesign"), "heatingproj", FileType.FileTypeEnum.HeatingDesignProject))
		Return lst
	End Function

End Class
