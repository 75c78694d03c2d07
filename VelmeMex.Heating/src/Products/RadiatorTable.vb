' Defines a radiator product table on top of the model-table base class. It holds Kv, the exponent
' n, the radiator type, two yes/no flags and a list of allowed pipe connection options, each kept
' in a typed holder and read or written through its Value. A shared map, built once on first use,
' links each radiator type to its permitted connection options. The naming constructor and
' Initialize copy that type's entries into the instance list and choose the first one as the
' default. The remaining overrides tell the grid UI which properties and columns to show and how
' to colour-group the six port property sets. A lookup returns the first model that is at least as
' long as a requested length.
Imports VelmeMex.Common
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.DataStructures
Imports VelmeMex.DataTypes
Imports VelmeMex.Heating.Products.UI
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Reports.Win
Imports VelmeMex.SafeCollections
Imports VelmeMex.StringFunctions
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.Tools
Imports VelmeMex.WindowsForms.Infragistics

Namespace Products
	''' <summary>
	''' The IModelWithConnections contract is met only through ConnectionProperties, which names six
	''' ports, Port1 to Port6.
	''' </summary>
	Public Class RadiatorTable
		Inherits ModelTable
		Implements Piping.Products.IModelWithConnections

		Private _kv As TDouble = New TDouble(2.88, "Kv", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_Specific", CType(1, SchemaInfo.PropType), False, "")
		Private _Exponent_n As TDouble = New TDouble(1.33, "n", "N4", 1, 2, 0.01, "", "", True, "Cat_Specific", CType(1, SchemaInfo.PropType), False, "")
		Private _RadiatorType As TInteger = New TInteger(RadiatorTypes.Panel_Compact_Profil, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", CType(7, SchemaInfo.PropType), "")
		''' <summary>
		''' Starts at -1 rather than at a real option, so a table made with the parameterless
		''' constructor has no chosen default until Initialize or a caller sets one.
		''' </summary>
		Private _DefaultConnectionOption As TInteger = New TInteger(-1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", CType(7, SchemaInfo.PropType), "")
		''' <summary>
		''' Stays Nothing until the first read of RadiatorTypeConnectionOptions, which fills it once
		''' and keeps returning that same instance afterwards.
		''' </summary>
		Private Shared _RadiatorTypeConnectionOptions As Dictionary(Of RadiatorTypes, List(Of RadiatorConnectionSettings.ConnectionOptions))


		''' <summary>
		''' Returns possible connectionoptions for each radiator type
		''' </summary>
		Public Shared ReadOnly Property RadiatorTypeConnectionOptions As Dictionary(Of RadiatorTypes, List(Of RadiatorConnectionSettings.ConnectionOptions))
			Get
				' Filled on the first call only; later calls return the same dictionary and list
				' objects, so a change a caller makes to them is seen by every later lookup.
				If _RadiatorTypeConnectionOptions Is Nothing Then
					_RadiatorTypeConnectionOptions = New Dictionary(Of RadiatorTypes, List(Of RadiatorConnectionSettings.ConnectionOptions))
					' Each of the eight RadiatorTypes members gets one entry, so indexing this map
					' with any declared type succeeds.
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Column, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.column_option12,
						RadiatorConnectionSettings.ConnectionOptions.column_option14,
						RadiatorConnectionSettings.ConnectionOptions.column_option24,
						RadiatorConnectionSettings.ConnectionOptions.column_option34,
						RadiatorConnectionSettings.ConnectionOptions.column_option32,
						RadiatorConnectionSettings.ConnectionOptions.column_option42
					})
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Panel_Compact_Ventil_Profil, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.ventil_option12,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option14,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option16,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option24,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option34,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option32,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option36,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option42,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option52,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option56
					})
					' The Plan variant gets its own list object with the same ten ventil options
					' as the Profil variant above, so editing one list leaves the other unchanged.
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Panel_Compact_Ventil_Plan, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.ventil_option12,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option14,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option16,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option24,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option34,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option32,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option36,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option42,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option52,
						RadiatorConnectionSettings.ConnectionOptions.ventil_option56
					})
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Panel_Compact_Profil, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.compact_option12,
						RadiatorConnectionSettings.ConnectionOptions.compact_option14,
						RadiatorConnectionSettings.ConnectionOptions.compact_option24,
						RadiatorConnectionSettings.ConnectionOptions.compact_option34,
						RadiatorConnectionSettings.ConnectionOptions.compact_option32,
						RadiatorConnectionSettings.ConnectionOptions.compact_option42
					})
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Panel_Compact_Plan, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.compact_option12,
						RadiatorConnectionSettings.ConnectionOptions.compact_option14,
						RadiatorConnectionSettings.ConnectionOptions.compact_option24,
						RadiatorConnectionSettings.ConnectionOptions.compact_option34,
						RadiatorConnectionSettings.ConnectionOptions.compact_option32,
						RadiatorConnectionSettings.ConnectionOptions.compact_option42
					})
					' Towel dryers and vertical panels pair the same two port numbers in both
					' directions (12 and 21, 56 and 65) instead of using the four-port sets of the
					' panel types.
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Towel_Dryer, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.toweldryer_option12,
						RadiatorConnectionSettings.ConnectionOptions.toweldryer_option21,
						RadiatorConnectionSettings.ConnectionOptions.toweldryer_option56,
						RadiatorConnectionSettings.ConnectionOptions.toweldryer_option65
					})
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Vertical_Panel_Plan, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.vertical_option12,
						RadiatorConnectionSettings.ConnectionOptions.vertical_option21
					})
					_RadiatorTypeConnectionOptions.Add(RadiatorTypes.Vertical_Panel_Profil, New List(Of RadiatorConnectionSettings.ConnectionOptions) From
					{
						RadiatorConnectionSettings.ConnectionOptions.vertical_option12,
						RadiatorConnectionSettings.ConnectionOptions.vertical_option21
					})
				End If

				Return _RadiatorTypeConnectionOptions
			End Get
		End Property

		''' <summary>
		''' Members are not in numeric order and the numbers have gaps. Because RadiatorType stores
		''' them as integers in a TInteger, the number identifies the type. The two Ventil variants
		''' are their compact counterparts plus 100 (2 to 102, 6 to 106).
		''' </summary>
		Enum RadiatorTypes
			Column = 1
			Panel_Compact_Profil = 2
			Panel_Compact_Plan = 6
			Panel_Compact_Ventil_Profil = 102
			Panel_Compact_Ventil_Plan = 106
			Towel_Dryer = 3
			Vertical_Panel_Profil = 4
			Vertical_Panel_Plan = 5
		End Enum

		''' <summary>
		''' Leaves every holder at its field default (type Panel_Compact_Profil, default option -1)
		''' and the option list empty; Initialize fills in the options later.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Sets the type first, because the option list and the default are read from the map by
		''' that type. For example, Column gives six column options and a default of
		''' column_option12. A value cast to RadiatorTypes that is not one of the eight members has
		''' no map key, so the indexer throws KeyNotFoundException.
		''' </summary>
		Public Sub New(Name As String, Optional Type As RadiatorTypes = RadiatorTypes.Panel_Compact_Profil)
			MyBase.New(Name)
			Me.RadiatorType = Type
			Me.ConnectionOptions.Clear()
			Me.ConnectionOptions.AddRange(RadiatorTypeConnectionOptions(Type))
			' Always true for the declared types, since every list in the map has at least two
			' entries.
			If Me.ConnectionOptions.Count > 0 Then Me.DefaultConnectionOption = Me.ConnectionOptions(0)
		End Sub

		''' <summary>
		''' Runs the base initialization first, then fills the options only while no default is
		''' chosen. A default already set, for example by the naming constructor, leaves the
		''' existing list unchanged.
		''' </summary>
		Public Overrides Sub Initialize()
			MyBase.Initialize()
			If Me.DefaultConnectionOption = RadiatorConnectionSettings.ConnectionOptions.Undefined Then
				' Unlike the constructor, this checks the key first, so a type without a map entry
				' leaves the options and the default as they are instead of throwing.
				If RadiatorTypeConnectionOptions.ContainsKey(Me.RadiatorType) Then
					Me.ConnectionOptions.Clear()
					Me.ConnectionOptions.AddRange(RadiatorTypeConnectionOptions(Me.RadiatorType))
					If Me.ConnectionOptions.Count > 0 Then Me.DefaultConnectionOption = Me.ConnectionOptions(0)
				End If
			End If
		End Sub

		''' <summary>
		''' Stored as Object and exposed only through GetLibrary and SetLibrary.
		''' </summary>
		Private _lib As Object

		Public ReadOnly Property GetLibrary As RadiatorsLibrary
			Get
				' Returns Nothing when no library has been set or when the stored object is not a
				' RadiatorsLibrary.
				Return TryCast(_lib, RadiatorsLibrary)
			End Get
		End Property

		Public Sub SetLibrary(RadiatorsLibrary As RadiatorsLibrary)
			_lib = RadiatorsLibrary
		End Sub

		Public Property Kv As Double
			Get
				Return _kv.Value
			End Get
			Set(Value As Double)
				_kv.Value = Value
			End Set
		End Property

		Public Property Exponent_n As Double
			Get
				Return _Exponent_n.Value
			End Get
			Set(Value As Double)
				_Exponent_n.Value = Value
			End Set
		End Property

		Public Property RadiatorType As RadiatorTypes
			Get
				Return _RadiatorType.Value
			End Get
			Set(Value As RadiatorTypes)
				_RadiatorType.Value = Value
			End Set
		End Property

		Public Property DefaultConnectionOption As RadiatorConnectionSettings.ConnectionOptions
			Get
				Return _DefaultConnectionOption.Value
			End Get
			Set(Value As RadiatorConnectionSettings.ConnectionOptions)
				_DefaultConnectionOption.Value = Value
			End Set
		End Property

		''' <summary>
		''' The property below is read-only, but the list it returns can be changed; the constructor
		''' and Initialize clear and refill it in place.
		''' </summary>
		Private _ConnectionOptions As TList(Of RadiatorConnectionSettings.ConnectionOptions) = New TList(Of RadiatorConnectionSettings.ConnectionOptions)

		Public ReadOnly Property ConnectionOptions As ExtendedList(Of RadiatorConnectionSettings.ConnectionOptions)
			Get
				Return _ConnectionOptions
			End Get
		End Property

		Private _CentrallyConnected As TBoolean = New TBoolean(False, True, "", "", "Cat_Specific", CType(3, SchemaInfo.PropType), "YesNo", "")

		Public Property CentrallyConnected As Boolean
			Get
				Return _CentrallyConnected.Value
			End Get
			Set(Value As Boolean)
				_CentrallyConnected.Value = Value
			End Set
		End Property

		Private _BuiltInValveUnit As TBoolean = New TBoolean(False, True, "", "", "Cat_Specific", CType(3, SchemaInfo.PropType), "YesNo", "")

		Public Property BuiltInValveUnit As Boolean
			Get
				Return _BuiltInValveUnit.Value
			End Get
			Set(Value As Boolean)
				_BuiltInValveUnit.Value = Value
			End Set
		End Property

		Public ReadOnly Property ConnectionProperties() As String() Implements Piping.Products.IModelWithConnections.ConnectionProperties
			Get
				' A new array is built on every call. The names match the Port1 to Port6 prefixes
				' used in ModelVisibleProperties and ModelGroupProperties.
				Return New String() {"Port1", "Port2", "Port3", "Port4", "Port5", "Port6"}
			End Get
		End Property

		Public Overrides ReadOnly Property ModelMainPanelKey() As String
			Get
				Return GetType(pnlRadiatorModels).Name
			End Get
		End Property

		Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
			Return New pnlRadiatorModels(pnl)
		End Function

		''' <summary>
		''' Copies the base list into a new list and appends the five radiator properties at the
		''' end.
		''' </summary>
		Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
			Get
				Dim ls As List(Of String) = New List(Of String)
				ls.AddRange(MyBase.TableVisibleProperties)
				ls.AddRange(New String() {"kv", "Exponent_n", "RadiatorType", "CentrallyConnected", "BuiltInValveUnit"})
				Return ls
			End Get
		End Property

		''' <summary>
		''' Copies the base columns and inserts the five radiator columns starting at index 3. The
		''' base list must have at least three entries, or InsertRange throws
		''' ArgumentOutOfRangeException.
		''' </summary>
		Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
			Get
				Dim ls As List(Of String) = New List(Of String)
				ls.AddRange(MyBase.TableVisibleColumns)
				ls.InsertRange(3, New String() {"kv", "Exponent_n", "RadiatorType", "CentrallyConnected", "BuiltInValveUnit"})
				Return ls
			End Get
		End Property

		''' <summary>
		''' Returns the five heating-power columns plus SOMA_C, KG and WATER_LT. Height, Length and
		''' Depth are not in this list.
		''' </summary>
		Public Overrides ReadOnly Property ModelHiddenColumnsIfRowsAreZero As List(Of String)
			Get
				Return New List(Of String) From {"Q60", "Q50", "Q42", "Q30", "Q22", "SOMA_C", "KG", "WATER_LT"}
			End Get
		End Property

		Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
			Get
				' Inserts the radiator fields at index 3 of the list the base returns, so that
				' list needs at least three entries. It adds the five power ratings, six dimension
				' fields and seven fields for each of the six ports.
				Dim ls As List(Of String) = MyBase.ModelVisibleProperties
				ls.InsertRange(3, New String() {"Q60", "Q50", "Q42", "Q30", "Q22", "Height", "Length", "Depth", "SOMA_C", "KG", "WATER_LT", "Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits", "Port1.DNViewValue", "Port1.ThreadType", "Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2" _
						& ".DNViewUnits", "Port2.DNViewValue", "Port2.ThreadType", "Port3.Side", "Port3.X", "Port3.Y", "Port3.Z", "Port3.DNViewUnits", "Port3.DNViewValue", "Port3.ThreadType", "Port4.Side", "Port4.X", "Port4.Y", "Port4.Z", "Port4.DNViewUnits", "Port4." _
										   & "DNViewValue", "Port4.ThreadType", "Port5.Side", "Port5.X", "Port5.Y", "Port5.Z", "Port5.DNViewUnits", "Port5.DNViewValue", "Port5.ThreadType", "Port6.Side", "Port6.X", "Port6.Y", "Port6.Z", "Port6.DNViewUnits", "Port6.DNViewValue", "Port6.Th" _
										   & "readType"})
				Return ls
			End Get
		End Property

		Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Color))
			Get
				' Every group name used below must be a key in this dictionary, including the
				' vertical port names and the two bottom groups. A missing key makes the indexer
				' throw KeyNotFoundException.
				Dim dictGroupColors As Dictionary(Of String, Color) = Grids.GetGridGroupColorDictionary
				Dim ls = New List(Of Triple(Of String, String(), Color))

				ls.Add(New Triple(Of String, String(), Color)("GridGroupModels", New String() {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, dictGroupColors("GridGroupModels")))
				ls.Add(New Triple(Of String, String(), Color)("GridGroupHeatingPower", New String() {"Q60", "Q50", "Q42", "Q30", "Q22"}, dictGroupColors("GridGroupHeatingPower")))
				ls.Add(New Triple(Of String, String(), Color)("GridGroupDimensions", New String() {"Height", "Length", "Depth", "SOMA_C", "KG", "WATER_LT"}, dictGroupColors("GridGroupDimensions")))

				Dim port1name As String = "GridGroupRadiatorPort1"
				Dim port2name As String = "GridGroupRadiatorPort2"
				Dim port3name As String = "GridGroupRadiatorPort3"
				Dim port4name As String = "GridGroupRadiatorPort4"

				' Vertical panels and towel dryers keep the same four port fields but use the
				' vertical group names, so they get their own captions and colours. All other
				' types keep the standard names.
				Select Case RadiatorType
					Case RadiatorTypes.Vertical_Panel_Plan, RadiatorTypes.Vertical_Panel_Profil, RadiatorTypes.Towel_Dryer
						port1name = "GridGroupRadiatorVerticalPort1"
						port2name = "GridGroupRadiatorVerticalPort2"
						port3name = "GridGroupRadiatorVerticalPort3"
						port4name = "GridGroupRadiatorVerticalPort4"
				End Select

				ls.Add(New Triple(Of String, String(), Color)(port1name, New String() {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewUnits", "Port1.DNViewValue", "Port1.ThreadType"}, dictGroupColors(port1name)))
				ls.Add(New Triple(Of String, String(), Color)(port2name, New String() {"Port2.Side", "Port2.X", "Port2.Y", "Port2.Z", "Port2.DNViewUnits", "Port2.DNViewValue", "Port2.ThreadType"}, dictGroupColors(port2name)))
				ls.Add(New Triple(Of String, String(), Color)(port3name, New String() {"Port3.Side", "Port3.X", "Port3.Y", "Port3.Z", "Port3.DNViewUnits", "Port3.DNViewValue", "Port3.ThreadType"}, dictGroupColors(port3name)))
				ls.Add(New Triple(Of String, String(), Color)(port4name, New String() {"Port4.Side", "Port4.X", "Port4.Y", "Port4.Z", "Port4.DNViewUnits", "Port4.DNViewValue", "Port4.ThreadType"}, dictGroupColors(port4name)))

				' Port5 and Port6 are grouped only for centrally connected tables or for the two
				' Ventil types. `Or` evaluates all three tests, which is harmless here because
				' none has side effects.
				If Me.CentrallyConnected Or Me.RadiatorType = RadiatorTypes.Panel_Compact_Ventil_Plan Or Me.RadiatorType = RadiatorTypes.Panel_Compact_Ventil_Profil Then
					'Bottom - port5 és portp6 értékmegadáshoz az összekötési mód automatikus átírása miatt kell, az ui-s típusok figyelembe vételével 
					ls.Add(New Triple(Of String, String(), Color)("GridGroupBottomInlet", New String() {"Port5.Side", "Port5.X", "Port5.Y", "Port5.Z", "Port5.DNViewUnits", "Port5.DNViewValue", "Port5.ThreadType"}, dictGroupColors("GridGroupBottomInlet")))
					ls.Add(New Triple(Of String, String(), Color)("GridGroupBottomOutlet", New String() {"Port6.Side", "Port6.X", "Port6.Y", "Port6.Z", "Port6.DNViewUnits", "Port6.DNViewValue", "Port6.ThreadType"}, dictGroupColors("GridGroupBottomOutlet")))
				End If

				Return ls
			End Get
		End Property

		''' <summary>
		''' Returns the first model having the length given as argument or if there's no model with that exact length,
		''' the first item whose length is higher (from the category's item list of course).
		''' </summary>
		''' <remarks>The collection is assumed to be sorted. If not the result may be incorrect.</remarks>
		''' <param name="Length"></param>
		Public Function GetModelWithLenght(Length As Double) As RadiatorModel
			' Works in the order of Models, so the result is the smallest fitting length only if
			' Models is sorted ascending. For example, with lengths 400, 600 and 800, a request
			' for 500 returns the 600 model, a request for 600 returns the 600 model, and a
			' request for 900 returns Nothing.
			For Each m As RadiatorModel In Me.Models
				If m.Length >= Length Then Return m
			Next
			Return Nothing
		End Function

	End Class
End Namespace
