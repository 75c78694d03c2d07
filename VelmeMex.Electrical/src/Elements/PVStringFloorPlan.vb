' Models a photovoltaic string on a floor plan as a grid of modules of one PVModuleModel, either
' computed from NoOfRows × NoOfModulesPerRow or taken from an explicit Panels list. Whether Panels
' is empty decides how module count, hit testing, the bounding box and sketches are produced. A
' single grid matrix, which tilts about X by XAxisAngle, turns about Z by Angle and moves to
' BottomLeftPoint, places both the enclosing rectangle and the generated panels, so the two always
' line up. Energy figures chain from model data through the reduction factors and orientation to
' monthly and annual output. Most members read Model, Project and Floor, so these must be set
' before geometry or output is queried.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Electrical.Elements.PVArray_Symbol
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.vdUtil

Namespace Elements
Public Class PVStringFloorPlan
    Inherits Element
    Implements IHasResources
    Implements IElementInRoom
    Implements IHasInlineResources

    ''' <summary>
    ''' Holds the PVModuleModel behind the Model property; every model-derived property and the
    ''' panel size read through it.
    ''' </summary>
    Private _Model As New ObjectReference
    Private _Room As New ObjectReference
    ''' <summary>
    ''' Multiplied by _NoOfModulesPerRow to give the module count whenever Panels is empty.
    ''' </summary>
    Private _NoOfRows As New TInteger(1, "N2", "N0", 1, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Static, "")
    Private _NoOfModulesPerRow As New TInteger(7, "N1", "N0", 1, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Static, "")
    Private _ModulePosition As New TInteger(0, "", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Static, "")
    ''' <summary>
    ''' Tilt of the module plane, applied as the X rotation in GetGridTransformationMatrix and
    ''' reported again as TiltAngleDegrees.
    ''' </summary>
    Private _XAxisAngle As New TDouble(30, "β°", "N1", 0D, 360D, 1D, "", "", True, "Cat_General", SchemaInfo.PropType.Static, False, "")
    ''' <summary>
    ''' Plan rotation of the string, used as the Z rotation of the grid and as the base of
    ''' OrientationAngleDegrees.
    ''' </summary>
    Private _Angle As New TDouble(0, "φ°", "N0", -360D, 360D, 1D, "", "", True, "Cat_General", SchemaInfo.PropType.Static, False, "")
    Private _ShowTag As New TBoolean(True, True, "", "", "Cat_SymbolTag", SchemaInfo.PropType.YesNo, "YesNo", "")
    Private _TagHeight As New TDouble(0.1, "", "", Decimal.MinValue, Decimal.MaxValue, 0.05, "", "", True, "Cat_SymbolTag", SchemaInfo.PropType.Static, False, "")
    ''' <summary>
    ''' Where the tag text is drawn and where its grip appears; the full constructor puts it 0.25
    ''' below the insertion point.
    ''' </summary>
    Private _TagPoint As New Point(0, 0, 0, -1, -1)
    Private _Tag As New TString("", True, "", "", "Cat_SymbolTag", SchemaInfo.PropType.Text, "")
    Private _Point As New Point
    Private _Elevation As New TDouble(0, "m", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Layout", SchemaInfo.PropType.Static, False, "")
    Private _Color As New TColor(Drawing.Color.DarkBlue, True, "", "", "Cat_Layout", SchemaInfo.PropType.ColorPicker, "")
    ''' <summary>
    ''' Percentage converted to an alpha value by AlphaBlending.
    ''' </summary>
    Private _Transparency As New TDouble(90, "", "N0", 0, 100, 10D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Static, False, "")
    ''' <summary>
    ''' When this list is not empty, its panels replace the computed grid for counting, hit testing,
    ''' bounds and drawing.
    ''' </summary>
    Private _Panels As New TList(Of PVPanel)
    ''' <summary>
    ''' Stored as Object and cast back to ElectricalProject by the Project property.
    ''' </summary>
    Private _project As Object

    ''' <summary>
    ''' The four reduction factors are percentages that ReductionFactorTotal adds together and
    ''' AnnualMeanEfficiency subtracts from the STC efficiency.
    ''' </summary>
    Private _ReductionFactorTemperature As New TDoubleU(5, 5001, "ηθ", "N1", 0, 100, 0.1, "", "", True, "Cat_PVEnergyOutput", SchemaInfo.PropType.Static, False, "")
    Private _ReductionFactorAging As New TDoubleU(1, 5001, "ηγ", "N1", 0, 100, 0.1, "", "", True, "Cat_PVEnergyOutput", SchemaInfo.PropType.Static, False, "")
    Private _ReductionFactorAuxSystems As New TDoubleU(5, 5001, "ηβ", "N1", 0, 100, 0.1, "", "", True, "Cat_PVEnergyOutput", SchemaInfo.PropType.Static, False, "")
    Private _ReductionFactorMaintenance As New TDoubleU(15, 5001, "ησ", "N1", 0, 100, 0.1, "", "", True, "Cat_PVEnergyOutput", SchemaInfo.PropType.Static, False, "")


    Public Property Model As PVModuleModel
        Get
            ' This guards against a missing reference holder, not against an empty reference; with
            ' no model assigned, Obj is returned as is.
            If _Model Is Nothing Then Return Nothing
            Return _Model.Obj
        End Get
        Set(value As PVModuleModel)
            _Model.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Reached through Floor, so it needs Floor to be set.
    ''' </summary>
    Public ReadOnly Property Building As Building
        Get
            Return Floor.Building
        End Get
    End Property
    Public Property Room As Room Implements IElementInRoom.Room
        Get
            Return _Room.Obj
        End Get
        Set(value As Room)
            _Room.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' The wall the strings are mounted on; Nothing for strings on a roof or on the ground,
    ''' which is where they are laid out.
    ''' </summary>
    Public Property Wall As Wall Implements IElementInRoom.Wall
        Get
            Return TryCast(_Wall.Obj, Wall)
        End Get
        Set(value As Wall)
            _Wall.Obj = value
        End Set
    End Property
    ''' <summary>
    ''' Field initializers run regardless of where the field is declared in the class, so the Wall
    ''' property can use this field even though it appears below it.
    ''' </summary>
    Private ReadOnly _Wall As New ObjectReference

    ''' <summary>
    ''' Leaves Project, Floor and Model unset and computes no geometry; these must be assigned and
    ''' UpdateGeometry called before the string is drawn or measured.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The order of steps matters: Model, the grid size, Project and ModulePosition must be set
    ''' before UpdateGeometry, because the enclosing polyline needs the panel size from Model, the
    ''' clearance from Project and Floor.Elevation for its base point. noOfColumns becomes the
    ''' number of modules per row.
    ''' </summary>
    Public Sub New(pInsertionPoint As Point, project As ElectricalProject, noOfColumns As Integer, noOfRows As Integer)
        _Point = New Point(pInsertionPoint)
        Me.Model = project.ElectricalSettings.PVModuleModel
        Me.NoOfRows = noOfRows
        Me.NoOfModulesPerRow = noOfColumns
        Me.Project = project
        Me.ModulePosition = project.ElectricalSettings.ModulePosition
        ' Uses the insertion point already stored in _Point, so this line must follow its
        ' assignment.
        Me.TagPoint = Me.Point.PolarDown(0.25)
        Me.XAxisAngle = 30
        Me.Color = Drawing.Color.DarkBlue
        ' The string faces away from north. For example, with a north angle of 120 the sum is 390,
        ' and the wrap below brings it to 30.
        Me.Angle = project.Building.NorthAngleDegrees + 270
        If Me.Angle >= 360 Then Me.Angle -= 360
        Me.Name = SimpleLocalization.L("Photovoltaics string", "Φωτοβολταϊκή στοιχειοσειρά")
        ' Numbers the tag from the count of existing strings in the building, padded to two
        ' digits; with two strings already placed, the tag is PVS-03.
        Me.Tag = $"PVS-{project.Building.CountElements(GetType(PVStringFloorPlan)) + 1:D2}"
        Me.Floor = project.Building.ActiveFloor
        UpdateGeometry()
    End Sub

    Public Property Project As ElectricalProject
        Get
            Return CType(_project, ElectricalProject)
        End Get
        Set(value As ElectricalProject)
            _project = value
            ' Passes the project on to every explicit panel so that they share it with the string.
            _Panels.ToList().ForEach(Sub(p) p.Project = value)
        End Set
    End Property

    Public ReadOnly Property ModelURL As String
        Get
            ' Null-conditional access gives Nothing when no model is assigned.
            Return Model?.ModelURL
        End Get
    End Property

    Private ReadOnly Property _ModelSeriesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public ReadOnly Property ModelSeries As String
        Get
            Return Model?.Table.CategoryName
        End Get
    End Property
    Private ReadOnly Property _ModelFamilySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public Property ModelFamily As String
        Get
            Return Model?.Table.Name
        End Get
        Set(value As String)
        End Set
    End Property
    Private ReadOnly Property _ModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public Property ModelName As String
        Get
            Return Model?.Name
        End Get
        Set(value As String)
        End Set
    End Property

    Private ReadOnly Property _ManufacturerNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public ReadOnly Property ManufacturerName As String
        Get
            Return Model?.Table.ManufacturerName
        End Get
    End Property

    Private _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public ReadOnly Property ModelDimensions As String
        Get
            ' Unlike the neighbouring properties this dereferences Model directly, so it requires
            ' a model.
            Return Model.DimensionsOnly
        End Get
    End Property
    Private _WeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                             False, "Cat_Model", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _WeightUnit As Integer = 1101
    Public ReadOnly Property Weight As Double
        Get
            Return Model?.PVModuleTable.Weight
        End Get

    End Property

    Private _P_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmp,NOCT", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_NOCT", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _P_MPP_NOCTUnit As Integer = 4201
    Public ReadOnly Property P_MPP_NOCT As Double
        Get
            Return Model?.P_MPP_NOCT
        End Get
    End Property

    Private _I_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imp,NOCT", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_NOCT", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _I_MPP_NOCTUnit As Integer = 4101
    Public ReadOnly Property I_MPP_NOCT As Double
        Get
            Return Model?.I_MPP_NOCT
        End Get
    End Property

    Private _U_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ump,NOCT", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_NOCT", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _U_MPP_NOCTUnit As Integer = 4001

    Public ReadOnly Property U_MPP_NOCT As Double
        Get
            Return Model?.U_MPP_NOCT
        End Get
    End Property

    Private _I_sc_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Isc,NOCT", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_NOCT", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _I_sc_NOCTUnit As Integer = 4101
    Public ReadOnly Property I_sc_NOCT As Double
        Get
            Return Model?.I_sc_NOCT
        End Get
    End Property

    Private _U_oc_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uoc,NOCT", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_NOCT", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _U_oc_NOCTUnit As Integer = 4001
    Public ReadOnly Property U_oc_NOCT As Double
        Get
            Return Model?.U_oc_NOCT
        End Get
    End Property

    Private _P_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmp,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_STC", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _P_MPP_STCUnit As Integer = 4201
    Public ReadOnly Property P_MPP_STC As Double
        Get
            Return Model?.P_MPP_STC
        End Get
    End Property

    Private _I_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imp,STC", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_STC", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _I_MPP_STCUnit As Integer = 4101
    Public ReadOnly Property I_MPP_STC As Double
        Get
            Return Model?.I_MPP_STC
        End Get
    End Property

    Private _I_sc_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Isc,STC", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                            False, "Cat_Model_STC", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _I_sc_STCUnit As Integer = 4101
    Public ReadOnly Property I_sc_STC As Double
        Get
            Return Model?.I_sc_STC
        End Get
    End Property

    Private _U_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ump,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_STC", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _U_MPP_STCUnit As Integer = 4001
    Public ReadOnly Property U_MPP_STC As Double
        Get
            Return Model?.U_MPP_STC
        End Get
    End Property

    Private _U_oc_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uoc,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                False, "Cat_Model_STC", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _U_oc_STCUnit As Integer = 4001
    Public ReadOnly Property U_oc_STC As Double
        Get
            Return Model?.U_oc_STC
        End Get
    End Property

    Private _Efficiency_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "η", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                                    False, "Cat_Model_STC",
                                                               SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _Efficiency_STCUnit As Integer = 5001
    Public ReadOnly Property Efficiency_STC As Double
        Get
            ' Falls back to 0 when no model is assigned, which makes the efficiency and energy
            ' figures 0 rather than failing.
            Return If(Model?.Efficiency_STC, 0)
        End Get
    End Property

    Public Property ReductionFactorAging As Double
        Set(value As Double)
            Me._ReductionFactorAging.Value = value
        End Set
        Get
            Return Me._ReductionFactorAging.Value
        End Get
    End Property

    Public Property ReductionFactorAuxSystems As Double
        Set(value As Double)
            Me._ReductionFactorAuxSystems.Value = value
        End Set
        Get
            Return Me._ReductionFactorAuxSystems.Value
        End Get
    End Property

    Public Property ReductionFactorMaintenance As Double
        Set(value As Double)
            Me._ReductionFactorMaintenance.Value = value
        End Set
        Get
            Return Me._ReductionFactorMaintenance.Value
        End Get
    End Property

    Public Property ReductionFactorTemperature As Double
        Set(value As Double)
            Me._ReductionFactorTemperature.Value = value
        End Set
        Get
            Return Me._ReductionFactorTemperature.Value
        End Get
    End Property

    Private _ReductionFactorTotalSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ηαπ", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                            False, "Cat_PVEnergyOutput", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _ReductionFactorTotalUnit As Integer = 5001
    Public ReadOnly Property ReductionFactorTotal As Double
        Get
            ' A plain sum of percentage points; factors of 5, 1, 5 and 15 give 26.
            Return Me.ReductionFactorAging + Me.ReductionFactorAuxSystems + Me.ReductionFactorMaintenance + Me.ReductionFactorTemperature
        End Get

    End Property

    Private _AnnualMeanEfficiencySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "η", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                            False, "Cat_PVEnergyOutput", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _AnnualMeanEfficiencyUnit As Integer = 5001
    Public ReadOnly Property AnnualMeanEfficiency As Double
        Get
            ' Reduces the STC efficiency by the total percentage; for example, 20 × (1 − 26/100) =
            ' 14.8.
            Return Me.Efficiency_STC * (1 - (Me.ReductionFactorTotal / 100))
        End Get
    End Property


    Private _AnnualEnergyOutputSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                            False, "PVEnergyOutput", SchemaInfo.PropType.UnknownConstraints, False, "")
    <PropertyCategory(PropertyCategory.PVEnergyOutput)>
    <LocalizedNames("Annual energy output [kWh/year]", "Ετήσια παραγωγή ηλεκτρικής ενέργειας [kWh/year]")>
    Public ReadOnly Property AnnualEnergyOutput As Double
        Get
            ' Adds the twelve values from GetOutputPerMonth, so each call recomputes every month.
            Return Me.GetOutputPerMonth.Values.Sum()
        End Get
    End Property

    Public Function GetOutputPerMonth() As Dictionary(Of Integer, Double)
        ' Keys run from 1 to 12, one per month, and each value comes from GetEnergyOutputOfMonth.
        Return Enumerable.Range(1, 12).ToDictionary(Of Integer, Double)(Function(month As Integer) month, Function(month As Integer) GetEnergyOutputOfMonth(month))
    End Function

    Public Function GetEnergyOutputOfMonth(month As Integer) As Double
        ' The orientation is recomputed from Angle and the building's north angle on every call.
        Dim orientationAngle = Coordinates.CorrectOrientationAngle45(Me.OrientationAngleDegrees)
        ' Requires Project and its Location to be set.
        Dim monthRadiation = Me.Project.Location.RadiationOfMonthAndOrientationAngle45(month, orientationAngle)
        ' Area times the month's radiation times the efficiency as a fraction. For example, 14 m²
        ' × 150 × 14.8/100 = 310.8, in the units of the radiation figure.
        Dim monthEnergyOutput = Me.Area * monthRadiation * Me.AnnualMeanEfficiency / 100
        Return monthEnergyOutput
    End Function

    Private _kWpSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmax", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "",
                                                            False, "Cat_General", SchemaInfo.PropType.UnknownConstraints, False, "")
    Private _kWpUnit As Integer = 4301
    Public ReadOnly Property kWp As Double
        Get
            ' Module count times the STC peak power divided by 1000; 14 modules of 400 give 5.6.
            Return Me.NoOfPVModules * (Me.P_MPP_STC / 1000)
        End Get
    End Property

    <PropertyCategory(PropertyCategory.General)>
    <LocalizedNames("Area [m²]", "Επιφάνεια [m²]")>
    Public ReadOnly Property Area As Double
        Get
            ' Needs Model; the count follows explicit panels when there are any.
            Return Me.NoOfPVModules * Me.Model.Area
        End Get
    End Property

    <PropertyCategory(PropertyCategory.General)>
    Public ReadOnly Property NoOfPVModules As Integer
        Get
            ' Explicit panels win over the grid size; with no panels, 2 rows × 7 modules give 14.
            If Panels.Any Then Return Panels.Count
            Return NoOfRows * NoOfModulesPerRow
        End Get
    End Property

    Public Property Panels As TList(Of PVPanel)
        Get
            Return _Panels
        End Get
        Set(value As TList(Of PVPanel))
            _Panels = value
        End Set
    End Property

    Public Property Elevation As Double
        Get
            Return _Elevation.Value
        End Get
        Set(value As Double)
            _Elevation.Value = value
        End Set
    End Property

    Public Property ModulePosition As PVModulePosition
        Get
            Return _ModulePosition.Value
        End Get
        Set(value As PVModulePosition)
            _ModulePosition.Value = value
        End Set
    End Property

    Public Property NoOfRows As Integer
        Get
            Return _NoOfRows.Value
        End Get
        Set(value As Integer)
            _NoOfRows.Value = value
        End Set
    End Property

    Public Property NoOfModulesPerRow As Integer
        Get
            Return _NoOfModulesPerRow.Value
        End Get
        Set(value As Integer)
            _NoOfModulesPerRow.Value = value
        End Set
    End Property

    Public Property Angle As Double
        Get
            Return _Angle.Value
        End Get
        Set(value As Double)
            _Angle.Value = value
        End Set
    End Property

    Private _OrientationAngleDegreesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "γ°", "N0", 0D, 360D, 1D, "", "",
                                                            False, "Cat_General", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public ReadOnly Property OrientationAngleDegrees As Double
        Get
            ' Converts the plan angle into the direction of the module face, then measures it from
            ' the building's north angle.
            Dim pvSidePolarAngle As Double = Angle - 90
            Dim pvOrientationAngleDegrees As Double = Me.Building.NorthAngleDegrees - pvSidePolarAngle
            ' Results of 360 or more are reduced into range, and negative results are wrapped.
            If pvOrientationAngleDegrees >= 360 Then pvOrientationAngleDegrees = pvOrientationAngleDegrees Mod 360
            ' Negative results get one turn added. For example, north 0 and Angle 270 give −180,
            ' which becomes 180; north 0 and Angle 30 give 60 directly.
            If pvOrientationAngleDegrees < 0 Then
                pvOrientationAngleDegrees += 360
                ' A value that lands within 0.0001 of 360 after wrapping is snapped to 0, so
                ' rounding noise near zero does not report a full turn.
                If Math.Abs(pvOrientationAngleDegrees - 360) < 0.0001 Then
                    pvOrientationAngleDegrees = 0
                End If
            End If
            Return pvOrientationAngleDegrees
        End Get
    End Property

    Private _AzimuthAngleSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "γa°", "N0", -180D, 180D, 1D, "", "",
                                                            False, "Cat_General", SchemaInfo.PropType.UnknownConstraints, False, "")
    Public ReadOnly Property AzimuthAngle As Double
        Get
            ' Shifts the orientation by half a turn. For an orientation from 0 up to 360 the
            ' result lies from −180 up to 180; orientation 60 gives −120, and 270 gives 90.
            Dim azimuth = OrientationAngleDegrees - 180
            If azimuth >= 360 Then azimuth -= 360
            If azimuth <= -360 Then azimuth += 360
            If azimuth > 180 Then azimuth = -(360 - azimuth)
            Return azimuth
        End Get
    End Property

    Public Property XAxisAngle As Double
        Get
            Return _XAxisAngle.Value
        End Get
        Set(value As Double)
            _XAxisAngle.Value = value
        End Set
    End Property

    Public ReadOnly Property TiltAngleDegrees As Double
        Get
            Return XAxisAngle
        End Get
    End Property

    Public Property Color As Drawing.Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Drawing.Color)
            _Color.SystemColor = value
        End Set
    End Property

    Public Property Transparency As Double
        Get
            Return _Transparency.Value
        End Get
        Set(value As Double)
            _Transparency.Value = value
        End Set
    End Property

    Public ReadOnly Property AlphaBlending As Byte
        Get
            ' Maps transparency 0–100 onto alpha 255–0. For example, 90 gives 255 − 229.5 = 25.5,
            ' which is rounded when converted to Byte.
            Return 255 - (((Me.Transparency * 255) / 100S))
        End Get
    End Property

    Public ReadOnly Property FinalTag As String
        Get
            ' The drawn tag text is built from Tag alone.
            Dim pftag As String = ""
            pftag &= Me.Tag
            Return pftag
        End Get
    End Property

    Public Property ShowTag As Boolean
        Get
            Return _ShowTag.Value
        End Get
        Set(value As Boolean)
            _ShowTag.Value = value
        End Set
    End Property

    Public Property TagHeight As Double
        Get
            Return _TagHeight.Value
        End Get
        Set(value As Double)
            _TagHeight.Value = value
        End Set
    End Property

    Public Property TagPoint As Point
        Get
            Return _TagPoint
        End Get
        Set(value As Point)
            _TagPoint = value
        End Set
    End Property

    Public Property Tag As String
        Get
            Return _Tag.Value
        End Get
        Set(value As String)
            _Tag.Value = value
        End Set
    End Property

    Public Overrides Function IsPointInside(p As Point,
                                            Optional Threshold As Double = 0.05) As Boolean
        ' The bounding box is checked first with zero tolerance, which cheaply rejects points far
        ' away; Threshold is used only by the per-panel test.
        If Not BoundingBox.IsPointInside(p, 0) Then Return False
        If Me.SeparatedPanels Then Return Me.Panels.Any(Function(panel) panel.IsPointInside(p, Threshold))
        ' Without explicit panels, the point is tested against the transformed outer rectangle of
        ' the whole grid.
        Return Me.GetEnclosingPolyline.Includes(p)
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        ' Reports no overlap region for any other element.
        Return Nothing
    End Function

    Public ReadOnly Property SeparatedPanels As Boolean
        Get
            Return Panels.Any
        End Get
    End Property

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        If SeparatedPanels Then
            ' With explicit panels, each panel updates its own geometry and the string's box is
            ' rebuilt to cover them.
            _Panels.ToList().ForEach(Sub(p) p.UpdateGeometry(Args))
            ' The box is seeded from the first panel and then widened to cover all of them; First
            ' is reached only when SeparatedPanels has confirmed that the list is not empty.
            _BoundingBox = New VelmeMex.Geometry.Box(_Panels.First().BoundingBox.ToPolyline)
            _BoundingBox.ExpandToInclude(_Panels.Select(Function(p) p.BoundingBox))
        Else
            ' Without explicit panels, the box covers the enclosing polyline, which itself depends
            ' on Model, Project and Floor.
            _BoundingBox = New VelmeMex.Geometry.Box(GetEnclosingPolyline)
        End If
    End Sub

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim rv As New List(Of aPoint)
            ' The tag is the only grip, and it is offered only when the tag is shown and not
            ' blank.
            If ShowTag AndAlso Tag.Trim <> "" Then rv.Add(New aPoint(TagPoint, Me, aPoint.PointType.Tag, -1, Nothing))
            Return rv
        End Get
    End Property

    Public Overrides Sub Displace(DisplacementVector As Line)
        ' Moves the insertion point, then rebuilds the bounding box from the new position.
        Me.Point.Displace(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public ReadOnly Property NorthAngleDegrees As Double
        Get
            ' Same value as Building.NorthAngleDegrees, and it also requires Floor.
            Return Floor.Building.NorthAngleDegrees
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Projects
        End Get
    End Property

    ''' <summary>
    ''' Changes the insertion point in place; the geometry is refreshed only when UpdateGeometry
    ''' runs next.
    ''' </summary>
    Public Property InsertionPointX As Double
        Get
            Return Point.X
        End Get
        Set(value As Double)
            Point.X = value
        End Set
    End Property
    ''' <summary>
    ''' Field initializers run in declaration order before any constructor body, so this reads the X
    ''' of the initial _Point, not of the point passed to the full constructor.
    ''' </summary>
    Private _InsertionPointXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Point.X, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.01D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Static, False, "")

    Public Property InsertionPointY As Double
        Get
            Return Point.Y
        End Get
        Set(value As Double)
            Point.Y = value
        End Set
    End Property
    Private _InsertionPointYSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Point.Y, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.01D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Static, False, "")

    Public Property Point As Point
        Get
            Return _Point
        End Get
        Set(value As Point)
            _Point = New Point(value)
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Electrical.Elements.PVStringFloorPlan"
        End Get
    End Property

    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {"Angle", "Color", "ShowTag", "TagHeight", "Elevation"}
        End Get
    End Property

    Private ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As Matrix
        Get

            ' Builds the placement of the string itself, without the tilt: a rotation about Z by
            ' Angle, then a move to the insertion point.
            Dim mx As New Matrix

            Dim basePoint As New Point(Point)
            ' In 3D the base point is raised by the element's elevation plus the floor's
            ' elevation; LimitOn2D keeps it at the plan height.
            If Not LimitOn2D Then
                basePoint.Z += Elevation + Floor.Elevation
            End If

            mx.RotateZMatrix(Angle.DToR(False))
            mx.TranslateMatrix(basePoint.TogPoint)

            Return mx
        End Get
    End Property


    Public Overrides Function GetSketch(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument,
                                        ByVal selected As Boolean,
                                        sketchType As Sketcher2D.SketchType,
                                        Optional forFloor As Floor = Nothing) As Sketch

        Dim SKT As New Sketch(Me)

        ' The figures come from GetPanels, so a string without explicit panels is drawn from a
        ' freshly generated grid.
        SKT.Figures.AddRange(Me.GetPanels.SelectMany(Function(p As PVPanel) p.Get2dFigures(Document, selected)))

        ' The tag is added after the panels, in the string's colour and at TagPoint.
        If ShowTag AndAlso FinalTag.Trim <> "" Then
            SKT.Figures.Add(Figures.GetVDText(Document, FinalTag, TagHeight, TagPoint, Color))
        End If

        SKT.Figures.ForEach(Sub(f As VectorDraw.Professional.vdPrimaries.vdFigure)
                                ' Checks for an unset colour, the named Black and the ff000000
                                ' name form; pens with any of these are marked as foreground.
                                If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Drawing.Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then
                                    f.PenColor.IsForGround = True
                                End If
                            End Sub)
        Return SKT
    End Function

    Public Function GetPanels() As IEnumerable(Of PVPanel)
        ' With no explicit panels, returns a lazily evaluated ToPanels sequence, so every
        ' enumeration creates new panel objects and changes made to them are not kept.
        Return If(Panels.Any, Panels, ToPanels)
    End Function

    Public Overrides Function GetSketch3D(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, ByVal selected As Boolean) As Sketch
        Dim SKT As New Sketch(Me)
        SKT.Figures.AddRange(GetPanels.SelectMany(Function(p As PVPanel) p.Get3dFigures(Document, selected)))
        Return SKT
    End Function

    Public Overrides Function GetOutline(Document As vdDocument, color As Drawing.Color,
                                         mouseDownPoint As aPoint) As List(Of vdFigure)
        ' Ignores the color and mouse-point arguments and reuses the figures of a 2D sketch of the
        ' Elevation type.
        Return GetSketch(Document, False, Sketcher2D.SketchType.Elevation).Figures
    End Function

    Public ReadOnly Property PanelWidth As Double
        Get
            ' In portrait position the table width runs along a row and in landscape the height
            ' does; the value is divided by 1000, so a width of 1134 gives 1.134.
            If ModulePosition = PVModulePosition.Portrait Then
                Return CType(Model.Table, PVModuleTable).Width / 1000
            Else
                Return CType(Model.Table, PVModuleTable).Height / 1000
            End If
        End Get
    End Property

    Public ReadOnly Property TotalWidth As Double
        Get
            ' This is modules per row × panel width, plus the clearance between adjacent modules.
            ' For example, 7 × 1.134 = 7.938 with no clearance.
            Return NoOfModulesPerRow * PanelWidth + (NoOfModulesPerRow - 1) * Project.ElectricalSettings.PVModulesClearance
        End Get
    End Property

    Public ReadOnly Property TotalHeight As Double
        Get
            ' Rows are stacked with no clearance, unlike modules within a row; for example, 2 ×
            ' 1.722 = 3.444.
            Return NoOfRows * PanelHeight
        End Get
    End Property

    Public Function GetEnclosingPolyline() As Geometry.Polyline
        ' The rectangle is built in grid-local coordinates from the origin, then the grid matrix
        ' tilts, turns and moves it so that its local origin lands on BottomLeftPoint.
        Dim pl = New VelmeMex.Geometry.Box(VelmeMex.Geometry.Point.Zero, TotalWidth, TotalHeight).ToPolyline
        Dim mx = GetGridTransformationMatrix()
        pl.TransformBy(mx)
        Return pl
    End Function

    Public ReadOnly Property PanelHeight As Double
        Get
            If ModulePosition = PVModulePosition.Portrait Then
                Return CType(Model.Table, PVModuleTable).Height / 1000
            Else
                Return CType(Model.Table, PVModuleTable).Width / 1000
            End If
        End Get
    End Property

    Private ReadOnly Property BottomLeftPoint As Point
        Get
            ' Steps from the insertion point, opposite the direction of Angle, by half the total
            ' width, so the insertion point is the middle of the bottom edge; with Angle 0 and a
            ' width of 7.938, it moves 3.969 toward −X.
            Dim bl As Point = Me.Point.Polar(Me.Angle.DToR(False) + Math.PI, Me.TotalWidth / 2)
            ' The base sits 0.02 above the combined floor and element elevation.
            bl.Z = Floor.Elevation + Me.Elevation + 0.02
            Return bl
        End Get
    End Property

    Public Function ToPanels() As IEnumerable(Of PVPanel)
        Dim mx As Matrix = GetGridTransformationMatrix()
        ' Grid steps are the panel width plus the module clearance along a row and the bare panel
        ' height between rows, which matches TotalWidth and TotalHeight.
        Dim points As List(Of Point) = Point.GetGrid(Point.Zero, NoOfRows, NoOfModulesPerRow, PanelWidth + Project.ElectricalSettings.PVModulesClearance,
                                                     PanelHeight).ToList()
        ' Each grid point is placed by the same matrix as GetEnclosingPolyline, so the generated
        ' panels fall inside the enclosing rectangle.
        points.ForEach(Sub(p) p.TransformBy(mx))
        ' Each panel receives the string's tilt and plan angle as well as its own placed position.
        Return points.Select(Function(p As Point) New PVPanel(Project, Model, p, ModulePosition,
                                                              XAxisAngle, Angle))
    End Function

    Private Function GetGridTransformationMatrix() As Matrix
        Dim mx As New Matrix
        ' The tilt is applied about the local X axis before the plan rotation; in the other order
        ' the tilt would act about an already rotated axis.
        mx.RotateXMatrix(XAxisAngle.DToR(False))
        mx.RotateZMatrix(Angle.DToR(False))
        mx.TranslateMatrix(Me.BottomLeftPoint.TogPoint)
        Return mx
    End Function

    Friend Function GetPanelUnderneath(point As Point) As PVPanel
        ' Returns the first panel containing the point using the panel's default threshold, or
        ' Nothing when no panel contains it.
        Return GetPanels().FirstOrDefault(Function(p) p.IsPointInside(point))
    End Function

    <PropertyCategoryAttribute(PropertyCategory.PVEnergyOutput)>
    <LocalizedNamesAttribute("Location",
                             "Τοποθεσία")>
    Public ReadOnly Property Location As String
        Get
            ' The null-conditional operator handles a missing Location, but Project itself must be
            ' set; a missing or blank name returns the fixed fallback text below.
            If String.IsNullOrWhiteSpace(Me.Project.Location? _
                                         .Name) Then
                Return "Δεν έχει ορισθεί"
            End If
            Return Me.Project.Location.Name
        End Get
    End Property
    Public Overloads Function GetResourceStrings() As Dictionary(Of String, String) _
        Implements IHasInlineResources.GetResourceStrings


        ' Builds the property-grid resource strings for this element in the application's current
        ' language.
        Return VelmeMex.Localization.Util.GetResourcesWithPrefixedKeysForPropertyGrid(Me,
                                                                                       Application.Current.Language, Nothing)
    End Function
End Class
End Namespace
