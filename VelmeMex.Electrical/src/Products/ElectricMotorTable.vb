Namespace Products
	''' <summary>
	'''   Represents an electric motor model table
	''' </summary>
	Public Class ElectricMotorTable
		Inherits VelmeMex.Products.ModelTable
#Region "Default constructor"

		''' <summary>
		'''   Creates a new <code>ElectricMotorTable</code> instance
		''' </summary>
		Public Sub New()
		End Sub

		Public Sub New(ByVal Name As String)
			MyBase.New(Name)
		End Sub

#End Region

#Region "Properties"

		''' <summary>
		''' Motor tables default to one phase. Their voltage defaults to 0, unlike generator tables,
		''' which default to 400.
		''' </summary>
		Private _Phases As New DataTypes.TInteger(1, "", "", New Decimal(-1, -1, -1, True, 0), New Decimal(-1, - _
			1, -1, False, 0), 1, "PHAS", "", True, "Cat_Specific", DataTypes.SchemaInfo.PropType.ReadWrite, "")

		''' <summary>
		'''   Gets or sets the electric phases number of the electric motor.
		''' </summary>
		Public Property Phases() As Integer
			Get
				Return _Phases.Value
			End Get
			Set
				_Phases.Value = value
			End Set
		End Property


		Private _RatedVoltage As New DataTypes.TDoubleU(0, -1, "", "", New Decimal(-1, -1, -1, True, 0), New Decimal(-1, - _
			1, -1, False, 0), 1, "VOLT", "", True, "Cat_Specific", DataTypes.SchemaInfo.PropType.ReadWrite, _
														False, "")

		''' <summary>
		'''   Gets or sets the main connection voltage of the electric motor
		''' </summary>
		Public Property RatedVoltage() As Double
			Get
				Return _RatedVoltage.Value
			End Get
			Set
				_RatedVoltage.Value = value
			End Set
		End Property

		Private _BlockIEC As New DataTypes.TString("MOT3P1L_I.dwg", True, "", "", "Cat_Specific", _
												   DataTypes.SchemaInfo.PropType.[ReadOnly], "")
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
		'''   Gets the model of the electric motor that meets the specified electric load.
		''' </summary>
		''' <param name="loadkW">The electric motor rated power in kW</param>
		''' <returns>The first <c>ElectricMotorModel</c> instance meeting the load, otherwise the last model of the table</returns>
		Public Function GetNearestMotor(ByVal loadkW As Double) As ElectricMotorModel
			For Each Model As ElectricMotorModel In Models
				' The first model in table order whose KW covers the load is returned. This gives
				' the smallest fitting motor only when models are stored in ascending KW. With
				' 5.5, 7.5, 11 kW, a 6 kW load returns 7.5 kW.
				If Model.KW >= loadkW Then Return Model
			Next
			' The fallback can be smaller than the load: with the table above, a 15 kW load
			' returns the 11 kW model. Callers must check KW if undersizing matters.
			Return Models.LastItem
		End Function

		''' <summary>
		'''   Gets the key of the main panel instantiated by the ViewController to edit local grid models
		'''   instances of the class
		''' </summary>
		Public Overrides ReadOnly Property ModelMainPanelKey() As String
			Get
				Return GetType(UI.pnlElectricalModels).Name
			End Get
		End Property

		''' <summary>
		'''   Gets a new main panel instance allowing to edit models managed of the producer.
		''' </summary>
		Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
			Return New UI.pnlElectricalModels(pnl)
		End Function

		''' <summary>
		'''   Gets a list of strings holding the names of the properties to override visible property in Grids
		''' </summary>
		Public Overrides ReadOnly Property TableVisibleProperties() As List(Of String)
			Get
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
				' The motor columns go in after the first three base columns, as in the generator
				' table. The base list needs at least three items.
				L.InsertRange(3, { _
							   "KW", "hp", "FLA", "I_n", "CosF", "efficiency", "Mm2"})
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
				' Each grid group lists names that also appear in ModelVisibleProperties. No name
				' is placed in two groups.
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, System.Drawing.Color.WhiteSmoke))
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupOutputPower", {"KW", "hp"}, System.Drawing.Color.Azure))
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupElectricData", {"FLA", "I_n", "CosF"}, System.Drawing.Color.Aquamarine))
				L.Add(New VelmeMex.TSystem.Triple(Of String, String(), Color)("GridGroupMiscProperties", {"efficiency", "Mm2"}, System.Drawing.Color.AntiqueWhite))

				Return L

			End Get
		End Property

#End Region
	End Class
End Namespace
