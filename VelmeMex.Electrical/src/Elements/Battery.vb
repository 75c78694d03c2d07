' Models a solar battery as a distribution node whose electrical data come from an attached
' battery product model. The chosen model sits in an ObjectReference field. The read-only data
' properties and display names read through that field, and GetProductReferences exposes the same
' holder so that product lists can reach the model. Phases is fixed at zero, and the inverter is
' the parent node when that parent is an Inverter.
Imports VelmeMex.Imaging
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry

Namespace Elements
	Public Class Battery
        Inherits DistributionNode
        Implements VelmeMex.Products.IHasProductReferences

        ''' <summary>
        ''' Holder for the selected BatteryModel. Model reads and writes its Obj, and
        ''' GetProductReferences passes this holder object itself, not the model, to the product
        ''' reference.
        ''' </summary>
        Protected _Model As New ObjectReference
		Private _CapacitySchema As SchemaInfo = VelmeMex.DataTypes.SchemaInfo.GetSchemaInfo(0R, "", "N2", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), Decimal.One, "", "", False, "", VelmeMex.DataTypes.SchemaInfo.PropType.Editable, False, "")
		Private _RatedVoltage As SchemaInfo = VelmeMex.DataTypes.SchemaInfo.GetSchemaInfo(0R, "", "N0", New Decimal(New Integer() {-1, -1, -1, System.Int32.MinValue}), New Decimal(New Integer() {-1, -1, -1, 0}), Decimal.One, "", "", False, "", VelmeMex.DataTypes.SchemaInfo.PropType.Editable, False, "")

		Public Sub New()
			Phases = 0
		End Sub

		''' <summary>
		''' Settings must not be Nothing, since its DefaultBatteryModel becomes the initial Model.
		''' Code is also used as ShortName, which NameWithData and ToString print.
		''' </summary>
		Public Sub New(ByVal Settings As Settings, Optional ByVal Floor As VelmeMex.Architectural.Elements.Floor = Nothing, Optional ByVal Code As String = "", Optional ByVal Name As String = "")
			MyBase.New(Settings, Floor, Code)
			Phases = 0
            ShortName = Code
			Me.Name = Name
            Model = Settings.DefaultBatteryModel
		End Sub

        Public Overrides ReadOnly Property OutputVoltage As Double
            Get
                ' With no model the If falls back to 0. Otherwise CInt rounds to a whole number,
                ' so a 51.2 V model reports 51 here while RatedVoltage keeps 51.2.
                Return CInt(If(Model?.RatedVoltage, 0))
            End Get
        End Property

        Public Overrides Sub Initialize(Settings As Settings)
            MyBase.Initialize(Settings)
        End Sub


        Property Model() As Products.BatteryModel
            Get
                Return _Model.Obj
            End Get
            Set(value As Products.BatteryModel)
                _Model.Obj = value
            End Set
        End Property

        Public Function GetProductReferences() As System.Collections.Generic.IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
            Dim l As Generic.List(Of VelmeMex.Products.IProductReference) = New Generic.List(Of VelmeMex.Products.IProductReference)
            l.Add(New VelmeMex.Products.ProductReference(Me, Nothing, _Model))
            Return l
        End Function
	
        ReadOnly Property Inverter() As Elements.Inverter
            Get
                ' TryCast yields Nothing when there is no parent or the parent is not an Inverter,
                ' so callers must check before use.
                Return TryCast(ParentNode, Elements.Inverter)
            End Get
        End Property

		ReadOnly Property Capacity() As Double
			Get
                Return Model?.Capacity
			End Get
		End Property

		ReadOnly Property RatedVoltage() As Double
			Get
                Return Model?.RatedVoltage
			End Get
		End Property

		ReadOnly Property NumberOfModules() As Integer
			Get
                Return Model?.NumberOfModules
			End Get
		End Property

		ReadOnly Property VoltageRange() As String
			Get
                Return Model?.VoltageRange
			End Get
		End Property

		ReadOnly Property BoundWithBatterySymbol() As Battery_Symbol
			Get
				Return Nothing
			End Get
		End Property

		ReadOnly Property Dimensions() As String
			Get
                ' Gives an empty string, not Nothing, when no model is set.
                Return If( Model IsNot Nothing, Model.Dimensions, "")
			End Get
		End Property

		''' <summary>
		''' The getter returns 0 and the setter discards its value, so assignments from the
		''' constructors or from outside leave Phases at 0.
		''' </summary>
		Overrides Property Phases() As Integer
			Get
				Return 0
			End Get
			Set(ByVal Value As Integer)
			End Set
		End Property

		Overrides ReadOnly Property ObjectTypeName() As String
			Get
				Return VelmeMex.Applications.SimpleLocalization.L("Solar battery", "Μπαταρία ηλιακών")
			End Get
		End Property

		Overrides ReadOnly Property NameWithData() As String
			Get
				' Example: ShortName B1 with a 48 V, 9.6 kWh model gives "B1, 48 VDC, 9.60 kWh",
				' with separators following the current culture. Without a model only the short
				' name is shown.
				Return If(Model IsNot Nothing, String.Format("{0}, {1:N0} VDC, {2:N2} kWh", ShortName, RatedVoltage, Capacity), ShortName)
			End Get
		End Property

        Overrides ReadOnly Property NameWithDataAndCable() As String
            Get
                Return NameWithData
            End Get
        End Property


        Public Overrides Function ToString() As String
            ' Example: "B1, Storage". An empty Name leaves a trailing comma and space.
            Return String.Format("{0}, {1}", ShortName, Name)
        End Function

        Private Function BlockFullPath(ByVal filename As String) As String
            Dim fn As String = filename
            If Not fn.ToLowerInvariant.EndsWith(".dwg") Then fn &= ".dwg"
            Return VelmeMex.Applications.Application.Current.GetFile(String.Format("blocks\ElectricalSingleline\{0}", fn))
        End Function

    End Class
End Namespace
