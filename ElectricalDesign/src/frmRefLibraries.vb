' Builds the reference-libraries window for the electrical application: it sets a title from the
' running application's label and version, lists the ribbon tabs, and creates each tab's panel on
' demand. RibbonTabs names each tab's panel by the same type name that CreatePanel uses as its
' factory key, so the two methods must stay in step when a tab is added or removed. ForBravotix
' drops the circuits tab depending on the application label.
Imports System.ComponentModel
Imports VelmeMex.Architectural
Imports VelmeMex.Localization
Imports VelmeMex.Electrical
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Products
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WeatherFiles.UI

Public Class frmRefLibraries
	Inherits Libraries.WindowsForms.frmRefLibraries

	Public Sub New()
		InitializeComponent()
		Me.Text = $"{Applications.Application.Current.Label} {Applications.Application.Current.Version.ToString(3)}, {SimpleLocalization.L("Reference libraries", "Βιβλιοθήκες αναφοράς")}"
	End Sub

	Public Overrides Function RibbonTabs() As System.Collections.Generic.List(Of VelmeMex.WindowsForms.Toolsets.RibbonTab)
		' The resource name follows the current language, e.g. language "en" gives
		' ElectricalDesign\base_en.
		Dim Strings As LocalizedStrings = New LocalizedStrings($"ElectricalDesign\base_{Applications.Application.Current.Language}")

		' Each tab carries an identifier, a caption and the panel type name that CreatePanel looks
		' up as its key.
		Dim R As List(Of VelmeMex.WindowsForms.Toolsets.RibbonTab) = New List(Of VelmeMex.WindowsForms.Toolsets.RibbonTab)
		R.Add(New RibbonTab("pnlBackup", Strings.LocalizedString("TabBackup"), GetType(Libraries.WindowsForms.pnlBackup).Name))
		R.Add(New RibbonTab("pnlLibDescriptions", Strings.LocalizedString("TabDescriptions"), GetType(Libraries.WindowsForms.pnlDescriptions).Name))
		R.Add(New RibbonTab("TabLibWeatherFiles", SimpleLocalization.L("Climate data", "Κλιματικά δεδομένα"), GetType(WeatherFiles.UI.pnlLibWeatherFiles).Name))
		R.Add(New RibbonTab("TabLibEngineers", Strings.LocalizedString("TabEngineers"), GetType(Libraries.WindowsForms.pnlEngineers).Name))

		R.Add(New RibbonTab("pnlLibElectricalSymbols", Strings.LocalizedString("TabElectricalSymbols"), GetType(pnlLibElectricalSymbols).Name))
		' The circuits tab is left out when ForBravotix holds; its factory in CreatePanel
		' stays registered.
		If Not ForBravotix Then R.Add(New RibbonTab("pnlLibCircuits", Strings.LocalizedString("TabCircuits"), GetType(pnlLibCircuits).Name))
		R.Add(New RibbonTab("pnlLibCharacteristics", Strings.LocalizedString("TabCharacteristics"), GetType(pnlLibCharacteristics).Name))
		R.Add(New RibbonTab("TabLibProducts", Strings.LocalizedString("TabVarious"), GetType(Products.UI.pnlLibProducts).Name))
		R.Add(New RibbonTab("pnlLibSwitchgearMaterials", Strings.LocalizedString("TabSwitchgearMaterials"), GetType(pnlLibSwitchgearMaterials).Name))

		R.Add(New RibbonTab("pnlLibCables", Strings.LocalizedString("TabCables"), GetType(pnlLibCables).Name))
		Return R
	End Function

	Private ReadOnly Property ForBravotix As Boolean
		Get
			' Case-insensitive substring test on the application label, evaluated afresh on every
			' access.
			Return Applications.Application.Current.Label.ToLowerInvariant.Contains("asmart")
		End Get
	End Property

	''' <summary>
	''' The dictionary is rebuilt on every call and holds only factories, so only the panel for the
	''' requested key is constructed.
	''' </summary>
	Protected Overrides Function CreatePanel(key As String, ContainerPanel As Panel) As Windows.Forms.Control
		Dim ff As Dictionary(Of String, Func(Of Windows.Forms.Control)) = New Dictionary(Of String, Func(Of Control))
		' The cable library is opened for the feeder and cable node types.
		ff.Add(GetType(pnlLibCables).Name, Function() New pnlLibCables({NodeTypeID.Feeder, NodeTypeID.Cable}))
		ff.Add(GetType(pnlLibSwitchgearMaterials).Name, Function() New pnlLibSwitchgearMaterials)
		ff.Add(GetType(pnlLibCharacteristics).Name, Function() New pnlLibCharacteristics)
		ff.Add(GetType(pnlLibElectricalSymbols).Name, Function() New pnlLibElectricalSymbols)
		' The descriptions panel is limited to the electrical description categories.
		ff.Add(GetType(pnlDescriptions).Name, Function() New pnlDescriptions(Libraries.Descriptions.ElectricalCategories, True))
		ff.Add(GetType(pnlLibCircuits).Name, Function() New pnlLibCircuits)
		' The engineers panel opens in library mode on its general tab.
		ff.Add(GetType(pnlEngineers).Name, Function() New pnlEngineers(pnlEngineers.PanelMode.Library, Nothing, "TabGeneral", False))
		' Product categories are copied to an array at the moment the panel is created.
		ff.Add(GetType(Products.UI.pnlLibProducts).Name, Function() New Products.UI.pnlLibProducts(Manager.Instance.ProductCategories.ToArray, ""))
		ff.Add(GetType(pnlLibWeatherFiles).Name, Function() New pnlLibWeatherFiles)


		' key must be one of the type names added above, matching the third argument of a tab from
		' RibbonTabs.
		Return ff(key)?.Invoke

	End Function
End Class
