' Describes one family of pipes and its sizing settings. Each setting lives in a private typed
' wrapper field (TInteger, TColor, TBoolean, TDouble, TString), and a public property converts
' between that wrapper and the plain value, so enums are kept as integers and colours as
' Drawing.Color. The overridden visible-property lists name, as strings, the family and model
' properties the grids show, and the panel key and factory give the models panel used to edit
' them. GetModelForFlow walks Models in the stored order and relies on that order running from
' small to large.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products

    ''' <summary>
    ''' A family of pipes (tubes or ducts) of one kind and material. Its models are the sizes, in
    ''' ascending order, so the first model that carries a flow is the smallest that does.
    ''' </summary>
    Public Class PipeTable
        Inherits ModelTable

#Region "Declarations"
        ''' <summary>
        ''' Stored as an integer in libraries and projects. Flexible is 0, as
        ''' ConnectionPipe.PipeMaterials.Flexible, which PipeTool.PipeMaterial maps it to by number.
        ''' </summary>
        Enum TubeType
            Flexible = 0
            Rigid = 1
            Drainage = 2
            FlexibleAirDuct = 3
            ' The project's pipe collections (HeatingProject.PipesCollection, GetPipeTables) name
            ' the same three kinds with these names.
            FlexiblePipe = Flexible
            RigidPipe = Rigid
            FlexibleDuct = FlexibleAirDuct
            ''' <summary>
            ''' The numbers 4 to 6 are not used here; a new kind needs a number not yet taken,
            ''' because stored tables keep only the number.
            ''' </summary>
            RainWater = 7
            PVC = 8
            PP_R = 9
            PERT = 10
            Polyethylene_Pipe = 11
            DuctAircondMeasurement = 12
            GridDiffusersMeasurement = 13
        End Enum

        ''' <summary>
        ''' Stored as an integer, so existing values must not change.
        ''' </summary>
        Enum TubeMaterial
            Copper = 0
            Steel = 1
            Steel_Threaded_Connection = 2
            Non_Alloyed_Steel = 3
            Stainless_Steel = 4
            PP_R = 5
            PVC_U = 6
            PEX = 7
            PE_RT = 8
            PE_Xa = 9
            PE_Xb = 10
            PE_Xc = 11
            PE_RT_Al_PE_RT = 12
            PE_Xa_Al_PE_Xa = 13
            PE_Xb_Al_PE_Xb = 14
            PE_Xc_Al_PE_Xb = 15
            PE_Xc_Al_PE_Xc = 16
        End Enum
#End Region

#Region "Fields"
        ''' <summary>
        ''' The wrapper starts at 0, so a table made with the parameterless constructor reads as
        ''' Flexible until Type is set; _Material likewise starts as Copper.
        ''' </summary>
        Private ReadOnly _Type As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _Material As New TInteger(0, , , , , , "", "", True, "Cat_Specific")
        Private ReadOnly _PipeColor As New TColor(Drawing.Color.Orange)
        Private ReadOnly _IsCorrugatedPipe As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _CorrugatedPipeColor As New TColor(Drawing.Color.Gray)
        Private ReadOnly _IsPreInsulation As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _PreInsulationColor As New TColor(Drawing.Color.DimGray)
        Private ReadOnly _InsulationThickness As New TDouble(0, "", "N1", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Specific")
        Private ReadOnly _TypeOfGalvanisation As New TString("", True, "", "", "Cat_Specific")
        Private ReadOnly _ThicknessOfGalvanisation As New TDouble(0, "μm", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Specific")
        Private ReadOnly _HeatExpansionCoefficient As New TDouble(0, "mm/(m·K)", "N4", 0, Decimal.MaxValue, 0.001D, "", "", True, "Cat_Specific")
        Private ReadOnly _IndustrialSystemsApplicationField As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _HeatingSystemsApplicationField As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _CoolingSystemsApplicationField As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _SprinklerSystemsApplicationField As New TBoolean(False, True, "", "", "Cat_Specific")
        Private ReadOnly _CompressedAirSystemsApplicationField As New TBoolean(False, True, "", "", "Cat_Specific")
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Type and Material are set through their properties so that the values land in the
        ''' wrapper fields; the material defaults to Copper when the caller leaves it out.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal type As TubeType, Optional material As TubeMaterial = TubeMaterial.Copper)
            MyBase.New(Name)
            Me.Type = type
            Me.Material = material
        End Sub
#End Region

#Region "Properties"
        Public Property Type As TubeType
            Get
                ' Converting an integer to an enum in VB does not check the value, so a stored
                ' number with no name comes back as that bare number rather than raising an error.
                Return CType(_Type.Value, TubeType)
            End Get
            Set(value As TubeType)
                ' The enum is stored as its integer value, which is why existing enum numbers must
                ' stay fixed.
                _Type.Value = value
            End Set
        End Property

        Public Property Material As TubeMaterial
            Get
                Return CType(_Material.Value, TubeMaterial)
            End Get
            Set(value As TubeMaterial)
                _Material.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The galvanisation of steel pipes (e.g. hot-dip), empty for pipes that have none.
        ''' </summary>
        Public Property TypeOfGalvanisation As String
            Get
                Return _TypeOfGalvanisation.Value
            End Get
            Set(value As String)
                _TypeOfGalvanisation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The thickness of the galvanisation in μm.
        ''' </summary>
        Public Property ThicknessOfGalvanisation As Double
            Get
                Return _ThicknessOfGalvanisation.Value
            End Get
            Set(value As Double)
                _ThicknessOfGalvanisation.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The linear heat expansion coefficient α in mm per metre of pipe and kelvin.
        ''' </summary>
        Public Property HeatExpansionCoefficient As Double
            Get
                Return _HeatExpansionCoefficient.Value
            End Get
            Set(value As Double)
                _HeatExpansionCoefficient.Value = value
            End Set
        End Property

        ''' <summary>The family is fit for industrial systems.</summary>
        Public Property IndustrialSystemsApplicationField As Boolean
            Get
                Return _IndustrialSystemsApplicationField.Value
            End Get
            Set(value As Boolean)
                _IndustrialSystemsApplicationField.Value = value
            End Set
        End Property

        ''' <summary>The family is fit for heating systems.</summary>
        Public Property HeatingSystemsApplicationField As Boolean
            Get
                Return _HeatingSystemsApplicationField.Value
            End Get
            Set(value As Boolean)
                _HeatingSystemsApplicationField.Value = value
            End Set
        End Property

        ''' <summary>The family is fit for cooling systems.</summary>
        Public Property CoolingSystemsApplicationField As Boolean
            Get
                Return _CoolingSystemsApplicationField.Value
            End Get
            Set(value As Boolean)
                _CoolingSystemsApplicationField.Value = value
            End Set
        End Property

        ''' <summary>The family is fit for sprinkler systems.</summary>
        Public Property SprinklerSystemsApplicationField As Boolean
            Get
                Return _SprinklerSystemsApplicationField.Value
            End Get
            Set(value As Boolean)
                _SprinklerSystemsApplicationField.Value = value
            End Set
        End Property

        ''' <summary>The family is fit for compressed air systems.</summary>
        Public Property CompressedAirSystemsApplicationField As Boolean
            Get
                Return _CompressedAirSystemsApplicationField.Value
            End Get
            Set(value As Boolean)
                _CompressedAirSystemsApplicationField.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Short material label for pipe names, e.g. "Cu", "St", "PE-Xa/Al/PE-Xa".
        ''' </summary>
        Public ReadOnly Property MaterialShortName As String
            Get
                ' Copper, the three plain steels, stainless steel, PP-R and PVC-U get fixed
                ' labels; every other material is derived from its enum name.
                Select Case Material
                    Case TubeMaterial.Copper : Return "Cu"
                    Case TubeMaterial.Steel, TubeMaterial.Steel_Threaded_Connection, TubeMaterial.Non_Alloyed_Steel : Return "St"
                    Case TubeMaterial.Stainless_Steel : Return "Inox"
                    Case TubeMaterial.PP_R : Return "PP-R"
                    Case TubeMaterial.PVC_U : Return "PVC-U"
                    ' "_Al_" must be replaced before "_", or the layer marks would become "-Al-".
                    ' For example, PE_Xc_Al_PE_Xb gives "PE-Xc/Al/PE-Xb", PE_RT gives "PE-RT" and
                    ' PEX stays "PEX"; a number with no enum name gives just its digits.
                    Case Else : Return Material.ToString.Replace("_Al_", "/Al/").Replace("_", "-")
                End Select
            End Get
        End Property

        Public ReadOnly Property IsFlexible As Boolean
            Get
                ' Because the aliases share numbers, this comes down to testing for 0 or 3; Rigid,
                ' Drainage and every other kind are not flexible.
                Return Type = TubeType.Flexible OrElse Type = TubeType.FlexiblePipe OrElse Type = TubeType.FlexibleAirDuct OrElse Type = TubeType.FlexibleDuct
            End Get
        End Property

        Public Property PipeColor As Drawing.Color
            Get
                Return _PipeColor.SystemColor
            End Get
            Set(value As Drawing.Color)
                _PipeColor.SystemColor = value
            End Set
        End Property

        Public Property IsCorrugatedPipe As Boolean
            Get
                Return _IsCorrugatedPipe.Value
            End Get
            Set(value As Boolean)
                _IsCorrugatedPipe.Value = value
            End Set
        End Property

        Public Property CorrugatedPipeColor As Drawing.Color
            Get
                Return _CorrugatedPipeColor.SystemColor
            End Get
            Set(value As Drawing.Color)
                _CorrugatedPipeColor.SystemColor = value
            End Set
        End Property

        Public Property IsPreInsulation As Boolean
            Get
                Return _IsPreInsulation.Value
            End Get
            Set(value As Boolean)
                _IsPreInsulation.Value = value
            End Set
        End Property

        Public Property PreInsulationColor As Drawing.Color
            Get
                Return _PreInsulationColor.SystemColor
            End Get
            Set(value As Drawing.Color)
                _PreInsulationColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' Thickness of the factory insulation in mm.
        ''' </summary>
        Public Property InsulationThickness As Double
            Get
                Return _InsulationThickness.Value
            End Get
            Set(value As Double)
                _InsulationThickness.Value = value
            End Set
        End Property

        Public Overrides ReadOnly Property TableVisibleProperties As Generic.List(Of String)
            Get
                Dim res = New List(Of String)
                ' The base columns come first, then the family's own columns; the strings must
                ' match the property names exactly, or a renamed property silently drops out of
                ' the grid.
                res.AddRange(MyBase.TableVisibleProperties)
                res.AddRange({"Type", "Material", "PipeColor"})
                ' The corrugation and pre-insulation settings only apply to flexible pipes, so a
                ' rigid family does not show them.
                If IsFlexible Then res.AddRange({"IsCorrugatedPipe", "CorrugatedPipeColor", "IsPreInsulation", "PreInsulationColor", "InsulationThickness"})
                Return res
            End Get
        End Property

        Public Overrides ReadOnly Property ModelVisibleProperties As Generic.List(Of String)
            Get
                Dim res = MyBase.ModelVisibleProperties
                ' Dotted entries such as "Port1.DNViewValue" name a property of a property of the
                ' model, and like the other entries they must match the property names exactly.
                res.AddRange({"Port1.DNViewValue", "Port1.DNViewUnits", "D1", "D2", "Kg_per_m", "Length"})
                Return res
            End Get
        End Property

        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' The key is the type name of the same panel that GetModelMainPanel creates, so
                ' the key and the created panel always refer to the same class.
                Return GetType(UI.pnlPipingModels).Name
            End Get
        End Property

        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New UI.pnlPipingModels(pnl)
        End Function
#End Region

#Region "Sizing"
        ''' <summary>
        ''' The smallest model, in table order, whose internal diameter is at least minD2_mm and
        ''' whose water velocity for the flow stays at or below maxVelocity_m_s. When none does, the
        ''' last (largest) model; Nothing for an empty table.
        ''' </summary>
        Public Function GetModelForFlow(flow_m3_h As Double, maxVelocity_m_s As Double, Optional minD2_mm As Double = 0) As PipeModel
            ' last is set for every model, including the ones skipped for diameter, so the
            ' fallback is always the final model in table order and not the final one that passed
            ' the diameter check.
            Dim last As PipeModel = Nothing
            For Each m As PipeModel In Models
                last = m
                ' Example: with models of D2 20, 26 and 33 and minD2_mm 25, the 20 is skipped
                ' before its velocity is even computed.
                If m.D2 < minD2_mm Then Continue For
                ' Continuing that example, if the flow gives velocities of 0.8 and 0.5 m/s in the
                ' 26 and 33 and the limit is 1.0, the 26 is returned. A velocity exactly equal to
                ' the limit is accepted.
                If m.GetFluidVelocity(flow_m3_h) <= maxVelocity_m_s Then Return m
            Next
            ' This line is reached when no model fits. Because last is set before the diameter
            ' test, the 33 would still be returned even if every model were below minD2_mm. It
            ' returns Nothing only when Models is empty.
            Return last
        End Function
#End Region

    End Class

End Namespace
