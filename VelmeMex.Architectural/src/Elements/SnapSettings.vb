' Keeps the drawing's snap options in TBoolean and TDoubleU wrappers. Each public property reads
' or writes its wrapper's Value, and a Guid gives each instance an identity through ISerializable.
Option Strict On
Option Explicit On

Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo

Namespace Elements

	Public NotInheritable Class SnapSettings
		Implements VelmeMex.DataTypes.ISerializable


		''' <summary>
		''' Defaults: grid snapping and Ortho start off, while snapping to rulers, floorplan and
		''' objects starts on.
		''' </summary>
		Private _SnapToGrid As New TBoolean(False, True)
		Private _SnapToRulers As New TBoolean(True, True)
		Private _Ortho As New TBoolean(False, showInProperties:=True)
		Private _SnapToFloorplan As New TBoolean(True, showInProperties:=True)
		Private _SnapToObjects As New TBoolean(True, showInProperties:=True)
		''' <summary>
		''' Unlike the flags, the step is built with serialize:=False; it starts at 0.01.
		''' </summary>
		Private _SnapStep As New TDoubleU(0.01, showInProperties:=True, serialize:=False)

		''' <summary>
		''' Each new instance generates its own Guid, which stays until something assigns the guid
		''' property.
		''' </summary>
		Private _guid As System.Guid = System.Guid.NewGuid

		Public Property guid As System.Guid Implements ISerializable.guid
			Get
				Return _guid
			End Get
			Set(ByVal value As System.Guid)
				_guid = value
			End Set
		End Property

		''' <summary>
		''' GridStep reads and writes the snap step field, so grid spacing and snap step are a
		''' single value.
		''' </summary>
		Property GridStep As Double
			Get
				Return _SnapStep.Value
			End Get
			Set(ByVal Value As Double)
				_SnapStep.Value = Value
			End Set
		End Property

		Property SnapToGrid As Boolean
			Get
				Return _SnapToGrid.Value
			End Get
			Set(ByVal Value As Boolean)
				_SnapToGrid.Value = Value
			End Set
		End Property

		Property Ortho As Boolean
			Get
				Return _Ortho.Value
			End Get
			Set(ByVal Value As Boolean)
				_Ortho.Value = Value
			End Set
		End Property

		Property SnapToRulers As Boolean
			Get
				Return _SnapToRulers.Value
			End Get
			Set(ByVal Value As Boolean)
				_SnapToRulers.Value = Value
			End Set
		End Property

		Property SnapToFloorPlan As Boolean
			Get
				Return _SnapToFloorplan.Value
			End Get
			Set(ByVal Value As Boolean)
				_SnapToFloorplan.Value = Value
			End Set
		End Property

		Property SnapToObjects As Boolean
			Get
				Return _SnapToObjects.Value
			End Get
			Set(ByVal Value As Boolean)
				_SnapToObjects.Value = Value
			End Set
		End Property

	End Class

End Namespace
