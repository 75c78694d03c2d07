' Extends the shared reference-library window with this heating program's libraries. RibbonTabs
' lists one RibbonTab per library, each carrying the type name of the panel class that shows it,
' and CreatePanel turns such a type name back into a new panel instance. The two methods must stay
' in step: a tab whose type name has no Case in CreatePanel gets Nothing, and a Case with no tab
' is never offered by this list. Each call builds a new panel, and some panels receive the form's
' Units.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Heating.Products
Imports VelmeMex.Libraries
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Models
Imports VelmeMex.TSystem.IO
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Public Class frmRefLibraries
	Inherits VelmeMex.Libraries.WindowsForms.frmRefLibraries

	''' <summary>
	''' The title is the current application's label, a space and its version, then a space, a comma
	''' and the localized window name.
	''' </summary>
	Public Sub New()
		'this call is required by the Windows Form Designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
		Me.Text = String.Format("{0} {1} , {2}", Applications.Application.Current.Label, Applications.Application.Current.Version,
		                        L("Reference Libraries", "Βιβλιοθήκες Αναφοράς"))
	End Sub


	''' <summary>
	''' Captions come from the application string table by key, except Engineers and Descriptions,
	''' which use _Strings, and Hatches, which is fixed English text.
	''' </summary>
	Public Overrides Function RibbonTabs() As List(Of RibbonTab)
		Dim lst As New List(Of RibbonTab)
		lst.Add(New RibbonTab("TabLibUnits", Applications.MainForms.FormsApplication.Current.AppStrings("TabUnits"), GetType(pnlUnits).Name))
		lst.Add(New RibbonTab("TabLibConstructionMaterials", Applications.MainForms.FormsApplication.Current.AppStrings("TabConstructionMaterials"),
		                      GetType(Architectural.UI.ConstructionTypes.pnlLibConstructionMaterials).Name))
		lst.Add(New RibbonTab("TabLibConstructionTypes", Applications.MainForms.FormsApplication.Current.AppStrings("TabConstructionTypes"),
		                      GetType(Architectural.UI.ConstructionTypes.pnlLibConstructionTypes).Name))
		lst.Add(New RibbonTab("TabLibOpenings", Applications.MainForms.FormsApplication.Current.AppStrings("TabOpenings"),
		                      GetType(Architectural.UI.ConstructionTypes.pnlLibOpeningTypes).Name))
		lst.Add(New RibbonTab("TabLibThermalBridges", Applications.MainForms.FormsApplication.Current.AppStrings("TabThermalBridges"), GetType(Architectural.UI.pnlLibThermalBridges).Name))
		lst.Add(New RibbonTab("TabLibFloorHeatingSystems", Applications.MainForms.FormsApplication.Current.AppStrings("TabLibFloorHeatingSystems"),
		                      GetType(Heating.Libraries.UI.pnlLibFloorHeatingSystems).Name))
		lst.Add(New RibbonTab("TabLibWeatherFiles", Applications.MainForms.FormsApplication.Current.AppStrings("TabLibWeatherFiles"), GetType(WeatherFiles.UI.pnlLibWeatherFiles).Name))
		lst.Add(New RibbonTab("TabLibNationalStandards", Applications.MainForms.FormsApplication.Current.AppStrings("TabLibNationalStandards"), GetType(NationalStandards.UI.pnlNationalStandards).Name))

		lst.Add(New RibbonTab("TabLibProducts", Applications.MainForms.FormsApplication.Current.AppStrings("TabProducts"), GetType(Products.UI.pnlLibProducts).Name))
		lst.Add(New RibbonTab("TabLibAccessories", Applications.MainForms.FormsApplication.Current.AppStrings("TabAccessories"), GetType(Piping.Products.UI.pnlLibAccessories).Name))

		lst.Add(New RibbonTab("TabLibEngineers", _Strings.LocalizedString("TabEngineers"), GetType(pnlEngineers).Name))
		lst.Add(New RibbonTab("pnlLibDescriptions", _Strings.LocalizedString("TabDescriptions"), GetType(pnlDescriptions).Name))

		' The Hatches library appears only while a debugger is attached, so runs without one never
		' list it.
		If Debugger.IsAttached Then
			lst.Add(New RibbonTab("TabLibHatches", "Hatches", GetType(pnlLibHatches).Name))
		End If

		' The list is reversed in place, so the returned order is the opposite of the Add order.
		' It begins with Hatches, or with Descriptions when no debugger is attached, and ends with
		' Units. A tab added between two others here ends up between them in mirrored order.
		lst.Reverse()
		Return lst
	End Function

	''' <summary>
	''' Maps a panel type name, as produced by RibbonTabs, to a new control for that library.
	''' </summary>
	Protected Overrides Function CreatePanel(key As String, ContainerPanel As Panel) As Control
		Select Case key
			Case GetType(pnlUnits).Name
				Return New pnlUnits(Units, Name)

			Case GetType(pnlEngineers).Name
				Return New pnlEngineers(pnlEngineers.PanelMode.Library, Nothing, "TabGeneral", False)

			Case GetType(Architectural.UI.ConstructionTypes.pnlLibConstructionMaterials).Name
				Return New Architectural.UI.ConstructionTypes.pnlLibConstructionMaterials

			Case GetType(Architectural.UI.ConstructionTypes.pnlLibConstructionTypes).Name
				Return New Architectural.UI.ConstructionTypes.pnlLibConstructionTypes

			Case GetType(Architectural.UI.ConstructionTypes.pnlLibOpeningTypes).Name
				Return New Architectural.UI.ConstructionTypes.pnlLibOpeningTypes

			Case GetType(Architectural.UI.pnlLibThermalBridges).Name
				Return New Architectural.UI.pnlLibThermalBridges

			Case GetType(Products.UI.pnlLibProducts).Name
				' Accessories are removed from the categories handed to the products panel,
				' because the separate accessories tab lists them. The panel also receives the
				' licensed edition.
				Dim cats = Products.Manager.Instance.ProductCategories
				cats.Remove(Products.Categories.Accessories)
				Return New Products.UI.pnlLibProducts(cats.ToArray(), Licensing.License.Instance.Edition)

			Case GetType(pnlLibHatches).Name
				Return New pnlLibHatches

			Case GetType(Piping.Libraries.UI.pnlLibPipingSystems).Name
				' The piping systems panel is built in its Library mode.
				Return New Piping.Libraries.UI.pnlLibPipingSystems(Piping.Libraries.UI.pnlLibPipingSystems.Modes.Library)

			Case GetType(Heating.Libraries.UI.pnlLibFloorHeatingSystems).Name
				Return New Heating.Libraries.UI.pnlLibFloorHeatingSystems(Heating.Libraries.UI.pnlLibFloorHeatingSystems.Modes.Normal)

			Case GetType(WeatherFiles.UI.pnlLibWeatherFiles).Name
				Return New WeatherFiles.UI.pnlLibWeatherFiles

			Case GetType(NationalStandards.UI.pnlNationalStandards).Name
				' The national standards panel opens in Library mode with its three trailing
				' arguments left as Nothing.
				Return New NationalStandards.UI.pnlNationalStandards(Units, NationalStandards.UI.pnlNationalStandards.Mode.Library, Nothing, Nothing, Nothing)

			Case GetType(Piping.Products.UI.pnlLibAccessories).Name
				Return New Piping.Products.UI.pnlLibAccessories(Units)

			Case GetType(pnlEngineers).Name
				Return New pnlEngineers(pnlEngineers.PanelMode.Library, Nothing, "TabGeneral", False)

			Case GetType(pnlDescriptions).Name
				' Descriptions are limited to the heating categories.
				Return New pnlDescriptions(Descriptions.HeatingCategories, True)

		End Select

		' Reached for any key without a Case, including an empty or Nothing key, so callers must
		' cope with a Nothing control.
		Return Nothing
	End Function

End Class
