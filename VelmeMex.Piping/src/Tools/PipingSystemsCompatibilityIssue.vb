' Records a clash between piping systems by keeping the other system's pipe model, given directly
' or read from a connection pipe at a connection point, and builds a localized message naming it.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements

Namespace Tools
    Friend Class PipingSystemsCompatibilityIssue
        Dim otherPipeModel as Products.PipeModel
        Public Sub New(point As ConnectionPoint)
            ' Both rejected cases throw the same exception, so the DirectCast below cannot fail.
            If point.TopMostElement Is Nothing Then
                Throw New Exception("Invalid connection point for piping system compatibility issue")	
            ElseIf Not TypeOf point.TopMostElement Is ConnectionPipe Then
                Throw New Exception("Invalid connection point for piping system compatibility issue")	
            End If
            otherPipeModel = DirectCast(point.TopMostElement, ConnectionPipe).PipeRoute.Model
        End Sub
        Public Sub New(otherPipeModel as Products.PipeModel)
            Me.otherPipeModel = otherPipeModel
        End Sub
        Public ReadOnly Property Message as String 
            Get
                Dim bodyText = SimpleLocalization.L("Incompatible piping systems", "Ασύμβατα συστήματα σωλήνωσης")
                ' The message is two lines: the localized heading, then the other model's name.
                Return String.Format("{0}{1}{2}", bodyText, vbNewLine, otherPipeModel.Name)
            End Get
        End Property
    End Class
End Namespace
