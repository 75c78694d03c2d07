' Builds the riser-diagram sketch for one heat emitter or underfloor circuit. The constructor
' stores the inputs and calls Init, which has CreateFigures load the element's riser block and
' insert it at the origin. For radiators and fan coil units, Init then stacks a name line and a
' column of property lines below the block. The bounding box is taken after the labels are added,
' so it covers them. TransformBy later moves the supply and return points, the figures and that
' cached box together with one matrix.
Imports System.Collections.Generic
Imports System.Math
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Sketches
Imports VectorDraw.Geometry

Namespace Sketches
Friend Class HeatEmitterRiserSketcher : Implements IRiserSketch

#Region "Fields"

    ''' <summary>
    ''' Document
    ''' </summary>
    ''' <remarks></remarks>
    Private _document As Drawings.Document

    ''' <summary>
    ''' RiserSettings
    ''' </summary>
    ''' <remarks></remarks>
    Private RiserSettings As VelmeMex.Piping.RiserSettings

    ''' <summary>
    ''' Units
    ''' </summary>
    ''' <remarks></remarks>
    Private _units As Units

    ''' <summary>
    ''' Emitter
    ''' </summary>
    ''' <remarks></remarks>
    Private _emitter As VelmeMex.Architectural.Elements.Element

#End Region

#Region "Properties"

    ''' <summary>
    ''' Element
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Element As VelmeMex.Architectural.Elements.Element Implements IRiserSketch.Element
        Get
            ' Returns whichever object the constructor stored, a HeatEmitter or an
            ' UnderfloorCircuit, typed as the common Element.
            Return _emitter
        End Get
    End Property

    ''' <summary>
    ''' Riser Profile Primary Supply Point
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrimarySupplyPoint As gPoint = New gPoint(-0.5, 0) Implements IRiserSketch.PrimarySupplyPoint

    ''' <summary>
    ''' Riser Profile Primary Return Point
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrimaryReturnPoint As gPoint = New gPoint(0.5, 0) Implements IRiserSketch.PrimaryReturnPoint

    ''' <summary>
    ''' Riser Profile Primary Solar Return Point
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrimarySolarReturnPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimarySolarReturnPoint

#End Region

#Region "Constructors"

    ''' <summary>
    ''' All four fields must be set before Init runs, because CreateFigures and the text methods
    ''' read _document, RiserSettings, _units and the element.
    ''' </summary>
    Public Sub New(ByVal Document As VelmeMex.Drawings.Document, ByVal RiserSettings As VelmeMex.Piping.RiserSettings, ByVal units As Units, ByVal emitter As HeatEmitter)
        Me._document = Document
        Me.RiserSettings = RiserSettings
        Me._units = units
        Me._emitter = emitter
        Init()
    End Sub

    ''' <summary>
    ''' Stores the underfloor circuit in the same _emitter field. Init's Select Case adds no text
    ''' for this type, so its sketch is the block alone.
    ''' </summary>
    Public Sub New(ByVal Document As VelmeMex.Drawings.Document, ByVal RiserSettings As VelmeMex.Piping.RiserSettings, ByVal units As Units, ByVal ufh As UnderfloorCircuit)
        Me._document = Document
        Me.RiserSettings = RiserSettings
        Me._units = units
        Me._emitter = ufh
        Init()
    End Sub

    ''' <summary>
    ''' Init
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init()
        ' The figures group has to exist first: both text methods read its bounding box width to
        ' centre their labels over the inserted block.
        Me.Figures = New FiguresGroup(Me, CreateFigures)
        ' Select Case True runs only the first Case whose TypeOf test holds. The DHWBoiler and
        ' UnderfloorCircuit cases are empty, so those elements get no labels.
        Select Case True
            Case TypeOf Element Is Radiator
                AddRadiatorNameAndProperties(CType(Me._emitter, Radiator))

            Case TypeOf Element Is FanCoilUnit
                AddFCUNameAndProperties(CType(Me._emitter, FanCoilUnit))

            Case TypeOf Element Is DHWBoiler

            Case TypeOf Element Is UnderfloorCircuit

        End Select
        ' Measured after the labels are added, so the box includes them. TransformBy transforms
        ' this cached box and never measures it again.
        Me._BoundingBox = Figures.GetBoundingBox(True)
    End Sub

#End Region

#Region "Private Add Name and Properties Methods"

    ''' <summary>
    ''' Adds Radiator name and properties.
    ''' </summary>
    ''' <param name="rad"></param>
    ''' <remarks></remarks>
    Private Sub AddRadiatorNameAndProperties(ByVal rad As Radiator)
        ' Labels are centred on half the block box width, and the name sits at height
        ' DY_Text_Level. The name uses DeviceNameTextHeight, centred horizontally and
        ' bottom-justified.
        Dim loc As New gPoint(Figures.GetBoundingBox(True).Width / 2, RiserSettings.DY_Text_Level)
        Figures.AddFigure(_document.CreateText(True, rad.Name, loc, RiserSettings.DeviceNameTextHeight, 0, Constants.PenColors.BYLayer, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "TEXT", 0))

        ' Each tuple holds one text line and its pen colour. The order of the Add calls is the
        ' top-to-bottom order of the drawn lines.
        Dim texts As New List(Of TSystem.Tuple(Of String, Constants.PenColors))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.ModelName, Constants.PenColors.BYLayer))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.RoomName, Constants.PenColors.BYLayer))
        ' With no decimals, a category "75/65", Pn 1234.6 and UnitW "W" give "75/65=1,235 W". The
        ' group separator follows the current culture.
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(String.Format("{0}={1:N0} {2}",
                       rad.TemperatureGroupCat, rad.Pn, rad.UnitW), VelmeMex.Drawings.Constants.PenColors.BYLayer))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(String.Format("{0}={1:N0} {2}",
                       rad.TemperatureGroup, rad.Pc, rad.UnitW), VelmeMex.Drawings.Constants.PenColors.BYLayer))

        ' Each RiserSettings flag adds its own line independently, so the label column can have
        ' from four to nine lines.
        If RiserSettings.AddHeatEmitterFlowRate Then
            texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.GText, VelmeMex.Drawings.Constants.PenColors.BYLayer))
            ' The same flow rate is repeated in a second unit only when the circuit flow-rate unit
            ' differs from the general water flow-rate unit.
            If Not (Units.UnitConverter.IsSame_UnitCircuitWaterFlowRate_With_UnitWaterFlowRate(_units.Unit_CircuitWaterFlowRate, _units.Unit_WaterFlowRate)) Then
                texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.GTextSecondUnit, VelmeMex.Drawings.Constants.PenColors.BYLayer))
            End If
        End If

        If RiserSettings.AddHeatEmitterDpemit Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.PDText, VelmeMex.Drawings.Constants.PenColors.BYLayer))
        If RiserSettings.AddHeatemitterSumDpTA Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.Sum_Dp_TA_Text, VelmeMex.Drawings.Constants.PenColors.BYLayer))
        If RiserSettings.AddHeatemitterDpTotal Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(rad.Dp_total_Text, VelmeMex.Drawings.Constants.PenColors.BYLayer))

        ' The lambda captures loc and moves it down by 1.5 × DevicePropertiesTextHeight before
        ' each line. With a height of 2 and DY_Text_Level of 10, the name is at y=10 and the lines
        ' are at y=7, 4, 1 and so on.
        texts.ForEach(Sub(tu As TSystem.Tuple(Of String, Constants.PenColors))
                          loc = loc.Polar(3 * Pi / 2, 1.5 * RiserSettings.DevicePropertiesTextHeight)
                          Figures.AddFigure(_document.CreateText(True, tu.A, loc, RiserSettings.DevicePropertiesTextHeight, 0, tu.B, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "TEXT", 0))
                      End Sub)
    End Sub

    ''' <summary>
    ''' Adds Fan coil unit name and properties.
    ''' </summary>
    ''' <param name="fcu"></param>
    ''' <remarks></remarks>
    Private Sub AddFCUNameAndProperties(ByVal fcu As FanCoilUnit)
        ' Uses the same layout and flags as the radiator labels. The third and fourth lines are
        ' the unit's two ready-made legend strings, not formatted values.
        Dim loc As New gPoint(Figures.GetBoundingBox(True).Width / 2, RiserSettings.DY_Text_Level)
        Figures.AddFigure(_document.CreateText(True, fcu.Name, loc, RiserSettings.DeviceNameTextHeight, 0, Constants.PenColors.BYLayer, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "TEXT", 0))

        Dim texts As New List(Of TSystem.Tuple(Of String, Constants.PenColors))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.ModelName, Constants.PenColors.BYLayer))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.RoomName, Constants.PenColors.BYLayer))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.Pn_H_70_60_Legend, Constants.PenColors.BYLayer))
        texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.Pn_H_50_45_Legend, Constants.PenColors.BYLayer))

        If RiserSettings.AddHeatEmitterFlowRate Then
            texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.GText, VelmeMex.Drawings.Constants.PenColors.BYLayer))
            If Not (Units.UnitConverter.IsSame_UnitCircuitWaterFlowRate_With_UnitWaterFlowRate(_units.Unit_CircuitWaterFlowRate, _units.Unit_WaterFlowRate)) Then
                texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.GTextSecondUnit, VelmeMex.Drawings.Constants.PenColors.BYLayer))
            End If
        End If

        If RiserSettings.AddHeatEmitterDpemit Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.PDText, VelmeMex.Drawings.Constants.PenColors.BYLayer))
        If RiserSettings.AddHeatemitterSumDpTA Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.Sum_Dp_TA_Text, VelmeMex.Drawings.Constants.PenColors.BYLayer))
        If RiserSettings.AddHeatemitterDpTotal Then texts.Add(New TSystem.Tuple(Of String, Constants.PenColors)(fcu.Dp_total_Text, VelmeMex.Drawings.Constants.PenColors.BYLayer))

        texts.ForEach(Sub(tu As TSystem.Tuple(Of String, Constants.PenColors))
                          loc = loc.Polar(3 * Pi / 2, 1.5 * RiserSettings.DevicePropertiesTextHeight)
                          Figures.AddFigure(_document.CreateText(True, tu.A, loc, RiserSettings.DevicePropertiesTextHeight, 0, tu.B, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "TEXT", 0))
                      End Sub)
    End Sub

#End Region

    ''' <summary>
    ''' CreateFigures
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateFigures() As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' Always returns exactly one figure, the inserted riser block.
        Dim figs As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim blockPath As String = ""
        Dim riserAttributes As String(,) = Nothing

        ' The block name and attributes are read only for these two types, which are the only
        ' types the constructors accept.
        If TypeOf Element Is HeatEmitter Then
            Dim hem As HeatEmitter = CType(Element, HeatEmitter)
            blockPath = BlockFullPath(hem.RiserBlockDWG)
            riserAttributes = hem.RiserAttributes
        ElseIf TypeOf Element Is UnderfloorCircuit Then
            Dim hem As UnderfloorCircuit = CType(Element, UnderfloorCircuit)
            blockPath = BlockFullPath(hem.RiserBlockDWG)
            riserAttributes = hem.RiserAttributes
        End If

        Dim block As VectorDraw.Professional.vdPrimaries.vdBlock = _document.LoadBlock(blockPath, "")
        ' The block goes in at the origin, so the text positions and default connection points are
        ' relative to it. The 2D attribute array is turned into a dictionary for the insert.
        Dim insert = _document.CreateVDInsert(False, block, New gPoint(0, 0), "0", 0.0, 1.0, 1.0, 1.0, TSystem.Collections.Utils.ArrayToDictionary(riserAttributes))
        figs.Add(insert)

        Return figs
    End Function

    ''' <summary>
    ''' Adds ".dwg" unless the name already ends with it in any case: "RAD1" becomes "RAD1.dwg",
    ''' while "Rad1.DWG" is left as is. The result is then resolved under Blocks\Common through the
    ''' current application's GetFile.
    ''' </summary>
    Private Function BlockFullPath(ByVal filename As String) As String
        Dim fn As String = filename
        If Not fn.ToLowerInvariant.EndsWith(".dwg") Then fn &= ".dwg"
        fn = Applications.Application.Current.GetFile($"Blocks\Common\{fn}")
        Return fn
    End Function

#Region "Create Figures"

    ''' <summary>
    ''' Set once in Init and afterwards changed only by TransformBy.
    ''' </summary>
    Private _BoundingBox As Box

    Public ReadOnly Property BoundingBox As Box Implements IRiserSketch.BoundingBox
        Get
            Return _BoundingBox
        End Get
    End Property

    Private Figures As FiguresGroup

    Public ReadOnly Property Sketch As VelmeMex.Drawings.FiguresGroup Implements IRiserSketch.Sketch
        Get
            Return Figures
        End Get
    End Property

#End Region

    ''' <summary>
    ''' One matrix is applied to the supply point, the return point, the figures and the cached box,
    ''' so the connection points stay aligned with the drawn block after the sketch is placed.
    ''' </summary>
    Public Sub TransformBy(Matrix As Matrix) Implements IRiserSketch.TransformBy
        Matrix.TransformRefPt(PrimarySupplyPoint)
        Matrix.TransformRefPt(PrimaryReturnPoint)
        Me.Figures.TransformBy(Matrix, True)
        Me._BoundingBox.TransformBy(Matrix)
    End Sub

End Class

End Namespace
