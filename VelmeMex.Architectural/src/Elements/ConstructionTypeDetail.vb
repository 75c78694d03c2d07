' Represents one layer of a construction type. It holds the layer's material, thickness and sort
' number, and derives its thermal resistance and drawing geometry from them. A layer is built
' either from plain values or from a data row, whose material columns fill a new
' ConstructionMaterial. Setting Thickness or Material calls DetailedChanged on the owning type.
' Index, LaminateElevation_Meter and the air-film case of Thickness all read the owner's Details
' list, so they need the layer attached to a ConstructionType. Error reporting is passed through
' to an ErrorInfo bound to this instance.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Units
Imports VelmeMex.Reflection

Namespace Elements

	Public Class ConstructionTypeDetail
		Implements VelmeMex.DataTypes.ISerializable
		Implements VelmeMex.DataTypes.IHasErrorInfo

        ''' <summary>
        ''' Used by LaminateThickness in place of the stored thickness for any air-film layer, so
        ''' air films still get drawn with some width.
        ''' </summary>
        Public Const AirFilmDrawThickness = 0.05

        '-----------------------------------------------------------------------------------
        'code for serialization
        Dim _guid As Guid = System.Guid.NewGuid()
		Public Property guid() As Guid Implements VelmeMex.DataTypes.ISerializable.guid
			Get
				Return _guid
			End Get
			Set(ByVal value As Guid)
				_guid = value
			End Set
		End Property


		'-----------------------------------------------------------------------------------------
		' Properties
		Dim _ConstructionType As New ObjectReference()
		Public Property ConstructionType() As ConstructionType
			Get
				Return _ConstructionType.Obj
			End Get
			Set(ByVal value As ConstructionType)
				_ConstructionType.Obj = value
			End Set
		End Property
		Dim _SortNo As New DataTypes.TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Sort_No", True, "", SchemaInfo.PropType.Standard, "")
		''' <summary>
		''' Default thickness is 0.2, limited to 0 through 100 in steps of 0.001;
		''' LaminateThickness_Meter converts to the same unit code 801.
		''' </summary>
		Dim _Thickness As New TDoubleU(0.2, 801, "d", "N3", 0, 100, 0.001, "", "", True, "", SchemaInfo.PropType.Standard, False, "")


        Dim _Material As New ConstructionMaterial()

        ''' <summary>
        ''' Writes the fields directly, so building a layer never calls DetailedChanged on the
        ''' owning type.
        ''' </summary>
        Public Sub New(ByVal ConType As ConstructionType, ByVal SortNr As Integer, ByVal Material As ConstructionMaterial, ByVal Thickness As Double)
            _ConstructionType.Obj = ConType
            _SortNo.Value = SortNr
            _Material = Material
            _Thickness.Value = Thickness
        End Sub

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal ConType As ConstructionType, ByVal rowDetail As DataRow)
            _ConstructionType.Obj = ConType
            '--------------
            _SortNo.Value = CInt(rowDetail("SortNo"))
            ' CSng narrows the stored value to single precision before it is widened back into the
            ' Double property.
            _Thickness.Value = CSng(rowDetail("Thickness"))
            '--------------
            _Material = New ConstructionMaterial()
            With _Material
                ' An empty ID column leaves LibraryGuid unset. A DBNull value is skipped too,
                ' because its ToString gives an empty string.
                If rowDetail("ConstructionMaterialID").ToString().Trim() <> "" Then
                    .LibraryGuid = CType(rowDetail("ConstructionMaterialID"), Guid)
                End If
                ' Category ID 1 is what marks the material as an air film.
                .AirFilmFlag = CInt(rowDetail("ConstructionMaterialCategoryID")) = 1
                .Code = rowDetail("MaterialCode").ToString()
                .Name = rowDetail("MaterialName").ToString()
                .Name_ENGLISH = rowDetail("MaterialName_English").ToString()
                .Lamda = CSng(rowDetail("MaterialLamda"))
                .R = CSng(rowDetail("MaterialR"))
                .Density = CSng(rowDetail("MaterialDensity"))
                .CP = CSng(rowDetail("MaterialCP"))
                .HatchScale = CSng(rowDetail("MaterialHatchScale"))
                ' The column holds a packed ARGB integer.
                .Color3D = Color.FromArgb(CInt(rowDetail("MaterialColor3D")))
                .Alpha3D = CByte(rowDetail("MaterialAlpha3D"))
                .TextureImage = rowDetail("MaterialTextureImage").ToString()
                .TextureScale = CSng(rowDetail("MaterialTextureScale"))
            End With
        End Sub

		Public Property Thickness() As Double
			Get
				If Me.Material.AirFilmFlag Then
					' An air film that is the first or last layer counts as zero thickness; air
					' films between other layers keep their stored value. For example, in air,
					' brick, air, both air layers return 0. This needs ConstructionType to be set.
					If Me Is Me.ConstructionType.Details.FirstItem Or Me Is Me.ConstructionType.Details.LastItem Then
						Return 0
					End If
				End If

				Return _Thickness.Value
			End Get
			Set(ByVal value As Double)
				_Thickness.Value = value
				' No DetailedChanged call is made when the layer isn't attached to a construction
				' type yet.
				If Not Me.ConstructionType Is Nothing Then Me.ConstructionType.DetailedChanged()
			End Set
		End Property

		Public Property Material() As ConstructionMaterial
			Get
				Return _Material

			End Get
			Set(ByVal value As ConstructionMaterial)
				_Material = value
				If Not Me.ConstructionType Is Nothing Then Me.ConstructionType.DetailedChanged()
			End Set
		End Property


		Public ReadOnly Property LaminateThickness() As Double
			Get
				If _Material.AirFilmFlag Then
					Return AirFilmDrawThickness
				End If
				Return _Thickness.Value
			End Get
		End Property
        Public ReadOnly Property Layer_R() As Double 'm^2K/W
            Get
                Dim r As Double = 0
                ' An air film takes its resistance straight from the material. Other layers use
                ' Thickness divided by Lamda; for example, 0.2 / 0.8 gives 0.25. A Lamda of zero
                ' or below gives 0.
                If _Material.AirFilmFlag Then
                    r = _Material.R
                Else
                    If _Material.Lamda > 0 Then
                        r = Thickness / _Material.Lamda
                    End If

                End If
                Return r
            End Get
        End Property

        Private _Layer_RSchema As SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "R", "N4", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.ThermalResistance, False, "")
        Private _Layer_RUnit As Integer = 1501

        Public ReadOnly Property LaminateThickness_Meter() As Double
			Get
				' Converts from the thickness's view unit, which AirFilmDrawThickness is also
				' assumed to be in.
				Return VelmeMex.Units.UnitConverter.Convert(Me.LaminateThickness, Me._Thickness.ViewUnit, 801)
			End Get
		End Property

		Public ReadOnly Property LaminateElevation_Meter() As Double
			Get
				Dim d As Double = 0
				' Sums the converted drawing thickness of every layer before this one. For
				' example, layers of 0.1 and 0.05 in front give 0.15. Because Index runs IndexOf
				' on each pass, the cost grows with the square of the layer count.
				For Each cd As ConstructionTypeDetail In Me.ConstructionType.Details
					If cd.Index < Me.Index Then
						d += cd.LaminateThickness_Meter
					End If
				Next
				Return d
			End Get
		End Property

		'Sortierungsindex in ConstructionType.Details
		Public ReadOnly Property Index() As Integer
			Get
				' The position comes from the layer's place in Details, not from the sort number.
				Return Me.ConstructionType.Details.IndexOf(Me)
			End Get
		End Property

		Public Overrides Function ToString() As String
			Return Material.Name
		End Function


		Public ReadOnly Property Length_ViewUnit() As Integer
			Get
				Return Me._Thickness.ViewUnit
			End Get
		End Property

		Public Sub SetError(ByVal err As String) Implements IHasErrorInfo.SetError
			_errInfo.SetError(err)
		End Sub
		Public Sub SetPropertyError(ByVal propertyPath As String, ByVal err As String) Implements IHasErrorInfo.SetPropertyError
			_errInfo.SetPropertyError(propertyPath, err)
		End Sub

		'
		' Implement IHasErrorInfo
		'
		Dim _errInfo As New ErrorInfo(Me)
		Public ReadOnly Property [Error]() As String Implements IHasErrorInfo.Error
			Get
				Return _errInfo.Error
			End Get
		End Property
		Public ReadOnly Property Item(ByVal columnName As String) As String Implements IHasErrorInfo.Item
			Get
				Return _errInfo.Item(columnName)
			End Get
		End Property

	End Class

End Namespace
