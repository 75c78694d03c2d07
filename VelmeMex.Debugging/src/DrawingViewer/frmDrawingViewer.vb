Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace DrawingViewer
''' <summary>
''' A window that shows a set of drawing figures on their own, zoomed to fit, to look at what a
''' sketch or an action produced while debugging.
''' </summary>
Public Class frmDrawingViewer
    Inherits Form

    Private ReadOnly _vd As New vdControls.vdFramedControl With {.Dock = DockStyle.Fill, .Name = "vd"}

    Public Sub New(figures As IEnumerable(Of vdFigure), title As String)
        Text = If(String.IsNullOrEmpty(title), "Drawing viewer", title)
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(_vd)
        Dim doc As vdDocument = _vd.BaseControl.ActiveDocument
        ' Copies are shown, so the figures' own document keeps them unchanged.
        For Each f In If(figures, Enumerable.Empty(Of vdFigure)())
            If f Is Nothing Then Continue For
            Dim copy = TryCast(f.Clone(doc), vdFigure)
            If copy IsNot Nothing Then doc.Model.Entities.AddItem(copy)
        Next
        doc.ZoomExtents()
        doc.Redraw(True)
    End Sub

    ''' <summary>
    ''' The document holding the figures shown.
    ''' </summary>
    Public ReadOnly Property Document As vdDocument
        Get
            Return _vd.BaseControl.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Shows the figures in a new viewer, as a dialog when modal (the call returns when it is
    ''' closed), otherwise beside the program.
    ''' </summary>
    Public Overloads Shared Sub Show(figures As IEnumerable(Of vdFigure), modal As Boolean, title As String)
        Dim f As New frmDrawingViewer(figures, title)
        If modal Then
            f.ShowDialog()
            f.Dispose()
        Else
            f.Show()
        End If
    End Sub
End Class
End Namespace
