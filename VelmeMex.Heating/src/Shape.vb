' A VectorDraw shape that stores the given figures in its own list and adds them to the entities
' the base shape fills.
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdPrimaries

Public Class Shape
    Inherits vdShape
    Private figures As New List(Of vdFigure)
    Public Sub New(ByVal figs As IList(Of vdFigure))
        MyBase.New()

        figures.AddRange(figs)

    End Sub

    Public Overrides Sub FillShapeEntities(ByRef entities As vdCollections.vdEntities)
        MyBase.FillShapeEntities(entities)

        ' The figures are appended after whatever the base call added.
        entities.AddItems(figures.ToArray)


    End Sub

End Class
