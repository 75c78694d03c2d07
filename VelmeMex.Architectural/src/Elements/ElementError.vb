Imports VelmeMex.Geometry

Namespace Elements
''' <summary>
''' A problem found in an element (for example a pipe end left unconnected), with the point where
''' the plan marks it.
''' </summary>
Public Class ElementError
    Public ReadOnly Property Element As Element
    Public ReadOnly Property Message As String
    Public ReadOnly Property Point As Point

    ''' <summary>
    ''' The message shown next to the mark in the plan (the same as Message).
    ''' </summary>
    Public ReadOnly Property ErrorMessage As String
        Get
            Return Message
        End Get
    End Property

    Public Sub New(element As Element, message As String, point As Point)
        Me.Element = element
        Me.Message = message
        Me.Point = point
    End Sub

    Public Overrides Function ToString() As String
        Return Message
    End Function
End Class
End Namespace
