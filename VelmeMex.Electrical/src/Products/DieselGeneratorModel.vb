Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VectorDraw.Render

Namespace Products
	''' <summary>
	'''   Represents the performance, the electrical and mechanical specifications as well as
	'''   the static data model of a diesel generator set whose properties are those set by the ModelTable to which the
	'''   it belongs
	''' </summary>
	Public Class DieselGeneratorModel
		Inherits VelmeMex.Products.Model
#Region "Default Constructor"

		''' <summary>
		'''   Creates a default new <c>DieselGeneratorModel</c> instance
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		'''   Creates a new named <c>DieselGeneratorModel</c> instance belonging to a specified DieselGeneratorTable instance
		''' </summary>
		''' <param name = "Name">the name of the new <c>DieselGeneratorModel</c></param>
		Public Sub New(ByVal SortNo As Integer, ByVal Name As String, Optional ByVal table As DieselGeneratorTable = Nothing)
			MyBase.New(Name)
			' SortNo is 1-based, so SortNo 1 inserts the model at position 0. Without a table the
			' model is not added to any table.
			If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
		End Sub

#End Region

#Region "Properties"
		''' <summary>
		''' Gets the  <c>DieselGeneratorTable</c> instance this object belongs to 
		''' </summary>
		Public Property GeneratorTable() As DieselGeneratorTable
			Get
				' This is a typed view of the base Table, so both names refer to the same owning
				' table.
				Return Table
			End Get
			Set
				Table = Value
			End Set
		End Property

		''' <summary>
		''' The rating defaults to 0. ModelBy compares this value after rounding to four decimals.
		''' </summary>
		Private _KVA As New DataTypes.TDoubleU(0, 5201, "Sn", "N0", New Decimal(-1, -1, -1, True, 0), New Decimal(-1, - _
			1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, "")

		''' <summary>
		'''   Gets or sets the diesel generator set rated kVA current
		''' </summary>
		Public Property KVA() As Double
			Set
				_KVA.Value = value
			End Set
			Get
				Return _KVA.Value
			End Get
		End Property

		Private _Length As New DataTypes.TDoubleU(0, 2001, "L", "N0", New Decimal(-1, -1, -1, True, 0), New Decimal(- _
			1, -1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, "")

		''' <summary>
		'''   Gets or sets the generator set length in mm;
		''' </summary>
		''' <value>the double being the object length in mm</value>
		''' <returns>the double value representing the object length in mm</returns>
		Public Property Length() As Double
			Get
				Return _Length.Value
			End Get
			Set
				_Length.Value = Value
			End Set
		End Property

		Private _Width As New DataTypes.TDoubleU(0, 2001, "W", "N0", New Decimal(-1, -1, -1, True, 0), New Decimal(- _
			1, -1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, "")

		''' <summary>
		'''   Gets or sets the generator set width in mm;
		''' </summary>
		''' <value>the double being the object width in mm</value>
		''' <returns>the double value representing the object width in mm</returns>
		Public Property Width() As Double
			Get
				Return _Width.Value
			End Get
			Set
				_Width.Value = Value
			End Set
		End Property

		Private _Height As New DataTypes.TDoubleU(0, 2001, "H", "N0", New Decimal(-1, -1, -1, True, 0), New Decimal(- _
			1, -1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, "")

		''' <summary>
		'''   Gets or sets the generator set height in mm;
		''' </summary>
		''' <value>the double being the object height in mm</value>
		''' <returns>the double value representing the object height in mm</returns>
		Public Property Height() As Double
			Get
				Return _Height.Value
			End Get
			Set
				_Height.Value = Value
			End Set
		End Property

		Private _Weight As New DataTypes.TDoubleU(0, 1101, "G", "N0", New Decimal(-1, -1, -1, True, 0), New Decimal(- _
			1, -1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, "")

		''' <summary>
		'''   Gets or sets the generator set weight
		''' </summary>
		Public Property Weight() As Double
			Get
				Return _Weight.Value
			End Get
			Set
				_Weight.Value = Value
			End Set
		End Property

		''' <summary>
		''' Consumption and Cubism are shown with three decimals. Their defaults of 0 mean not set.
		''' </summary>
		Private _Consumption As New DataTypes.TDoubleU(0, -1, "", "N3", New Decimal(-1, -1, -1, True, 0), New Decimal( _
			-1, -1, -1, False, 0), 1, "CONSUMPTION", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, _
													   False, "")

		''' <summary>
		'''   Gets or sets the fuel consumption of the generator set under a normal load
		''' </summary>
		Public Property Consumption() As Double
			Get
				Return _Consumption.Value
			End Get
			Set
				_Consumption.Value = Value
			End Set
		End Property

		''' <summary>
		''' The cylinder count is held as a Double and defaults to 4. The type does not reject
		''' fractional values.
		''' </summary>
		Private _NoOfCylinders As New DataTypes.TDoubleU(4, -1, "", "", New Decimal(-1, -1, -1, True, 0), New Decimal( _
			-1, -1, -1, False, 0), 1, "", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, _
															False, "")

		''' <summary>
		'''   Gets or sets the number of cylinders of the generator set engine
		''' </summary>
		Public Property NoOfCylinders() As Double
			Get
				Return _NoOfCylinders.Value
			End Get
			Set
				_NoOfCylinders.Value = Value
			End Set
		End Property

		Private _Cubism As New DataTypes.TDoubleU(0, -1, "", "N3", New Decimal(-1, -1, -1, True, 0), New Decimal( _
			-1, -1, -1, False, 0), 1, "CUBISM", "", True, "", DataTypes.SchemaInfo.PropType.ReadWrite, False, _
												  "")

		''' <summary>
		'''   Gets or sets the Cubism of the generator set
		''' </summary>
		Public Property Cubism() As Double
			Get
				Return _Cubism.Value
			End Get
			Set
				_Cubism.Value = Value
			End Set
		End Property

		''' <summary>
		'''   Gets a string holding the generator set Dimensions and the unit of measure used
		''' </summary>
		''' <returns>the string holding LxWxH value and UM</returns>
		Public ReadOnly Property Dimensions() As String
			Get
				' Values are rounded to whole numbers and use the current culture's group
				' separator. With Length 2450.6, Width 1100 and Height 1800 under en-US this gives
				' "LxWxH = 2,451 x 1,100 x 1,800 mm".
				Return String.Format("LxWxH = {0:N0} x {1:N0} x {2:N0} mm", Length, Width, Height)
			End Get
		End Property

		''' <summary>
		'''   Gets a string holding the generator set Dimensions (without the unit of measure)
		'''   in the format "LxWxH.
		''' </summary>
		''' <returns>the string holding LxWxH value without UM</returns>
		Public ReadOnly Property DimensionsOnly() As String
			Get
				' The same rounding and separators apply without spaces or unit, giving
				' "2,451x1,100x1,800" for the example above. The group separators mean the parts
				' are not plain integers.
				Return String.Format("{0:N0}x{1:N0}x{2:N0}", Length, Width, Height)
			End Get
		End Property

		''' <summary>
		''' The property always returns this same list instance. Callers add or remove file names in
		''' place.
		''' </summary>
		Private _Files As New TList(Of String)

		''' <summary>
		'''   Gets the named list of filenames associated to the diesel generator model
		''' </summary>
		Public ReadOnly Property Files() As TSystem.ComponentModel.ExtendedList(Of String)
			Get
				Return _Files
			End Get
		End Property

#End Region

#Region "Methods"


		Public Overloads Function GetModel2DFigures(Document As VelmeMex.Drawings.Document, point As Geometry.Point, angleInRads As Double, LengthUnit As Integer, penColor As Color, fillColor As Color) As List(Of vdFigure)
			Dim L As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
			Return L
		End Function

		Public Overloads Function GetModel3DFigures(document As VelmeMex.Drawings.Document, p0 As Geometry.Point, angleInRads As Double, LenUnit As Integer, RenderMode As Drawings.ViewTypes3D, Optional AddDirectionArrows As Boolean = False, Optional CylinderResolution As Integer = 12) As List(Of vdFigure)

			Dim L As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

			Return L
		End Function

#End Region

	End Class
End Namespace
