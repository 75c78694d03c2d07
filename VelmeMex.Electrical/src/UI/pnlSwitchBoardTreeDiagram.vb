' Draws the project's distribution tree in the vdSwitchBoardDiagram control: on load it sets a
' white background, sketches the tree from PPCNode into a separate document, clones each entity
' into the control's document, then zooms to fit.
Imports VelmeMex.TSystem.Collections.Generic
Imports VelmeMex.Drawings

Namespace UI
Public Class pnlSwitchBoardTreeDiagram
    Dim _project As ElectricalProject
    Public Sub New(project As ElectricalProject)

        InitializeComponent()
        _project = project


    End Sub
    Private Sub pnlSwitchBoardTreeDiagram_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.vdSwitchBoardDiagram.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        Draw()
        ' Zooming after Draw makes the extents cover the copied entities; zooming earlier would
        ' fit an empty model.
        vdSwitchBoardDiagram.ActiveDocument.ZoomExtents()

    End Sub
    Private Sub Draw()
        Dim tree As TreeNode(Of Elements.DistributionNode) = _project.PPCNode.ToTree()

        Dim params = New TreeSketchParameters(Of Elements.DistributionNode)() With
            {
                .NodeBoxWidth = 8.0,
                .TextHeight1 = 0.3,
                .ConnectorLinesType = ConnectorLinesType.Polyline,
                .TextGetter = Function(n) n.ShortName
            }
        Dim sketch As TreeNodeSketch(Of Elements.DistributionNode) = TreeNodeSketch(Of Elements.DistributionNode).GetFrom(tree, params)

        Dim doc As VectorDraw.Professional.vdObjects.vdDocument = sketch.ToDocument()

        For Each figure As VectorDraw.Professional.vdPrimaries.vdFigure In doc.Model.Entities
            ' Each entity is cloned against the control's document rather than added directly,
            ' since it belongs to the sketch's own document.
            Dim clone = DirectCast(figure, VectorDraw.Professional.vdObjects.vdPrimary).Clone(vdSwitchBoardDiagram.ActiveDocument)
            vdSwitchBoardDiagram.ActiveDocument.Model.Entities.Add(clone)

        Next

    End Sub
End Class
End Namespace
