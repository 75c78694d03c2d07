' Places a photovoltaic DC/AC inverter symbol in a building drawing, shows the catalogue data of
' its model, and draws it in plan and in 3D. The model and the linked inverter are each held
' through an ObjectReference, and assigning an inverter also replaces the model. Almost every
' catalogue property is a read-only pass-through to Model using null-conditional access.
' UpdateGeometry rebuilds the element box from the model's footprint and the legend box.
' GetSketchWithoutLegend draws the placed model and rebuilds the anchor points; GetSketch adds the
' legend, the connector line and debug outlines on top; GetSketch3D draws the model lifted to its
' elevation.
Imports VelmeMex.Architectural.Sketches
Imports System.Collections.Generic
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Elements
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Products
Imports VelmeMex.Models

Namespace Elements

    ''' <summary> Fotovoltaički DC/AC Inverter </summary>
    Public Class Inverter_Symbol : Inherits Equipment_Symbol : Implements IHasProductReferences


#Region "Constructors"


        ''' <summary>
        ''' Leaves Model and Inverter unset and assigns no room or elevation; only the other
        ''' constructor fills these.
        ''' </summary>
        Public Sub New()

            MyBase.New

        End Sub

        ''' <summary>
        ''' Takes its model from the project's default PV inverter setting, sets Elevation to 1.0,
        ''' and looks for a room containing the insertion point on the building's active floor.
        ''' </summary>
        Public Sub New(Point As Point, Project As ElectricalProject)

            MyBase.New(Point, Project.Building)

            Me.Model = Project.ElectricalSettings.DefaultPVInverterModel

            Me.Elevation = 1.0

            'Find room  
            For Each r As Room In Project.Building.GetRooms(Project.Building.ActiveFloor)
                ' The first room that contains the point within the 0.05 tolerance wins, and the
                ' loop stops there. If rooms overlap, enumeration order decides; if no room
                ' matches, Room is not assigned here.
                If r.IsPointInside(Point, 0.05) Then
                    Me.Room = r
                    Exit For
                End If

            Next

        End Sub
        Public Overrides Sub Initialize()

            MyBase.Initialize()

        End Sub


#End Region


        ''' <summary>
        ''' The model lives inside the _Model ObjectReference rather than in a plain field;
        ''' GetProductReferences hands out that same reference object.
        ''' </summary>
        Public Property Model As PVInverterModel
            Get
                Return Me._Model.Obj
            End Get
            Set(value As PVInverterModel)
                Me._Model.Obj = value
            End Set
        End Property
        ''' <summary>
        ''' Returns a one-item list that pairs this element with the _Model reference, with Nothing
        ''' as the second argument. The inverter link in _Inverter is not reported.
        ''' </summary>
        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences

            Dim MyReferences As List(Of IProductReference) = New List(Of IProductReference)
            MyReferences.Add(New ProductReference(Me, Nothing, Me._Model))
            Return MyReferences

        End Function


        ''' <summary>
        ''' Holds the catalogue model behind Model. It is initialised here so the getter can read
        ''' Obj before any model is assigned.
        ''' </summary>
        Private _Model As ObjectReference = New ObjectReference
        ''' <summary>
        ''' Holds the inverter behind Inverter. It is Protected, so derived classes can reach the
        ''' reference directly.
        ''' </summary>
        Protected _Inverter As ObjectReference = New ObjectReference


        Public Property Inverter As Inverter
            Get
                Return Me._Inverter.Obj
            End Get
            Set(value As Inverter)
                Me._Inverter.Obj = value
                ' Assigning an inverter also sets Model to that inverter's model. Assigning
                ' Nothing clears the link but keeps the current Model.
                If value IsNot Nothing Then Me.Model = value.Model
            End Set
        End Property


        ''' <summary> Property grid attribute. </summary>
        Dim _ModelGUID As TString = New TString("", True, "", "", "", SchemaInfo.PropType.NotSet, "")
        ''' <summary> Property grid attribute. </summary>
        Dim _ModelSeriesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")

        Public ReadOnly Property ModelURL As String
            Get
                ' Returns Nothing when no model is set; the same holds for every String
                ' pass-through below.
                Return Me.Model?.ProductDataSheet
            End Get
        End Property

        Public ReadOnly Property ModelSeries() As String
            Get
                ' Reads the category name from the model's catalogue table, not from the model
                ' itself.
                Return Me.Model?.Table.CategoryName
            End Get
        End Property

        'Property grid attribute.
        Private ReadOnly Property _ModelFamilySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")
        ''' <summary> Model family for mounted equipment catalogue </summary>
        Public Property ModelFamily As String
            Get
                ' The setter discards the value, so the family shown always comes from the current
                ' model's table.
                Return Me.Model?.Table.Name
            End Get
            Set(value As String)

            End Set
        End Property

        'Property grid attribute.
        Dim _ModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")
        ''' <summary> Model name for mounted equipment catalogue </summary>
        Public Property ModelName As String
            Get
                ' Like ModelFamily, assignments do nothing here; the name changes only when Model
                ' changes.
                Return Me.Model?.Name
            End Get
            Set(value As String)

            End Set
        End Property

        Public ReadOnly Property VOLTAGE_RATIO As String
            Get
                Return Me.Model?.VOLTAGE_RATIO
            End Get
        End Property
        'Property grid attribute.
        Dim _ManufacturerNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")
        ''' <summary> Manufacturer name for mounted equipment catalogue </summary>
        Public ReadOnly Property ManufacturerName As String
            Get
                Return Me.Model?.Table.ManufacturerName
            End Get
        End Property

        ''' <summary> Model dimensions for mounted equipment catalogue </summary>
        Dim _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")
        Public ReadOnly Property ModelDimensions As String
            Get
                ' Formats the model's dimensions with no decimals and culture group separators.
                ' For example, Length 600, Height 400 and Depth 200 give "600x400x200 mm". Without
                ' a model all three are 0, giving "0x0x0 mm".
                Return $"{Me.Length:N0}x{Me.Height:N0}x{Me.Depth:N0} mm"
            End Get
        End Property

        ''' <summary> Weight  Attribute. </summary>
        Dim _WeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Model")
        ''' <summary> Weight  DefaultValue. </summary>
        Dim _WeightUnit As Integer = 1101
        ''' <summary> Weight for mounted equipment catalogue </summary>
        Public ReadOnly Property Weight() As Double
            Get
                Return Me.Model?.Weight
            End Get
        End Property


        ''' <summary> NumberOfMPPTs Attribute. </summary>
        Dim _NumberOfMPPTsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D,
                                                                    "", "", False, "Cat_Input_DC")
        ''' <summary>
        ''' Shown as the "MPPT =" line of the legend.
        ''' </summary>
        Public ReadOnly Property NumberOfMPPTs() As Integer
            Get
                Return Me.Model?.NumberOfMPPTs
            End Get
        End Property

        ''' <summary> MPPT - Broj ulaza po MPPT tragu Attribute. </summary>
        Dim _InputsPerMPPTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", decimal.MinValue, decimal.MaxValue, 1.0D,
                                                                          "", "", False, "Cat_Input_DC")
        ''' <summary>
        ''' Shown as the "DC inputs / MPPT =" line of the legend.
        ''' </summary>
        Public ReadOnly Property InputsPerMPPT() As Integer
            Get
                Return Me.Model?.InputsPerMPPT
            End Get
        End Property


        ''' <summary> Pdcr Attribute. </summary>
        Dim _P_dcrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pdcr", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")

        ''' <summary> P_dcr DefaultValue. </summary>
        Dim _P_dcrUnit As Integer = 4301
        Public ReadOnly Property P_dcr() As Double
            Get
                Return Me.Model?.P_dcr
            End Get
        End Property
        ''' <summary> Vdcr Attribute. </summary>
        Dim _V_dcrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vdcr", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")

        ''' <summary> V_dcr DefaultValue. </summary>
        Dim _V_dcrUnit As Integer = 4001
        Public ReadOnly Property V_dcr() As Double
            Get
                Return Me.Model?.V_dcr
            End Get
        End Property

        ''' <summary> Vstart Attribute. </summary>
        Dim _V_startSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vstart", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")

        ''' <summary> V_start DefaultValue. </summary>
        Dim _V_startUnit As Integer = 4001
        Public ReadOnly Property V_start() As Double
            Get
                Return Me.Model?.V_start
            End Get
        End Property
        ''' <summary> Imppt,max Attribute. </summary>
        Dim _I_MPPT_maxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imppt,max", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")

        ''' <summary> I_MPPT_max DefaultValue. </summary>
        Dim _I_MPPT_maxUnit As Integer = 4101
        Public ReadOnly Property I_MPPT_max() As Double
            Get
                Return Me.Model?.I_MPPT_max
            End Get
        End Property

        ''' <summary> Imppt,max Attribute. </summary>
        Dim _I_MPPT_scmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imppt,max", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")
        ''' <summary> I_MPPT_scmax DefaultValue. </summary>
        Dim _I_MPPT_scmaxUnit As Integer = 4101
        ''' <summary>
        ''' Shares the "Imppt,max" schema label with I_MPPT_max but reads a separate model value.
        ''' </summary>
        Public ReadOnly Property I_MPPT_scmax() As Double
            Get
                Return Me.Model?.I_MPPT_scmax
            End Get
        End Property

        ''' <summary> Pmppt,max Attribute. </summary>
        Dim _P_MPPT_maxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmppt,max", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")

        ''' <summary> P_MPPT_max DefaultValue. </summary>
        Dim _P_MPPT_maxUnit As Integer = 4301
        Public ReadOnly Property P_MPPT_max() As Double
            Get
                Return Me.Model?.P_MPPT_max
            End Get
        End Property

        'Property grid attribute.
        Dim _MPPT_DCVoltageRangeSchema As VelmeMex.DataTypes.SchemaInfo = VelmeMex.DataTypes.SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1.0D, "", "", False, "Cat_Input_DC")
        ''' <summary> MPPT napon ulaza na DC strani </summary>
        Public ReadOnly Property MPPT_DCVoltageRange() As String
            Get
                ' A string range taken directly from the model; no numeric check is made here.
                Return Me.Model?.MPPT_DCVoltageRange
            End Get
        End Property


        ''' <summary> Smax Attribute. </summary>
        Dim _SmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Smax", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Output_AC")

        ''' <summary> Smax DefaultValue. </summary>
        Dim _SmaxUnit As Integer = 5201
        Public ReadOnly Property Smax() As Double
            Get
                ' Shown in the legend as "Smax=…" with one decimal and a fixed "kVA" suffix.
                Return Me.Model?.Smax
            End Get
        End Property

        'Vacr Attribute.
        Dim _V_acrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vacr", "N0", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Output_AC")
        'Vacr DefaultValue.
        Dim _V_acrUnit As Integer = 4001
        Public ReadOnly Property V_acr() As Double
            Get
                Return Me.Model?.V_acr
            End Get
        End Property

        'Pacr Attribute.
        Dim _P_acrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pacr", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Output_AC")
        'Pacr DefaultValue.
        Dim _P_acrUnit As Integer = 4301
        Public ReadOnly Property P_acr() As Double
            Get
                Return Me.Model?.P_acr
            End Get
        End Property

        'Iac,max Attribute.
        Dim _I_AC_maxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Iac,max", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Output_AC")
        'Iac,max DefaultValue.
        Dim _I_AC_maxUnit As Integer = 4101
        Public ReadOnly Property I_AC_max() As Double
            Get
                Return Me.Model?.I_AC_max
            End Get
        End Property

        'η,max Attribute.
        Dim _EfficiencySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "η,max", "N1", decimal.MinValue, decimal.MaxValue, 1.0D, "", "", False, "Cat_Output_AC")
        'η,max DefaultValue.
        Dim _EfficiencyUnit As Integer = 5001
        Public ReadOnly Property Efficiency() As Double
            Get
                Return Me.Model?.Efficiency
            End Get
        End Property


        Public ReadOnly Property LengthU As Double
            Get
                ' Converts the model's length into the building's length unit.
                ' GetElementBoundingBox uses this, so the plan footprint is in drawing units
                ' rather than catalogue units.
                Return Units.ConvertDimensionsToLength(Me.Length, Me.Building.LengthUnit)
            End Get
        End Property
        Public ReadOnly Property DepthU As Double
            Get
                ' The converted depth is the second side of the plan footprint rectangle.
                Return Units.ConvertDimensionsToLength(Me.Depth, Me.Building.LengthUnit)
            End Get
        End Property
        Public ReadOnly Property HeightU As Double
            Get
                ' The converted height does not affect the plan box.
                Return Units.ConvertDimensionsToLength(Me.Height, Me.Building.LengthUnit)
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                ' Returns 0 when no model is set, so the footprint rectangle and the dimensions
                ' string collapse to zero size.
                Return If(Me.Model Is Nothing, 0, Me.Model.Length)
            End Get
        End Property
        Public ReadOnly Property Height As Double
            Get
                Return If(Me.Model Is Nothing, 0, Me.Model.Height)
            End Get
        End Property
        Public ReadOnly Property Depth As Double
            Get
                Return If(Me.Model Is Nothing, 0, Me.Model.Depth)
            End Get
        End Property


        ''' <summary>
        ''' Recomputes all three boxes on every call. The overall box is rebuilt from the element
        ''' box alone before the legend is added, so a legend box included on an earlier call does
        ''' not linger once the legend is hidden.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)

            'Update Elemen Bounding Box
            '--------------------------
            Me._ElementBoundingBox = Me.GetElementBoundingBox

            'Update Element Legend Bounding Box
            '----------------------------------
            Me._LegendBoundingBox = MyBase.GetLegendBoundingBox

            'Update Element bounding box
            '-----------------------
            Me._BoundingBox = VelmeMex.Geometry.Box.FromBoxes({Me._ElementBoundingBox})

            'Expand Bounding Box to include Legend bounding Box
            '---------------------------------------------------
            If Me.LegendVisible Then
                ' The overall box grows to cover the legend only while the legend is visible.
                Me._BoundingBox.ExpandToInclude(Me._LegendBoundingBox)
            End If

        End Sub
        Public Overrides ReadOnly Property ResourceFile As String
            Get
                ' Resource key used by the base class for this element type.
                Return "Electrical.Elements.Inverter"
            End Get
        End Property
        ''' <summary>
        ''' Builds five legend lines in a fixed order: model name, Smax, voltage ratio, MPPT count
        ''' and inputs per MPPT. For example, Smax 12.5 gives "Smax=12.5 kVA". Without a model the
        ''' name and ratio entries are Nothing.
        ''' </summary>
        Public Overrides ReadOnly Property LegendInfoLines As List(Of String)
            Get
                Dim texts As List(Of String) = New List(Of String)
                texts.Add(Me.ModelName)
                texts.Add($"Smax={Me.Smax:N1} kVA")
                texts.Add(Me.VOLTAGE_RATIO)
                texts.Add($"MPPT ={Me.NumberOfMPPTs}")
                texts.Add($"DC inputs / MPPT ={Me.InputsPerMPPT}")
                Return texts
            End Get
        End Property
        ''' <summary>
        ''' Starts from GetSketchWithoutLegend, so the placed model figures and the freshly rebuilt
        ''' anchor points are shared with that method. The legend, connector line and debug outlines
        ''' are then added in drawing coordinates.
        ''' </summary>
        Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
            Dim s As Sketch = New Sketch(Me)

            s.Figures.AddRange(Me.GetSketchWithoutLegend(Document, selected, sketchType).Figures)

            ' Legend
            '-------
            If Me.LegendVisible Then

                'Set Colors
                '----------
                Dim setColor As Color = Color.Black
                ' Selection turns the legend green.
                If selected Then setColor = Color.FromArgb(0, 255, 0)
                ' The Gray and Error sketch types are checked after selection and override it, so
                ' a selected element in a gray sketch still gets a light gray legend.
                If sketchType = Sketcher2D.SketchType.Gray Then
                    setColor = Color.LightGray
                ElseIf sketchType = Sketcher2D.SketchType.Error Then
                    setColor = Color.Red
                End If

                ' The legend angle is stored in degrees and converted to radians here. The
                ' element's Name goes in as the legend title, above the info lines.
                Dim LegendFigs As List(Of vdFigure) = VelmeMex.Drawings.CommonSketches.GetLegendFigures(Document, Me.LegendPoint, Me.Name, Me.LegendInfoLines, Me.LegendTextHeight, Me.LegendWidth, Geometry.Angle.DToR(Me.LegendAngle), setColor, False)
                s.Figures.AddRange(LegendFigs)

                'Connector line
                '--------------
                s.Figures.AddRange(VelmeMex.Electrical.Sketches.Sketcher.GetConnectionLineFigs(Document, Me.ElementBoundingBox, Me.LegendBoundingBox, setColor))
            End If

            'Debug-Bounding Box
            '------------------
            If Me.Building IsNot Nothing Then
                ' When debugging is on, draws the overall, element and legend boxes as red
                ' outlines. These come after the main figures and are also affected by the pen
                ' pass below.
                If Me.Building.ViewSettings.DebugBoundingBoxes Then
                    Dim BoundingBoxFig As vdPolyline = Me.BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    BoundingBoxFig.Label = "099"
                    Dim ElementBoundingBoxFig As vdPolyline = Me.ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    ElementBoundingBoxFig.Label = "099"
                    Dim LegendBoundingBoxFig As vdPolyline = Me.LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    LegendBoundingBoxFig.Label = "099"
                    s.Figures.Add(BoundingBoxFig)
                    s.Figures.Add(ElementBoundingBoxFig)
                    s.Figures.Add(LegendBoundingBoxFig)
                End If
            End If

            'Make sure that all background figs have the space background
            s.Figures.ForEach(Sub(f As vdFigure)
                                  ' Sets IsForGround on pens that are empty, known black, or black
                                  ' given by ARGB value. The name check is needed because in .NET
                                  ' Color.FromArgb(255, 0, 0, 0) does not equal Color.Black; its
                                  ' Name is "ff000000".
                                  If f.PenColor.SystemColor = Color.Empty OrElse f.PenColor.SystemColor = Color.Black OrElse f.PenColor.SystemColor.Name = "ff000000" Then
                                      f.PenColor.IsForGround = True
                                  End If
                              End Sub)

            Return s

        End Function
        ''' <summary>
        ''' Draws only the model's plan figures, placed by rotation and XY translation, and rebuilds
        ''' the anchor points from them. Without a model the sketch is empty and no anchor points
        ''' remain.
        ''' </summary>
        Public Overrides Function GetSketchWithoutLegend(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
            Dim s As Sketch = New Sketch(Me)


            'Set Colors
            '----------
            Dim setColor As Color = Color.Black
            ' The outline stays black while the fill starts from the element's own color.
            Dim setFillColor As Color = MyBase.Color
            ' Here selection changes only the fill, unlike the legend, where the line color
            ' changes.
            If selected Then setFillColor = Color.FromArgb(0, 255, 0)
            ' Gray and Error replace both colors and reset the fill to white, overriding any
            ' selection.
            If sketchType = Sketcher2D.SketchType.Gray Then
                setColor = Color.LightGray
                setFillColor = Color.White
            ElseIf sketchType = Sketcher2D.SketchType.Error Then
                setColor = Color.Red
                setFillColor = Color.White
            End If

            'Main Figures
            '------------
            If Me.Model IsNot Nothing Then s.Figures.AddRange(Me.Model.GetModel2DFigures(Document, Me.Building.LengthUnit, setColor, setFillColor, MyBase.AlphaBlending))

            ' Transorm to place in 3D
            '--------------------------
            s.TransformBy(Me.ElementMatrix(True))

            ' Anchor points are cleared on every sketch call. Without this, repeated redraws would
            ' pile up duplicate points.
            Me.AnchorPoints.Clear()


            'Calculate anchor points
            For Each fig As vdFigure In s.Figures
                ' Each circle in the transformed sketch becomes an anchor point at its center.
                ' Because the transform has already run, the centers are in drawing coordinates,
                ' with Z forced to 0.
                If TypeOf (fig) Is vdCircle Then
                    Dim vdc As vdCircle = CType(fig, vdCircle)
                    Dim p As Point = New Point(vdc.Center.x, vdc.Center.y, 0.0)
                    Dim aP As VelmeMex.Architectural.Elements.aPoint = New VelmeMex.Architectural.Elements.aPoint(p, Me)
                    aP.Tag = Me.Name
                    Me.AnchorPoints.Add(aP)
                End If
            Next


            Return s

        End Function
        ''' <summary>
        ''' Builds the plan footprint as a LengthU by DepthU rectangle at the element's point,
        ''' rotated by its angle. Height plays no part in this box.
        ''' </summary>
        Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box

            'Get Figure at substitution point
            '----------------------------------
            Dim rec As Geometry.Rectangle = New Geometry.Rectangle(Me.LengthU, Me.DepthU, Me.Point, Me.Angle)
            Return New VelmeMex.Geometry.Box({rec.ToPolyline})

        End Function

        ''' <summary>
        ''' Rotates about the local origin by Angle, converted from degrees, then translates to the
        ''' element's point. Model figures drawn around their own origin therefore turn in place
        ''' before they are moved.
        ''' </summary>
        Private ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As VectorDraw.Geometry.Matrix
            Get
                Dim mat As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
                Dim insertPoint As Point = New Point(Me.Point)
                If Not LimitOn2D Then
                    ' Only in 3D is Z raised by the element's elevation plus its floor's
                    ' elevation. For example, Elevation 1.0 on a floor at 3.0 adds 4.0 to the
                    ' point's Z.
                    insertPoint.Z += (Me.Elevation + Me.Floor.Elevation)
                End If
                mat.RotateZMatrix(Geometry.Angle.DToR(Me.Angle))
                mat.TranslateMatrix(insertPoint.TogPoint)
                Return mat
            End Get
        End Property

        ''' <summary>
        ''' Draws the model's 3D figures in light gray, or green when selected, using the building's
        ''' 3D view type and cylinder resolution. The full matrix is applied, so the figures sit at
        ''' point Z plus element and floor elevation. The Gray and Error sketch types are not
        ''' considered here.
        ''' </summary>
        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch

            Dim s As Sketch = New Sketch(Me)

            Dim color3D As Color = Color.LightGray
            If selected Then color3D = Color.FromArgb(0, 255, 0)
            If Me.Model IsNot Nothing Then s.Figures.AddRange(Me.Model.GetModel3DFigures(Document, color3D, Me.Building.LengthUnit, Me.Building.ViewSettings.ViewType3D, Me.Building.ViewSettings.CylinderResolution))

            ' Transorm to place in 3D
            '--------------------------
            s.TransformBy(Me.ElementMatrix)

            Return s

        End Function


    End Class

End Namespace
