' Builds a luminaire product model: its lamps, overall and louver dimensions, and the power,
' luminous flux and flux-per-watt values derived from the chosen lamp type. Power and flux are not
' stored; each read parses the name of the current LampTypes member and multiplies by NoOfLamps,
' and EnergyClass combines the two. Rendering works in two steps: GetFilletedPolyline draws the
' plan outline (a 16-sided polygon or a rectangle) and appends inner ring or louver outlines to a
' caller-supplied list. GetModel3DFigures then extrudes the outline by the fitting's height and
' adds each auxiliary outline as a thin cyan solid.
#Region " Imports "

Imports System.Math
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Shapes
Imports VelmeMex.Products

#End Region

Namespace Products

    Public Class LuminaireModel
        Inherits VelmeMex.Products.Model

#Region " Constructors "

        ''' <summary>
        ''' Leaves every dimension and count at the default its backing field is built with, and
        ''' attaches the model to no table.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New( _
            ByVal SortNo As Integer, _
            ByVal Name As String, _
            Optional ByVal table As Products.LuminaireTable = Nothing)

            ' The base constructor must run before Me is handed to a table, so the model already
            ' carries its name when it joins the collection.
            MyBase.New(Name)

            ' SortNo is a 1-based position, so SortNo 1 inserts at index 0 and SortNo 3 at index
            ' 2; without a table the model stays detached and SortNo is ignored.
            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If

        End Sub

#End Region

#Region " Properties "

        Public Property LuminaireTable() As LuminaireTable
            Get
                ' Reads and writes the base class's Table, so a table of another type set through
                ' the base class would make this cast fail.
                Return CType(MyBase.Table, LuminaireTable)
            End Get
            Set(Value As LuminaireTable)
                MyBase.Table = Value
            End Set
        End Property

        ''' <summary>
        ''' "N0" is the .NET numeric format with no decimals; NoOfLamps multiplies both
        ''' ElectricPower and LuminousFlux.
        ''' </summary>
        Private _NoOfLamps As New TInteger(1, "", "N0", 1, Decimal.MaxValue, 1)
        Public Property NoOfLamps() As Integer
            Get
                Return _NoOfLamps.Value
            End Get
            Set(value As Integer)
                _NoOfLamps.Value = value
            End Set
        End Property

        Private _LampType As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_EnergyLabel")

        ''' <summary>
        ''' ElectricPower and LuminousFlux read wattage and lumens from these member names, not from
        ''' the integer values, so a renamed member changes the computed results; the integers are
        ''' what the backing TInteger stores, grouped by family (1–9, 51–57, 101–106, 1022–1073).
        ''' </summary>
        Public Enum LampTypes
            None = 0
            T5_T16_14W_1200lm = 1
            T5_T16_21W_1900lm = 2
            T5_T16_24W_1900lm = 3
            T5_T16_28W_2600lm = 4
            T5_T16_35W_3320lm = 5
            T5_T16_39W_3330lm = 6
            T5_T16_49W_4900lm = 7
            T5_T16_54W_5000lm = 8
            T5_T16_80W_7000lm = 9
            '
            T8_T26_18W_1350lm = 51
            T8_T26_36W_3350lm = 54
            T8_T26_58W_5200lm = 57
            '
            TC_L_18W_1250lm = 101
            TC_L_24W_1800lm = 102
            TC_L_34W_2800lm = 103
            TC_L_36W_2900lm = 104
            TC_L_40W_3500lm = 105
            TC_L_55W_4800lm = 106
            '
            LED_22W_1750lm_4000K = 1022
            LED_22W_1850lm_6500K = 1023
            LED_35W_4300lm_4000K = 1035
            LED_35W_4500lm_6500K = 1036
            LED_37W_4200lm_4000K = 1037
            LED_37W_4400lm_6500K = 1038
            LED_72W_8100lm_4000K = 1072
            LED_72W_8500lm_6500K = 1073

        End Enum

        Public Property LampType() As LampTypes
            Get
                ' The TInteger holds a plain integer, so a stored value that matches no member
                ' still comes back as that number cast to LampTypes.
                Return _LampType.Value
            End Get
            Set(value As LampTypes)
                _LampType.Value = value
            End Set
        End Property

        ''' <summary>
        ''' "N1" is the .NET numeric format with one decimal; Length is also the diameter when the
        ''' table's shape is Round.
        ''' </summary>
        Private _Length As New TDoubleU(595, 2001, "L", "N1")
        Property Length() As Double
            Get
                Return _Length.Value
            End Get
            Set(value As Double)
                _Length.Value = value
            End Set
        End Property

        Private _Height As New TDoubleU(60, 2001, "H", "N1")
        Property Height() As Double
            Get
                Return _Height.Value
            End Get
            Set(value As Double)
                _Height.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Depth is the second plan dimension of a rectangular outline; the round outline ignores
        ''' it.
        ''' </summary>
        Private _Depth As New TDoubleU(595, 2001, "W", "N1")
        Property Depth() As Double
            Get
                Return _Depth.Value
            End Get
            Set(value As Double)
                _Depth.Value = value
            End Set
        End Property


        Private _DIM_L1 As New TDoubleU(0, 2001, "L1", "N1")
        Property DIM_L1() As Double
            Get
                Return _DIM_L1.Value
            End Get
            Set(value As Double)
                _DIM_L1.Value = value
            End Set
        End Property

        Private _DIM_L2 As New TDoubleU(0, 2001, "L2", "N1")
        Property DIM_L2() As Double
            Get
                Return _DIM_L2.Value
            End Get
            Set(value As Double)
                _DIM_L2.Value = value
            End Set
        End Property

        Private _KG As New TDoubleU(0, 1101, "Wt", "N2")
        Property KG() As Double
            Get
                Return _KG.Value
            End Get
            Set(value As Double)
                _KG.Value = value
            End Set
        End Property


        Private _NoOfLouvers As New TInteger(1, "", "N0", 1, Decimal.MaxValue, 1)
        Public Property NoOfLouvers() As Integer
            Get
                Return _NoOfLouvers.Value
            End Get
            Set(value As Integer)
                _NoOfLouvers.Value = value
            End Set
        End Property

        Private _Louver_Length As New TDoubleU(550, 2001, "DL", "N1")
        Property Louver_Length() As Double
            Get
                Return _Louver_Length.Value
            End Get
            Set(value As Double)
                _Louver_Length.Value = value
            End Set
        End Property

        Private _Louver_Width As New TDoubleU(550, 2001, "DW", "N1")
        Property Louver_Width() As Double
            Get
                Return _Louver_Width.Value
            End Get
            Set(value As Double)
                _Louver_Width.Value = value
            End Set
        End Property

        Private _Louver_Clearance As New TDoubleU(0, 2001, "CL", "N1")
        Property Louver_Clearance() As Double
            Get
                Return _Louver_Clearance.Value
            End Get
            Set(value As Double)
                _Louver_Clearance.Value = value
            End Set
        End Property


        ' EnergyLabel
        ' ---------------

        Private _ElectricPowerSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "P")
        Private _ElectricPowerUnit As Integer = 4201
        ReadOnly Property ElectricPower() As Double
            Get
                ' For T5_T16_28W_2600lm the helper is handed "T5_T16_28W_2600lm" and "W". If it
                ' yields 28, two lamps give 56.
                Dim wPower As Double = StringFunctions.GetBetweenNumeric(Me.LampType.ToString(), "W")

                Return Me.NoOfLamps * wPower

            End Get
        End Property

        Private _LuminousFluxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Φ")
        Private _LuminousFluxUnit As Integer = 7001
        ReadOnly Property LuminousFlux() As Double
            Get
                ' Same parsing as ElectricPower, keyed on "lm". For LED_35W_4300lm_4000K the text
                ' is "LED_35W_4300lm_4000K", and if it yields 4300, three lamps give 12900.
                Dim llm As Double = StringFunctions.GetBetweenNumeric(Me.LampType.ToString(), "lm")
                Return Me.NoOfLamps * llm

            End Get
        End Property

        Private _EnergyClassSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "")
        ReadOnly Property EnergyClass() As Double
            Get
                ' Zero or negative power returns 0 instead of dividing. The lamp count cancels
                ' out, so two T5 28 W lamps give 5200 / 56 ≈ 92.86, the same as one lamp.
                If Me.ElectricPower > 0 Then
                    Return (Me.LuminousFlux / Me.ElectricPower)
                Else
                    Return 0
                End If

            End Get
        End Property


#End Region

#Region " Methods for Product Rendering "

        Public Function GetFilletedPolyline(ByVal p0 As Geometry.Point, _
                                            ByVal Angle As Double, _
                                            ByRef AuxPLinesByRef As List(Of Polyline)) As Polyline

            ' Every dimension is converted with the fixed unit 801, whatever unit the caller of
            ' GetModel3DFigures passes; the 0.02 ring offset and the 0.01 Z shifts below are in
            ' that same unit.
            Dim LenUnit As Integer = 801
            Dim x As Double = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
            Dim y As Double = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
            Dim z As Double = Units.ConvertDimensionsToLength(Me.Height, LenUnit)
            Dim DL As Double = Units.ConvertDimensionsToLength(Me.Louver_Length, LenUnit)
            Dim DW As Double = Units.ConvertDimensionsToLength(Me.Louver_Width, LenUnit)
            Dim CL As Double = Units.ConvertDimensionsToLength(Me.Louver_Clearance, LenUnit)
            Dim tDepth As Double = 0.02 'm
            Dim PL As New Polyline
            Dim P1, P2, P3, P4 As Geometry.Point
            '
            Select Case Me.LuminaireTable.GeometryShape

                Case LuminaireTable.GeometryShapes.Round

                    ' Length is used as the diameter, so the radius is x / 2. The inner ring is
                    ' 0.02 smaller in radius and is shifted by −0.01 in Z. The early return skips
                    ' louvers, Angle and Depth for round fittings.
                    PL = Polyline.GetNGon(p0, 16, x / 2)

                    Dim PL1 As Polyline = Polyline.GetNGon(p0, 16, (x / 2) - tDepth)
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                    Return PL

                Case Else '-> Rectangular

            End Select

            ' P1 is the corner reached by going y / 2 at Angle + 90° and then x / 2 backwards.
            ' With p0 at (0,0), Angle 0 and a 0.595 square, the corners come out as (−0.2975,
            ' 0.2975), (0.2975, 0.2975), (0.2975, −0.2975) and (−0.2975, −0.2975) in that order.
            P1 = p0.Polar(Angle + PI / 2, y / 2).Polar(Angle + PI, x / 2)
            P2 = P1.Polar(Angle, x)
            P3 = P2.Polar(Angle - PI / 2, y)
            P4 = P1.Polar(Angle - PI / 2, y)

            PL = New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})

            ' Each louver is a DL × DW rectangle centred on p0 along Angle. Counts 1 to 3 append
            ' that many outlines to the caller's list; any other count leaves the list unchanged.
            Select Case Me.NoOfLouvers
                Case 1
                    Dim x1 As Double = (x - DL) / 2 'm
                    Dim y1 As Double = (y - DW) / 2 'm

                    ' A single louver sits centred on p0, half of DL and DW to each side.
                    P1 = p0.Polar(Angle + PI / 2, DW / 2).Polar(Angle + PI, DL / 2)
                    P2 = P1.Polar(Angle, DL)
                    P3 = P2.Polar(Angle - PI / 2, DW)
                    P4 = P1.Polar(Angle - PI / 2, DW)
                    Dim PL1 As New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                Case 2
                    Dim x1 As Double = (x - DL) / 2 'm
                    Dim y1 As Double = (y - (2 * DW) - CL) / 2 'm

                    ' Two strips stay symmetric about p0 with a gap of CL. With DW 0.2 and CL
                    ' 0.05, the first spans +0.225 to +0.025 across Angle. Shifting each corner by
                    ' DW + CL puts the second at −0.025 to −0.225.
                    P1 = p0.Polar(Angle + PI / 2, DW + (CL / 2)).Polar(Angle + PI, DL / 2)
                    P2 = P1.Polar(Angle, DL)
                    P3 = P2.Polar(Angle - PI / 2, DW)
                    P4 = P1.Polar(Angle - PI / 2, DW)
                    Dim PL1 As New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                    P1 = P1.Polar(Angle - PI / 2, DW + CL)
                    P2 = P2.Polar(Angle - PI / 2, DW + CL)
                    P3 = P3.Polar(Angle - PI / 2, DW + CL)
                    P4 = P4.Polar(Angle - PI / 2, DW + CL)
                    PL1 = New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                Case 3
                    Dim x1 As Double = (x - DL) / 2 'm
                    Dim y1 As Double = (y - (3 * DW) - (2 * CL)) / 2 'm

                    ' The first strip's top edge is DW + CL + DW / 2 from p0, so after two shifts
                    ' of DW + CL the middle strip is centred on p0 and the gaps between strips are
                    ' CL.
                    P1 = p0.Polar(Angle + PI / 2, DW + CL + (DW / 2)).Polar(Angle + PI, DL / 2)
                    P2 = P1.Polar(Angle, DL)
                    P3 = P2.Polar(Angle - PI / 2, DW)
                    P4 = P1.Polar(Angle - PI / 2, DW)
                    Dim PL1 As New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                    P1 = P1.Polar(Angle - PI / 2, DW + CL)
                    P2 = P2.Polar(Angle - PI / 2, DW + CL)
                    P3 = P3.Polar(Angle - PI / 2, DW + CL)
                    P4 = P4.Polar(Angle - PI / 2, DW + CL)
                    PL1 = New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                    P1 = P1.Polar(Angle - PI / 2, DW + CL)
                    P2 = P2.Polar(Angle - PI / 2, DW + CL)
                    P3 = P3.Polar(Angle - PI / 2, DW + CL)
                    P4 = P4.Polar(Angle - PI / 2, DW + CL)
                    PL1 = New Polyline(True, New Geometry.Point() {P1, P2, P3, P4})
                    PL1.AddZ(-0.01)
                    AuxPLinesByRef.Add(PL1)

                Case 4

            End Select

            ' For rectangular fittings the housing outline is returned, and the louver outlines
            ' reach the caller only through AuxPLinesByRef.
            Return PL

        End Function

        Public Function GetModel2DFigures( _
            ByVal Document As Document, _
            ByVal point As Geometry.Point, _
            ByVal angleInRads As Double, _
            ByVal LengthUnit As Integer, _
            ByVal penColor As System.Drawing.Color, _
            ByVal fillColor As System.Drawing.Color) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Returns a new, empty list, so callers receive no 2D figures from this model.
            Dim figList As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return figList

        End Function


        Public Function GetModel3DFigures(ByVal document As Drawings.Document, _
         ByVal p0 As Geometry.Point, _
         ByVal angleInRads As Double, _
         ByVal pColor As System.Drawing.Color, _
         ByVal LenUnit As Integer, _
         ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, _
         Optional ByVal CurveResolution As Integer = 12) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim FigList As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim x As Double = Units.ConvertDimensionsToLength(Me.Length, LenUnit)
            Dim y As Double = Units.ConvertDimensionsToLength(Me.Depth, LenUnit)
            Dim z As Double = Units.ConvertDimensionsToLength(Me.Height, 801)

            Dim lstAuxPLines As New List(Of Polyline)
            ' The list must already exist, because GetFilletedPolyline only appends to it. It
            ' comes back holding the round inner ring or the louver rectangles.
            Dim PL As Geometry.Polyline = GetFilletedPolyline(p0, angleInRads, lstAuxPLines)

            Dim KRenderMode As Drawings.CommonSketches.KapakiaStyles
            ' Any view type other than Wireframe or Rendered, Shaded included, falls to the shaded
            ' style.
            Select Case RenderMode
                Case Drawings.ViewTypes3D.Wireframe
                    KRenderMode = Drawings.CommonSketches.KapakiaStyles.Wireframe
                Case Drawings.ViewTypes3D.Rendered
                    KRenderMode = Drawings.CommonSketches.KapakiaStyles.Rendered
                Case Else '-> Shaded
                    KRenderMode = Drawings.CommonSketches.KapakiaStyles.Shaded
            End Select
            ' The housing is the outline extruded by the fitting's height in the same length
            ' unit as the outline.
            FigList.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(document.vdDoc, PL, z, pColor, KRenderMode))

            For Each auxPL As Polyline In lstAuxPLines
                ' Each auxiliary outline was shifted by −0.01 in Z and is extruded by 0.01. It is
                ' always drawn in cyan, whatever pColor is passed.
                FigList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(document.vdDoc, auxPL, 0.01, True, System.Drawing.Color.Cyan))
            Next

            Return FigList

        End Function

#End Region

    End Class

End Namespace
