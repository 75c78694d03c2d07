Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.Applications
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.Localization.Attributes

Namespace Elements
    ''' <summary>
    ''' One type of wall, slab, roof, column or beam: its layers (Details, from the inside out) give
    ''' the thickness, the weight and, unless the user enters it, the heat-loss coefficient U. It also
    ''' carries the appearance of the element in plan and facade, the solar properties of its outer
    ''' surface and the transfer-function coefficients of the cooling-load method.
    ''' </summary>
    Partial Public Class ConstructionType
        Implements DataTypes.ISerializable, IHasErrorInfo, IHasResources

#Region "Enums"
        ''' <summary>
        ''' The kind of element the type is for.
        ''' </summary>
        Public Enum ElementTypes
            Walls = 0
            Slabs = 1
            Roofs = 2
            Columns = 3
            Beams = 4
        End Enum

        ''' <summary>
        ''' As for opening types: the U either entered by the user or calculated from the layers.
        ''' </summary>
        Public Enum UmodeIndex
            UserDefined = 1
            FromAnalysis = 2
        End Enum

        ''' <summary>
        ''' Κατηγορία περιορισμών στη μέγιστη τιμή U: the kind of building element whose maximum U
        ''' the standard limits. The first seven are the categories of the model; the rest are the
        ''' categories the reports and the heating program's own surfaces use.
        ''' </summary>
        Public Enum UMaxRestrictionsCategory
            ExternalWall_UT_max = 1
            WallToUnHeatedSpace_UTU_max = 2
            WallInGround_UTB_max = 3
            CeilingExterior_UR_max = 4
            FloorOnGround_UFB_max = 5
            ExposedFloor_UFA_max = 6
            FloorAboveBasement_UFU_max = 7
            Wall = 20
            Internal = 21
            Ground = 22
            Unheated = 23
            Roof = 24
            AtticCeiling = 25
            FloorGroundBasement = 26
            Walls_ext_5_3_1 = 30
            Ground_connected_walls = 31
            WallAgainstUnheatedZone = 32
            Roofs_5_3_2 = 33
            Floor_5_3_3 = 34
            Windows_8_4_2 = 35
        End Enum
#End Region

        ''' <summary>
        ''' Raised by the setters of the properties that change how elements of this type look or
        ''' perform, and when a layer changes.
        ''' </summary>
        Public Event Modified(c As ConstructionType, [Property] As String)

#Region "Fields"
        Private _guid As Guid = System.Guid.NewGuid
        Private _Category As New ObjectReference
        Private _Code As New TString("", True, , , "Cat_General")
        Private _Name As New TString("", True, , , "Cat_General")
        Private _Comments As New TString("", True, , , "Cat_General")
        Private _ElementType As New TInteger(ElementTypes.Walls, , , , , , , , , "Cat_General", SchemaInfo.PropType.Combobox)
        ''' <summary>
        ''' 1 is ExternalWall_UT_max.
        ''' </summary>
        Private _UmaxCategory As New TInteger(UMaxRestrictionsCategory.ExternalWall_UT_max, , , , , , "Type_ID", , , "Cat_General", SchemaInfo.PropType.Combobox)
        Private _U_mode_Index As New TInteger(UmodeIndex.FromAnalysis, , , , , , , , , "Cat_General")
        Private _Details As New TList(Of ConstructionTypeDetail)

        Private _U As New TDoubleU(0.5, 1301, "U", "N3", 0, 100, 0.01, "U_FACTOR", , , "Cat_ThermalProperties")
        ''' <summary>
        ''' The default -1 means no limit.
        ''' </summary>
        Private _Umax As New TDoubleU(-1.0, 1301, "Umax", "N3", -1, , 0.1, , , , "Cat_ThermalProperties")
        Private _Cm As New TDoubleU(50.0, 1701, "Cm", "N2", 0, 1000, 1, , , , "Cat_ThermalProperties")
        Private _UserThickness As New TDoubleU(0.2, 801, "d", "N3", 0, 100, 0.01, , , , "Cat_Dimensions")
        Private _UserWeight As New TDouble(0, , "N2", 0, , 1, , , , "Cat_Dimensions")

        Private _Alpha_sc As New TDouble(0.6, "αsc", "N2", 0, 1, 0.01, , , , "Cat_SolarRadiation")
        Private _Epsilon As New TDouble(0.8, "ε", "N2", 0, 1, 0.01, , , , "Cat_SolarRadiation")
        Private _WallColor As New TInteger(Architectural.WallColor.Light, , , , , , "COLOR_FLAG", , , "Cat_SolarRadiation", SchemaInfo.PropType.Combobox)

        Private _HatchPattern As New TString("", True, , , "Cat_Appearance", SchemaInfo.PropType.Text)
        Private _HatchScale As New TDouble(1, , "N3", 0, , 0.1, , , , "Cat_Appearance")
        Private _FillColor As New TColor(Color.LightGray, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)
        Private _FillBkColor As New TColor(Color.White, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)
        Private _TextColor As New TColor(Color.Black, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)
        Private _PenColor As New TColor(Color.Black, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)
        Private _FacadeHatchPattern As New TString("", True, , , "Cat_Appearance", SchemaInfo.PropType.Text)
        Private _FacadeHatchScale As New TDouble(1, , "N3", 0, , 0.1, , , , "Cat_Appearance")
        Private _FacadeFillColor As New TColor(Color.LightGray, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)
        Private _FacadeFillBkColor As New TColor(Color.White, True, , , "Cat_Appearance", SchemaInfo.PropType.ColorPicker)

        Private _IsPrototype As New TBoolean(False, True, "", "", "Cat_TransferFunction", SchemaInfo.PropType.BooleanCombo, "YesNo", "")
        Private _IsPrototypeError_b_d As New TBoolean(False, True, "", "", "Cat_TransferFunction", SchemaInfo.PropType.BooleanCombo, "YesNo", "")
        Private _PrototypeNearestGuid As New TString("", True, , , "Cat_TransferFunction")
        Private _PrototypeNearestName As New TString("", True, , , "Cat_TransferFunction")
        Private _PrototypeNearestU As New TDouble(0, , "N3", , , , , , , "Cat_TransferFunction")
        Private _PrototypeDataSource As New TString("", True, , , "Cat_TransferFunction")
        Private _WALL_CN As New TDouble(0, "ΣCn", "N6", , , , , , , "Cat_TransferFunction")
        Private _WALL_B0 As New TDouble(0, "b0", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B1 As New TDouble(0, "b1", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B2 As New TDouble(0, "b2", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B3 As New TDouble(0, "b3", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B4 As New TDouble(0, "b4", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B5 As New TDouble(0, "b5", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_B6 As New TDouble(0, "b6", "N8", , , , , , , "Cat_TransferFunctionCoefficients_b")
        Private _WALL_D0 As New TDouble(0, "d0", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D1 As New TDouble(0, "d1", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D2 As New TDouble(0, "d2", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D3 As New TDouble(0, "d3", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D4 As New TDouble(0, "d4", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D5 As New TDouble(0, "d5", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        Private _WALL_D6 As New TDouble(0, "d6", "N8", , , , , , , "Cat_TransferFunctionCoefficients_d")
        ' One field a coefficient, as the serializer writes fields only; the arrays read them in order.
        Private ReadOnly Property _WALL_B As TDouble()
            Get
                Return {_WALL_B0, _WALL_B1, _WALL_B2, _WALL_B3, _WALL_B4, _WALL_B5, _WALL_B6}
            End Get
        End Property
        Private ReadOnly Property _WALL_D As TDouble()
            Get
                Return {_WALL_D0, _WALL_D1, _WALL_D2, _WALL_D3, _WALL_D4, _WALL_D5, _WALL_D6}
            End Get
        End Property

        Private _errInfo As ErrorInfo = New ErrorInfo(Me)
#End Region

#Region "Constructors"
        ''' <summary>
        ''' A layer added to Details is joined to this type, which its thickness reads (an air film
        ''' at either end has none).
        ''' </summary>
        Public Sub New()
            AddHandler _Details.AddedItem, Sub(list, d) d.ConstructionType = Me
        End Sub

        Public Sub New(code As String, umaxCategory As UMaxRestrictionsCategory, name As String)
            Me.New()
            _Code.Value = code
            _UmaxCategory.Value = umaxCategory
            _Name.Value = name
            _ElementType.Value = ElementTypeOfCategory(umaxCategory)
        End Sub
#End Region

#Region "Properties: general"
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Elements.ConstructionType"
            End Get
        End Property

        Public Property Category As Category
            Get
                Return CType(_Category.Obj, Category)
            End Get
            Set(value As Category)
                _Category.Obj = value
            End Set
        End Property

        Public Property Code As String
            Get
                Return _Code.Value
            End Get
            Set(value As String)
                _Code.Value = value
                RaiseEvent Modified(Me, NameOf(Code))
            End Set
        End Property

        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
                RaiseEvent Modified(Me, NameOf(Name))
            End Set
        End Property

        ''' <summary>
        ''' The code and name, as shown in combo boxes: "T1 - Brick wall".
        ''' </summary>
        Public ReadOnly Property Description As String
            Get
                If String.IsNullOrEmpty(Code) Then Return Name
                Return String.Format("{0} - {1}", Code, Name)
            End Get
        End Property

        Public Property Comments As String
            Get
                Return _Comments.Value
            End Get
            Set(value As String)
                _Comments.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The code followed by the U-value, as shown in galleries and lists: "T1 (U=0.450)".
        ''' </summary>
        Public ReadOnly Property CodeU As String
            Get
                Return String.Format("{0} (U={1:N3})", Code, U)
            End Get
        End Property

        Public Property ElementType As ElementTypes
            Get
                Return CType(_ElementType.Value, ElementTypes)
            End Get
            Set(value As ElementTypes)
                _ElementType.Value = value
            End Set
        End Property

        Public Property UmaxCategory As UMaxRestrictionsCategory
            Get
                Return CType(_UmaxCategory.Value, UMaxRestrictionsCategory)
            End Get
            Set(value As UMaxRestrictionsCategory)
                _UmaxCategory.Value = value
            End Set
        End Property

        Public ReadOnly Property UmaxCategoryName As String
            Get
                Dim names = UMaxRestrictionsCategoryTranslations
                If names.ContainsKey(UmaxCategory) Then Return names(UmaxCategory)
                Return UmaxCategory.ToString
            End Get
        End Property

        Public Shared ReadOnly Property UMaxRestrictionsCategoryTranslations As Dictionary(Of UMaxRestrictionsCategory, String)
            Get
                ' Built anew on each read, so the captions follow the current language.
                Return New Dictionary(Of UMaxRestrictionsCategory, String) From {
                    {UMaxRestrictionsCategory.ExternalWall_UT_max, $"{SimpleLocalization.L("External wall", "Εξωτερικός τοίχος")} (U,T,max)"},
                    {UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max, $"{SimpleLocalization.L("Wall to unheated space", "Τοίχος σε μη θερμαινόμενο χώρο")} (U,TU,max)"},
                    {UMaxRestrictionsCategory.WallInGround_UTB_max, $"{SimpleLocalization.L("Wall in ground", "Τοίχος σε επαφή με το έδαφος")} (U,TB,max)"},
                    {UMaxRestrictionsCategory.CeilingExterior_UR_max, $"{SimpleLocalization.L("Roof", "Οροφή")} (U,R,max)"},
                    {UMaxRestrictionsCategory.FloorOnGround_UFB_max, $"{SimpleLocalization.L("Floor on ground", "Δάπεδο σε επαφή με το έδαφος")} (U,FB,max)"},
                    {UMaxRestrictionsCategory.ExposedFloor_UFA_max, $"{SimpleLocalization.L("Exposed floor", "Δάπεδο σε επαφή με τον αέρα")} (U,FA,max)"},
                    {UMaxRestrictionsCategory.FloorAboveBasement_UFU_max, $"{SimpleLocalization.L("Floor above unheated space", "Δάπεδο πάνω από μη θερμαινόμενο χώρο")} (U,FU,max)"}
                }
            End Get
        End Property

        ''' <summary>
        ''' The Umax category of a wall category of the library tables: 1 roofs, 2 walls, 3 slabs on
        ''' grade, 4 exposed floors, 5 floors above basement; anything else is an external wall.
        ''' </summary>
        Public Shared Function TypeFromCategoryID(categoryID As Integer) As UMaxRestrictionsCategory
            Select Case categoryID
                Case 1 : Return UMaxRestrictionsCategory.CeilingExterior_UR_max
                Case 2 : Return UMaxRestrictionsCategory.ExternalWall_UT_max
                Case 3 : Return UMaxRestrictionsCategory.FloorOnGround_UFB_max
                Case 4 : Return UMaxRestrictionsCategory.ExposedFloor_UFA_max
                Case 5 : Return UMaxRestrictionsCategory.FloorAboveBasement_UFU_max
                Case Else : Return UMaxRestrictionsCategory.ExternalWall_UT_max
            End Select
        End Function

        ''' <summary>
        ''' Roofs and ceilings are roofs, floors are slabs, everything else is a wall.
        ''' </summary>
        Private Shared Function ElementTypeOfCategory(category As UMaxRestrictionsCategory) As ElementTypes
            Select Case category
                Case UMaxRestrictionsCategory.CeilingExterior_UR_max, UMaxRestrictionsCategory.Roof, UMaxRestrictionsCategory.AtticCeiling, UMaxRestrictionsCategory.Roofs_5_3_2
                    Return ElementTypes.Roofs
                Case UMaxRestrictionsCategory.FloorOnGround_UFB_max, UMaxRestrictionsCategory.ExposedFloor_UFA_max, UMaxRestrictionsCategory.FloorAboveBasement_UFU_max,
                     UMaxRestrictionsCategory.FloorGroundBasement, UMaxRestrictionsCategory.Floor_5_3_3
                    Return ElementTypes.Slabs
                Case Else
                    Return ElementTypes.Walls
            End Select
        End Function
#End Region

#Region "Properties: layers and thermal"
        ''' <summary>
        ''' The layers, from the inside out; an air film at either end stands for the surface
        ''' resistance of that side.
        ''' </summary>
        Public ReadOnly Property Details As TList(Of ConstructionTypeDetail)
            Get
                Return _Details
            End Get
        End Property

        Public Property U_mode_Index As UmodeIndex
            Get
                Return CType(_U_mode_Index.Value, UmodeIndex)
            End Get
            Set(value As UmodeIndex)
                _U_mode_Index.Value = value
                RaiseEvent Modified(Me, NameOf(U_mode_Index))
            End Set
        End Property

        Public ReadOnly Property U_mode_IndexName As String
            Get
                If U_mode_Index = UmodeIndex.UserDefined Then Return SimpleLocalization.L("From user", "Από χρήστη")
                Return SimpleLocalization.L("From analysis", "Aπό ανάλυση")
            End Get
        End Property

        ''' <summary>
        ''' The sum of the thermal resistances of the layers (air films included), m²K/W.
        ''' </summary>
        Public ReadOnly Property R_total As Double
            Get
                Return Details.Sum(Function(d) d.Layer_R)
            End Get
        End Property

        ''' <summary>
        ''' Heat-loss coefficient, W/m²K. With U from analysis and at least one layer of resistance
        ''' it is 1 / ΣR of the layers; otherwise the stored value (entered by the user or read from
        ''' the library). Example: films 0.13 + 0.04 with 0.2 m of λ 0.04 give 1 / 5.17 = 0.193.
        ''' </summary>
        Public Property U As Double
            Get
                If U_mode_Index = UmodeIndex.FromAnalysis Then
                    Dim r = R_total
                    If r > 0 Then Return 1 / r
                End If
                Return _U.Value
            End Get
            Set(value As Double)
                _U.Value = value
                RaiseEvent Modified(Me, NameOf(U))
            End Set
        End Property

        ''' <summary>
        ''' The internal surface resistance: the R of an air film that is the first layer; 0 when
        ''' there is none.
        ''' </summary>
        <PropertyCategory("ThermalProperties")>
        Public ReadOnly Property Ri As Double
            Get
                Dim first = Details.FirstOrDefault
                If first IsNot Nothing AndAlso first.Material.AirFilmFlag Then Return first.Material.R
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The external surface resistance: the R of an air film that is the last layer; 0 when
        ''' there is none.
        ''' </summary>
        <PropertyCategory("ThermalProperties")>
        Public ReadOnly Property Ra As Double
            Get
                Dim last = Details.LastOrDefault
                If last IsNot Nothing AndAlso Details.Count > 1 AndAlso last.Material.AirFilmFlag Then Return last.Material.R
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The internal surface resistance of EN ISO 6946 for the element's heat flow: 0.13 m²K/W
        ''' horizontal (walls, columns, beams), 0.10 upwards (roofs), 0.17 downwards (slabs).
        ''' </summary>
        <PropertyCategory("ThermalProperties")>
        Public ReadOnly Property Ri_iso As Double
            Get
                Select Case ElementType
                    Case ElementTypes.Roofs : Return 0.1
                    Case ElementTypes.Slabs : Return 0.17
                    Case Else : Return 0.13
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The external surface resistance of EN ISO 6946, 0.04 m²K/W for every heat flow.
        ''' </summary>
        <PropertyCategory("ThermalProperties")>
        Public ReadOnly Property Ra_iso As Double
            Get
                Return 0.04
            End Get
        End Property

        ''' <summary>
        ''' The external surface resistance the solar gains (Alpha_sc) act through: the outer air
        ''' film's, else the standard one.
        ''' </summary>
        <PropertyCategory("SolarRadiation")>
        Public ReadOnly Property Rse As Double
            Get
                Return If(Ra > 0, Ra, Ra_iso)
            End Get
        End Property

        ''' <summary>
        ''' The U as a share of the nearest prototype's U; 0 without a prototype.
        ''' </summary>
        <PropertyCategory("TransferFunction")>
        Public ReadOnly Property RatioU As Double
            Get
                If PrototypeNearestU <= 0 Then Return 0
                Return U / PrototypeNearestU
            End Get
        End Property

        Public Property Umax As Double
            Get
                Return _Umax.Value
            End Get
            Set(value As Double)
                _Umax.Value = value
            End Set
        End Property

        Public Property Cm As Double
            Get
                Return _Cm.Value
            End Get
            Set(value As Double)
                _Cm.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The sum of the layer thicknesses (air films count 0); the entered thickness while the
        ''' type has no layers.
        ''' </summary>
        <PropertyCategory("Dimensions")>
        Public Property Thickness As Double
            Get
                If Details.Count = 0 Then Return _UserThickness.Value
                Return Details.Sum(Function(d) d.Thickness)
            End Get
            Set(value As Double)
                _UserThickness.Value = value
                RaiseEvent Modified(Me, NameOf(Thickness))
            End Set
        End Property

        ''' <summary>
        ''' The thickness as drawn in the section sketch, in metres: air films get their drawing
        ''' thickness so they stay visible.
        ''' </summary>
        Public ReadOnly Property DrawThickness_Meter As Double
            Get
                If Details.Count = 0 Then Return Units.UnitConverter.Convert(_UserThickness.Value, _UserThickness.ViewUnit, 801)
                Return Details.Sum(Function(d) d.LaminateThickness_Meter)
            End Get
        End Property

        ''' <summary>
        ''' Weight per square metre: Σ density × thickness of the layers (air films excluded); the
        ''' entered weight while the type has no layers.
        ''' </summary>
        <PropertyCategory("Dimensions")>
        Public Property Weight As Double
            Get
                If Details.Count = 0 Then Return _UserWeight.Value
                Return Details.Where(Function(d) Not d.Material.AirFilmFlag).Sum(Function(d) d.Material.Density * d.Thickness)
            End Get
            Set(value As Double)
                _UserWeight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Called by a layer whose thickness or material changes.
        ''' </summary>
        Public Sub DetailedChanged()
            RaiseEvent Modified(Me, NameOf(Details))
        End Sub
#End Region

#Region "Properties: solar"
        ''' <summary>
        ''' Solar absorptance of the outer surface.
        ''' </summary>
        Public Property Alpha_sc As Double
            Get
                Return _Alpha_sc.Value
            End Get
            Set(value As Double)
                _Alpha_sc.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Emissivity of the outer surface.
        ''' </summary>
        Public Property Epsilon As Double
            Get
                Return _Epsilon.Value
            End Get
            Set(value As Double)
                _Epsilon.Value = value
            End Set
        End Property

        Public Property WallColor As WallColor
            Get
                Return CType(_WallColor.Value, WallColor)
            End Get
            Set(value As WallColor)
                _WallColor.Value = value
            End Set
        End Property
#End Region

#Region "Properties: appearance"
        Public Property HatchPattern As String
            Get
                Return _HatchPattern.Value
            End Get
            Set(value As String)
                _HatchPattern.Value = value
                RaiseEvent Modified(Me, NameOf(HatchPattern))
            End Set
        End Property

        Public Property HatchScale As Double
            Get
                Return _HatchScale.Value
            End Get
            Set(value As Double)
                _HatchScale.Value = value
                RaiseEvent Modified(Me, NameOf(HatchScale))
            End Set
        End Property

        Public Property FillColor As Color
            Get
                Return _FillColor.SystemColor
            End Get
            Set(value As Color)
                _FillColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(FillColor))
            End Set
        End Property

        ''' <summary>
        ''' The colour of the type's texts in its drawings.
        ''' </summary>
        Public Property TextColor As Color
            Get
                Return _TextColor.SystemColor
            End Get
            Set(value As Color)
                _TextColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(TextColor))
            End Set
        End Property

        Public Property FillBkColor As Color
            Get
                Return _FillBkColor.SystemColor
            End Get
            Set(value As Color)
                _FillBkColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(FillBkColor))
            End Set
        End Property

        Public Property PenColor As Color
            Get
                Return _PenColor.SystemColor
            End Get
            Set(value As Color)
                _PenColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(PenColor))
            End Set
        End Property

        Public Property FacadeHatchPattern As String
            Get
                Return _FacadeHatchPattern.Value
            End Get
            Set(value As String)
                _FacadeHatchPattern.Value = value
                RaiseEvent Modified(Me, NameOf(FacadeHatchPattern))
            End Set
        End Property

        Public Property FacadeHatchScale As Double
            Get
                Return _FacadeHatchScale.Value
            End Get
            Set(value As Double)
                _FacadeHatchScale.Value = value
                RaiseEvent Modified(Me, NameOf(FacadeHatchScale))
            End Set
        End Property

        Public Property FacadeFillColor As Color
            Get
                Return _FacadeFillColor.SystemColor
            End Get
            Set(value As Color)
                _FacadeFillColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(FacadeFillColor))
            End Set
        End Property

        Public Property FacadeFillBkColor As Color
            Get
                Return _FacadeFillBkColor.SystemColor
            End Get
            Set(value As Color)
                _FacadeFillBkColor.SystemColor = value
                RaiseEvent Modified(Me, NameOf(FacadeFillBkColor))
            End Set
        End Property
#End Region

#Region "Properties: transfer function (cooling loads)"
        ''' <summary>
        ''' True for a library prototype whose transfer-function coefficients come from the
        ''' cooling-load tables; a user type copies the coefficients of its nearest prototype.
        ''' </summary>
        Public Property IsPrototype As Boolean
            Get
                Return _IsPrototype.Value
            End Get
            Set(value As Boolean)
                _IsPrototype.Value = value
            End Set
        End Property

        Public Property IsPrototypeError_b_d As Boolean
            Get
                Return _IsPrototypeError_b_d.Value
            End Get
            Set(value As Boolean)
                _IsPrototypeError_b_d.Value = value
            End Set
        End Property

        Public Property PrototypeNearestGuid As String
            Get
                Return _PrototypeNearestGuid.Value
            End Get
            Set(value As String)
                _PrototypeNearestGuid.Value = value
            End Set
        End Property

        Public Property PrototypeNearestName As String
            Get
                Return _PrototypeNearestName.Value
            End Get
            Set(value As String)
                _PrototypeNearestName.Value = value
            End Set
        End Property

        Public Property PrototypeNearestU As Double
            Get
                Return _PrototypeNearestU.Value
            End Get
            Set(value As Double)
                _PrototypeNearestU.Value = value
            End Set
        End Property

        Public Property PrototypeDataSource As String
            Get
                Return _PrototypeDataSource.Value
            End Get
            Set(value As String)
                _PrototypeDataSource.Value = value
            End Set
        End Property

        Public Property WALL_CN As Double
            Get
                Return _WALL_CN.Value
            End Get
            Set(value As Double)
                _WALL_CN.Value = value
            End Set
        End Property

        Public Property WALL_B0 As Double
            Get
                Return _WALL_B(0).Value
            End Get
            Set(value As Double)
                _WALL_B(0).Value = value
            End Set
        End Property
        Public Property WALL_B1 As Double
            Get
                Return _WALL_B(1).Value
            End Get
            Set(value As Double)
                _WALL_B(1).Value = value
            End Set
        End Property
        Public Property WALL_B2 As Double
            Get
                Return _WALL_B(2).Value
            End Get
            Set(value As Double)
                _WALL_B(2).Value = value
            End Set
        End Property
        Public Property WALL_B3 As Double
            Get
                Return _WALL_B(3).Value
            End Get
            Set(value As Double)
                _WALL_B(3).Value = value
            End Set
        End Property
        Public Property WALL_B4 As Double
            Get
                Return _WALL_B(4).Value
            End Get
            Set(value As Double)
                _WALL_B(4).Value = value
            End Set
        End Property
        Public Property WALL_B5 As Double
            Get
                Return _WALL_B(5).Value
            End Get
            Set(value As Double)
                _WALL_B(5).Value = value
            End Set
        End Property
        Public Property WALL_B6 As Double
            Get
                Return _WALL_B(6).Value
            End Get
            Set(value As Double)
                _WALL_B(6).Value = value
            End Set
        End Property

        Public Property WALL_D0 As Double
            Get
                Return _WALL_D(0).Value
            End Get
            Set(value As Double)
                _WALL_D(0).Value = value
            End Set
        End Property
        Public Property WALL_D1 As Double
            Get
                Return _WALL_D(1).Value
            End Get
            Set(value As Double)
                _WALL_D(1).Value = value
            End Set
        End Property
        Public Property WALL_D2 As Double
            Get
                Return _WALL_D(2).Value
            End Get
            Set(value As Double)
                _WALL_D(2).Value = value
            End Set
        End Property
        Public Property WALL_D3 As Double
            Get
                Return _WALL_D(3).Value
            End Get
            Set(value As Double)
                _WALL_D(3).Value = value
            End Set
        End Property
        Public Property WALL_D4 As Double
            Get
                Return _WALL_D(4).Value
            End Get
            Set(value As Double)
                _WALL_D(4).Value = value
            End Set
        End Property
        Public Property WALL_D5 As Double
            Get
                Return _WALL_D(5).Value
            End Get
            Set(value As Double)
                _WALL_D(5).Value = value
            End Set
        End Property
        Public Property WALL_D6 As Double
            Get
                Return _WALL_D(6).Value
            End Get
            Set(value As Double)
                _WALL_D(6).Value = value
            End Set
        End Property
#End Region

#Region "Errors"
        Public Sub SetError(err As String) Implements IHasErrorInfo.SetError
            _errInfo.SetError(err)
        End Sub

        Public Sub SetPropertyError(propertyPath As String, err As String) Implements IHasErrorInfo.SetPropertyError
            _errInfo.SetPropertyError(propertyPath, err)
        End Sub

        Public ReadOnly Property [Error] As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Return _errInfo.Error
            End Get
        End Property

        Private ReadOnly Property DataErrorItem(columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return _errInfo(columnName)
            End Get
        End Property

        ''' <summary>
        ''' Flags U when it exceeds a set Umax (a negative Umax, the default, means no limit).
        ''' </summary>
        Public Sub CheckForErrors()
            SetError("")
            SetPropertyError(NameOf(U), "")
            If Umax >= 0.0 AndAlso U > Umax Then
                Dim msg = String.Format("U = {0:N3} > Umax = {1:N3}", U, Umax)
                SetError(msg)
                SetPropertyError(NameOf(U), msg)
            End If
        End Sub
#End Region

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class
End Namespace
