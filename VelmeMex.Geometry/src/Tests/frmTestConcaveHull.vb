Namespace Tests
''' <summary>
''' Shows sample point clouds with their concave hulls in a drawing control, for a person to
''' check by eye (used by the ignored ConcaveHull.VisualChecks test).
''' </summary>
Public Class frmTestConcaveHull
    Inherits System.Windows.Forms.Form

    Private WithEvents vd As vdControls.vdFramedControl

    Public Sub New()
        Me.Text = "Concave hull checks"
        Me.Size = New System.Drawing.Size(900, 700)
        vd = New vdControls.vdFramedControl With {.Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Controls.Add(vd)
    End Sub

    Private Sub frmTestConcaveHull_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim doc = vd.BaseControl.ActiveDocument
        Dim rnd As New Random(1)
        ' An L-shaped cloud: the hull should follow the inner corner.
        Dim pts As New List(Of Point)
        For i = 0 To 199
            Dim x = rnd.NextDouble() * 10, y = rnd.NextDouble() * 10
            If x > 5 AndAlso y > 5 Then Continue For
            pts.Add(New Point(x, y))
        Next
        For Each p In pts
            doc.Model.Entities.AddItem(New Circle(p, 0.05).ToVdCircle(doc, System.Drawing.Color.Gray))
        Next
        Dim hull = Point.GetConcaveHull(pts, 1, 0)
        doc.Model.Entities.AddItem(hull.ToVdPolyline(doc, System.Drawing.Color.Red))
        doc.ZoomExtents()
        doc.Redraw(True)
    End Sub
End Class
End Namespace
