' Holds the settings of a drawable legend: which of five legend kinds it shows, text height,
' rotation, pen colour and a cached content string. Drawing is handed to SymbolsLegendSketcher.
' The parameterised constructor passes position, scale and floor to the base Legend, takes the
' title from the kind through GetTitle and stores the project. Only for RoomCoverageRate does it
' then fill the cache, calling HeatCoolCoverageLegend.GetContentBase64 with the legend itself once
' its kind, title and project are set. The project sits in an Object field and is exposed as
' HeatingProject through IHasProjectReference.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataStructures
Imports VelmeMex.Heating.Sketches
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes

Namespace Elements
    ''' <summary>
    ''' This kind of Legend shows UFH Tiles per Room and Blocks (legends) per manifold and circuit.
    ''' </summary>
    ''' <remarks></remarks>
    <LocalizedNames("Dynamic Legend", "Δυναμικο Υπόμνημα")>
    Public Class SymbolsLegend
        Inherits Legend
        Implements IHasProjectReference


    ''' <summary>
    ''' Defines the Dynamic Legend Type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LegendType
            UFHCircuitsPerRoom
            UFHCircuitsPerManifold
            RadiatorsPerRoom
            FCUsPerRoom
            RoomCoverageRate
        End Enum

        ''' <summary>
        ''' Holds the LegendType as an integer; the default 0 maps to UFHCircuitsPerRoom, which a
        ''' legend built with the parameterless constructor therefore reports.
        ''' </summary>
        Private _legendType As New TInteger(0, "", "")
        Private _TextHeight As New TDouble(0.2, , "N3", 0.001, 100, 0.01, , , True, "Cat_Text")
        Private _Angle As New TDouble(0, , "N1", -360, 360, 1, , , True, "Cat_Layout")
        ''' <summary>
        ''' The RoomCoverageRate table, compressed Base64 (see HeatCoolCoverageLegend). It is kept
        ''' with the legend and refreshed after a calculation.
        ''' </summary>
        Private _CachedContents As New TString("", True)

        ''' <summary>
        ''' Text height of the legend's table, before the legend's scale.
        ''' </summary>
        Public Property TextHeight As Double
            Get
                Return _TextHeight.Value
            End Get
            Set(value As Double)
                _TextHeight.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Rotation of the legend about its top-left point, in degrees.
        ''' </summary>
        Public Property Angle As Double
            Get
                Return _Angle.Value
            End Get
            Set(value As Double)
                _Angle.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Pen colour of the unselected legend. Black, the default, follows the view's foreground.
        ''' </summary>
        Public Property Color As System.Drawing.Color = System.Drawing.Color.Black

        Public Property CachedContents As String
            Get
                Return _CachedContents.Value
            End Get
            Set(value As String)
                _CachedContents.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Leaves every field at its default: kind 0, text height 0.2, angle 0, an empty cache and
        ''' no project. No title is set here.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal legendType As LegendType, ByVal point As Geometry.Point, ByVal scale As Double, ByVal floor As Architectural.Elements.Floor, ByVal project As HeatingProject)
            MyBase.New(point, scale, floor)
            _legendType.Value = legendType
            Me.Name = GetType(SymbolsLegend).Name
            MyBase.Title = GetTitle(legendType)
            _project = project
            ' For every other kind the cache stays empty, since those legends take their contents
            ' from elsewhere.
            If legendType = LegendType.RoomCoverageRate Then
                _CachedContents.Value = HeatCoolCoverageLegend.GetContentBase64(Me)
            End If
        End Sub

        Public ReadOnly Property Type() As LegendType
            Get
                ' Converts the stored integer back to the enum, so an integer outside the five
                ' defined members comes back as an unnamed LegendType value.
                Return _legendType.Value
            End Get
        End Property

        Private Function GetTitle(ByVal legendType As LegendType) As String
            ' The dictionary is rebuilt on every call, so the title uses whichever localization
            ' language is active when the legend is constructed.
            Dim titles As New Dictionary(Of LegendType, String) From {
                {LegendType.UFHCircuitsPerRoom, SimpleLocalization.L("LEGEND OF UFH CIRCUITS PER ROOM", "ΥΠΟΜΝΗΜΑ ΕΝΔΟΔΑΠΕΔΙΩΝ (UFH) ΚΥΚΛΩΜΑΤΩΝ ΑΝΑ ΔΩΜΑΤΙΟ")},
                {LegendType.UFHCircuitsPerManifold, SimpleLocalization.L("LEGEND OF CIRCUITS PER MANIFOLD", "ΥΠΟΜΝΗΜΑ ΚΥΚΛΩΜΑΤΩΝ ΑΝΑ ΣΥΛΛΕΚΤΗ")},
                {LegendType.RadiatorsPerRoom, SimpleLocalization.L("LEGEND OF RADIATORS PER ROOM", "ΥΠΟΜΝΗΜΑ ΜΕ ΘΕΡΜΑΝΤΙΚΑ ΣΩΜΑΤΑ ΑΝΑ ΔΩΜΑΤΙΟ")},
                {LegendType.FCUsPerRoom, SimpleLocalization.L("LEGEND OF FCUs PER ROOM", "ΥΠΟΜΝΗΜΑ ΜΕ FAN-COIL UNITS ΑΝΑ ΔΩΜΑΤΙΟ")},
                {LegendType.RoomCoverageRate, SimpleLocalization.L("LEGEND OF HEATING/COOLING COVERAGE PER ROOM", "ΥΠΟΜΝΗΜΑ ΠΟΣΟΣΤΟΥ ΘΕΡΜΙΚΗΣ/ΨΥΚΤΙΚΗΣ ΚΑΛΥΨΗΣ ΔΩΜΑΤΙΩΝ")}
                                                              }
            ' Each of the five enum members has an entry; any other integer value raises
            ' KeyNotFoundException here.
            Return titles(legendType)
        End Function

        Public Overrides Function GetSketch(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, ByVal selected As Boolean, ByVal sketchType As Architectural.Sketches.Sketcher2D.SketchType, Optional ByVal forFloor As Architectural.Elements.Floor = Nothing) As Architectural.Sketches.Sketch
            ' A new sketcher is created on each call, and forFloor is not passed on to it, so the
            ' sketch is the same whatever floor is given.
            Return New SymbolsLegendSketcher(Document).GetSketch2d(Me, selected, sketchType)
        End Function
#Region "IHasProjectReference implementation"

        ''' <summary>
        ''' Declared as Object while the property is typed HeatingProject, so every read converts
        ''' the stored value to HeatingProject.
        ''' </summary>
        Private _project As Object

		Public Property Project() As HeatingProject Implements IHasProjectReference.Project
			Get
				Return _project
			End Get
			Set(ByVal Value As HeatingProject)
				_project = Value
			End Set
		End Property

#End Region
	End Class

End Namespace
