' Base for pipe tool handlers: keeps the PipeTool given at construction and requires each handler
' to process mouse-up, build preview figures for a point, and adjust a point for snaps in place
' through ByRef.
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry

Namespace Tools.PipeToolHandlers

    Public MustInherit Class PipeToolHandler
        Protected pipeTool As PipeTool

        Public MustOverride Sub MouseUp(pt As ConnectionPoint)
        Public MustOverride Function GetActionDrawFigures(pt As aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Public MustOverride Sub TestForSnaps(ByRef point As ConnectionPoint)

        Public Sub New(pipeTool As PipeTool)
            Me.pipeTool = pipeTool
        End Sub
    End Class

End Namespace
