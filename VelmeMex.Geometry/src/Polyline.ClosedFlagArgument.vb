Option Strict On

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry.StraightSkeleton
Imports vdg = VectorDraw.Geometry
Imports vdf = VectorDraw.Professional.vdFigures
Imports vdc = VectorDraw.Professional.ComponentModel
Imports vdo = VectorDraw.Professional.vdObjects
Imports vlgp = VectorDraw.Professional.Constants


Partial Public Class Polyline
    Implements ISerializable

    ''' <summary>
    ''' Tells how the closed flag of a polyline is to be treated.
    ''' </summary>
    Public Enum ClosedFlagArgument As Integer
        ''' <summary>
        ''' Values start at 1, so a ClosedFlagArgument left at its default of zero matches none of
        ''' the three members.
        ''' </summary>
        LeaveAsIs = 1
        Closed = 2
        Open = 3
        ''' <summary>The polyline's own flag decides: the same as LeaveAsIs.</summary>
        Auto = LeaveAsIs
        DoesNotMatter = LeaveAsIs
        ''' <summary>Closed by a last vertex on the first: the same as Closed.</summary>
        AddClosingVertex = Closed
        ''' <summary>Open, ending at its last vertex: the same as Open.</summary>
        OpenedByVertexes = Open
        ''' <summary>Closed and filled: closed, the fill is the caller's.</summary>
        ClosedFill = Closed
        ''' <summary>Other names: the polyline's own flag (also for a fitted curve); closed by geometry.</summary>
        FromPolyline = LeaveAsIs
        FitCurve = LeaveAsIs
        _ClosedGeometric = Closed
    End Enum

End Class
