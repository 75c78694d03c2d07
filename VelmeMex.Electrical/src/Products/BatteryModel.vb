Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Drawing2D
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products

    ''' <summary>
    ''' Battery catalogue model. Each value lives in a typed field holding its default, unit code,
    ''' label, number format and grid category, and the public properties only pass Value through.
    ''' </summary>
    Public Class BatteryModel
        Inherits Model

#Region "Constructors"
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' SortNo is 1-based: SortNo 1 inserts the model at the head of table.Models. Without a
        ''' table the model is created unattached.
        ''' </summary>
        Public Sub New(SortNo As Integer, Name As String, Optional ByVal table As BatteryTable = Nothing)
            MyBase.New(Name)

            If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
        End Sub
#End Region

#Region "Specific Constructor Properties"

        Private _NumberOfModules As New TInteger(2, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Capacity", SchemaInfo.PropType.Numeric, "") '"Αριθμός Modules ?Τιμή για εμφάνιση 'Modules' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση 'Modules'"
        ''' <summary>
        ''' The second argument is a unit code shared by fields of one kind: 4101 for both currents,
        ''' 4001 for the three voltages and 2001 for the three dimensions.
        ''' </summary>
        Private _Capacity As New TDoubleU(5, 5401, "E", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Capacity", SchemaInfo.PropType.Numeric, False, "") '"Ηλ. Χωρητικότητα ή ηλ. ισχύς ανά module ?Τιμή για εμφάνιση '[kWh] ή [kW]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[kWh] ή [kW]' Ανάλογα τις μονάδες μέτρησης του πίνακα 'Μονάδες Μέτρησης Ενέργειας'"
        Private _OutputCurrent_max As New TDoubleU(25.0, 4101, "Imax", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_DC", SchemaInfo.PropType.Numeric, False, "") '"Μέγιστο ρεύμα εξόδου συνεχούς [Α] ?Τιμή για εμφάνιση '[A]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[A]'"
        Private _PeakOutputCurrent As New TDoubleU(50.0, 4101, "Ipeak", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_DC", SchemaInfo.PropType.Numeric, False, "") '"Μέγιστο ρεύμα εξόδου συνεχούς για t<10s [Α] ?Τιμή για εμφάνιση '[A]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[A]'"
        Private _RatedVoltage As New TDoubleU(204.8, 4001, "Vn", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_DC", SchemaInfo.PropType.Numeric, False, "") '"Ονομαστική τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Private _VoltageRange_min As New TDoubleU(160, 4001, "Vmin", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_DC", SchemaInfo.PropType.Numeric, False, "") '"Ελάχιστη τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Private _VoltageRange_max As New TDoubleU(240, 4001, "Vmax", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Output_DC", SchemaInfo.PropType.Numeric, False, "") '"Μέγιστη τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Private _Length As New TDoubleU(500, 2001, "W", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions", SchemaInfo.PropType.Numeric, False, "") '"Πλάτος (W - width) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'"
        ''' <summary>
        ''' Height defaults to 0, so the 3D stack stays flat until the heights of the table's first
        ''' two models differ.
        ''' </summary>
        Private _Height As New TDoubleU(0, 2001, "H", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions", SchemaInfo.PropType.Numeric, False, "") '"Ύψος (H - height) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'"
        Private _Depth As New TDoubleU(300, 2001, "D", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions", SchemaInfo.PropType.Numeric, False, "") '"Μήκος (D - depth) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'"
        Private _Weight As New TDoubleU(0, 1101, "G", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Dimensions", SchemaInfo.PropType.Numeric, False, "") '"Βάρος (G) [kg] ?Τιμή για εμφάνιση '[kg]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[kg]'"

#End Region

#Region "Probs"
        ''' <summary>
        ''' Typed view of the inherited Table. The DirectCast throws if Table holds another table
        ''' type.
        ''' </summary>
        Public Shadows Property BatteryTable As BatteryTable
            Get
                Return DirectCast(Table, BatteryTable)
            End Get
            Set(ByVal value As BatteryTable)
                Table = value
            End Set
        End Property

        'SPECIFIC SECTION PROPERTIES


        Public Property OutputCurrent_max() As Double
            Get
                Return _OutputCurrent_max.Value
            End Get
            Set(ByVal value As Double)
                _OutputCurrent_max.Value = value
            End Set
        End Property

        Public Property PeakOutputCurrent() As Double
            Get
                Return _PeakOutputCurrent.Value
            End Get
            Set(ByVal value As Double)
                _PeakOutputCurrent.Value = value
            End Set
        End Property

        Public Property NumberOfModules() As Integer
            Get
                Return _NumberOfModules.Value
            End Get
            Set(ByVal value As Integer)
                _NumberOfModules.Value = value
            End Set
        End Property

        '"Ονομαστική τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Public Property RatedVoltage() As Double
            Get
                Return _RatedVoltage.Value
            End Get
            Set(ByVal value As Double)
                _RatedVoltage.Value = value
            End Set
        End Property

        '"Ελάχιστη τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Public Property VoltageRange_min() As Double
            Get
                Return _VoltageRange_min.Value
            End Get
            Set(ByVal value As Double)
                _VoltageRange_min.Value = value
            End Set
        End Property

        '"Μέγιστη τάση εξόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Public Property VoltageRange_max() As Double
            Get
                Return _VoltageRange_max.Value
            End Get
            Set(ByVal value As Double)
                _VoltageRange_max.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Both values are rounded to whole volts. Example: the defaults 160 and 240 give "160-240
        ''' VDC".
        ''' </summary>
        Public ReadOnly Property VoltageRange() As String
            Get
                Return String.Format("{0:N0}-{1:N0} VDC", VoltageRange_min, VoltageRange_max)
            End Get
        End Property

        '"Ηλ. Χωρητικότητα ή ηλ. ισχύς ανά module ?Τιμή για εμφάνιση '[kWh] ή [kW]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[kWh] ή [kW]' Ανάλογα τις μονάδες μέτρησης του πίνακα 'Μονάδες Μέτρησης Ενέργειας'"
        Public Property Capacity() As Double
            Get
                Return _Capacity.Value
            End Get
            Set(ByVal value As Double)
                _Capacity.Value = value
            End Set
        End Property

        '"Μήκος (D - depth) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'"
        Public Property Depth() As Double
            Get
                Return _Depth.Value
            End Get
            Set(ByVal value As Double)
                _Depth.Value = value
            End Set
        End Property

        '"Πλάτος (W - width) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'"
        Public Property Length() As Double
            Get
                Return _Length.Value
            End Get
            Set(ByVal value As Double)
                _Length.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Ύψος (H - height) [mm] ?Τιμή για εμφάνιση '[mm]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[mm]'
        ''' </summary>
        Public Property Height() As Double
            Get
                Return _Height.Value
            End Get
            Set(ByVal value As Double)
                _Height.Value = value
            End Set
        End Property

        '"Βάρος (G) [kg] ?Τιμή για εμφάνιση '[kg]' ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση '[kg]'"
        Public Property Weight() As Double
            Get
                Return _Weight.Value
            End Get
            Set(ByVal value As Double)
                _Weight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Length is shown as W. Example with the defaults: "WxHxD = 500 x 0 x 300 mm".
        ''' </summary>
        Public ReadOnly Property Dimensions As String
            Get
                Return $"WxHxD = {Length:N0} x {Height:N0} x {Depth:N0} mm"
            End Get
        End Property

        Public Property Center() As Geometry.Point = New Point(0, 0, 0, -1, -1) '"Κέντρο

#End Region

#Region "Drawing Section Methods"

        ''' <returns>A List Of VdFigures</returns>
        Public Function GetModel2DFigures(ByVal Document As vdDocument, LengthUnit As Integer,
                                          ByVal penColor As Color,
                                          ByVal fillColor As Color,
                                          ByVal alphablending As Byte) As List(Of vdFigure)

            ' Draws the plan symbol: a length-by-depth box around Center plus a handle mark.
            ' Everything is returned in one list, with the box first.
            Dim figs As New List(Of vdFigure)

            Dim StartCenter As New Point(Center)

            'ΚΟΥΤΙ 
            Dim l As Double = ConvertDimensionsToLength(Length, LengthUnit)
            Dim d As Double = ConvertDimensionsToLength(Depth, LengthUnit)

            Dim rec As New Rectangle(l, d, StartCenter, 0)
            ' The box is filled with fillColor at the given alpha. Label "012" marks the body and
            ' "013" marks every handle line.
            Dim box As vdPolyline = rec.ToVdPolyline(Document, penColor, VdConstLineWeight.LW_0, fillColor)
            box.HatchProperties.FillColor.AlphaBlending = alphablending
            box.Label = "012"
            figs.Add(box)

            ' **Checking handle**
            Dim centerinverter As New Point(StartCenter.X, StartCenter.Y, 0, -1, -1)
            ' Handle offsets are fractions of the depth. Example with d = 300: a line from 75
            ' above to 75 below the centre, a line from 150 left of the centre to the centre, a
            ' bar 37.5 right of the centre spanning 37.5 up and down, and a line from that bar out
            ' to 200 right.
            Dim right_C As Point = centerinverter.PolarRight(d / 8)
            Dim up_C As Point = centerinverter.PolarUp(d / 4)
            Dim down_C As Point = centerinverter.PolarDown(d / 4)
            Dim left_C As Point = centerinverter.PolarLeft(d / 2)
            Dim rightLine_C As Point = centerinverter.PolarRight((d / 2) + (d / 6))

            Dim right1 As Point = right_C.PolarUp(d / 8)
            Dim right2 As Point = right_C.PolarDown(d / 8)
            Dim line1 As New vdPolyline(Document, New gPoints(New gPoint() {up_C.TogPoint, down_C.TogPoint}))
            line1.Label = "013"
            line1.PenColor.SystemColor = Color.Black
            figs.Add(line1)

            Dim line3 As New vdPolyline(Document, New gPoints(New gPoint() {left_C.TogPoint, centerinverter.TogPoint}))
            line3.Label = "013"
            line3.PenColor.SystemColor = Color.Black
            figs.Add(line3)

            Dim line21 As New vdPolyline(Document, New gPoints(New gPoint() {right1.TogPoint, right2.TogPoint}))
            ' This bar is the only line given its own pen width; the other lines keep the default.
            line21.PenWidth = 0.015
            line21.Label = "013"
            line21.PenColor.SystemColor = Color.Black
            figs.Add(line21)

            Dim line22 As New vdPolyline(Document, New gPoints(New gPoint() {right_C.TogPoint, rightLine_C.TogPoint}))
            line22.Label = "013"
            line22.PenColor.SystemColor = Color.Black
            figs.Add(line22)

            Return figs
        End Function

        ''' <summary>
        ''' Builds the 3D stack: NumberOfModules coloured blocks of PostHeigth each, then one grey
        ''' block of GroundCleareance height, each raised one step above the one before. The heights
        ''' come from the table's first two models, so this model must belong to a BatteryTable.
        ''' </summary>
        Public Function GetModel3DFigures(ByVal doc As vdDocument,
                                          pColor As Color, LenUnit As Integer, RenderMode As ViewTypes3D, Optional CurveResolution As Integer = 12) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            Dim l As Double = ConvertDimensionsToLength(Length, LenUnit)
            Dim d As Double = ConvertDimensionsToLength(Depth, LenUnit)
            Dim heightLen As Double = ConvertDimensionsToLength(Me.Height, LenUnit)
            Dim GroundCleareance As Double = 0.0
            Dim PostHeigth As Double = 0.0

            ' Only the table's first two models are used. The height difference between them
            ' counts as one module, and the rest of the first model's height counts as clearance.
            ' Example: model 0 with Height 1000 and 4 modules, and model 1 with Height 1200, give
            ' PostHeigth 200 and GroundCleareance 1000 - 4 * 200 = 200. With fewer than two models
            ' both stay 0 and every block is flat.
            If Me.BatteryTable.Models.Count > 1 Then
                Dim km As BatteryModel = DirectCast(Me.BatteryTable.Models(0), BatteryModel)
                Dim mm As BatteryModel = DirectCast(Me.BatteryTable.Models(1), BatteryModel)

                PostHeigth = mm.Height - km.Height
                GroundCleareance = km.Height - km.NumberOfModules * PostHeigth

            End If
            Dim StartCenter As New Point(Center)

            ' **Create body and post**
            Dim rec As Geometry.Rectangle = New Rectangle(l, d, StartCenter, 0)
            Dim line As Polyline = rec.ToPolyline

            'Ανακατεύθυνση στην wize φορά!
            line.EnsureAntiClockwise()

            ' Sketch mode gets no caps, the shaded mode gets AlphaKapakia and every other mode
            ' gets Kapakia.
            Dim extrude_Style As CommonSketches.KapakiaStyles = CommonSketches.KapakiaStyles.None
            Select Case RenderMode
                Case ViewTypes3D.SketchiesEtoimes
                    extrude_Style = CommonSketches.KapakiaStyles.None
                Case ViewTypes3D.ShadedEtoimes
                    extrude_Style = CommonSketches.KapakiaStyles.AlphaKapakia
                Case Else
                    extrude_Style = CommonSketches.KapakiaStyles.Kapakia
            End Select

            ' The loop runs NumberOfModules + 1 times. The last pass, m = NumberOfModules, draws
            ' the grey block on top of the coloured ones.
            For m As Integer = 0 To Me.NumberOfModules
                ' Heights here are raw mm values converted to the length unit, and each step adds a 5 mm gap.
                ' Example in metres: PostHeigth 200 gives a step of 0.205, so block 2 starts at 0.41.
                Dim mult As Double = ConvertDimensionsToLength(PostHeigth + 5, LenUnit)

                Dim M1 As New VectorDraw.Geometry.Matrix
                M1.TranslateMatrix(0.0, 0.0, m * mult)
                If (m = Me.NumberOfModules) Then
                    figs.AddRange(CommonSketches.GetExtruded3DPolyline(doc, line, ConvertDimensionsToLength(GroundCleareance, LenUnit), Color.Gray, extrude_Style, M1, Nothing, Nothing))
                Else
                    figs.AddRange(CommonSketches.GetExtruded3DPolyline(doc, line, ConvertDimensionsToLength(PostHeigth, LenUnit), pColor, extrude_Style, M1, Nothing, Nothing))
                End If
            Next

            Return figs
        End Function

#End Region


    End Class

End Namespace
