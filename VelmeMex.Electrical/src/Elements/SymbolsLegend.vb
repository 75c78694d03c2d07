' A legend element placed on a floor that records which of three kinds of symbol listing it shows,
' gets a matching localized title, and supplies the floor's eSymbol elements to be drawn. The full
' constructor stores the kind, then sets Name and Title from it. GetSketch hands the legend itself
' to a Sketcher, which builds the drawing. The two symbol queries read the legend's Floor through
' Floor.Building, so they need a floor and building to be set.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Applications
Imports VelmeMex.Localization.Attributes

Namespace Elements
''' <summary>
''' Class used only for startup legends within DragDrop
''' </summary>
<LocalizedNames("Symbols legend", "Υπόμνημα συμβόλων")>
Public Class SymbolsLegend
    Inherits Legend

    Enum LegendType
        DistinctSymbols
        Quantities
        QuantitiesPerRoom
    End Enum

    ''' <summary>
    ''' The kind is held as a TInteger, and the Type getter converts the stored integer back to
    ''' LegendType.
    ''' </summary>
    Private _legendType As New VelmeMex.DataTypes.TInteger()
    Public ReadOnly Property Type As LegendType
        Get
            Return _legendType.Value
        End Get
    End Property

    Public Sub New()
    End Sub
    Public Sub New(ByVal legendType As LegendType, ByVal point As VelmeMex.Geometry.Point, ByVal scale As Double, ByVal floor As VelmeMex.Architectural.Elements.Floor)
        ' The base constructor receives the point, scale and floor before the kind is stored. Name
        ' is then set to "SymbolsLegend" whatever the kind.
        MyBase.New(point, scale, floor)
        _legendType.Value = legendType
        Me.Name = GetType(SymbolsLegend).Name
        Me.Title = GetTitle(legendType)
    End Sub

    Private Function GetTitle(ByVal legendType As LegendType) As String
        ' A new dictionary is built on every call. Each entry holds the English and Greek pair
        ' passed to SimpleLocalization.L. A value outside the three enum members is not a key, so
        ' indexing throws KeyNotFoundException.
        Dim titles As New Dictionary(Of LegendType, String) From {
            {LegendType.DistinctSymbols, SimpleLocalization.L("SYMBOLS LEGEND", "ΥΠΟΜNHΜΑ ΣΥΜΒΟΛΩΝ")},
            {LegendType.Quantities, SimpleLocalization.L("SYMBOLS & QUANTITIES LEGEND", "ΥΠΟΜNHΜΑ ΣΥΜΒΟΛΩΝ & ΠΟΣΟΤΗΤΩΝ")},
            {LegendType.QuantitiesPerRoom, SimpleLocalization.L("SYMBOLS , QUANTITIES & ROOMS LEGEND", "ΥΠΟΜNHΜΑ ΣΥΜΒΟΛΩΝ, ΠΟΣΟΤΗΤΩΝ & ΔΩΜΑΤΙΩΝ")}
        }
        Return titles(legendType)
    End Function

    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean,
                                        sketchType As Sketcher2D.SketchType,
                                        Optional forFloor As VelmeMex.Architectural.Elements.Floor = Nothing) As Sketch
        ' A new Sketcher is created on each call, and forFloor is not passed on.
        Dim symbolsLegendSketcher As New Sketches.Sketcher(Document, 0)
        Return symbolsLegendSketcher.GetSketch2d(Me, selected, sketchType)
    End Function

    Public Function GetFloorSymbols() As IEnumerable(Of eSymbol)
        ' ToList runs the query at once, so callers get a snapshot of the floor's symbols at call
        ' time.
        Dim symbols = Floor.Building.GetFloorElements(Floor).OfType(Of eSymbol).ToList
        Return symbols
    End Function

    Public Function GeFloorSpecialSymbols() As IEnumerable(Of eSymbol)
        ' AndAlso short-circuits, so IsSpecial is read only on symbols that have a LibSymbol.
        Dim symbols = Floor.Building.GetFloorElements(Floor).OfType(Of eSymbol) _
                                                        .Where(Function(s) s.LibSymbol IsNot Nothing AndAlso s.IsSpecial) _
                                                        .ToList
        Return symbols
    End Function
End Class
End Namespace
