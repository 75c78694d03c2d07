' Draws a buffer tank riser as a single block insert and exposes the tank's connection points and
' the drawing's extent through the riser sketch interface. The constructor does all the work: it
' reads the supply and return points from the tank, loads the block chosen by the triode valve
' flag, wraps the insert in a figures group and measures its box. TransformBy then moves the
' points, the figures and the box with one matrix so they stay aligned.
Option Strict On
Option Explicit On

Imports VelmeMex.Piping.Sketches.Utils
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Units
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping
Imports VectorDraw.Geometry

Namespace Sketches
    Public Class BufferTankRiserSketcher
        Implements VelmeMex.Piping.Sketches.IRiserSketch

        Private Document As Document
        Private RiserSettings As RiserSettings
        Private _bTank As Elements.BufferTank
        Private _BoundingBox As VectorDraw.Geometry.Box
        Private _FiguresGroup As Drawings.FiguresGroup
        ''' <summary>
        ''' This flag picks both the block file and the left supply point, so the drawn riser and
        ''' its reported connection match.
        ''' </summary>
        Private _isTriodeValve As Boolean = True
        Public Property PrimarySupplyPoint As gPoint = New gPoint(0, 0) Implements VelmeMex.Piping.Sketches.IRiserSketch.PrimarySupplyPoint
        Public Property PrimaryReturnPoint As gPoint = New gPoint(0, 0) Implements VelmeMex.Piping.Sketches.IRiserSketch.PrimaryReturnPoint
        Public Property PrimaryLeftReturnPoint As gPoint = New gPoint(0, 0)
        Public Property PrimaryLeftSupplyPoint As gPoint = New gPoint(0, 0)
        Public Property PrimarySolarReturnPoint As gPoint = New gPoint(0, 0) Implements VelmeMex.Piping.Sketches.IRiserSketch.PrimarySolarReturnPoint

        Public Sub New(Document As Document, riserSettings As RiserSettings, btank As Elements.BufferTank, isTriodeValve As Boolean)
            Me.Document = document
            Me.RiserSettings = riserSettings
            _bTank = btank
            _isTriodeValve = isTriodeValve
            Init()
        End Sub
        Private Sub Init()

            ' The points are read in the block's own frame, with the insert at the origin; they
            ' only reach drawing coordinates through TransformBy.
            PrimarySupplyPoint = _bTank.RiserRightSupplyPoint.TogPoint()
            PrimaryReturnPoint = _bTank.RiserRightReturnPoint.TogPoint()
            PrimaryLeftSupplyPoint = _bTank.GetRiserLeftSupplyPoint(_isTriodeValve).TogPoint()
            PrimaryLeftReturnPoint = _bTank.RiserLeftReturnPoint.TogPoint()

            Dim Figures = New List(Of vdFigure)

            Figures.AddRange(CreateFigures())

            _FiguresGroup = New Drawings.FiguresGroup(Me, Figures)
            ' The box is measured once, before any transform, and is afterwards kept in step only
            ' by TransformBy.
            _BoundingBox = _FiguresGroup.GetBoundingBox(True)

            Dim DN As Double = BoundingBox.Width
        End Sub

        Private Function CreateFigures() As List(Of vdFigure)
            Dim Figures = New List(Of vdFigure)

            ' The block name comes from the tank and the valve flag, then BlockFullPath adds the
            ' extension and resolves it under the common blocks folder.
            Dim BLKName As String = BlockFullPath(_bTank.GetRiserBlockDWG(_isTriodeValve))
            Dim block = Document.LoadBlock(BLKName, "")
            ' The insert sits at the origin on layer "0", with the tank's riser attributes
            ' converted to a dictionary to fill the block's attribute values.
            Dim ins = Document.CreateVDInsert(False, block, New gPoint(0, 0), "0", 0, 1, 1, 1, TSystem.Collections.Utils.ArrayToDictionary(Of String)(_bTank.RiserAttributes))
            Figures.Add(ins)

            Return Figures
        End Function

        Private Function BlockFullPath(filename As String) As String
            Dim Result As String = filename

            ' The check ignores case, so "RISER" becomes "RISER.dwg" while "RISER.DWG" is left
            ' unchanged.
            If Not Result.ToLowerInvariant.EndsWith(".dwg") Then Result &= ".dwg"

            Result = Applications.Application.Current.GetFile($"Blocks\Common\{Result}")

            Return Result
        End Function

        Public ReadOnly Property BoundingBox As VectorDraw.Geometry.Box Implements Piping.Sketches.IRiserSketch.BoundingBox
            Get
                Return _BoundingBox
            End Get
        End Property

        Public ReadOnly Property Element As Architectural.Elements.Element Implements Piping.Sketches.IRiserSketch.Element
            Get
                Return _bTank
            End Get
        End Property

        Public ReadOnly Property Sketch As Drawings.FiguresGroup Implements Piping.Sketches.IRiserSketch.Sketch
            Get
                Return _FiguresGroup
            End Get
        End Property

        ''' <summary>
        ''' The four connection points are transformed in place. The group and the box get the same
        ''' matrix, so a connection point keeps its position relative to the drawn block.
        ''' </summary>
        Public Sub TransformBy(Matrix As Matrix) Implements Piping.Sketches.IRiserSketch.TransformBy
            Matrix.TransformRefPt(PrimarySupplyPoint)
            Matrix.TransformRefPt(PrimaryReturnPoint)
            Matrix.TransformRefPt(PrimaryLeftSupplyPoint)
            Matrix.TransformRefPt(PrimaryLeftReturnPoint)

            _FiguresGroup.TransformBy(Matrix)

            _BoundingBox.TransformBy(Matrix)
        End Sub
    End Class
End Namespace
