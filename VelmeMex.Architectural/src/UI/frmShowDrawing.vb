Namespace UI
Public Class frmShowDrawing
    ''' <summary>
    ''' Held until Load, when the viewer opens it.
    ''' </summary>
    Dim filename As String
    Sub New(ByVal filename As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.filename = filename

    End Sub

    Private Sub frmShowDrawing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.vd.BaseControl.ActiveDocument.Open(filename)
        ' Must follow Open so the view fits the newly loaded drawing.
        Me.vd.BaseControl.ActiveDocument.ZoomExtents()
    End Sub
End Class
End Namespace
