' Builds heating symbol legends of one fixed legend type: GetLegendFigures sketches a throwaway
' legend into 2D figures, and GetNewLegendElement creates one at the point, scale and floor it is
' given.
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports vdControls
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools

    Public Class SymbolsLegendTool
        Inherits LegendTool

        ''' <summary>
        ''' Set once in the constructor and used for the tool's name and for every legend it
        ''' creates.
        ''' </summary>
        Private _legendType As Elements.SymbolsLegend.LegendType
        Private project As HeatingProject

        ''' <summary>
        ''' project must not be Nothing, because its Building is read for the base constructor
        ''' before any field is assigned.
        ''' </summary>
        Sub New(ByVal vd As vdFramedControl, project As HeatingProject, ByVal statusLabel As Label, legendType As Elements.SymbolsLegend.LegendType)
            MyBase.New(vd, project.Building, statusLabel, VelmeMex.Applications.Application.Current.Language)
            _legendType = legendType
            Me.project = project
        End Sub

        Overrides ReadOnly Property Name() As String
            Get
                ' Two tools with the same legend type report the same name.
                Return _legendType.ToString()
            End Get
        End Property

        Public Overrides Function GetLegendFigures() As List(Of vdFigure)
            ' Built at Point.Zero with scale 1 on the active floor only to produce figures.
            Dim elevation As New Elements.SymbolsLegend(_legendType, Point.Zero, 1, _Building.ActiveFloor, project)
            Dim sketcher As New Sketches.SymbolsLegendSketcher(_vd.BaseControl.ActiveDocument)
            Return sketcher.GetSymbolsLegend2dFigures(elevation)
        End Function

        Protected Overrides Function GetNewLegendElement(point As Point, scale As Double, floor As Floor) As Legend
            Return New Elements.SymbolsLegend(_legendType, point, scale, floor, project)
        End Function

    End Class

End Namespace
