' Supplies the heating-product side of the product manager. It decides which category groups and
' product categories a licence offers and which icon each group shows. For each product category
' or model-table type, it decides which library, blank table, view-model list or report section to
' build. Group and category lists are rebuilt on every read, so licence checks run per call and
' callers get lists they can change freely. Radiator and pipe-accessory libraries are opened
' through their own classes and kept in the inherited loadedLibraries cache, while other
' categories fall back to the base Manager. Imported DataSets are turned into tables and models
' per category, and each importer saves the library once at the end.
Imports VelmeMex.Applications
Imports VelmeMex.Climatisation
Imports VelmeMex.CrossDomain
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Drawings
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.TSystem.Extensions

Namespace Products

	''' <summary>
	''' Manager για προϊόντα Θέρμανσης
	''' </summary>
	Public Class ManagerHeating
		Inherits Manager


#Region "Shared"

		''' <summary>
		''' Επιστρέφει το image του group
		''' </summary>
		Public Shared ReadOnly Property GroupImageName(group As HeatingCategoryGroup) As String
			Get
				' A new map is built on each read. A group missing from it makes the indexer below
				' throw KeyNotFoundException, so a new HeatingCategoryGroup value needs an entry
				' here. All eight groups that HeatingCategoriesGroups can return have one.
				Dim categ As New Dictionary(Of HeatingCategoryGroup, String) From {
					{HeatingCategoryGroup.HydronicHeatEmitters, "Common\fancoilunit.png"},
					{HeatingCategoryGroup.HydronicHeatGenerators, "Common\wall_hung_boiler_16.png"},
					{HeatingCategoryGroup.DirectExpansionAirConditioners, "common\heatpump_split_16.png"},
					{HeatingCategoryGroup.BoilerRoom, "Common\collector_16.png"},
					{HeatingCategoryGroup.Piping, "Common\twin_pipe_16.png"},
					{HeatingCategoryGroup.AirDucts, "Common\air_diffusers.png"},
					{HeatingCategoryGroup.DuctedUnits, "Common\air_fan.png"},
					{HeatingCategoryGroup.UFHDryType, "Common\UFHPlate_16.png"}
				}
				Return categ(group)
			End Get
		End Property

		''' <summary>
		''' Επιστρέφει τις διαθέσιμες κατηγορίες προϊόντων ανά Group για τη συγκεκριμένη άδεια.
		''' </summary>
		Public Shared ReadOnly Property HeatingCategoriesGroups As List(Of HeatingCategoryGroup)
			Get
				' These five groups are offered under every licence, so the list has between five
				' and eight items. A fresh list is returned each time, so adding to it does not
				' affect later calls.
				Dim newList = New List(Of HeatingCategoryGroup) From {
					{HeatingCategoryGroup.HydronicHeatEmitters},
					{HeatingCategoryGroup.HydronicHeatGenerators},
					{HeatingCategoryGroup.DirectExpansionAirConditioners},
					{HeatingCategoryGroup.BoilerRoom},
					{HeatingCategoryGroup.Piping}
				}


				' Licensed groups are appended after the base ones in a fixed order. For example,
				' with only the UFH dry-type module, UFHDryType becomes the sixth item.
				If Licensing.Utils.HasDuctedFanCoilUnitsModule Then
					newList.Add(HeatingCategoryGroup.AirDucts)

				End If

				' Each module is checked on its own, so any combination of the three licensed
				' groups can appear.
				If Licensing.Utils.HasDuctDesignerModule Then
					newList.Add(HeatingCategoryGroup.DuctedUnits)

				End If

				If Licensing.Utils.HasUFHDryTypeModule Then
					newList.Add(HeatingCategoryGroup.UFHDryType)
				End If

				Return newList

			End Get
		End Property


		''' <summary>
		''' Επιστρέφει τα products που αντιστοιχούν σε ένα HeatingCategoryGroup
		''' </summary>
		Public Shared ReadOnly Property ProductCategoriesGroups As Dictionary(Of HeatingCategoryGroup, List(Of VelmeMex.Products.Categories))
			Get
				' This map holds every group whatever the licence; HeatingCategoriesGroups decides
				' which groups are offered. AirDiffuser appears under both AirDucts and
				' DuctedUnits.
				Dim groups = New Dictionary(Of HeatingCategoryGroup, List(Of VelmeMex.Products.Categories)) From {
					{HeatingCategoryGroup.HydronicHeatEmitters, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.Radiator, VelmeMex.Products.Categories.FCU, VelmeMex.Products.Categories.DHWBoiler}},
					{HeatingCategoryGroup.HydronicHeatGenerators, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.heat_pump_pool, VelmeMex.Products.Categories.Boiler, VelmeMex.Products.Categories.Gas_Boiler}},
					{HeatingCategoryGroup.DirectExpansionAirConditioners, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.DX_Air_Conditioner_Split_System, VelmeMex.Products.Categories.DX_Air_Conditioner_Out_Door_Units, VelmeMex.Products.Categories.DX_Air_Conditioner_In_Door_Units}},
					{HeatingCategoryGroup.BoilerRoom, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.Expansion_tank, VelmeMex.Products.Categories.well_pump, VelmeMex.Products.Categories.BufferTank, VelmeMex.Products.Categories.Manifold, VelmeMex.Products.Categories.Shunt_Manifold}},
					{HeatingCategoryGroup.Piping, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.Collector, VelmeMex.Products.Categories.PERT_Pipe, VelmeMex.Products.Categories.PVC_Pipe}},
					{HeatingCategoryGroup.AirDucts, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.measurement_grp_Polyethylene_pipe, VelmeMex.Products.Categories.AirDiffuser}},
					{HeatingCategoryGroup.DuctedUnits, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.diffuser_model_wfp_filter, VelmeMex.Products.Categories.AirDiffuser, VelmeMex.Products.Categories.HRV}},
					{HeatingCategoryGroup.UFHDryType, New List(Of VelmeMex.Products.Categories) From {VelmeMex.Products.Categories.UFHPlate}}
				}

				' Nothing is cached. Each read allocates new lists, so a caller that edits a list
				' changes only its own copy.
				Return groups

			End Get
		End Property

		''' <summary>
		''' Επιστρέφει τα products που αντιστοιχούν σε ένα HeatingCategoryGroup
		''' </summary>
		Public Shared ReadOnly Property ProductCategoriesPerGroup(group As HeatingCategoryGroup) As List(Of VelmeMex.Products.Categories)
			Get
				' Looks up in a freshly built map, so a group absent from ProductCategoriesGroups
				' throws KeyNotFoundException rather than returning an empty list. No licence
				' filtering is applied here.
				Return ProductCategoriesGroups(group)

			End Get
		End Property

#End Region

		''' <summary>
		''' Only forwards the language to the base Manager; no heating-specific state is set up.
		''' </summary>
		Public Sub New(Language As String)
			MyBase.New(Language)
		End Sub

		''' <summary>
		''' Flat list of every category this manager exposes: 18 base categories always, then
		''' licensed extras, up to 24 when all three modules are present. It is built separately
		''' from ProductCategoriesGroups. Burner and diffuser_model_wsp_filter appear here but in
		''' none of the groups.
		''' </summary>
		Public Overrides ReadOnly Property ProductCategories As List(Of VelmeMex.Products.Categories)
			Get

				Dim cat As New List(Of VelmeMex.Products.Categories) From {
					Categories.Radiator, Categories.FCU, Categories.Boiler, Categories.Burner,
					Categories.Expansion_tank, Categories.well_pump, Categories.PERT_Pipe, Categories.PVC_Pipe,
					Categories.Collector, Categories.Manifold, Categories.Shunt_Manifold, Categories.DHWBoiler,
					Categories.heat_pump_pool, Categories.Gas_Boiler, Categories.BufferTank,
					Categories.DX_Air_Conditioner_Split_System, Categories.DX_Air_Conditioner_Out_Door_Units, Categories.DX_Air_Conditioner_In_Door_Units
				}

				' The same three licence checks as in HeatingCategoriesGroups. The ducted fan-coil
				' module adds the polyethylene measurement group and AirDiffuser, the duct
				' designer module adds HRV and both diffuser filter categories, and the UFH
				' dry-type module adds UFHPlate.
				If Licensing.Utils.HasDuctedFanCoilUnitsModule Then
					cat.Add(Categories.measurement_grp_Polyethylene_pipe)
				End If
				If Licensing.Utils.HasDuctedFanCoilUnitsModule Then
					cat.Add(Categories.AirDiffuser)
				End If
				If Licensing.Utils.HasDuctDesignerModule Then
					cat.Add(Categories.HRV)
				End If
				If Licensing.Utils.HasDuctDesignerModule Then
					cat.Add(Categories.diffuser_model_wsp_filter)
				End If
				If Licensing.Utils.HasDuctDesignerModule Then
					cat.Add(Categories.diffuser_model_wfp_filter)
				End If
				If Licensing.Utils.HasUFHDryTypeModule Then
					cat.Add(Categories.UFHPlate)
				End If
				Return cat
			End Get
		End Property

		''' <summary>
		''' Opens a library from an explicit path rather than from the cache. Only radiators use the
		''' library type; the pipe-accessory and generic loaders receive just the path and units.
		''' </summary>
		Public Overrides Function OpenLibraryInstance(category As VelmeMex.Products.Categories, type As LibraryType, units As Units, Path As String) As ProductsLibrary

			Select Case category

				Case VelmeMex.Products.Categories.Radiator
					Return New RadiatorsLibrary(type, units, Path)

				Case Else
					' Every category other than Radiator reaches this test. The pipe-accessory
					' category gets its own loader, and everything else is loaded from the file as
					' a plain ProductsLibrary.
					If category = VelmeMex.Piping.Products.PipeAccessoriesLibrary.LibraryCategory Then
						Return VelmeMex.Piping.Products.PipeAccessoriesLibrary.GetLibrary(Path, units)
					Else
						Return ProductsLibrary.LoadFrom(Path, units)
					End If

			End Select

		End Function

		''' <summary>
		''' Maps a model table back to its product category through the first matching runtime type
		''' test, so a table type derived from a class listed earlier would take that earlier
		''' category. Manifold, pump and pipe tables each use one class, so their subtype field
		''' picks the category. For example, GetNewTable(PVC_Pipe) builds a PipeTable of
		''' TubeType.PVC, and this method turns it back into PVC_Pipe. Unmatched tables yield
		''' Nothing, the default value of the return type.
		''' </summary>
		Public Overrides Function GetModelTableCategory(table As ModelTable) As VelmeMex.Products.Categories
			Select Case True
				Case TypeOf table Is AirDiffuserTable
					Return Categories.AirDiffuser
				Case TypeOf table Is BurnerTable
					Return VelmeMex.Products.Categories.Burner
				Case TypeOf table Is BufferTankTable
					Return VelmeMex.Products.Categories.BufferTank
				Case TypeOf table Is DHWBoilerTable
					Return VelmeMex.Products.Categories.DHWBoiler
				Case TypeOf table Is DXAirConditionerSplitSystemTable
					Return VelmeMex.Products.Categories.DX_Air_Conditioner_Split_System
				Case TypeOf table Is DXAirConditionerOutDoorUnitTable
					Return VelmeMex.Products.Categories.DX_Air_Conditioner_Out_Door_Units
				Case TypeOf table Is DXAirConditionerInDoorUnitTable
					Return VelmeMex.Products.Categories.DX_Air_Conditioner_In_Door_Units
				Case TypeOf table Is ExpansionTankTable
					Return VelmeMex.Products.Categories.Expansion_tank
				Case TypeOf table Is FCUTable
					Return VelmeMex.Products.Categories.FCU
				Case TypeOf table Is HeatBoilerTable
					Return VelmeMex.Products.Categories.Boiler
				Case TypeOf table Is HRVTable
					Return VelmeMex.Products.Categories.HRV
				Case TypeOf table Is GasBoilerTable
					Return VelmeMex.Products.Categories.Gas_Boiler
				Case TypeOf table Is HeatPumpTable
					Return VelmeMex.Products.Categories.heat_pump_pool
				Case TypeOf table Is ManifoldTable
					' Every manifold type that GetNewTable creates has an entry, plus three
					' manifold kinds that GetNewTable cannot create. A ManifoldType missing from
					' this map throws KeyNotFoundException.
					Dim dict As New Dictionary(Of TypeOfManifold, VelmeMex.Products.Categories) _
					From {
						{TypeOfManifold.ApartmentManifold, VelmeMex.Products.Categories.ApartmentManifolds},
						{TypeOfManifold.BoilerRoomManifold, VelmeMex.Products.Categories.BoilerRoomManifolds},
						{TypeOfManifold.CustomMadeManifold, VelmeMex.Products.Categories.CustomMadeManifolds},
						{TypeOfManifold.Collector, VelmeMex.Products.Categories.Collector},
						{TypeOfManifold.Manifold, VelmeMex.Products.Categories.Manifold},
						{TypeOfManifold.Small_Diameter_Collector, VelmeMex.Products.Categories.Small_Diameter_Collector},
						{TypeOfManifold.Shunt_Manifold, VelmeMex.Products.Categories.Shunt_Manifold}
					}
					Return dict(DirectCast(table, ManifoldTable).ManifoldType)
				Case TypeOf table Is PumpTable
					' A pump type outside the three listed cases leaves this inner Select without
					' returning, so control reaches the final Return Nothing.
					Dim t As PumpTable.Types = DirectCast(table, PumpTable).Type
					Select Case t
						Case PumpTable.Types.Well_Pump
							Return VelmeMex.Products.Categories.well_pump
						Case PumpTable.Types.Heating_Cooling_Pump
							Return VelmeMex.Products.Categories.heating_cooling_pump
						Case PumpTable.Types.Pool_Pump
							Return VelmeMex.Products.Categories.pool_pump
					End Select
				Case TypeOf table Is RadiatorTable
					Return VelmeMex.Products.Categories.Radiator
				Case TypeOf table Is PipeTable
					' Covers nine tube types, three of which (Rigid, Flexible, FlexibleAirDuct)
					' GetNewTable never builds. A tube type not listed throws
					' KeyNotFoundException.
					Dim dict As New Dictionary(Of PipeTable.TubeType, VelmeMex.Products.Categories) From {
						{PipeTable.TubeType.Rigid, VelmeMex.Products.Categories.RigidPipes},
						{PipeTable.TubeType.Flexible, VelmeMex.Products.Categories.FlexiblePipes},
						{PipeTable.TubeType.FlexibleAirDuct, VelmeMex.Products.Categories.FlexibleDucts},
						{PipeTable.TubeType.PVC, VelmeMex.Products.Categories.PVC_Pipe},
						{PipeTable.TubeType.PERT, VelmeMex.Products.Categories.PERT_Pipe},
						{PipeTable.TubeType.PP_R, VelmeMex.Products.Categories.PP_R_Pipe},
						{PipeTable.TubeType.Polyethylene_Pipe, VelmeMex.Products.Categories.measurement_grp_Polyethylene_pipe},
						{PipeTable.TubeType.DuctAircondMeasurement, VelmeMex.Products.Categories.diffuser_model_wsp_filter},
						{PipeTable.TubeType.GridDiffusersMeasurement, VelmeMex.Products.Categories.diffuser_model_wfp_filter}
					}
					Return dict(DirectCast(table, PipeTable).Type)
				Case TypeOf table Is UFHPlateTable
					Return VelmeMex.Products.Categories.UFHPlate
				Case TypeOf table Is PipeAccessoryTable
					Return VelmeMex.Piping.Products.PipeAccessoriesLibrary.LibraryCategory
			End Select
			Return Nothing
		End Function

		''' <summary>
		''' Returns the table's models as view models of the matching model class, typed as Object
		''' so one override serves every table kind. Pump, pipe and manifold tables use a single
		''' model class for all their subtypes. Unmatched tables give Nothing.
		''' </summary>
		Public Overrides Function GetModelsDatasource(table As ModelTable) As Object
			Select Case True
				Case TypeOf table Is AirDiffuserTable
					Return table.GetViewModels(Of AirDiffuserModel)
				Case TypeOf table Is BurnerTable
					Return table.GetViewModels(Of BurnerModel)
				Case TypeOf table Is BufferTankTable
					Return table.GetViewModels(Of BufferTankModel)
				Case TypeOf table Is DHWBoilerTable
					Return table.GetViewModels(Of DHWBoilerModel)
				Case TypeOf table Is DXAirConditionerSplitSystemTable
					Return table.GetViewModels(Of DXAirConditionerSplitSystemModel)
				Case TypeOf table Is DXAirConditionerOutDoorUnitTable
					Return table.GetViewModels(Of DXAirConditionerOutDoorUnitModel)
				Case TypeOf table Is DXAirConditionerInDoorUnitTable
					Return table.GetViewModels(Of DXAirConditionerInDoorUnitModel)
				Case TypeOf table Is ExpansionTankTable
					Return table.GetViewModels(Of ExpansionTankModel)
				Case TypeOf table Is FCUTable
					Return table.GetViewModels(Of FCUModel)
				Case TypeOf table Is HeatBoilerTable
					Return table.GetViewModels(Of HeatBoilerModel)
				Case TypeOf table Is HRVTable
					Return table.GetViewModels(Of HRVModel)
				Case TypeOf table Is GasBoilerTable
					Return table.GetViewModels(Of GasBoilerModel)
				Case TypeOf table Is HeatPumpTable
					Return table.GetViewModels(Of HeatPumpModel)
				Case TypeOf table Is PumpTable
					Return table.GetViewModels(Of PumpModel)
				Case TypeOf table Is RadiatorTable
					Return table.GetViewModels(Of RadiatorModel)
				Case TypeOf table Is PipeTable
					Return table.GetViewModels(Of PipeModel)
				Case TypeOf table Is ManifoldTable
					Return table.GetViewModels(Of ManifoldModel)
				Case TypeOf table Is UFHPlateTable
					Return table.GetViewModels(Of UFHPlateModel)
				Case TypeOf table Is PipeAccessoryTable
					Return table.GetViewModels(Of PipeAccessoryModel)
			End Select
			Return Nothing
		End Function

		''' <summary>
		''' Builds one report section for a list of tables, choosing the report from the exact
		''' runtime type of the first table only. The test is type identity, not TypeOf, so a
		''' subclass of a listed table matches no case. The whole list is handed to the chosen
		''' report, and the other tables are not type-checked here.
		''' </summary>
		Public Overrides Function GetReport(tables As IList(Of ModelTable), Doc As VelmeMex.Documents.Document) As VelmeMex.Documents.Section
			' An empty list returns Nothing before tables(0) is read, which would otherwise throw.
			If tables.Count = 0 Then
				Return Nothing
			End If
			Dim type As Type = tables(0).GetType
			' Settings are loaded once per call, and only their default product report footer is
			' used. They are loaded even when no case matches.
			Dim Settings As VelmeMex.Reports.Settings = VelmeMex.Reports.Settings.Load()
			' The burner and expansion-tank reports also receive the current application language;
			' the others take only the document, tables and footer.
			Select Case True
				Case type Is GetType(AirDiffuserTable)
					Return New Reports.AirDiffusersList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(BurnerTable)
					Return New Reports.BurnersList(Doc, Applications.Application.Current.Language, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(DHWBoilerTable)
					Return New VelmeMex.CrossDomain.Products.Reports.DHWBoilersList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(BufferTankTable)
					Return New VelmeMex.CrossDomain.Products.Reports.BufferTanksList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(DXAirConditionerSplitSystemTable)
					Return New Reports.DXSplitSystemsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(ExpansionTankTable)
					Return New Reports.ExpansionTanksList(Doc, Applications.Application.Current.Language, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(FCUTable)
					Return New Reports.FCUsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(HeatBoilerTable)
					Return New Reports.HeatingBoilersList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(GasBoilerTable)
					Return New VelmeMex.CrossDomain.Products.Reports.GasBoilersList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(HeatPumpTable)
					Return New Reports.HeatPumpsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(HRVTable)
					Return New Reports.HRVsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(PumpTable)
					Return New Reports.PumpsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(RadiatorTable)
					Return New Reports.RadiatorsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(PipeTable)
					Return New VelmeMex.Piping.Products.Reports.PipesList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(ManifoldTable)
					Return New VelmeMex.Piping.Products.Reports.ManifoldsList(Doc, tables, Settings.GetDefaultProductReportFooter)
				Case type Is GetType(UFHPlateTable)
					' UFH plate tables get no section. The same goes for the two DX indoor and
					' outdoor unit table types and any other unlisted type, which fall through to
					' the final Nothing.
					Return Nothing
				Case type Is GetType(PipeAccessoryTable)
					Return New VelmeMex.Piping.Products.Reports.PipeAccessoriesList(Doc, tables, Settings.GetDefaultProductReportFooter)
			End Select
			Return Nothing
		End Function

		''' <summary>
		''' Returns a library from the shared loadedLibraries cache for radiators and pipe
		''' accessories, loading and caching it on first use. Every other category is delegated to
		''' the base Manager. The cache key is category plus library type only, so units matter just
		''' on the first load: a later call with other units gets the library already held.
		''' </summary>
		Public Overrides Function GetCachedLibrary(category As VelmeMex.Products.Categories, type As LibraryType, units As Units) As ProductsLibrary

			Select Case category

				Case VelmeMex.Products.Categories.Radiator, VelmeMex.Piping.Products.PipeAccessoriesLibrary.LibraryCategory

					'Ελέχγω αν υπάρχει ήδη βιβλιοθήκη με τα ίδια στοιχεία στη μνήμη
					Dim l As ProductsLibrary = loadedLibraries.FirstOrDefault(Function(library) library.Category = category AndAlso library.Type = type)

					If l Is Nothing Then

						'Δεν ήταν ήδη ανοιγμένη βιβλιοθήκη.
						If category = VelmeMex.Products.Categories.Radiator Then

							' Each of the two categories in this Case has its own loader, which
							' takes the library type and units rather than a file path.
							l = RadiatorsLibrary.GetLibrary(type, units)

						End If

						If category = VelmeMex.Piping.Products.PipeAccessoriesLibrary.LibraryCategory Then

							l = VelmeMex.Piping.Products.PipeAccessoriesLibrary.GetLibrary(type, units)

						End If

						' The new library is cached before the type-9999 branch below, so it stays
						' cached even if that step fails. When the type equals 9999, the default
						' library of the same category is fetched with a two-argument
						' GetCachedLibrary call and passed to ResolveFavorites on the new library.
						loadedLibraries.Add(l)

						'usericon = universal products. αυτό γίνεται/αλλάζει μόνο στη βιβλιοθήκη χρήστη
						If type = 9999 Then

							'default βιβλιοθήκη, που πρέπει να είναι ανοιγμένη. Κάνε safe open
							Dim defaultLib As ProductsLibrary = Me.GetCachedLibrary(category, LibraryType.Default)

							'Αφού έκανες λοιπόν load την default

							'REmove the links and enforce universal products copy
							l.ResolveFavorites(defaultLib)

						End If

					End If

					' On a cache hit the library is returned as found; the favourites step runs
					' only on first load.
					Return l

				Case Else

					' All other categories use the base Manager's cache logic unchanged.
					Return MyBase.GetCachedLibrary(category, type, units)

			End Select

		End Function

		''' <summary>
		''' Creates an empty table for a category, and each created table holds exactly one new
		''' blank model. Categories without a case, such as the apartment or boiler-room manifold
		''' kinds, return Nothing.
		''' </summary>
		Public Overrides Function GetNewTable(Category As VelmeMex.Products.Categories) As ModelTable
			Select Case Category
				Case VelmeMex.Products.Categories.AirDiffuser
					Dim t As New AirDiffuserTable()
					t.Models.Add(New AirDiffuserModel)
					Return t
				Case VelmeMex.Products.Categories.Burner
					Dim t As New BurnerTable()
					t.Models.Add(New BurnerModel)
					Return t
				Case VelmeMex.Products.Categories.BufferTank
					Dim t As New BufferTankTable()
					t.Models.Add(New BufferTankModel)
					Return t
				Case VelmeMex.Products.Categories.DHWBoiler
					Dim t As New DHWBoilerTable()
					t.Models.Add(New DHWBoilerModel)
					Return t
				Case VelmeMex.Products.Categories.DX_Air_Conditioner_Split_System
					Dim t As New DXAirConditionerSplitSystemTable()
					t.Models.Add(New DXAirConditionerSplitSystemModel)
					Return t
				Case VelmeMex.Products.Categories.DX_Air_Conditioner_Out_Door_Units
					Dim t As New DXAirConditionerOutDoorUnitTable()
					t.Models.Add(New DXAirConditionerOutDoorUnitModel)
					Return t
				Case VelmeMex.Products.Categories.DX_Air_Conditioner_In_Door_Units
					Dim t As New DXAirConditionerInDoorUnitTable()
					t.Models.Add(New DXAirConditionerInDoorUnitModel)
					Return t
				Case VelmeMex.Products.Categories.Expansion_tank
					Dim t As New ExpansionTankTable()
					t.Models.Add(New ExpansionTankModel)
					Return t
				Case VelmeMex.Products.Categories.FCU
					Dim t As New FCUTable()
					t.Models.Add(New FCUModel)
					Return t
				Case VelmeMex.Products.Categories.Boiler
					Dim t As New HeatBoilerTable()
					t.Models.Add(New HeatBoilerModel)
					Return t
				Case VelmeMex.Products.Categories.HRV
					Dim t As New HRVTable()
					t.Models.Add(New HRVModel)
					Return t
				Case VelmeMex.Products.Categories.Gas_Boiler
					Dim t As New GasBoilerTable()
					t.Models.Add(New GasBoilerModel)
					Return t
				Case VelmeMex.Products.Categories.heat_pump_pool
					Dim t As New HeatPumpTable()
					t.Models.Add(New HeatPumpModel)
					Return t
				Case VelmeMex.Products.Categories.well_pump
					' The three pump categories share PumpTable and differ only in the Types
					' value, which GetModelTableCategory reads back. The name is passed as an
					' empty string.
					Dim t As New PumpTable("", PumpTable.Types.Well_Pump)
					t.Models.Add(New PumpModel)
					Return t
				Case VelmeMex.Products.Categories.heating_cooling_pump
					Dim t As New PumpTable("", PumpTable.Types.Heating_Cooling_Pump)
					t.Models.Add(New PumpModel)
					Return t
				Case VelmeMex.Products.Categories.pool_pump
					Dim t As New PumpTable("", PumpTable.Types.Pool_Pump)
					t.Models.Add(New PumpModel)
					Return t
				Case VelmeMex.Products.Categories.Radiator
					Dim t As New RadiatorTable()
					t.Models.Add(New RadiatorModel)
					Return t
				' The Case list and the dictionary below hold the same four categories, so the
				' lookup cannot miss.
				Case VelmeMex.Products.Categories.Collector, VelmeMex.Products.Categories.Manifold, VelmeMex.Products.Categories.Small_Diameter_Collector, VelmeMex.Products.Categories.Shunt_Manifold
					Dim dict As New Dictionary(Of VelmeMex.Products.Categories, TypeOfManifold) _
					From {
					{VelmeMex.Products.Categories.Collector, TypeOfManifold.Collector},
					{VelmeMex.Products.Categories.Manifold, TypeOfManifold.Manifold},
					{VelmeMex.Products.Categories.Small_Diameter_Collector, TypeOfManifold.Small_Diameter_Collector},
					{VelmeMex.Products.Categories.Shunt_Manifold, TypeOfManifold.Shunt_Manifold}
					}
					' The first constructor argument is omitted and left to its default; only the
					' manifold type is set.
					Dim t As New ManifoldTable(, dict(Category))
					t.Models.Add(New ManifoldModel)
					Return t

				' These six categories are exactly the keys of the dictionary below, so the lookup
				' on them cannot miss.
				Case VelmeMex.Products.Categories.PVC_Pipe, VelmeMex.Products.Categories.PERT_Pipe, VelmeMex.Products.Categories.PP_R_Pipe, VelmeMex.Products.Categories.measurement_grp_Polyethylene_pipe, VelmeMex.Products.Categories.diffuser_model_wsp_filter, VelmeMex.Products.Categories.diffuser_model_wfp_filter
					Dim dict As New Dictionary(Of VelmeMex.Products.Categories, PipeTable.TubeType) From {
				{VelmeMex.Products.Categories.PP_R_Pipe, PipeTable.TubeType.PP_R},
				{VelmeMex.Products.Categories.PVC_Pipe, PipeTable.TubeType.PVC},
				{VelmeMex.Products.Categories.PERT_Pipe, PipeTable.TubeType.PERT},
				{VelmeMex.Products.Categories.measurement_grp_Polyethylene_pipe, PipeTable.TubeType.Polyethylene_Pipe},
				{VelmeMex.Products.Categories.diffuser_model_wsp_filter, PipeTable.TubeType.DuctAircondMeasurement},
				{VelmeMex.Products.Categories.diffuser_model_wfp_filter, PipeTable.TubeType.GridDiffusersMeasurement}
			}
					' The table is named with Category.ToString and typed by the mapped TubeType.
					' PP_R_Pipe, for instance, becomes a PipeTable of TubeType.PP_R.
					Dim t As New PipeTable(Category.ToString, dict(Category))
					t.Models.Add(New PipeModel)
					Return t
				Case VelmeMex.Products.Categories.UFHPlate
					Dim t As New UFHPlateTable()
					t.Models.Add(New UFHPlateModel)
					Return t
				Case VelmeMex.Piping.Products.PipeAccessoriesLibrary.LibraryCategory
					Dim t As New PipeAccessoryTable()
					t.Models.Add(New PipeAccessoryModel)
					Return t
			End Select
			Return Nothing
		End Function

		''' <summary>
		''' Dispatches an imported DataSet to the importer chosen by the target library's category.
		''' Categories listed with an empty Case, and any unlisted category, import nothing, and the
		''' library is not saved by this method.
		''' </summary>
		Public Overrides Sub ImportFromDataset(ds As DataSet, ProductsLib As ProductsLibrary)
			Select Case ProductsLib.Category
				Case VelmeMex.Products.Categories.Burner
					ImportBurners(ds, ProductsLib)
				Case VelmeMex.Products.Categories.Cooler
				Case VelmeMex.Products.Categories.DHWBoiler
					ImportDHWBoilers(ds, ProductsLib)
				Case VelmeMex.Products.Categories.drainage_pool
				Case VelmeMex.Products.Categories.Expansion_tank
					ImportExpTanks(ds, ProductsLib)
				Case VelmeMex.Products.Categories.exploitation_control_pool
				Case VelmeMex.Products.Categories.FCU
					ImportFCUs(ds, ProductsLib)
				Case VelmeMex.Products.Categories.filter_pool
				Case VelmeMex.Products.Categories.Boiler
					ImportHeatingBoilers(ds, ProductsLib)
				Case VelmeMex.Products.Categories.heat_pump_pool
					ImportHeatPumps(ds, ProductsLib)
				Case VelmeMex.Products.Categories.Radiator
					ImportRadiators(ds, ProductsLib)
				Case VelmeMex.Products.Categories.water_treatment_pool
				Case VelmeMex.Products.Categories.pump_pool
				Case VelmeMex.Products.Categories.well_wcflow
			End Select
		End Sub

		''' <summary>
		''' Expects a DataSet with a ModelTables table holding one row per product table, and a
		''' Models table whose TableID column links each model to its table's ID. For each table row
		''' it fills a new BurnerTable, keeps the row ID as its guid, splits the URL column,
		''' attaches the matching models and adds the table to the library. The library is saved
		''' once after all rows. The importers below follow the same steps.
		''' </summary>
		Private Sub ImportBurners(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New BurnerTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				' The same ID value is used below to select this table's model rows.
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					' URLs arrive as one semicolon-separated string. Blank pieces are skipped, but
					' kept pieces are passed untrimmed, so "a; b;;" yields "a" and " b".
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				' The ID is quoted into a RowFilter expression, so TableID is compared as text.
				' Only current rows are visited, in the view's default order since no sort is
				' given.
				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New BurnerModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			' A single save after the loop writes all imported tables together. No check for
			' existing tables with the same guid is made before adding.
			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps as ImportBurners, producing DHWBoilerTable and DHWBoilerModel objects,
		''' with no extra columns converted.
		''' </summary>
		Private Sub ImportDHWBoilers(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New DHWBoilerTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New DHWBoilerModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps as ImportBurners, for expansion tanks.
		''' </summary>
		Private Sub ImportExpTanks(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New ExpansionTankTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New ExpansionTankModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps as ImportBurners, for fan-coil units.
		''' </summary>
		Private Sub ImportFCUs(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New FCUTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New FCUModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps as ImportBurners, producing HeatBoilerTable and HeatBoilerModel
		''' objects.
		''' </summary>
		Private Sub ImportHeatingBoilers(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New HeatBoilerTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New HeatBoilerModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Follows the ImportBurners steps, with one extra step per model: the heating
		''' air-temperature list is rebuilt from a text column.
		''' </summary>
		Private Sub ImportHeatPumps(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New HeatPumpTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New HeatPumpModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)

					' Cleared first so the list holds only the values parsed from
					' TA_HEATING_STRING, whatever the constructor or the row copy left in it. For
					' "-7;2;;7" it ends as -7, 2, 7. CDbl parses with the current culture and
					' throws on a non-numeric piece.
					model.Tair_Heating.Clear()
					For Each s In mdlr("TA_HEATING_STRING").ToString.Split(";")
						If s.Trim <> "" Then
							model.Tair_Heating.Add(CDbl(s))
						End If
					Next


					For Each mdlrDetails As DataRowView In New DataView(ds.Tables("HeatPumpsDetails"), filter & " AND ModelID=" & mdlr("ID").ToString, "", DataViewRowState.CurrentRows)

					Next

					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Builds pump tables from the dataset and expands each model's flat numbered columns into
		''' four VelocityData entries.
		''' </summary>
		Private Sub ImportPumps(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New PumpTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New PumpModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)

					'τα αλ΄λάζω από την εισαγωγή
					For i = 1 To 4
						' Column names are built from the loop index; for example, i = 2 reads
						' PUMP_V2, PUMP_N2, PUMP_W2, PUMP_A2 and V2_POIN_H1 through V2_POIN_Q3.
						' Each value goes through CSng and is rounded to five decimals, so a
						' DBNull value or a missing column throws and stops the import.
						Dim v = Math.Round(CSng(mdlr("PUMP_V" & i)), 5)
						Dim n = Math.Round(CSng(mdlr("PUMP_N" & i)), 5)
						Dim w = Math.Round(CSng(mdlr("PUMP_W" & i)), 5)
						Dim a = Math.Round(CSng(mdlr("PUMP_A" & i)), 5)

						Dim H1 = Math.Round(CSng(mdlr("V" & i & "_POIN_H1")), 5)
						Dim Q1 = Math.Round(CSng(mdlr("V" & i & "_POIN_Q1")), 5)
						Dim H2 = Math.Round(CSng(mdlr("V" & i & "_POIN_H2")), 5)
						Dim Q2 = Math.Round(CSng(mdlr("V" & i & "_POIN_Q2")), 5)
						Dim H3 = Math.Round(CSng(mdlr("V" & i & "_POIN_H3")), 5)
						Dim Q3 = Math.Round(CSng(mdlr("V" & i & "_POIN_Q3")), 5)


						' Four entries are appended per model. Velocities is not cleared first,
						' unlike Tair_Heating in ImportHeatPumps.
						model.Velocities.Add(New PumpModel.VelocityData(v, n, w, a, H1, Q1, H2, Q2, H3, Q3))
					Next

					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps as ImportBurners, producing RadiatorTable and RadiatorModel objects.
		''' </summary>
		Private Sub ImportRadiators(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New RadiatorTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New RadiatorModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' Same import steps for pipes. The PipeTable is made with its parameterless constructor,
		''' so its tube type comes only from that default or from the row copy.
		''' </summary>
		Private Sub ImportTubes(ds As DataSet, ProductsLib As ProductsLibrary)
			For Each tr As DataRowView In New DataView(ds.Tables("ModelTables"))
				Dim t As New PipeTable()

				VelmeMex.Reflection.DataRowConversion.CopyRowToObject(tr.Row, t)
				t.guid = tr("ID")

				'Για να μην κάνω αλλαγή στη Βάση, κάνω μετατροπή κατά την εισαγωγή
				If tr.Row.Table.Columns.Contains("URL") Then
					For Each s In tr("URL").ToString.Split(";")
						If s.Trim <> "" Then
							t.Urls.Add(New Models.Url(s))
						End If
					Next
				End If

				Dim filter As String = "TableID='" & tr("ID").ToString & "'"
				For Each mdlr As DataRowView In New DataView(ds.Tables("Models"), filter, "", DataViewRowState.CurrentRows)
					Dim model As New PipeModel()
					VelmeMex.Reflection.DataRowConversion.CopyRowToObject(mdlr.Row, model)
					t.Models.Add(model)
				Next

				ProductsLib.Tables.Add(t)
			Next

			ProductsLib.Save()
		End Sub

		''' <summary>
		''' No category has an updater here; the single Case Else returns Nothing for every
		''' category.
		''' </summary>
		Public Overrides Function GetProductsUpdater(cat As VelmeMex.Products.Categories) As ProductsUpdater

			Select Case cat

				Case Else

					Return Nothing

			End Select

		End Function

	End Class

End Namespace
