' Keeps a library of floor heating systems, grouped into categories, with user favorites and a
' default tube model, on top of the ObjectLibrary base. The constructor points the library at its
' file in the folder for its type, seeds a missing user-defined file from the factory library, and
' then opens it. Tube models are stored as guids and turned into model objects in Initialize.
' ResolveFavorites rebinds a user library's favorites to systems of the factory library passed in.
' ImportFromDataSet builds categories and systems from DataSet tables instead.
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Libraries
Imports VelmeMex.Serialization
Imports VelmeMex.Models
Imports VelmeMex.Units
Imports VelmeMex.Projects
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Undo

Namespace Libraries

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' The library of floor heating systems
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Class FloorHeatingSystems
		Inherits ObjectLibrary
		Implements ILibraryWithUnits
		Implements INeedsInitialization

#Region " Properties "
		Private _Units As New ObjectReference()
		Public Property Units() As VelmeMex.Units Implements ILibraryWithUnits.Units
			Get
				Return _Units.Obj
			End Get
			Set(ByVal value As VelmeMex.Units)
				_Units.Obj = value
			End Set
		End Property
		Private _Categories As New TList(Of Models.Category)
		Public ReadOnly Property Categories() As TSystem.ComponentModel.ExtendedList(Of Models.Category)
			Get
				Return _Categories
			End Get
		End Property

		Private _Systems As New TList(Of FloorHeatingSystem)
		Public ReadOnly Property Systems() As TSystem.ComponentModel.ExtendedList(Of FloorHeatingSystem)
			Get
				Return _Systems
			End Get
		End Property

		Private _Favorites As New TList(Of Favorite(Of FloorHeatingSystem))
		Public ReadOnly Property Favorites() As TSystem.ComponentModel.ExtendedList(Of Favorite(Of FloorHeatingSystem))
			Get
				Return _Favorites
			End Get
		End Property

		Public Function GetSystemFavorite(ByVal sys As FloorHeatingSystem) As Favorite(Of FloorHeatingSystem)
			' Matches by reference identity, not by guid, so sys must be the very instance the
			' favorite points to.
			Return Favorites.GetItem(Function(item As Favorite(Of FloorHeatingSystem)) item.Reference Is sys)
		End Function
		Public Sub ResolveFavorites(ByVal LibVelmemex As FloorHeatingSystems)
			' Only a user-defined library is processed; for any other type the favorites are left
			' untouched.
			If Type = LibraryType.UserDefined Then
				Dim toRemove As New List(Of Favorite(Of FloorHeatingSystem))()
				For Each fav As Favorite(Of FloorHeatingSystem) In _Favorites
					' Favorites of factory systems are rebound by comparing each system guid, as
					' text, with ReferenceGuid; when nothing matches, Reference keeps what it
					' held.
					If fav.LibType = LibraryType.VelmeMexFactory Then
						'Cerco nella VelmeMexLibrary il riferimento corrispondente
						Dim refguid As String = fav.ReferenceGuid
						Dim tlite As FloorHeatingSystem = LibVelmemex.Systems.GetItem(Function(item As FloorHeatingSystem) item.guid.ToString = refguid)
						If tlite IsNot Nothing Then
							fav.Reference = tlite
						End If
					End If
					' Any favorite still without a reference, factory or not, is dropped.
					If fav.Reference Is Nothing Then
						toRemove.Add(fav)
					End If
				Next
				' Removal happens after the loop so _Favorites is not changed while it is being
				' enumerated.
				For Each obj As Favorite(Of FloorHeatingSystem) In toRemove
					_Favorites.Remove(obj)
				Next
			End If
		End Sub

		Public Property DefaultTubeModel() As Piping.Products.PipeModel
			Get
				' With no model set, this falls back to the first model of the first table in the
				' factory tube library; the fallback is not stored, so it is looked up on each
				' read.
				If _DefaultTubeModel Is Nothing Then
					Return VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Tubes, LibraryType.VelmeMexFactory, Units).Tables.Item(0).Models.Item(0)
				Else
					Return _DefaultTubeModel
				End If
			End Get
			Set(ByVal value As Piping.Products.PipeModel)
				_DefaultTubeModel = value
				' The guid string mirrors the model and is reset to empty for Nothing; Initialize
				' resolves the model from this string.
				_DefaultTubeModelGuid.Value = ""
				If value IsNot Nothing Then
					_DefaultTubeModelGuid.Value = value.guid.ToString()
				End If
			End Set
		End Property
		Private _DefaultTubeModelGuid As New TString("", True)
		Private _DefaultTubeModel As Object
#End Region

		Public Sub New()
		End Sub
		Public Sub New(ByVal type As LibraryType, ByVal units As VelmeMex.Units)
			MyBase.New(type)

			Dim cFile As String = "floorheating_systems.lib"
			Filename = System.IO.Path.Combine(LibraryFolder(Me.Type), cFile)

			_Units.Obj = units

			' A missing user file is seeded from a fresh factory library, whose default tube model
			' and copied categories are saved to Filename.
			If Not IO.File.Exists(Filename) AndAlso type = LibraryType.UserDefined Then
				Dim fhtemp As New FloorHeatingSystems(LibraryType.VelmeMexFactory, units)
				DefaultTubeModel = fhtemp.DefaultTubeModel
				For Each obj As Models.Category In fhtemp.Categories
					Categories.Add(Reflection.CopyUtil.GetCopy(obj))
				Next
				Save()
			End If

			' The lists are emptied after the seeding Save so that MyBase.Open starts from empty;
			' the copied categories are not kept in memory.
			Categories.Clear()
			_Systems.Clear()
			_Favorites.Clear()
			MyBase.Open(Me)
			UpdateViewUnits()
		End Sub

		Public Sub Initialize() Implements VelmeMex.DataTypes.INeedsInitialization.Initialize
			Dim TubeModel As Piping.Products.PipeModel = Nothing
			Dim tubeslib As VelmeMex.Products.ProductsLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Tubes, LibraryType.VelmeMexFactory, Units)
			Dim tubeslibUser As VelmeMex.Products.ProductsLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Tubes, LibraryType.UserDefined, Units)
			' The factory tube library is searched first and the user-defined one only when that
			' finds nothing; if neither holds the guid, _DefaultTubeModel becomes Nothing and the
			' getter falls back to the factory default.
			TubeModel = CType(tubeslib.GetModel(_DefaultTubeModelGuid.Value), Piping.Products.PipeModel)
			If TubeModel Is Nothing Then
				TubeModel = CType(tubeslibUser.GetModel(_DefaultTubeModelGuid.Value), Piping.Products.PipeModel)
			End If
			_DefaultTubeModel = TubeModel
			For Each sys As FloorHeatingSystem In Systems
				' Only systems without a tube model are resolved, in the same factory-then-user
				' order, from each system's TubeModelGuid.
				If sys.TubeModel Is Nothing Then
					TubeModel = CType(tubeslib.GetModel(sys.TubeModelGuid), Piping.Products.PipeModel)
					If TubeModel Is Nothing Then
						TubeModel = CType(tubeslibUser.GetModel(sys.TubeModelGuid), Piping.Products.PipeModel)
					End If
					sys.TubeModel = TubeModel
				End If
			Next
		End Sub

		Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements ILibraryWithUnits.ConvertUnit
			Units.setUnit(ToUnit, False)
			Units.UpdateObjectViewUnits(Me)
		End Sub
		Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
			Units.UpdateObjectViewUnits(Me)
		End Sub

#Region " Get "
		''' <summary>
		''' 	Returns the desired Floor Heating System
		''' </summary>
		''' <param name="guid">	The desired guid</param>
		''' <returns><see cref="FloorHeatingSystem" />The desired FloorHeatingSystems</returns>
		Public Function GetSystem(ByVal guid As Guid) As FloorHeatingSystem
			' Linear scan; the first system with an equal guid wins, and Nothing is returned when
			' none matches.
			For Each system As FloorHeatingSystem In Systems
				If system.guid.Equals(guid) Then
					Return system
				End If
			Next
			Return Nothing
		End Function
		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Gets the floor heating systems of a category
		''' </summary>
		''' -----------------------------------------------------------------------------
		Public Function GetCategorySystems(ByVal cat As Models.Category, Optional ByVal lSearchSubCategories As Boolean = False) As TSystem.ComponentModel.ExtendedList(Of FloorHeatingSystem)
			Dim FoundList As New TSystem.ComponentModel.ExtendedList(Of FloorHeatingSystem)
			' Nothing with subcategory search means every system; Nothing without it returns only
			' systems whose Category is Nothing.
			If cat Is Nothing AndAlso lSearchSubCategories Then
				FoundList.AddRange(Systems)
			Else
				' Categories are compared by reference. Example: category A with subcategory B
				' yields A's systems, then those of B and B's own subcategories through the
				' recursive call.
				FoundList.AddRange(Systems.GetItems(Function(it As FloorHeatingSystem) it.Category Is cat, "", System.ComponentModel.ListSortDirection.Ascending))
				If lSearchSubCategories AndAlso cat IsNot Nothing Then
					For Each subcat As Models.Category In cat.SubCategories
						FoundList.AddRange(GetCategorySystems(subcat, lSearchSubCategories))
					Next
				End If
			End If
			Return FoundList
		End Function

#End Region


#Region " Import "
		Public Sub ImportFromDataSet(ByVal ds As System.Data.DataSet)
			Dim TablesLib As VelmeMex.Products.ProductsLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Tubes, LibraryType.VelmeMexFactory, Me.Units)
			' Each category is added before its systems, so Systems ends up ordered by category
			' row and then by system ID.
			For Each dr As DataRowView In ds.Tables("LibFloorHeatingSystemsCategories").DefaultView
				Dim cat As New Models.Category()
				cat.ID = CInt(dr("ID"))
				cat.Name = dr("Name").ToString()
				cat.Name_English = dr("Name_English").ToString()
				Categories.Add(cat)

				' For category ID 3 the row filter is "CategoryID = 3", sorted by ascending ID.
				For Each tub As DataRowView In New DataView(ds.Tables("LibFloorHeatingSystems"), "CategoryID = " & cat.ID, "ID ASC", DataViewRowState.CurrentRows)
					Dim hS As New FloorHeatingSystem()
					Reflection.DataRowConversion.CopyRowToObject(tub.Row, hS, False, False)
					hS.OldID = CInt(tub("ID"))
					hS.Category = cat
					' The tube model is found by TubesTableID in the factory tube library, then by
					' TubesModelID in that table; without a table, TubeModel keeps whatever the
					' row copy set.
					Dim tubeModTable As VelmeMex.Products.ModelTable = TablesLib.GetTable(tub("TubesTableID"))
					If tubeModTable IsNot Nothing Then
						Dim modelID As Integer = CInt(tub("TubesModelID"))
						hS.TubeModel = tubeModTable.Models.GetItem(Function(it As VelmeMex.Products.Model) it.ID = modelID)
					End If
					Systems.Add(hS)
				Next
			Next
		End Sub

#End Region

		Protected Overrides Function HasDependencies() As Boolean
			' With no dependencies, the schema hooks below do nothing and the update always
			' reports success.
			Return False
		End Function

		Protected Overrides Sub SaveDependenciesSchemaVersion()
			'NothingToDo
		End Sub

		Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
			'NothingToDo
			Return True
		End Function
	End Class


End Namespace
