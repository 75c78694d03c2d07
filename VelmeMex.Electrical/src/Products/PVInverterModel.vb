' Holds a photovoltaic inverter's DC input, AC output, efficiency and size ratings and turns them
' into 2D and 3D drawing figures. Each rating lives in a TDoubleU or TInteger field that carries a
' unit, a symbol, a number format and a category; the public properties only forward that field's
' Value. A few read-only members combine the ratings into display strings or a fallback per-MPPT
' power. Both drawing functions take the footprint's width from Length and its other side from
' Depth, centre it on Center, and return new figures in a list for the caller. The model is tied
' to a PVInverterTable through the constructor and the PVInverterTable property.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products

Public Class PVInverterModel
    Inherits Model

#Region "DEFAULT PROPERTIES"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' SortNo is 1-based because the insert index is SortNo - 1, so SortNo 1 puts the model first
    ''' in table.Models; this constructor itself does not assign Table.
    ''' </summary>
    Public Sub New(SortNo As Integer, Name As String, Optional table As PVInverterTable = Nothing)
        MyBase.New(Name)
        If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
    End Sub

    ''' <summary>
    ''' Typed view of the base Table: the getter's CType fails if Table holds some other table type,
    ''' and returns Nothing when no table is set.
    ''' </summary>
    Public Property PVInverterTable As PVInverterTable
        Get
            Return CType(Table, PVInverterTable)
        End Get
        Set(value As PVInverterTable)
            Table = value
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' The first argument is the starting value, so a new model reports 0 for Pdcr and 2 for both
    ''' MPPT counts until they are set.
    ''' </summary>
    Private _P_dcr As New TDoubleU(0.0, UnitTypes.Power, "Pdcr", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Private _NumberOfMPPTs As New TInteger(2, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Private _InputsPerMPPT As New TInteger(2, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property P_dcr As Double
        Get
            Return _P_dcr.Value
        End Get
        Set(value As Double)
            _P_dcr.Value = value
        End Set
    End Property

    Private _I_MPPT_max As New TDoubleU(0.0, UnitTypes.ElectricCurrentLowVoltage, "I,MPPT,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property I_MPPT_max As Double
        Get
            Return _I_MPPT_max.Value
        End Get
        Set(value As Double)
            _I_MPPT_max.Value = value
        End Set
    End Property
    Private _I_MPPT_scmax As New TDoubleU(0.0, UnitTypes.ElectricCurrentLowVoltage, "I,MPPT,scmax", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property I_MPPT_scmax As Double
        Get
            Return _I_MPPT_scmax.Value
        End Get
        Set(value As Double)
            _I_MPPT_scmax.Value = value
        End Set
    End Property


    Public Property NumberOfMPPTs As Integer
        Get
            Return _NumberOfMPPTs.Value
        End Get
        Set(value As Integer)
            _NumberOfMPPTs.Value = value
        End Set
    End Property
    Public Property InputsPerMPPT As Integer
        Get
            Return _InputsPerMPPT.Value
        End Get
        Set(value As Integer)
            _InputsPerMPPT.Value = value
        End Set
    End Property

    Private _V_MPPT_min As New TDoubleU(0.0, UnitTypes.Voltage, "V,MPPT,min", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Private _V_MPPT_max As New TDoubleU(0.0, UnitTypes.Voltage, "V,MPPT,max", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Private _V_dcr As New TDoubleU(0.0, UnitTypes.Voltage, "Vdcr", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property V_dcr As Double
        Get
            Return _V_dcr.Value
        End Get
        Set(value As Double)
            _V_dcr.Value = value
        End Set
    End Property
    Private _V_start As New TDoubleU(0.0, UnitTypes.Voltage, "Vstart", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property V_start As Double
        Get
            Return _V_start.Value
        End Get
        Set(value As Double)
            _V_start.Value = value
        End Set
    End Property
    Public Property V_MPPT_min As Double
        Get
            Return _V_MPPT_min.Value
        End Get
        Set(value As Double)
            _V_MPPT_min.Value = value
        End Set
    End Property
    Public Property V_MPPT_max As Double
        Get
            Return _V_MPPT_max.Value
        End Get
        Set(value As Double)
            _V_MPPT_max.Value = value
        End Set
    End Property
    Private _P_MPPT_max As New TDoubleU(0.0, UnitTypes.Power, "P,MPPT,max", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC")
    Public Property P_MPPT_max As Double
        Get
            Return _P_MPPT_max.Value
        End Get
        Set(value As Double)
            _P_MPPT_max.Value = value
        End Set
    End Property
    Public ReadOnly Property VOLTAGE_RATIO As String
        Get
            ' Reads Phases through PVInverterTable, so the model needs a table; with V_dcr 600,
            ' Phases 3 and V_acr 400 the text is "600 VDC/3~400 VAC".
            Return $"{V_dcr:N0} VDC/{Me.PVInverterTable.Phases}~{V_acr:N0} VAC"
        End Get
    End Property
    Public ReadOnly Property P_MPPT_max_final As Double
        Get
            ' A P_MPPT_max of exactly 0 counts as unset and falls back to an even split of P_dcr,
            ' e.g. 10000 / 2 MPPTs = 5000; with NumberOfMPPTs 0 the Double division gives
            ' Infinity, or NaN when P_dcr is also 0.
            Return If(P_MPPT_max = 0.0, P_dcr / NumberOfMPPTs, P_MPPT_max)
        End Get
    End Property
    Private _P_acr As New TDoubleU(0.0, UnitTypes.Power, "Pacr", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_AC")
    Public Property P_acr As Double
        Get
            Return _P_acr.Value
        End Get
        Set(value As Double)
            _P_acr.Value = value
        End Set
    End Property

    Private _Smax As New TDoubleU(0.0, UnitTypes.ApparentPowerSinglePhase, "Smax", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_AC")
    Public Property Smax As Double
        Get
            Return _Smax.Value
        End Get
        Set(value As Double)
            _Smax.Value = value
        End Set
    End Property
    Private _I_AC_max As New TDoubleU(0.0, UnitTypes.ElectricCurrentLowVoltage, "Iac,max", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_AC")
    Public Property I_AC_max As Double
        Get
            Return _I_AC_max.Value
        End Get
        Set(value As Double)
            _I_AC_max.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other ratings, AC voltage starts at 230 rather than 0.
    ''' </summary>
    Private _V_acr As New TDoubleU(230.0, UnitTypes.Voltage, "Vacr", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_AC")
    Public Property V_acr As Double
        Get
            Return _V_acr.Value
        End Get
        Set(value As Double)
            _V_acr.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Efficiency starts at 98.0 and is filed under the "Dimensions" category, not an input or
    ''' output category.
    ''' </summary>
    Private _Efficiency As New TDoubleU(98.0, UnitTypes.CoP, "η", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions")
    Public Property Efficiency As Double
        Get
            Return _Efficiency.Value
        End Get
        Set(value As Double)
            _Efficiency.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Length is labelled "W" and both drawing functions use it as the footprint width.
    ''' </summary>
    Private _Length As New TDoubleU(0.0, UnitTypes.Length, "W", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions")
    Private _Height As New TDoubleU(0.0, UnitTypes.Length, "H", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions")
    Private _Depth As New TDoubleU(0.0, UnitTypes.Length, "D", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions")
    Private _Weight As New TDoubleU(0.0, UnitTypes.Weight, "G", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions")

    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(value As Double)
            _Depth.Value = value
        End Set
    End Property
    Public Property Length As Double
        Get
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property
    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property
    Public Property Weight As Double
        Get
            Return _Weight.Value
        End Get
        Set(value As Double)
            _Weight.Value = value
        End Set
    End Property
    Public ReadOnly Property Dimensions As String
        Get
            ' Prints the stored numbers rounded with "mm" appended; no unit conversion is applied,
            ' e.g. 600 x 800 x 250 gives "WxHxD = 600 x 800 x 250 mm".
            Return $"WxHxD = {Length:N0} x {Height:N0} x {Depth:N0} mm"
        End Get
    End Property

    Public ReadOnly Property MPPT_DCVoltageRange As String
        Get
            Return $"{V_MPPT_min:N0}-{V_MPPT_max:N0} VDC"
        End Get
    End Property

    Public Property Center As Point = New Point(0.0, 0.0, 0.0, -1, -1)

#End Region

#Region "Drawings"
    ''' <summary>
    ''' Builds a plan view: the filled housing rectangle, a line between housing vertices 0 and 2,
    ''' an "=" and a "~" symbol, then one red circle per MPPT input. Figures come back in that
    ''' order.
    ''' </summary>
    Public Function GetModel2DFigures(Document As vdDocument, LengthUnit As Integer, penColor As Color, fillColor As Color, alphablending As Byte) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim cnt As New Point(Me.Center)
        Dim mWidth As Double = Units.ConvertDimensionsToLength(Me.Length, LengthUnit)
        ' The plan shows width by depth, so Depth, not Height, becomes the rectangle's vertical
        ' side.
        Dim mHeight As Double = Units.ConvertDimensionsToLength(Me.Depth, LengthUnit)
        ''draw housing
        Dim inv As New Rectangle(mWidth, mHeight, cnt, 0.0)
        Dim invHousing As vdPolyline = inv.ToVdPolyline(Document, penColor, VdConstLineWeight.vdLnWt000, fillColor)
        ' Alpha is set on the hatch after the polyline is built, so it affects only the fill and
        ' not the pen.
        invHousing.HatchProperties.FillColor.AlphaBlending = alphablending
        invHousing.Label = "012"
        res.Add(invHousing)
        ''draw controller
        Dim vrt0 As VectorDraw.Geometry.Vertex = invHousing.VertexList(0)
        Dim vrt2 As VectorDraw.Geometry.Vertex = invHousing.VertexList(2)
        Dim ControlPanel As New vdPolyline(Document, New gPoints({vrt0, vrt2}))
        res.Add(ControlPanel)
        ' Starts at vertex 0, moves up two-thirds of the depth, then right a sixth of the width;
        ' P2 below mirrors this from vertex 2, going down and left.
        Dim P0 As gPoint = CType(vrt0, gPoint).Point2d.Polar(Math.PI / 2, 2.0 / 3.0 * mHeight).Polar(0.0, mWidth / 6.0)
        ' Text height 0.15 is fixed and does not scale with the housing size.
        Dim LE As New vdText(Document, "=", P0, 0.15, VdConstHorJust.vdTextHorCenter, VdConstVerJust.vdTextVerHalf, Nothing)
        LE.PenColor.SystemColor = Color.Black
        res.Add(LE)
        '' create AC label
        Dim P2 As gPoint = CType(vrt2, gPoint).Point2d.Polar(-Math.PI / 2, 2.0 / 3.0 * mHeight).Polar(Math.PI, mWidth / 6.0)
        Dim LAC As New vdText(Document, "~", P2, 0.15, VdConstHorJust.vdTextHorCenter, VdConstVerJust.vdTextVerHalf, Nothing)
        LAC.PenColor.SystemColor = Color.Black
        res.Add(LAC)
        ' The width is split into NumberOfMPPTs + 3 steps and the depth into InputsPerMPPT + 1
        ' steps; e.g. width 0.6 with 2 MPPTs gives dx 0.12, and depth 0.2 with 2 inputs gives dy
        ' about 0.067.
        Dim dx As Double = mWidth / (Me.NumberOfMPPTs + 3)
        Dim dy As Double = mHeight / (Me.InputsPerMPPT + 1)
        ' Circle size is a fixed drawing value, independent of the housing dimensions.
        Dim CntrDiam As Double = 0.0175
        ' Moves from Center to the top-left corner, then one dy down and one dx right, which is
        ' where the first input circle goes.
        Dim pos As Point = cnt.Polar(Math.PI, mWidth / 2.0).Polar(Math.PI / 2, mHeight / 2.0).Polar(-Math.PI / 2, dy).Polar(0.0, dx)
        ' Columns sit at dx, 2dx, ... from the left edge, so the last column leaves 3dx of free
        ' width on the right; with zero MPPTs or inputs no circles are drawn.
        For i = 1 To NumberOfMPPTs
            Dim pos0 As Point = pos
            ' Each column starts at pos and steps down one dy per input, so the last input sits
            ' one dy above the bottom edge.
            For j = 1 To InputsPerMPPT
                Dim CircleMPPt As New vdCircle(Document, pos0.TogPoint, CntrDiam)
                CircleMPPt.PenColor.SystemColor = Color.Red
                CircleMPPt.Label = "013"
                ' Both counters are 1-based, e.g. the first input of the second MPPT is tagged
                ' "MPPT-2.DCPanel.Circuit-1".
                CircleMPPt.ToolTip = $"MPPT-{i}.DCPanel.Circuit-{j}"

                res.Add(CircleMPPt)
                pos0 = pos0.Polar(-Math.PI / 2, dy)
            Next
            pos = pos.Polar(0.0, dx)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Extrudes the Length-by-Depth footprint upward by the converted Height, then adds a switch
    ''' disconnector on one long side and two round padlockable handles on the left end, all in
    ''' GreyColor except the housing.
    ''' </summary>
    Public Function GetModel3DFigures(doc As vdDocument, pColor As Color, LenUnit As Int32, RenderMode As Drawings.ViewTypes3D,
                                      Optional CurveResolution As Int32 = 12) As List(Of vdFigure)
        Dim figs As New List(Of vdFigure)

        Dim mWidth As Double = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
        Dim mHeight As Double = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
        Dim mLength As Double = Units.ConvertDimensionsToLength(Me.Height, LenUnit)

        Dim CenterPoint As New Geometry.Point(Me.Center)
        Dim GreyColor As Color = Color.Gray

        Dim r As New VelmeMex.Geometry.Rectangle(mWidth, mHeight, CenterPoint, 0.0)

        ' Wireframe maps to Wireframe, Stylized to ShadedLines_BlackFill, and any other view type
        ' to Shaded.
        Dim vd As Drawings.CommonSketches.KapakiaStyles
        Dim p_ As Geometry.Polyline = r.ToPolyline
        ' The footprint's winding is made anticlockwise before it is extruded, so the result does
        ' not depend on the order in which Rectangle produced its vertices.
        p_.EnsureAntiClockwise()

        Select Case RenderMode
            Case Drawings.ViewTypes3D.Wireframe
                vd = KapakiaStyles.Wireframe
            Case Drawings.ViewTypes3D.Stylized
                vd = KapakiaStyles.ShadedLines_BlackFill
            Case Else
                vd = KapakiaStyles.Shaded

        End Select
        figs.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(doc, p_, mLength, pColor, vd))

        Dim TurnObjectByX As New VectorDraw.Geometry.Matrix()
        ' The switch is rotated a quarter turn about X, then moved half the depth below Center and to half
        ' the extrusion height.
        TurnObjectByX.RotateXMatrix(CDbl(0.5 * Math.PI))
        Dim pSwitch As Geometry.Point = CenterPoint.Polar(-Math.PI / 2, mHeight / 2)
        pSwitch.Z = 0.5 * mLength
        TurnObjectByX.TranslateMatrix(pSwitch.TogPoint)
        ' These locals hide the Height and Length properties for the rest of the method; the
        ' model's converted height is already in mLength. The switch size is fixed and not scaled
        ' with the housing.
        Dim Height As Double = 0.066
        Dim width As Double = 0.045
        Dim Length As Double = 0.1
        ' The part is built in its own coordinates and placed by the matrix; the rotation has to
        ' come before the translation so the part turns about its own origin and not about the
        ' moved point.
        Dim SwitchDisconnector = VelmeMex.Electrical.Products.Sketches.Util.SpareParts_SwitchDisconnectorPlasticHandle(doc,
                                                                                                                     GreyColor,
                                                                                                                     width,
                                                                                                                     Length,
                                                                                                                     Height,
                                                                                                                     TurnObjectByX,
                                                                                                                     CurveResolution)
        figs.AddRange(SwitchDisconnector)

        'Rounds
        Dim diam As Double = 0.066
        Dim width_Round As Double = 0.035
        Dim h As Double = 0.066
        ' Starts on the left end face (half the width left of Center), a quarter of the depth up,
        ' at mid-height; the second handle uses minus a quarter, so the two sit symmetrically
        ' about the centre line.
        Dim p As VelmeMex.Geometry.Point = CenterPoint.Polar(CDbl(Math.PI), mWidth / 2).Polar(CDbl(Math.PI / 2), mHeight / 4)
        p.Z = mLength / 2
        Dim TurnObjectY As New VectorDraw.Geometry.Matrix()
        ' Turning a quarter turn about Y points the handle outward along the face before it is
        ' moved to p.
        TurnObjectY.RotateYMatrix(CDbl(-Math.PI / 2))
        TurnObjectY.TranslateMatrix(p.TogPoint)
        Dim LockableHandle1 = VelmeMex.Electrical.Products.Sketches.Util.SpareParts_RoundPadLockableHandle(doc,
                                                                                                         GreyColor,
                                                                                                         width_Round,
                                                                                                         h,
                                                                                                         diam,
                                                                                                         TurnObjectY,
                                                                                                         CurveResolution)
        figs.AddRange(LockableHandle1)

        ' Same build as the first handle, mirrored to the other quarter of the depth; it needs its
        ' own matrix because the translation differs.
        Dim p2 As Geometry.Point = CenterPoint.Polar(CDbl(Math.PI), mWidth / 2).Polar(CDbl(Math.PI / 2), -mHeight / 4)
        p2.Z = mLength / 2
        Dim TurnObjectY2 As New VectorDraw.Geometry.Matrix()
        TurnObjectY2.RotateYMatrix(CDbl(-Math.PI / 2))
        TurnObjectY2.TranslateMatrix(p2.TogPoint)
        Dim LockableHandle2 = VelmeMex.Electrical.Products.Sketches.Util.SpareParts_RoundPadLockableHandle(doc,
                                                                                                         GreyColor,
                                                                                                         width_Round,
                                                                                                         h,
                                                                                                         diam,
                                                                                                         TurnObjectY2,
                                                                                                         CurveResolution)
        figs.AddRange(LockableHandle2)
        ' Figures are returned as housing extrusion, switch disconnector, then the two handles.
        Return figs
    End Function

#End Region

End Class

End Namespace
