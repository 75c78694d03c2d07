' Builds the riser-diagram sketch for a heat generator. The constructor copies the supply and
' return connection points from the generator, then lets CreateGenFigures load its riser block and
' insert it at the origin with the generator's attributes. The bounding box is measured once from
' that figures group. TransformBy then moves the two points, the figures and the box with the same
' matrix. No text labels are added here.
Imports System.Collections.Generic
Imports VelmeMex.Drawings
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Sketches
Imports VectorDraw.Geometry

Namespace Sketches
Friend Class HeatGeneratorRiserSketcher : Implements IRiserSketch

#Region "Fields"

    ''' <summary>
    ''' Document
    ''' </summary>
    ''' <remarks></remarks>
    Private Document As Drawings.Document

    ''' <summary>
    ''' Riser Settings
    ''' </summary>
    ''' <remarks></remarks>
    Private RiserSettings As VelmeMex.Piping.RiserSettings

    ''' <summary>
    ''' Heat Generator
    ''' </summary>
    ''' <remarks></remarks>
    Public HeatGenerator As Heating.Elements.HeatGenerator

#End Region

#Region "Properties"

    ''' <summary>
    ''' The public HeatGenerator field backs this property, so assigning that field changes what
    ''' Element returns.
    ''' </summary>
    Public ReadOnly Property Element As VelmeMex.Architectural.Elements.Element Implements IRiserSketch.Element
        Get
            Return HeatGenerator
        End Get
    End Property

    ''' <summary>
    ''' Primary Supply Point
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrimarySupplyPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimarySupplyPoint

    ''' <summary>
    ''' Primary Return Point
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrimaryReturnPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimaryReturnPoint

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
    ''' The supply and return points replace the (0,0) defaults with the generator's own riser
    ''' points, converted by TogPoint. The solar return point keeps its default.
    ''' </summary>
    Public Sub New(ByVal Document As Drawings.Document, ByVal RiserSettings As VelmeMex.Piping.RiserSettings, ByVal Gen As Heating.Elements.HeatGenerator)
        Me.Document = Document
        Me.RiserSettings = RiserSettings
        Me.HeatGenerator = Gen

        Me.PrimarySupplyPoint = Me.HeatGenerator.RiserSupplyPoint.TogPoint
        Me.PrimaryReturnPoint = Me.HeatGenerator.RiserReturnPoint.TogPoint

        Dim figs As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        figs.AddRange(CreateGenFigures())
        ' The figures group holds only the inserted block returned by CreateGenFigures.
        _FiguresGroup = New FiguresGroup(Me, figs)

        ' Measured once here, and afterwards changed only by TransformBy.
        _BoundingBox = _FiguresGroup.GetBoundingBox(True)
    End Sub

#End Region

    ''' <summary>
    ''' Inserts the block at the origin, so the generator's riser points are in the block's own
    ''' coordinate frame.
    ''' </summary>
    Private Function CreateGenFigures() As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figs As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim blockPath As String = BlockFullPath(HeatGenerator.RiserBlockDWG)

        Dim block As VectorDraw.Professional.vdPrimaries.vdBlock = Document.LoadBlock(blockPath, "")
        Dim insert = Document.CreateVDInsert(False, block, New gPoint(0, 0), "0", 0.0, 1.0, 1.0, 1.0, TSystem.Collections.Utils.ArrayToDictionary(HeatGenerator.RiserAttributes))
        figs.Add(insert)
        Return figs
    End Function

    ''' <summary>
    ''' Adds ".dwg" unless the name already ends with it in any case, then resolves the name under
    ''' Blocks\Common through the current application's GetFile.
    ''' </summary>
    Private Function BlockFullPath(ByVal filename As String) As String
        Dim fn As String = filename
        If Not fn.ToLowerInvariant.EndsWith(".dwg") Then fn &= ".dwg"
        fn = Applications.Application.Current.GetFile($"Blocks\Common\{fn}")
        Return fn
    End Function

#Region "Create Figures"

    ''' <summary>
    ''' Sketch Figures
    ''' </summary>
    ''' <remarks></remarks>
    Private _FiguresGroup As FiguresGroup

    Public ReadOnly Property Sketch As VelmeMex.Drawings.FiguresGroup Implements IRiserSketch.Sketch
        Get
            Return _FiguresGroup
        End Get
    End Property

    Public ReadOnly Property BoundingBox As Box Implements IRiserSketch.BoundingBox
        Get
            Return _BoundingBox
        End Get
    End Property
    Private _BoundingBox As Box

#End Region

    ''' <summary>
    ''' Transforms the two connection points, the figures and the cached box together, so the points
    ''' stay on the block wherever the sketch is placed.
    ''' </summary>
    Public Sub TransformBy(Matrix As Matrix) Implements IRiserSketch.TransformBy
        Matrix.TransformRefPt(PrimarySupplyPoint)
        Matrix.TransformRefPt(PrimaryReturnPoint)
        Me._FiguresGroup.TransformBy(Matrix, True)
        Me._BoundingBox.TransformBy(Matrix)
    End Sub


End Class

End Namespace
