Imports VelmeMex.Architectural.Sketches

Namespace UI
    Public Class SketchError
#Region "Properties"
        ''' <summary>
        ''' Error belongs to a sketch
        ''' </summary>
        Public ReadOnly Property Sketch As Sketch

        ''' <summary>
        ''' Error belongs to a floor sketch
        ''' </summary>
        Public ReadOnly Property FloorSketch As FloorSketch

        ''' <summary>
        ''' Error message
        ''' </summary>
        Public ReadOnly Property Message As String
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Arguments are stored unchecked, so any of them may be Nothing.
        ''' </summary>
        Public Sub New(sketch As Sketch, floorSketch As FloorSketch, message As String)
            ' VB ignores case, so the parameters hide the properties; without Me each line would
            ' assign a parameter to itself.
            Me.Sketch = sketch
            Me.FloorSketch = floorSketch
            Me.Message = message
        End Sub
#End Region

    End Class
End Namespace
