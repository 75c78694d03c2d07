Namespace Elements

    ''' <summary>
    ''' The property-grid category of a member, optionally with the order the category takes
    ''' among the others (1 first). It is the framework's CategoryAttribute, so the property grid
    ''' groups by it as usual.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class CategoryAttribute
        Inherits System.ComponentModel.CategoryAttribute

        Public Sub New(category As String)
            MyBase.New(category)
        End Sub

        Public Sub New(order As Integer, category As String)
            MyBase.New(category)
            Me.Order = order
        End Sub

        ''' <summary>The place of the category among the others; 0 when not given.</summary>
        Public ReadOnly Property Order As Integer
    End Class

End Namespace
