' Describes one PV module type. Its rated electrical values at STC and NOCT are held in TDoubleU
' fields and exposed as plain Double properties, while its size, depth, weight and cell material
' are read from the owning PVModuleTable. It also builds VectorDraw figures for a rows-by-columns
' array of these modules. GetModel2DFigures draws a plan with tilt foreshortening.
' GetModel3DFigures builds frames, glass faces and connection boxes flat in XY, tilts them all
' about X, and may append a ground shadow from GetShadingFigures. Every dimension-based member
' dereferences PVModuleTable, so a table must be assigned before any of them is used.
Imports VelmeMex.Products
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VelmeMex.DataTypes
Imports VectorDraw.Geometry
Imports VelmeMex.Electrical.Elements.PVArray_Symbol
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Physics

Namespace Products

    Public Class PVModuleModel
        Inherits Model

#Region "============================  Constructors   ====================================================================="

        Public Sub New()
        End Sub

        ''' <summary>
        ''' SortNo is one-based: SortNo 1 inserts this model at index 0 of table.Models, ahead of
        ''' the existing entries. Without a table, only the name is set.
        ''' </summary>
        Public Sub New(SortNo As Integer, Name As String, Optional table As PVModuleTable = Nothing)
            MyBase.New(Name)
            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If
        End Sub

#End Region


#Region "----------------------------------  Properties  --------------------------------------------------------------------"

        Public Property PVModuleTable() As PVModuleTable
            Get
                ' CType returns Nothing when Table holds no PVModuleTable. Every property below
                ' that reads a dimension then throws NullReferenceException.
                Return CType(Table, PVModuleTable)
            End Get
            Set
                Table = Value
            End Set
        End Property

        ''' <summary>
        ''' Each STC/NOCT field pair is built with identical arguments except the last category
        ''' string. That string is the only thing separating the two values in their metadata.
        ''' </summary>
        Private _P_MPP_STC As TDoubleU = New TDoubleU(0.0, 4201, "Pmax", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated power", True, "Cat_STC_Electrical_data")

        ''' <summary>
        ''' Only the numeric Value passes through these properties. The label, format and category
        ''' metadata stay on the private TDoubleU field.
        ''' </summary>
        Public Property P_MPP_STC() As Double
            Get
                Return _P_MPP_STC.Value
            End Get
            Set
                _P_MPP_STC.Value = Value
            End Set
        End Property

        Private _P_MPP_NOCT As TDoubleU = New TDoubleU(0.0, 4201, "Pmax", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated power", True, "Cat_NOCT_Electrical_data")

        Public Property P_MPP_NOCT() As Double
            Get
                Return _P_MPP_NOCT.Value
            End Get
            Set
                _P_MPP_NOCT.Value = Value
            End Set
        End Property

        Private _U_MPP_STC As TDoubleU = New TDoubleU(0.0, 4001, "Ump", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated voltage", True, "Cat_STC_Electrical_data")

        Public Property U_MPP_STC() As Double
            Get
                Return _U_MPP_STC.Value
            End Get
            Set
                _U_MPP_STC.Value = Value
            End Set
        End Property

        Private _U_MPP_NOCT As TDoubleU = New TDoubleU(0.0, 4001, "Ump", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated voltage", True, "Cat_NOCT_Electrical_data")

        Public Property U_MPP_NOCT() As Double
            Get
                Return _U_MPP_NOCT.Value
            End Get
            Set
                _U_MPP_NOCT.Value = Value
            End Set
        End Property

        Private _I_MPP_STC As TDoubleU = New TDoubleU(0.0, 4101, "Imp", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated current", True, "Cat_STC_Electrical_data")

        Public Property I_MPP_STC() As Double
            Get
                Return _I_MPP_STC.Value
            End Get
            Set
                _I_MPP_STC.Value = Value
            End Set
        End Property

        Private _I_MPP_NOCT As TDoubleU = New TDoubleU(0.0, 4101, "Imp", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Rated current", True, "Cat_NOCT_Electrical_data")

        Public Property I_MPP_NOCT() As Double
            Get
                Return _I_MPP_NOCT.Value
            End Get
            Set
                _I_MPP_NOCT.Value = Value
            End Set
        End Property

        Private _I_sc_STC As TDoubleU = New TDoubleU(0.0, 4101, "Isc", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Short-circuit current", True, "Cat_STC_Electrical_data")

        Public Property I_sc_STC() As Double
            Get
                Return _I_sc_STC.Value
            End Get
            Set
                _I_sc_STC.Value = Value
            End Set
        End Property

        Private _I_sc_NOCT As TDoubleU = New TDoubleU(0.0, 4101, "Isc", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Short-circuit current", True, "Cat_NOCT_Electrical_data")

        Public Property I_sc_NOCT() As Double
            Get
                Return _I_sc_NOCT.Value
            End Get
            Set
                _I_sc_NOCT.Value = Value
            End Set
        End Property

        Private _U_oc_STC As TDoubleU = New TDoubleU(0.0, 4001, "Uoc", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Open-circuit voltage", True, "Cat_STC_Electrical_data")

        Public Property U_oc_STC() As Double
            Get
                Return _U_oc_STC.Value
            End Get
            Set
                _U_oc_STC.Value = Value
            End Set
        End Property

        Private _U_oc_NOCT As TDoubleU = New TDoubleU(0.0, 4001, "Uoc", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Open-circuit voltage", True, "Cat_NOCT_Electrical_data")

        Public Property U_oc_NOCT() As Double
            Get
                Return _U_oc_NOCT.Value
            End Get
            Set
                _U_oc_NOCT.Value = Value
            End Set
        End Property

        Private _Efficiency_STC As TDoubleU = New TDoubleU(0.0, 5001, "η", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "Efficiency", True, "Cat_STC_Electrical_data")

        Public Property Efficiency_STC() As Double
            Get
                Return _Efficiency_STC.Value
            End Get
            Set
                _Efficiency_STC.Value = Value
            End Set
        End Property

        Readonly Property CellMaterial() As String
            Get
                Return PVModuleTable.CellMaterial.ToString
            End Get
        End Property

        ''' <summary>
        ''' Height and Width are in mm (see Dimensions), so dividing each by 1000 gives square
        ''' metres. For example, 1700 x 1000 mm gives 1.7 x 1.0 = 1.7.
        ''' </summary>
        Public ReadOnly Property Area() As Double
            Get
                Return PVModuleTable.Height / 1000 * PVModuleTable.Width / 1000
            End Get
        End Property

        Readonly Property Dimensions() As String
            Get
                ' N0 drops decimals and N1 keeps one, with culture-dependent separators. For
                ' example, 1700, 1000, 35 and 18.5 give "HxWxD = 1,700 x 1,000 x 35 mm  ,  18.5
                ' kg" in an English culture.
                Return String.Format("HxWxD = {0:N0} x {1:N0} x {2:N0} mm  ,  {3:N1} kg", PVModuleTable.Height, PVModuleTable.Width, PVModuleTable.Depth, PVModuleTable.Weight)
            End Get
        End Property

        Readonly Property DimensionsOnly() As String
            Get
                Return String.Format("{0:N0} x {1:N0} x {2:N0} mm", PVModuleTable.Height, PVModuleTable.Width, PVModuleTable.Depth)
            End Get
        End Property

        Readonly Property Height() As Double
            Get
                Return PVModuleTable.Height
            End Get
        End Property

        Readonly Property Width() As Double
            Get
                Return PVModuleTable.Width
            End Get
        End Property

        Readonly Property Depth As Double
            Get
                Return PVModuleTable.Depth
            End Get
        End Property

#End Region

#Region "-------------------------------  Public functions  -----------------------------------------------------------------"

        ''' <summary>
        ''' Draws the array in plan as cols x rows rectangles. moduleColors is indexed (column-1,
        ''' row-1), so it must be at least cols by rows or the lookup throws. Field A is the fill
        ''' colour, B the alpha, C the flag for an info marker, and D the marker tooltip.
        ''' </summary>
        Function GetModel2DFigures(document As vdDocument, lengthUnit As Integer, penColor As Color, moduleColors(,) As Quaduple(Of Color, Byte, Boolean, String),
                                   position As PVModulePosition, tiltDegrees As Double, rows As Integer, cols As Integer, clearance As Double) As List(Of vdFigure)

            Dim list = New List(Of vdFigure)
            Dim tilt = VelmeMex.Geometry.Angle.DToR(tiltDegrees)
            Dim CH = Units.ConvertDimensionsToLength(PVModuleTable.Width, lengthUnit)
            ' The vertical side is foreshortened by cos(tilt) to show the tilted module seen from
            ' above. For example, a height of 1700 mm at 30° draws as 1700 x 0.866 ≈ 1472 mm
            ' before unit conversion.
            Dim CV = Units.ConvertDimensionsToLength(PVModuleTable.Height * Math.Cos(tilt), lengthUnit)
            ' Any position other than Vertical swaps the module sides, so Height runs along X.
            If Not position = PVModulePosition.Vertical Then
                CH = Units.ConvertDimensionsToLength(PVModuleTable.Height, lengthUnit)
                CV = Units.ConvertDimensionsToLength(PVModuleTable.Width * Math.Cos(tilt), lengthUnit)
            End If
            ' Total row length including the gaps between modules. For example, 3 columns of 1.0
            ' with clearance 0.02 give 3.04.
            Dim L1 = CH * cols + (cols - 1) * clearance
            Dim p0 = Geometry.Point.Zero
            ' Starting half the row length to the left centres every row on X = 0. In the example
            ' above, the row starts at x = -1.52.
            Dim p1 = p0.Polar(System.Math.PI, L1 / 2)
            Dim p11 = p1
            Dim radInfo As Double = 0.0175
            ' The inner loop walks p11 across one row. After each row, p11 is reset from p1 to (CV
            ' + clearance) * j above it, so the rows stack upward from Y = 0.
            For j = 1 To rows

                For i = 1 To cols
                    Dim r = New VelmeMex.Geometry.Rectangle(p11, CH, CV, 0)
                    Dim pl = r.ToVdPolyline(document, penColor, VdConstLineWeight.LW_0, moduleColors(i - 1, j - 1).A)
                    pl.HatchProperties.FillColor.AlphaBlending = moduleColors(i - 1, j - 1).B
                    ' The labels "012" here and "013" on the info circle mark which kind of figure
                    ' each list entry is.
                    pl.Label = "012"
                    list.Add(pl)

                    'cell connections
                    Dim p1o = pl.VertexList(1)
                    ' Vertex 1, the junction point and vertex 2 form a V-shaped polyline standing
                    ' for the cell connection.
                    Dim pto = pl.VertexList(2)
                    ' The junction lies half a module width in -X and a quarter of the drawn
                    ' height in -Y from vertex 2.
                    Dim pjunct = pto.Point2d.Polar(System.Math.PI, CH / 2).Polar(-System.Math.PI / 2, CV / 4)
                    Dim pl1 = New vdPolyline(document, New gPoints(p1o, pjunct, pto))
                    list.Add(pl1)

                    ' move to next column
                    p11 = p11.Polar(0, CH + clearance)

                    ' handle radiation info
                    If moduleColors(i - 1, j - 1).C Then
                        ' The marker sits CV/8 above the junction. Its radius, radInfo, is a fixed
                        ' 0.0175 drawing units whatever lengthUnit is.
                        Dim pcenter = pjunct.Polar(System.Math.PI / 2, CV / 8)
                        Dim cr = New vdCircle(document, pcenter, radInfo)
                        cr.PenColor = New vdColor(Color.Red)
                        cr.Label = "013"
                        cr.ToolTip = moduleColors(i - 1, j - 1).D
                        list.Add(cr)
                    End If

                Next

                ' move to next row
                p11 = p1.Polar(System.Math.PI / 2, (CV + clearance) * j)

            Next

            Return list

        End Function

        ''' <summary>
        ''' The modules are built lying flat in XY with the glass on top at Z = th, laid out row by
        ''' row like the 2D plan. The whole list is then tilted about X. Position swaps w and h as
        ''' in the 2D method. RotationDegrees, NorthDegrees and latitude are used only for the
        ''' shadow.
        ''' </summary>
        Public Function GetModel3DFigures(doc As vdDocument, FrameColor As Color, moduleColors(,) As Quaduple(Of Color, Byte, Boolean, String), BackColor As Color,
                                          ConnectionBoxColor As Color, LengthUnit As Integer, RenderMode As ViewTypes3D,
                                          Position As PVModulePosition, RotationDegrees As Double, TiltDegrees As Double,
                                          Rows As Integer, Cols As Integer, CylinderResolution As Integer, Clearance As Double,
                                          NorthDegrees As Double, latitude As Double, solarSettings As SolarSettings) As List(Of vdFigure)

            Dim list = New List(Of vdFigure)
            Dim w = Units.ConvertDimensionsToLength(PVModuleTable.Width, LengthUnit)
            Dim h = Units.ConvertDimensionsToLength(PVModuleTable.Height, LengthUnit)
            Dim th = Units.ConvertDimensionsToLength(PVModuleTable.Depth, LengthUnit)
            If Not Position = PVModulePosition.Vertical Then
                w = Units.ConvertDimensionsToLength(PVModuleTable.Height, LengthUnit)
                h = Units.ConvertDimensionsToLength(PVModuleTable.Width, LengthUnit)
            End If
            Dim LCol = Cols * w + (Cols - 1) * Clearance
            ' LRow is the array depth before tilting. It is passed to the shading calculation,
            ' which foreshortens it again with the tilt.
            Dim LRow = Rows * h + (Rows - 1) * Clearance

            Dim p0 = VelmeMex.Geometry.Point.Zero
            Dim p1 = p0.Polar(System.Math.PI, LCol / 2)
            Dim p11 = p1

            ' dC is the diagonal inset of the glass surface from the frame corners. Each corner
            ' moves 0.04 along a 45° line, about 0.028 in both X and Y.
            Dim dC As Double = 0.04

            For j = 1 To Rows

                For i = 1 To Cols

                    ' corners of a module
                    Dim p2 = p11.Polar(System.Math.PI / 2, h)
                    ' p11 is the bottom-left corner, p2 top-left, p3 top-right and p4
                    ' bottom-right.
                    Dim p3 = p2.Polar(0, w)
                    Dim p4 = p3.Polar(-System.Math.PI / 2, h)

                    ' frame polylines
                    Dim plFrameOuter = New Geometry.Polyline(True, p11, p4, p3, p2)
                    ' The same outline is placed at Z = 0 for the back and at Z = th for the frame
                    ' top. The faces between them form the frame sides.
                    Dim plFrame = New Geometry.Polyline(True, p11, p4, p3, p2) With {.Z = th}

                    ' surface polyline
                    Dim p21 = p11.Polar(System.Math.PI / 4, dC)
                    Dim p22 = p2.Polar(-System.Math.PI / 4, dC)
                    Dim p23 = p3.Polar(5 * System.Math.PI / 4, dC)
                    Dim p24 = p4.Polar(3 * System.Math.PI / 4, dC)
                    Dim plSurface = New Geometry.Polyline(True, p21, p24, p23, p22) With {.Z = th}

                    ' inserting faces
                    If CylinderResolution >= 12 Then
                        list.AddRange(CommonSketches.GetFacesFromConnectingPolylines(doc, plFrameOuter, plFrame, FrameColor))
                        list.AddRange(CommonSketches.GetFacesFromConnectingPolylines(doc, plFrame, plSurface, FrameColor))
                        list.AddRange(plFrameOuter.To3DFaces(doc, BackColor))
                    End If
                    list.AddRange(plSurface.To3DFaces(doc, moduleColors(i - 1, j - 1).A))

                    ' inserting connection boxes
                    If CylinderResolution >= 12 Then
                        ' The box sizes are fixed at 0.14 x 0.10 x 0.03 drawing units and are not
                        ' converted with LengthUnit.
                        Dim cbw As Double = 1.4 * 10 / 100
                        Dim cbl As Double = 1 * 10 / 100
                        Dim cbh As Double = 0.3 * 10 / 100
                        Dim cb = CommonSketches.Get3DBox(doc, cbw, cbl, cbh, ConnectionBoxColor, New gPoint(0, 0, 0), True)
                        Dim mtx01 = New VectorDraw.Geometry.Matrix()
                        ' The box is centred across the module width, 1.5 box widths below the top
                        ' edge, and shifted by -cbh so it hangs under the back at Z = 0. The
                        ' second translation moves it to this module's corner.
                        mtx01.TranslateMatrix(w / 2 - cbl / 2, h - 1.5 * cbw, -cbh)
                        mtx01.TranslateMatrix(p11.TogPoint)
                        For Each obj In cb
                            obj.Transformby(mtx01)
                            list.Add(obj)
                        Next
                    End If

                    ' moving to next column !
                    p11 = p11.Polar(0, w + Clearance)
                Next

                ' moving to next row !
                p11 = p1.Polar(System.Math.PI / 2, (h + Clearance) * j)

            Next

            ' The tilt is applied to every figure at once, about the X axis through the origin.
            ' The bottom edge of the first row (Y = 0, Z = 0) stays in place while the later rows
            ' rise.
            Dim tilt = VelmeMex.Geometry.Angle.DToR(TiltDegrees)
            Dim mtx1 = New VectorDraw.Geometry.Matrix
            mtx1.RotateXMatrix(tilt)
            For Each f In list
                f.Transformby(mtx1)
            Next

            ' Shading figures are added after the tilt, so they stay flat on the ground plane.
            If solarSettings.SketchSolarShadings Then
                list.AddRange(GetShadingFigures(doc, LCol, LRow, NorthDegrees, RotationDegrees, TiltDegrees, latitude, solarSettings))
            End If

            Return list

        End Function

#End Region

#Region "---------------------------- Private functions  --------------------------------------------------------------------"

        ''' <summary>
        ''' Returns an empty list when the sun is less than 1° above the horizon. Otherwise it returns one
        ''' ground polygon running from the array base to the shadow of its raised edge.
        ''' </summary>
        Private Function GetShadingFigures(doc As vdDocument, Warray As Double, Harray As Double, NorthDegrees As Double,
                                           RotationDegrees As Double, TiltDegrees As Double, latitude As Double,
                                           solarSettings As SolarSettings) As List(Of vdFigure)

            ' Warray and Harray are the array width and depth before tilting.
            Dim list = New List(Of vdFigure)

            Dim DOY As Integer = solarSettings.DayOfYear

            ' getting the sun's position
            Dim sunPos As Sun.Position = Sun.GetPosition(latitude, DOY, solarSettings.SolarHour, solarSettings.SolarMinute)

            If sunPos.Altitude < 1 Then
                ' if sun.Altitude = 0  -> a superposition of two faces
                Return list
            End If

            ' converting degrees to radians
            Dim alti = VelmeMex.Geometry.Angle.DToR(sunPos.Altitude) ' radians
            ' Altitude and azimuth come from Sun.GetPosition in degrees. Only the altitude
            ' threshold above is checked in degrees.
            Dim azim = VelmeMex.Geometry.Angle.DToR(sunPos.Azimuth) ' radians
            Dim north = VelmeMex.Geometry.Angle.DToR(NorthDegrees)
            Dim rot = VelmeMex.Geometry.Angle.DToR(RotationDegrees)
            Dim ti = VelmeMex.Geometry.Angle.DToR(TiltDegrees)

            ' pArr is the right end of the array base edge, half the width from the origin along
            ' the rotation direction.
            Dim pArr = New Point(Warray / 2 * Math.Cos(rot), Warray / 2 * Math.Sin(rot), 0, -1, -1)

            ' shading polyline calculation
            Dim Lhy = Harray * Math.Cos(ti)
            ' Lhy is the horizontal depth of the tilted array and Lvt is the height of its raised
            ' edge. For example, Harray 2 at 30° gives Lhy ≈ 1.732 and Lvt = 1.0.
            Dim Lvt = Harray * Math.Sin(ti)
            ' The ground projection of the raised edge lies Lhy from pArr, perpendicular to the
            ' base edge.
            Dim p11 = pArr.Polar(System.Math.PI / 2 + rot, Lhy)
            Dim dlt = north - azim
            ' The raised edge's shadow is pushed Lvt / |tan(altitude)| further in the direction
            ' north minus azimuth. For example, Lvt 1.0 with the sun at 30° gives 1.0 / 0.577 ≈
            ' 1.732.
            p11 = p11.Polar(dlt, Lvt / Math.Abs(Math.Tan(alti)))
            ' p21 and p22 are the left ends of the base edge and of the shadow edge, a full width
            ' Warray away in the opposite direction.
            Dim p21 = pArr.Polar(System.Math.PI + rot, Warray)
            Dim p22 = p11.Polar(System.Math.PI + rot, Warray)

            Dim pl = New Geometry.Polyline(True, p21, pArr, p11, p22)

            ' creating faces from shading polylines
            list = pl.To3DFaces(doc, solarSettings.ShadeColor).Cast(Of vdFigure).ToList

            ' rotating it around Z to its actual position
            Dim mtx1 = New VectorDraw.Geometry.Matrix
            ' pArr and p11 were built along rot, and this turns them back by -rot. The base edge
            ' therefore ends on the X axis under the array, from x = -Warray/2 to +Warray/2. The
            ' sun offset ends up at angle north - azim - rot, relative to the array.
            mtx1.RotateZMatrix(-rot)
            For Each f In list
                f.Transformby(mtx1)
            Next

            Return list

        End Function

#End Region


    End Class


End Namespace
