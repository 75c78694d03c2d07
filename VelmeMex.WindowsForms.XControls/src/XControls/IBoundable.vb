Namespace XControls

    ''' <summary>
    ''' Base interface for all XControls that can be bounded to other controls.
    ''' </summary>
    Public Interface IBoundable

        ''' <summary>
        ''' Refreshes the control after the data it is bound to changes.
        ''' </summary>
        Sub Update()

        ''' <summary>True when the control is bound to a property of a data object.</summary>
        ReadOnly Property IsBound As Boolean

        ''' <summary>The name of the data object the control is bound to.</summary>
        ReadOnly Property ObjectName As String

        ''' <summary>The data object the control shows.</summary>
        Property Datasource As Object

    End Interface

End Namespace
