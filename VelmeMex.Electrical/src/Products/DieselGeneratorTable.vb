Namespace Products
	''' <summary>
	'''   Represents a Diesel generator model table
	''' </summary>
	Public Class DieselGeneratorTable
		Inherits VelmeMex.Products.ModelTable
#Region "Default constructor"

		''' <summary>
		'''   Creates a new <code>DieselGeneratorTable</code> instance
		''' </summary>
		Public Sub New()
		End Sub

		Public Sub New(ByVal Name As String)
			MyBase.New(Name)
		End Sub

#End Region

#Region "Properties"

		''' <summary>
		''' Tables default to three phases. The voltage defaults to 400 below.
		''' </summary>
		Private _Phases As New DataTypes.TInteger(3, "", "", New Decimal(-1, -1, -1, True, 0), New Decimal(-1, - _
			1, -1, False, 0), 1, "", "", True, "Cat_Specific", DataTypes.SchemaInfo.PropType.ReadWrite, "")

		''' <summary>
		'''   Gets or sets the electric phases number of the electric generator.
		''' </summary>
		Public Property Phases() As Integer
			Get
				Return _Phases.Value
			End Get
			Set
				_Phases.Value = value
			End Set
		End Property


		Private _RatedVoltage As New DataTypes.TDoubleU(400, 4001, "Un", "N0", New Decimal(-1, -1, -1, True, 0), _
			New Decimal(-1, - _
			1, -1, False, 0), 1, "", "", True, "Cat_Specific", DataTypes.SchemaInfo.PropType.ReadWrite, _
						  False, "")

		''' <summary>
		'''   Gets or sets the main connection voltage of the electric generator
		''' </summary>
		Public Property RatedVoltage() As Double
			Get
				Return _RatedVoltage.Value
			End Get
			Set
				_RatedVoltage.Value = value
			End Set
		End Property

		Private _BlockIEC As New DataTypes.TString("GEN1P1L_I.DWG", True, "", "", "Cat_Specific", DataTypes.SchemaInfo.PropType.[ReadOnly], "")
		Public Property BlockIEC() As String
			Get
				Return _BlockIEC.Value
			End Get
			Set
				_BlockIEC.Value = value
			End Set
		End Property

#End Region

#Region "Methods"

		''' <summary>
		'''   Gets the model of the electric generator whose rated kVA equals the specified value.
		''' </summary>
		''' <param name="KVA">The electric load kVA</param>
		''' <returns>The corresponding <c>DieselGeneratorModel</c> instance, if found, otherwise <c>Nothing</c></returns>
		Default Public ReadOnly Property ModelBy(ByVal KVA As Double) As DieselGeneratorModel
			Get
				For Each Model As DieselGeneratorModel In Models
					' Both sides are rounded to four decimals so tiny floating point differences
					' still match (100.00001 matches 100). With duplicate kVA the first model in
					' table order wins, and Nothing is returned when none matches.
					If System.Math.Round(Model.KVA, 4) = System.Math.Round(KVA, 4) Then Return Model
				Next
				Return Nothing
			End Get
		End Property

		''' <summary>
		'''   Gets the key of the main panel instantiated by the ViewController to edit local grid models
		'''   instances of the class
		''' </summary>
		Public Overrides ReadOnly Property ModelMainPanelKey() As String
			Get
				' The key is the panel's type name, so renaming the panel class changes the key.
				Return GetType(UI.pnlElectricalModels).Name
			End Get
		End Property

		''' <summary>
		'''   Gets a new main panel instance allowing to edit models managed of the producer.
		''' </summary>
		Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
			' A new panel instance is built on every call.
			Return New UI.pnlElectricalModels(pnl)
		End Function

		''' <summary>
		'''   Gets a list of strings holding the names of the properties to override visible property in Grids
		''' </summary>
		Public Overrides ReadOnly Property TableVisibleProperties() As List(Of String)
			Get
				' A fresh list is filled here, so appending the table columns leaves the base
				' list's contents untouched.
				Dim L As New List(Of String)
				L.AddRange(MyBase.TableVisibleProperties)
				L.AddRange({"Phases", "RatedVoltage", "BlockIEC"})
				Return L

			End Get
		End Property

		''' <summary>
		'''   Gets a list of strings holding the names of the properties to override visible property in Grids
		''' </summary>
		Public Overrides ReadOnly Property ModelVisibleProperties() As List(Of String)
			Get
				Dim L As List(Of String) = MyBase.ModelVisibleProperties
				' The model columns go in at index 3, after the first three base columns. If the
				' base list holds fewer than three items, InsertRange throws
				' ArgumentOutOfRangeException.
				L.InsertRange(3, {"KVA", "Weight", "Length", "Width", "Height", "Cubism", "Consumption", "NoOfCylinders"})
				Return L

			End Get
		End Property

		''' <summary>
		'''   Gets the list of model groups properties list in Grids
		'''   The first item of each of triple is the key of the resource holdings the property group Name
		'''   The second item is the array intended to hold the group property names
		'''   The last item is the color assigned to that group for backgrounds use
		''' </summary>
		Public Overrides ReadOnly Property ModelGroupProperties() As List(Of VelmeMex.TSystem.Triple(Of String, String(), Color))
			Get
				Dim L As New List(Of VelmeMex.TSystem.Triple(Of String, String(), Color))
				' The names in each group should match the names in ModelVisibleProperties. Each
				' name appears in only one group here.
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch", "KVA", "Weight"}, System.Drawing.Color.WhiteSmoke))
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupDimensions", {"Length", "Width", "Height"}, System.Drawing.Color.Azure))
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupMiscProperties", {"Cubism", "Consumption", "NoOfCylinders"}, System.Drawing.Color.Aquamarine))

				Return L

			End Get
		End Property

#End Region

#Region "Shortcuts"

		''' <summary>
		'''   Gets the named list of diesel generators models in the table
		''' </summary>
		Public ReadOnly Property DieselGeneratorModels() As List(Of DieselGeneratorModel)
			Get
				' Every call builds a new list. A model that is not a DieselGeneratorModel makes
				' Cast throw InvalidCastException while the list is built.
				Return Models.Cast(Of DieselGeneratorModel).ToList()
			End Get
		End Property

#End Region
		Public Overrides Function GetDefaultModel() As VelmeMex.Products.Model
			' This picks the first model at or above 50 kVA in table order, not the smallest such
			' model. With 30, 45, 60, 100 kVA in that order it picks 60.
			Dim Mdl As DieselGeneratorModel = DieselGeneratorModels.FirstOrDefault(Function(m) m.KVA >= 50)

			' If no model reaches 50 kVA the last model is used, so 20, 40 gives 40. On an empty
			' table Nothing is returned.
			Return If(Mdl, DieselGeneratorModels.LastOrDefault)

		End Function
	End Class
End Namespace
